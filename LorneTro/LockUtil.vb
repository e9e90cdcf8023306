''' <summary>
''' Gathers check-out information for a system and its child entities into a small tree of info
''' objects. BuildSystemCheckOutInfo returns a SystemCheckOutInfo when the system or any child
''' entity has a non-empty checked-out user id, adding one EntityCheckOutInfo per checked-out child.
''' If nothing is checked out, it returns Nothing. LockNodeTag carries a node kind and a notation
''' string, and its constructors also store the system info, classification item or schedule they
''' were given. BuildSystemCheckOutInfo leaves every entity's keyword list empty.
''' </summary>
Public MustInherit Class LockUtil

    Public Shared Function BuildSystemCheckOutInfo(ByVal objSystem As DorvaBex.SystemEntity) As SystemCheckOutInfo

        Dim objSystemCheckInfo As SystemCheckOutInfo = Nothing

        'check if system is locked
        If Not String.IsNullOrEmpty(objSystem.CheckedOutUserId) Then

            'get check info object
            objSystemCheckInfo = New SystemCheckOutInfo()
            objSystemCheckInfo.SystemObject = objSystem

        End If
        ' Children are scanned even when the system itself is not checked out, so a single
        ' checked-out child is enough to produce a result.
        Dim childEntities = objSystem.GetChildEntities(True)

        'build entity check info objects for locked child entities
        Dim lstChildEntities As List(Of DorvaBex.Entity) = childEntities.ToList()
        ' An empty child list skips the loop, so the result depends only on the system's own check
        ' above.
        If lstChildEntities.Count > 0 Then

            For Each objEntity As DorvaBex.Entity In lstChildEntities

                Dim objEntityCheckInfo As EntityCheckOutInfo = Nothing

                'check entity lock
                If Not String.IsNullOrEmpty(objEntity.CheckedOutUserId) Then

                    ' The wrapper is created on the first checked-out child if the system itself
                    ' was not checked out; otherwise the object from above is reused.
                    If objSystemCheckInfo Is Nothing Then
                        'get check info object
                        objSystemCheckInfo = New SystemCheckOutInfo()
                        objSystemCheckInfo.SystemObject = objSystem
                    End If

                    objEntityCheckInfo = New EntityCheckOutInfo()
                    objEntityCheckInfo.EntityObject = objEntity

                End If

                ' Children that are not checked out leave the info as Nothing and are not added.
                If Not objEntityCheckInfo Is Nothing And Not objEntityCheckInfo Is Nothing Then
                    objSystemCheckInfo.ChildEntities.Add(objEntityCheckInfo)
                End If

            Next

        End If

        ' Example: an unchecked system with two children, one checked out, returns a wrapper
        ' holding one EntityCheckOutInfo; with nothing checked out the result is Nothing, so
        ' callers must test for it.
        Return objSystemCheckInfo

    End Function

End Class

Public Class LockNodeTag

    Public Enum NodeTagType
        PrelimRoot
        SpecRoot
        Group
        SubGroup
        System
        Worksection
        WorksectionNonEditable
        SchedRoot
        Schedule
    End Enum

    Public Property NodeType As LockNodeTag.NodeTagType
    Public Property SystemCheckOutInfo As SystemCheckOutInfo = Nothing
    Public Property ClassificationItemObject As DorvaBex.ClassificationItem = Nothing
    Public Property ScheduleObject As DorvaBex.Schedule = Nothing
    Public Property CAWSNotation As String

    ''' <summary>
    ''' Base constructor that the other three chain to; it sets only the kind and the notation.
    ''' </summary>
    Public Sub New(ByVal enmNodeTagType As LockNodeTag.NodeTagType, strCAWSNotation As String)
        NodeType = enmNodeTagType
        CAWSNotation = strCAWSNotation
    End Sub

    ''' <summary>
    ''' The kind is always System, and the notation is read through the wrapped system, so neither
    ''' the info nor its SystemObject may be Nothing.
    ''' </summary>
    Public Sub New(ByVal objSystemCheckInfo As SystemCheckOutInfo)
        Me.New(LockNodeTag.NodeTagType.System, objSystemCheckInfo.SystemObject.CAWSNotation)
        SystemCheckOutInfo = objSystemCheckInfo
    End Sub

    ''' <summary>
    ''' The caller supplies the kind; the notation comes from the classification item, which must
    ''' not be Nothing.
    ''' </summary>
    Public Sub New(ByVal enmNodeTagType As LockNodeTag.NodeTagType, ByVal objClassificationItem As DorvaBex.ClassificationItem)
        Me.New(enmNodeTagType, objClassificationItem.CAWSNotation)
        ClassificationItemObject = objClassificationItem
    End Sub

    ''' <summary>
    ''' The caller supplies the kind; the notation comes from the schedule, which must not be
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal enmNodeTagType As LockNodeTag.NodeTagType, ByVal objSchedule As DorvaBex.Schedule)
        Me.New(enmNodeTagType, objSchedule.CAWSNotation)
        ScheduleObject = objSchedule
    End Sub

End Class

Public Class SystemCheckOutInfo

    Public Property SystemObject As DorvaBex.SystemEntity = Nothing
    ''' <summary>
    ''' This starts as an empty list, so BuildSystemCheckOutInfo can add to it directly.
    ''' </summary>
    Public Property ChildEntities As New List(Of EntityCheckOutInfo)

    Public Sub New()
    End Sub

    Public Sub New(ByVal objSystem As DorvaBex.SystemEntity,
                   ByVal lstChildEntities As List(Of EntityCheckOutInfo))

        Me.New()
        Me.SystemObject = objSystem
        ' The default list is replaced by the caller's list object itself, so later changes
        ' through either reference are shared.
        Me.ChildEntities = lstChildEntities

    End Sub

End Class

Public Class EntityCheckOutInfo

    Public Property EntityObject As DorvaBex.Entity = Nothing
    Public Property CheckedOutKeywords As New List(Of KeywordCheckOutInfo)

    Public Sub New()
    End Sub

    Public Sub New(ByVal objEntity As DorvaBex.Entity,
                   ByVal lstCheckedOutKeywords As List(Of KeywordCheckOutInfo))

        Me.New()
        Me.EntityObject = objEntity
        ' The caller's list object replaces the default empty list, so changes through either
        ' reference are shared.
        Me.CheckedOutKeywords = lstCheckedOutKeywords

    End Sub

End Class

Public Class KeywordCheckOutInfo

    Public Property KeywordObject As DorvaBex.Keyword = Nothing

    Public Sub New()
    End Sub

    Public Sub New(ByVal objKeyword As DorvaBex.Keyword)

        Me.New()
        Me.KeywordObject = objKeyword

    End Sub

End Class
