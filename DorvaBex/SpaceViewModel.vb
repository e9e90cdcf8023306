' Turns a specification's spaces into one shared page model and serializes that model as a
' PROJECTDETAILS XML page. Instance creates the model around one Specification, and Spaces reads
' that specification's spaces again on each access. Before it builds the page, GetXML refreshes
' the check-out user, machine and time from the Spaces flag held by the specification's
' multiplayer manager. That way the page header shows whoever currently holds the lock. Update,
' Add and Remove only mark the model dirty, and Clean resets that flag only when no Space items
' are still waiting in the save list.
Imports SelmeLia
Imports DorvaBex.CurrentSpecification
Imports System.Xml.Linq
Imports XMLHelpers

Public Class SpaceViewModel
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

    ''' <summary>The spaces of the specification.</summary>
    Public ReadOnly Property Spaces() As List(Of Space)
        Get
            ' Titled spaces come first because False sorts before True, and then each group is
            ' ordered by SortOrder; for example, "A" (3), blank (1) and "B" (2) come out as B, A,
            ' blank.
            Return ParentSpec.GetSpaces.OrderBy(Function(s) String.IsNullOrWhiteSpace(s.Title)).ThenBy(Function(s) s.SortOrder).ToList
        End Get
    End Property

#Region "PROPERTIES - Private member variables"
    Private Shared _instance As SpaceViewModel = Nothing
    ''' <summary>
    ''' Instance
    ''' </summary>
    Public Shared Function Instance(ByVal specification As Specification) As SpaceViewModel
        ' The specification argument is used only when the shared instance is first created, so
        ' later calls return the existing model even if they pass a different specification.
        If _instance Is Nothing Then
            _instance = New SpaceViewModel(specification)
        End If
        Return _instance
    End Function

    ''' <summary>
    '''     Remove Instance
    ''' </summary>
    Public Shared Sub RemoveInstance()
        ' After this, the next Instance call builds a fresh model around whatever specification it
        ' is given.
        _instance = Nothing
    End Sub
    Private Sub New(specification As Specification)
        ParentSpec = specification
    End Sub

    ''' <summary>
    '''     Overrides the EntityKey for this class. Also, note that the spaceID is not unique, hence we're using a salted
    '''     name to ensure that the entity key is unique.
    ''' </summary>
    Protected Friend Overrides ReadOnly Property EntityKey() As Integer
        Get
            ' The key is the hash of the fixed prefix plus the space editor ID, so two models over
            ' the same editor ID get equal keys.
            Return ("ProjectDetails" & ParentSpec.SpaceEditorID.ToString).GetHashCode()
        End Get
    End Property

    ''' <summary>
    ''' Each check-out setter below stores the value only when it differs from the current one.
    ''' </summary>
    Private m_strCheckedOutUserId As String
    Public Overridable Property CheckedOutUserId() As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return m_strCheckedOutUserId
        End Get
        Set(value As String)
            If Not value = m_strCheckedOutUserId Then
                Dim strOldCheckedOutUserId As String = m_strCheckedOutUserId
                m_strCheckedOutUserId = value
            End If
        End Set
    End Property

    Private m_strCheckedOutMachine As String
    Public Overridable Property CheckedOutMachine() As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return m_strCheckedOutMachine
        End Get
        Set(value As String)
            If Not value = m_strCheckedOutMachine Then
                Dim strOldCheckedOutMachine As String = m_strCheckedOutMachine
                m_strCheckedOutMachine = value
            End If
        End Set
    End Property

    Private m_objCheckedOutTime As Date?
    Public Property CheckedOutTime() As Date? Implements ICheckOutable.CheckedOutTime
        Get
            Return m_objCheckedOutTime
        End Get
        Set(value As Date?)
            If Not m_objCheckedOutTime.Equals(value) Then
                Dim objOldCheckOutTime As Date? = m_objCheckedOutTime
                m_objCheckedOutTime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The count starts at 1, and UpdateCheckedOutInformation does not change it, so the page
    ''' reports 1 unless a caller sets it.
    ''' </summary>
    Private m_intCheckedOutLockCount As Integer = 1
    Public Property CheckedOutLockCount() As Integer? Implements ICheckOutable.CheckedOutLockCount
        Get
            Return m_intCheckedOutLockCount
        End Get
        Set(value As Integer?)
            If Not m_intCheckedOutLockCount.Equals(value) Then
                Dim intOldCheckOutLockCount As Integer = m_intCheckedOutLockCount
                m_intCheckedOutLockCount = value
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Update, Add and Remove ignore their arguments and only mark the model dirty.
    ''' </summary>
    Public Overrides Sub Update(Optional objEditorIDs As List(Of System.Guid) = Nothing, Optional SaveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        IsDirty = True
    End Sub
    Public Overrides Sub Add(Optional suppressNotification As Boolean = False, Optional objEditorIDs As List(Of System.Guid) = Nothing, Optional SaveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        IsDirty = True
    End Sub
    Public Overrides Sub Remove(objEditorIDs As List(Of System.Guid), isStructural As Boolean, Optional hardRemove As Boolean = False, Optional removeFromCache As Boolean = False)
        IsDirty = True
    End Sub

    Public Overrides Sub Clean()
        Changes.Clear()
        ' Pending Space saves keep the model dirty, so a page with unsaved spaces is not reported
        ' as clean.
        If ParentSpec.SaveListManager.HasSaveItemsOfType(GetType(Space)) = False Then
            IsDirty = False
        End If
    End Sub

    ''' <summary>
    ''' Unlike Clean, this clears the flag without clearing Changes or checking the save list.
    ''' </summary>
    Public Sub SetNotDirty()
        IsDirty = False
    End Sub


    Public Function GetXML(bCheckOut As Boolean) As XDocument

        ' This runs first so the check-out fields written into the page header match the current
        ' Spaces flag.
        UpdateCheckedOutInformation()

        'Populate different Ents nodes, one for each tab of the Spaces UI
        Dim Ents As New List(Of XElement)

        ' This is the only tab group, and its Ent rows follow the order of Spaces.
        Dim xeSpacesEnts = <Ents cde="2" ttl="Spaces"></Ents>
        For Each objSpace As Space In Spaces
            xeSpacesEnts.Add(ReturnProjectInfoSpacesRowXML(objSpace))
        Next
        ' In the page header that follows, a missing check-out time is written as an empty string,
        ' and a present one uses the general "G" date-time format.
        Ents.Add(xeSpacesEnts)

        'Wrap up the XML Document with appropriate headers, checkout status, etc.
        Dim xdocPage As XDocument = <?xml version="1.0" encoding="utf-8"?>
                                        <QUAVOVEXPage xmlns="">
                                            <PInf>
                                                <Tpe>PROJECTDETAILS</Tpe>
                                                <ClsT><%= ParentSpec.ProjectNumber %></ClsT>
                                                <Ttl><%= ParentSpec.Title %></Ttl>
                                                <checkedOutUserId><%= CheckedOutUserId %></checkedOutUserId>
                                                <checkedOutTime><%= If(Not CheckedOutTime.HasValue, "", CheckedOutTime.Value.ToString("G")) %></checkedOutTime>
                                                <checkedOutMachine><%= CheckedOutMachine %></checkedOutMachine>
                                                <checkedOutLockCount><%= CheckedOutLockCount %></checkedOutLockCount>
                                            </PInf>
                                            <%= Ents %>
                                        </QUAVOVEXPage>

        GetXML = xdocPage

    End Function

    ''' <summary>
    ''' Each space becomes one Ent keyed by SpaceID, with two EBdy blocks: one for its title and one
    ''' for its body XML.
    ''' </summary>
    Public Shared Function ReturnProjectInfoSpacesRowXML(objSpace As Space) As XElement
        With objSpace
            ReturnProjectInfoSpacesRowXML =
            <Ent id=<%= .SpaceID %>>
                    <EBdy>
                        <Pr id="title">
                            <PrN><Txt>Title</Txt></PrN>
                            <PrV><Txt><%= .Title %></Txt></PrV>
                        </Pr>
                    </EBdy>
                    <EBdy>
                        <Pr id="bdyxml">
                            <PrN><Txt>Body XML</Txt></PrN>
                            <PrV><Txt><%= .BodyXML %></Txt></PrV>
                        </Pr>
                    </EBdy>
                </Ent>
        End With
    End Function

    Public Function UpdateCheckedOutInformation() As Boolean
        ' A flag being present means the spaces are checked out, so its user, machine and
        ' timestamp are copied and True is returned.
        Dim itemFlag As IFlagItem = ParentSpec.MultiplayerManager.GetFlag(BinaryFlagType.Spaces)
        If itemFlag IsNot Nothing Then
            CheckedOutUserId = itemFlag.User
            CheckedOutMachine = itemFlag.MachineName
            CheckedOutTime = itemFlag.TimeStamp
            Return True
        Else
            ' With no flag, all three fields are cleared so the page shows no holder, and False is
            ' returned.
            CheckedOutUserId = Nothing
            CheckedOutMachine = Nothing
            CheckedOutTime = Nothing
            Return False
        End If
    End Function

End Class
