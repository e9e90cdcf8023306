' Builds restructure keywords from XML and writes their changes back into that XML. The main
' constructor reads a keyword element and strips nested child keywords from its value block. It
' works out the ID, office-master, parked, excluded and pending-delete state, then keeps the
' element as the payload. The attribute-based constructor builds an excluded keyword with no
' payload. IsComponent, UnparkKeyword and ReAddKeyword change fields and payload together, and
' UpdatePayload copies the IDs and sort order into the element and rewrites its ValidateNote from
' the recorded actions.
Imports System.Xml.Linq

Public Class XMLRestructureKeyword
    Inherits RestructureKeyword

    Private _isParent As Boolean


    ''' <summary>
    ''' The passed element is changed in place: nested Pr items under PrV, and possibly
    ''' ValidateActions, are removed before it is stored as the payload.
    ''' </summary>
    Public Sub New(ByVal keyword As XElement, ByVal isRestructureFromOfficeMaster As Boolean, ByVal parentKeywordId As Guid)

        MyBase.New(isRestructureFromOfficeMaster)

        ' In an office-master restructure, the ID comes from OfficeMasterID, then sourceKeywordID,
        ' then a new GUID. Otherwise sourceKeywordID must hold a parseable GUID, or Guid.Parse
        ' throws.
        If _isRestructureFromOfficeMaster Then
            If Not String.IsNullOrEmpty(keyword.<OfficeMasterID>.Value) Then
                _keywordID = Guid.Parse(keyword.<OfficeMasterID>.Value)
            ElseIf Not String.IsNullOrEmpty(keyword.<sourceKeywordID>.Value) Then
                _keywordID = Guid.Parse(keyword.<sourceKeywordID>.Value)
            Else
                _keywordID = Guid.Empty
            End If

        Else
            _keywordID = Guid.Parse(keyword.<sourceKeywordID>.Value)
        End If

        _QUAVOVEXKeywordID = keyword.@id

        ' A keyword still without an ID (the user's own, or one the job made, as its universal items)
        ' gets a fresh one, as a model keyword does: Guid.Empty is the top level's parent.
        If _keywordID = Guid.Empty Then
            _keywordID = Guid.NewGuid
        End If

        ' Office-master status depends only on OfficeMasterID and not on
        ' isRestructureFromOfficeMaster; a missing element, empty text or Guid.Empty's string form
        ' gives False.
        If Not String.IsNullOrEmpty(keyword.<OfficeMasterID>.Value) Then
            Select Case keyword.<OfficeMasterID>.Value
                Case Guid.Empty.ToString : _isOfficeMaster = False
                Case Else : _isOfficeMaster = True
            End Select
        Else
            _isOfficeMaster = False
        End If

        _parentKeywordID = parentKeywordId
        _guidanceID = keyword.<GncID>.Value
        ' Expects a PrN with a Txt child; First throws when there is no Txt.
        Me.KeywordName = keyword.<PrN>.FirstOrDefault.<Txt>.First().Value
        ' A missing or non-numeric sortOrder leaves _sortOrder at 0, because TryParse writes 0 on
        ' failure.
        Integer.TryParse(keyword.<sortOrder>.Value, _sortOrder)

        If keyword.<PrV>.FirstOrDefault IsNot Nothing Then

            ' Child keywords inside PrV mark this keyword as a parent and are detached, so the
            ' value test below sees only this keyword's own content.
            If keyword.<PrV>.<Pr>.Any Then
                _isParent = True
                keyword.<PrV>.<Pr>.Remove()
            End If

            If keyword.<PrV>.FirstOrDefault.Descendants().Where(Function(f) Not String.IsNullOrEmpty(f.Value)).Any Then
                _hasValue = True
            End If

        End If

        ' Only the exact text "true" counts; "True" or a missing element gives False.
        If keyword.<isParked>.Value = "true" Then
            _isParked = True
        Else
            _isParked = False
        End If

        If keyword.<isExcluded>.Value = "true" Then
            _isExcluded = True
        Else
            _isExcluded = False
        End If

        If keyword.<ValidateActions>.FirstOrDefault IsNot Nothing Then
            ' If any minimised Action has a type other than the two removal types, the
            ' ValidateActions block is dropped. If every Action is one of those types, or there
            ' are none, the keyword is marked pending delete.
            If keyword.<ValidateActions>.FirstOrDefault.<MinimisedActions>.FirstOrDefault...<Action>.Where(Function(f) Not CDbl(f.@type) = DorvaBex.ValidateUtil.ActionType.UPDATE_CI_REMOVED And Not CDbl(f.@type) = DorvaBex.ValidateUtil.ActionType.UPDATE_CI_TEMP_DELETED).Any Then
                keyword.<ValidateActions>.FirstOrDefault.Remove()
            Else
                _pendingDelete = True
            End If

        End If

        _payload = keyword


    End Sub

    ''' <summary>
    ''' The keyword is built from attributes alone. It starts excluded, unparked and without a value
    ''' or payload, so the payload-editing methods skip their XML steps.
    ''' </summary>
    Sub New(ByVal keyword As XElement, ByVal restructureFromOfficeMaster As Boolean)

        MyBase.New(restructureFromOfficeMaster)

        _keywordID = Guid.Parse(keyword.@id)

        If _isRestructureFromOfficeMaster Then
            _isOfficeMaster = True
        Else
            _isOfficeMaster = False
        End If

        _guidanceID = keyword.@GuidanceID
        _QUAVOVEXKeywordID = keyword.@QUAVOVEXKeywordID
        If keyword.@ParentKeywordID Is Nothing Then
            _parentKeywordID = Guid.Empty
        Else
            _parentKeywordID = Guid.Parse(keyword.@ParentKeywordID)
        End If
        ' QUAVOVEXSortOrder is required; Integer.Parse throws when it is missing or not an
        ' integer.
        _sortOrder = Integer.Parse(keyword.@QUAVOVEXSortOrder)
        _hasValue = False
        _isExcluded = True
        _isParked = False
        _name = keyword.@KeywordName
        _pendingDelete = False
        _payload = Nothing


    End Sub

    ''' <summary>
    ''' Does nothing without a payload. Otherwise it writes the current IDs and sort order into the
    ''' element, then PreviewNote rebuilds the note from the actions.
    ''' </summary>
    Public Overrides Sub UpdatePayload()
        Dim changeXML As XElement = Me.Payload

        If Not changeXML Is Nothing Then

            changeXML.@id = Me.QUAVOVEXKeywordID
            changeXML.<GncID>.Value = Me.GuidanceID
            changeXML.<quavovexKeywordID>.Value = Me.QUAVOVEXKeywordID
            changeXML.<sortOrder>.Value = CStr(Me.SortOrder)
            PreviewNote()
        End If

    End Sub

    Public ReadOnly Property Payload As XElement
        Get
            Return DirectCast(_payload, XElement)
        End Get
    End Property

    ''' <summary>
    ''' Clears PrV so the keyword holds no value of its own. NowHasSubItems is recorded only when
    ''' the keyword first becomes a parent, so a keyword loaded with nested items never records it.
    ''' </summary>
    Protected Overrides Sub MakeComponentKeyword()
        If Me.Payload IsNot Nothing Then

            Me.Payload.@iscomp = "true"

            If Me.Payload.<PrV>.FirstOrDefault IsNot Nothing Then _
                Me.Payload.<PrV>.FirstOrDefault.RemoveNodes()

        End If


        Me._hasValue = False

        If Not _isParent Then
            AddAction(RestructureKeywordActions.NowHasSubItems)
            _isParent = True
        End If

    End Sub

    Protected Overrides Sub RemoveComponentKeyword()
        If Me.Payload IsNot Nothing Then
            Me.Payload.@iscomp = "false"
        End If
        Me._hasValue = False
        Me._isParent = False
    End Sub

    ''' <summary>
    ''' Updates the payload flags when a payload exists, and always clears _isParked and records
    ''' Unparked.
    ''' </summary>
    Public Overrides Sub UnparkKeyword()
        If Me.Payload IsNot Nothing Then
            Me.Payload.<isParked>.Value = "false"
            Me.Payload.<isVisible>.Value = "true"
        End If
        _isParked = False
        AddAction(RestructureKeywordActions.Unparked)

    End Sub

    Private Sub PreviewNote()
        Dim noteValue As String = String.Empty

        If Not Me.Payload Is Nothing Then
            ' Creates an empty ValidateNote when it is absent, so the final assignment has an
            ' element to write to.
            If Me.Payload.<ValidateNote>.FirstOrDefault Is Nothing Then Me.Payload.Add(New XElement("ValidateNote"))

            ' Has the keyword been rehomed?
            If (From f In _actions Where f = RestructureKeywordActions.NewTempItem Select f Distinct).OrderBy(Function(f) f).Any Then

                noteValue = $"Further action required:#NL#A temporary item has been added so you can rehome the existing value for ""{Me.KeywordName}"""
                Me.Payload.Add(New XElement("ValidateActions"))

            Else
                ' Each distinct action except Unchanged adds one line, in enum order. For example,
                ' [Moved, Unparked, Moved] yields "Unparked.#NL#Moved.#NL#".
                For Each itm As RestructureKeywordActions In (From f In _actions Where Not f = RestructureKeywordActions.Unchanged Select f Distinct).OrderBy(Function(f) f)
                    Select Case itm
                        Case RestructureKeywordActions.Added : noteValue &= "Reinstated.#NL#"
                        Case RestructureKeywordActions.Moved : noteValue &= "Moved.#NL#"
                        Case RestructureKeywordActions.NowHasSubItems : noteValue &= "Now has sub items.#NL#"
                        Case RestructureKeywordActions.Unparked : noteValue &= "Unparked.#NL#"
                    End Select
                Next

            End If

            ' Replaces any earlier note text; when no action is noted, the note becomes empty.
            Me.Payload.<ValidateNote>.FirstOrDefault.Value = noteValue
        End If

    End Sub

    ''' <summary>
    ''' Records Added, so the next UpdatePayload notes "Reinstated.". The payload is replaced by a
    ''' new Pr element that holds only the keyword name, and the earlier element is no longer
    ''' referenced.
    ''' </summary>
    Public Overrides Sub ReAddKeyword()
        AddAction(RestructureKeywordActions.Added)

        _payload = New XElement("Pr", New XAttribute("tpe", "2"), New XAttribute("isx", "false"),
                                New XAttribute("isd", "false"), New XAttribute("isdrop", "true"), New XAttribute("isnbs", "true"), New XElement("PrN", New XElement("Txt", Me.KeywordName)))

    End Sub


End Class
