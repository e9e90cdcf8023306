' Builds an XML outline of a specification's scope and tracks the outline's check-out and dirty
' state. A single shared instance is handed out through Instance and dropped through
' RemoveInstance. The XML getter keeps the classification branches that contain systems and nests
' them as groups, subgroups and worksections by notation prefix, with each system's own scope XML
' under its worksection. It posts a progress notification per group and can tag systems that have
' outstanding validate actions. UpdateCheckedOutInformation copies the spec check-out flag into
' the ICheckOutable properties; Update marks the object dirty, and SetNotDirty clears that only
' once no save items are queued for the scope editor.
Imports System.Xml

Imports Microsoft.ApplicationInsights

Public Class OutlineSpecViewModel
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

    Private Shared _instance As OutlineSpecViewModel = Nothing
    ''' <summary>
    ''' The specification argument is used only when no instance exists; later calls return the
    ''' existing object even for a different specification, until RemoveInstance resets the shared
    ''' field.
    ''' </summary>
    Public Shared Function Instance(specification As Specification) As OutlineSpecViewModel
        If _instance Is Nothing Then
            _instance = New OutlineSpecViewModel(specification)
        End If
        Return _instance
    End Function
    ''' <summary>
    ''' This must be called when the document instance is unloaded to set up the correct instance.
    ''' </summary>
    Public Shared Sub RemoveInstance()
        _instance = Nothing
    End Sub

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            Return ("OutlineSpec" & ParentSpec.ScopeEditorID.ToString).GetHashCode
        End Get
    End Property

    ''' <summary>
    ''' Gates both the outstanding-update lookup and the tagging pass at the end of XML; when False,
    ''' the returned document carries no change markers.
    ''' </summary>
    Property IncludeValidateInfo As Boolean = False
    Public ReadOnly Property XML As XDocument
        Get
            Dim strNotation As String
            Dim intClauseCount As Integer = 0
            Dim xlEntities As List(Of XElement) = New List(Of XElement)
            Dim systems() As SystemEntity = ParentSpec.GetSystems
            ' Starts from every non-clause classification item except preliminary or editable
            ' worksections; the loop below then prunes this list in place.
            Dim allGroupsWithContainedClauses = ParentSpec.GetAllClassificationItems.Where(Function(ci) (ci.CAWSNumberingLevel <> ClassificationItem.enumCawsLevel.Clause) AndAlso (Not ci.IsPrelimOrEditableWorksection)).ToList
            ' Enumerates a ToArray copy because removing from the list while enumerating it
            ' directly would throw. A system whose primary notation is "X12" keeps items "X", "X1"
            ' and "X12", while "X2" is removed because no system notation starts with it.
            For Each g In allGroupsWithContainedClauses.ToArray
                Dim group = g
                If Not systems.Select(Function(s) s).Any(Function(s) s.PrimaryClassificationItem.Notation.StartsWith(group.Notation)) Then
                    allGroupsWithContainedClauses.Remove(group)
                End If
            Next
            Dim allGroups() = allGroupsWithContainedClauses.Where(Function(ci) ci.CAWSNumberingLevel = ClassificationItem.enumCawsLevel.Group).ToArray
            Dim groupsCount As Integer = allGroups.Count
            ' Worked out once before the loop; it is an empty list when IncludeValidateInfo is
            ' False.
            Dim systemsWithValidateChanges As List(Of Guid) = HasOutstandingUpdates(systems)

            For Each g In allGroups
                Dim objHash As Hashtable = New Hashtable
                intClauseCount += 1
                objHash("Index") = intClauseCount
                ' Total is one more than the number of groups, so with 3 groups the notifications
                ' read 1/4, 2/4 and 3/4.
                objHash("Total") = allGroups.Count + 1

                NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.LoadEditorProgress", Nothing, objHash)
                Dim xlDescription As Xml.Linq.XElement = Nothing
                If Not String.IsNullOrEmpty(g.Description) Then
                    ' Descriptions are stored as XML text, so an unparsable description throws
                    ' here. An empty or null description leaves xlDescription as Nothing, and the
                    ' embedded expression then adds nothing, leaving PrV empty.
                    xlDescription = XElement.Parse(g.Description, LoadOptions.PreserveWhitespace)
                End If
                Dim x As XElement = <Ents cde=<%= g.CAWSNotation %> ttl=<%= g.Title %>>
                                        <EBdyU>
                                            <Pr id=<%= g.Notation + "_U_Des" %> isx=<%= g.IsDescriptionExcluded %>>
                                                <PrN>
                                                    <Txt>Description</Txt>
                                                </PrN>
                                                <PrV>
                                                    <%= xlDescription %>
                                                </PrV>
                                                <isExcluded><%= g.IsDescriptionExcluded %></isExcluded>
                                                <isParked><%= g.IsDescriptionParked %></isParked>
                                                <isVisible><%= g.IsDescriptionVisible %></isVisible>
                                            </Pr>
                                        </EBdyU>
                                    </Ents>
                ' xeParagraph is the same element just added to xlEntities, so subgroups appended
                ' to it later still appear in the output.
                Dim xeParagraph = x
                xlEntities.Add(x)
                ' strNotation is reassigned at each level and read by the prefix lambdas below;
                ' each query is materialised with ToList at once, so it uses the notation current
                ' at that moment and is unaffected by later reassignment.
                strNotation = g.Notation
                ' Prefix matching selects every subgroup whose notation starts with the group's
                ' notation, so nesting depends on notations sharing their parent's prefix.
                Dim allSubGroupsContainedByTheGroup = allGroupsWithContainedClauses.Where(Function(ci) ci.CAWSNumberingLevel = ClassificationItem.enumCawsLevel.SubGroup AndAlso ci.Notation.StartsWith(strNotation)).ToList
                For Each gc In allSubGroupsContainedByTheGroup
                    xlDescription = Nothing
                    If Not String.IsNullOrEmpty(gc.Description) Then
                        xlDescription = XElement.Parse(gc.Description, LoadOptions.PreserveWhitespace)
                    End If
                    Dim xSub As XElement = <Ents cde=<%= gc.CAWSNotation %> ttl=<%= gc.Title %>>
                                               <EBdyU>
                                                   <Pr id=<%= gc.Notation + "_U_Des" %> isx=<%= gc.IsDescriptionExcluded %>>
                                                       <PrN>
                                                           <Txt>Description</Txt>
                                                       </PrN>
                                                       <PrV>
                                                           <%= xlDescription %>
                                                       </PrV>
                                                       <isExcluded><%= gc.IsDescriptionExcluded %></isExcluded>
                                                       <isParked><%= gc.IsDescriptionParked %></isParked>
                                                       <isVisible><%= gc.IsDescriptionVisible %></isVisible>
                                                   </Pr>
                                               </EBdyU>
                                           </Ents>
                    Dim xeSubParagraph = xSub
                    ' Appends the subgroup under its group; its worksections are added to xSub
                    ' through the xeSubParagraph alias afterwards.
                    xeParagraph.Add(content:=xSub)

                    strNotation = gc.Notation
                    Dim allWorksectionsContained = allGroupsWithContainedClauses.Where(Function(ci) ci.CAWSNumberingLevel = ClassificationItem.enumCawsLevel.Worksection AndAlso ci.Notation.StartsWith(strNotation)).ToList
                    For Each wc In allWorksectionsContained
                        xlDescription = Nothing
                        If Not String.IsNullOrEmpty(wc.Description) Then
                            xlDescription = XElement.Parse(wc.Description, LoadOptions.PreserveWhitespace)
                        End If
                        Dim xw As XElement = <Ents cde=<%= wc.CAWSNotation %> ttl=<%= wc.Title %>>
                                                 <EBdyU>
                                                     <Pr id=<%= wc.Notation + "_U_Des" %> isx=<%= wc.IsDescriptionExcluded %>>
                                                         <PrN>
                                                             <Txt>Description</Txt>
                                                         </PrN>
                                                         <PrV>
                                                             <%= xlDescription %>
                                                         </PrV>
                                                         <isExcluded><%= wc.IsDescriptionExcluded %></isExcluded>
                                                         <isParked><%= wc.IsDescriptionParked %></isParked>
                                                         <isVisible><%= wc.IsDescriptionVisible %></isVisible>
                                                     </Pr>
                                                 </EBdyU>
                                             </Ents>
                        Dim xeWorkSectionParagraph = xw
                        xeSubParagraph.Add(content:=xw)

                        strNotation = wc.Notation
                        'This code displays all the relationships in alphabetical order
                        Dim xEntityAlphabaticOrder = systems.Where(Function(s) s.PrimaryClassificationItem.Notation.StartsWith(strNotation)) _
                                                     .OrderBy(Function(s) s.Notation).ThenBy(Function(s) s.TypeIdentifierKeywordName).ThenBy(Function(s) s.SectionIsNotNumber).ThenBy(Function(s) s.SectionIsNotSpecial).ThenBy(Function(s) s.DisplaySuffix.Length).ThenBy(Function(s) s.DisplaySuffix).ToList
                        ' The output order comes from this re-sort by Notation then DisplaySuffix.
                        ' Because OrderBy is stable, systems equal on both keep the order from the
                        ' fuller sort above.
                        For Each en In xEntityAlphabaticOrder.OrderBy(Function(e) e.Notation).ThenBy(Function(e) e.DisplaySuffix)
                            Dim xE As XElement = en.GetSystemScopeXML()
                            xeWorkSectionParagraph.Add(content:=xE)
                        Next
                    Next
                Next
            Next

            ' Builds the page root with an empty default namespace, a SCOPE page-info header with
            ' project number and title, and all top-level group elements.
            Dim xeReuturnValue As New XDocument((New XDeclaration("1.0", "utf-8", Nothing)), _
                                               <QUAVOVEXPage xmlns="">
                                                   <PInf>
                                                       <Tpe><%= "SCOPE" %></Tpe>
                                                       <ClsT><%= ParentSpec.ProjectNumber %></ClsT>
                                                       <Ttl><%= ParentSpec.Title %></Ttl>
                                                   </PInf>
                                                   <%= xlEntities %>
                                               </QUAVOVEXPage>
                                               )
            ' Uses And rather than AndAlso, so both operands are evaluated; both are
            ' already-computed values here.
            If Me.IncludeValidateInfo And systemsWithValidateChanges.Count > 0 Then
                ' Visits the Ent elements that come from each system's scope XML, not the Ents
                ' elements built above. Each must have an ID child holding a GUID, because
                ' Guid.Parse throws on a missing or malformed value.
                For Each x In xeReuturnValue.Descendants(XName.Get("Ent", ""))
                    Dim intID As Guid = Guid.Parse(x.<ID>.Value)
                    If systemsWithValidateChanges.Where(Function(a) a = intID).ToList().Any() Then
                        ' Attaches a marker element, titled and worded for the user, directly
                        ' inside the changed system's Ent element.
                        x.Add(content:=ValidateActionMinimiser.GetEmptyRoot("System has changed", "This system has changes. Click the link to open the system."))
                    End If
                Next

            End If
            Return xeReuturnValue
        End Get
    End Property

    ''' <summary>
    ''' Makes one SystemHasOutstandingValidateActions call per system, and only when
    ''' IncludeValidateInfo is set.
    ''' </summary>
    Private Function HasOutstandingUpdates(ByVal systems() As SystemEntity) As List(Of Guid)
        Dim systemIDsWithOutstandingValidateActions As List(Of Guid) = New List(Of Guid)
        If Me.IncludeValidateInfo Then
            For Each systemID As Guid In systems.Select(Function(s) s.EntityID)
                If ParentSpec.SystemHasOutstandingValidateActions(systemID) Then
                    systemIDsWithOutstandingValidateActions.Add(systemID)
                End If
            Next
        End If
        Return systemIDsWithOutstandingValidateActions
    End Function

    ''' <summary>
    ''' Returns True only for a non-empty string made entirely of ASCII letters: "Ab" gives True,
    ''' "A1" stops at "1" and gives False, and an empty string skips the loop and returns the
    ''' initial False.
    ''' </summary>
    Private Shared Function IsLetter(stringValue) As Boolean
        ' Loop through length of string comparing ie. 
        ' ascii code: A-Z => 65-90, a-z => 97-122 
        ' returns true or false

        Dim boolValid As Boolean = False, intCounter As Integer
        For intCounter = 1 To Len(stringValue)
            Select Case Asc(Mid(stringValue, intCounter, 1))
                Case 65 To 90, 97 To 122
                    boolValid = True
                Case Else
                    Return False
            End Select
        Next
        Return boolValid
    End Function

    ''' <summary>
    ''' Private, so instances can only come from Instance.
    ''' </summary>
    Private Sub New(ByVal specification As Specification)
        Me.ParentSpec = specification
    End Sub

    Public Function UpdateCheckedOutInformation() As Boolean
        ' When the SpecCheckout flag exists its user, machine and timestamp are copied and True is
        ' returned; otherwise all three properties are cleared and False is returned.
        Dim fi As SelmeLia.IFlagItem = ParentSpec.MultiplayerManager.GetFlag(SelmeLia.BinaryFlagType.SpecCheckout)
        If fi IsNot Nothing Then
            Me.CheckedOutUserId = fi.User
            Me.CheckedOutMachine = fi.MachineName
            Me.CheckedOutTime = fi.TimeStamp
            Return True
        Else
            Me.CheckedOutUserId = Nothing
            Me.CheckedOutMachine = Nothing
            Me.CheckedOutTime = Nothing
            Return False
        End If
    End Function

    Private m_strCheckedOutUserId As String
    Public Overridable Property CheckedOutUserId() As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return m_strCheckedOutUserId
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and "" as equal, so setting "" over Nothing, or
            ' the reverse, leaves the stored value unchanged.
            If value <> m_strCheckedOutUserId Then
                Dim strOldValue As String = m_strCheckedOutUserId
                m_strCheckedOutUserId = value
            End If
        End Set
    End Property

    Private m_strCheckedOutMachine As String
    Public Overridable Property CheckedOutMachine() As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return m_strCheckedOutMachine
        End Get
        Set(ByVal value As String)
            If value <> m_strCheckedOutMachine Then
                Dim strOldValue As String = m_strCheckedOutMachine
                m_strCheckedOutMachine = value
            End If
        End Set
    End Property

    Private m_objCheckedOutTime As Nullable(Of Date)
    Public Property CheckedOutTime() As Nullable(Of Date) Implements ICheckOutable.CheckedOutTime
        Get
            Return m_objCheckedOutTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            ' Nullable Equals treats two empty values as equal and otherwise compares the dates,
            ' so only a real change is stored.
            If Not m_objCheckedOutTime.Equals(value) Then
                Dim objOldValue As Nullable(Of Date) = m_objCheckedOutTime
                m_objCheckedOutTime = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The lock count starts at 1 before any value is assigned.
    ''' </summary>
    Private m_intCheckedOutLockCount As Integer = 1
    Private m_entites As List(Of Entity)
    Public Property CheckedOutLockCount As Nullable(Of Integer) Implements ICheckOutable.CheckedOutLockCount
        Get
            Return m_intCheckedOutLockCount
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' The new value must not be Nothing: an empty Nullable never equals the stored
            ' integer, so .Value is read and throws.
            If Not m_intCheckedOutLockCount.Equals(value) Then
                Dim intOldValue As Integer = m_intCheckedOutLockCount
                m_intCheckedOutLockCount = value.Value
            End If
        End Set
    End Property

    Public Overrides Sub Update(Optional ByVal objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        ' Both parameters are ignored; the override only marks the outline dirty.
        Me.IsDirty = True
    End Sub

    Public Sub SetNotDirty()
        ' The outline stays dirty while the save list still holds items for the scope editor, so
        ' calling this early has no effect.
        If ParentSpec.SaveListManager.HasSaveItems(Me.ParentSpec.ScopeEditorID) = False Then
            Me.IsDirty = False
        End If
    End Sub
End Class
