' Applies edits made in the specification editor to entities, keywords, schedules and
' classification items. Each setter reads the new value from the "data" entry of a Hashtable,
' which holds a string or an XmlDocumentFragment. Most setters return early when the value is
' unchanged; otherwise they assign the property and call Update with editor IDs, mostly obtained
' from EditorIdHelper. Keyword value edits compare old and new XML with XmlDiff to find removed
' RlEnt clause links. A simple change is saved directly, while any other change is raised through
' ComplicatedKeywordUpdate so a handler can act or cancel. Failures are logged and reported as
' False, and some are also shown in a message box.
Imports DorvaBex
Imports System.Xml
Imports System.Xml.Linq
Imports System.Windows.Forms
Imports ElteNex
Imports QUAVOVEXLogging
Imports Microsoft.XmlDiffPatch
Imports System.IO

Partial Public Class clsOMManger
    Implements IDisposable

    ''' <summary>
    ''' Normalises and stores a clause suffix, then raises UpdateEntity. For example, "  A" &amp;
    ''' vbCrLf &amp; "B  " becomes "A B". An empty or Nothing suffix skips normalisation and is
    ''' assigned as it is.
    ''' </summary>
    Friend Sub UpdateClauseSuffix(objEntity As Entity, strKeywordGuidanceID As String, strSuffixText As String)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        If Not String.IsNullOrEmpty(strSuffixText) Then
            strSuffixText = strSuffixText.Replace(vbCrLf, " ")
            strSuffixText = strSuffixText.Trim()
            ' A 300-character suffix keeps its first 255 characters. The "type " prefix below is
            ' added after this cut, so a stored U_Tpe suffix can reach 260 characters.
            If strSuffixText.Length > 255 Then
                strSuffixText = strSuffixText.Substring(0, 255)
            End If

            ' The guidance ID comparison is case-sensitive.
            If strKeywordGuidanceID = "U_Tpe" Then
                ' The entity is retyped with the bare text, before the "type " prefix is added for
                ' the stored suffix.
                m_objSpec.MultiplayerManager.RetypeEntity(objEntity.EntityID, strSuffixText)

                strSuffixText = "type " & strSuffixText
            End If
        End If
        objEntity.Suffix = strSuffixText

        Dim arlItemsToSave As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objEntity, Nothing)

        objEntity.Update(arlItemsToSave, )
        ' Listeners receive the entity ID as a lower-case string.
        RaiseEvent UpdateEntity(objEntity.EntityID.ToString.ToLowerInvariant, objEntity, False)
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Renames a keyword from objData("data"). It returns False for empty input and True without
    ''' saving when there is no keyword or the name is identical. A few special names are matched
    ''' case-insensitively, given canonical casing and a fixed AuthEnvID, and boolUpdateKeyword is
    ''' set to True for the caller. The normalised name is written back into objData so the caller
    ''' sees what was saved.
    ''' </summary>
    Friend Function SetEntityKeywordName(objEntity As Entity, objKeyword As Keyword, objData As Hashtable, Optional ByRef boolUpdateKeyword As Boolean = False) As Boolean

        Try
            Dim strData As String = objData("data")
            If String.IsNullOrEmpty(strData) Then Return False
            ' Only one trailing colon is removed, so "Name::" becomes "Name:".
            If strData.EndsWith(":") Then
                strData = strData.Substring(0, strData.Length - 1)
            End If
            ' Input of just ":" is empty after trimming the colon and is rejected here.
            If String.IsNullOrEmpty(strData) Then Return False
            If objKeyword Is Nothing Then Return True
            ' The comparison is ordinal and case-sensitive, so "manufacturer" against a stored
            ' "Manufacturer" continues and is then saved with canonical casing.
            If (String.Compare(strData, objKeyword.KeywordName) = 0) Then Return True

            ' Entities of type NotUsed recognise only "System manufacturer". All other entity
            ' types recognise "Manufacturer" and "Supplied by".
            If Not objEntity.Type = Entity.enumEntityType.NotUsed Then
                If String.Compare(strData, "Manufacturer", True) = 0 Then
                    objKeyword.AuthEnvID = Keyword.MANUFACTURER_KEYWORD_ID
                    strData = "Manufacturer"
                    boolUpdateKeyword = True
                ElseIf String.Compare(strData, "Supplied by", True) = 0 Then
                    objKeyword.AuthEnvID = Keyword.SUPPLIED_BY_KEYWORD_ID
                    strData = "Supplied by"
                    boolUpdateKeyword = True
                End If
            Else
                If String.Compare(strData, "System manufacturer", True) = 0 Then
                    objKeyword.AuthEnvID = Keyword.SYSTEM_MANUFACTURER_KEYWORD_ID
                    strData = "System manufacturer"
                    boolUpdateKeyword = True
                End If
            End If

            objKeyword.KeywordName = strData
            Dim arlItemsToSave As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objEntity, Nothing)
            objKeyword.Update(arlItemsToSave, )
            objData("data") = strData
            Return True
        Catch err As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, err.Message)

            ' The user sees the message and the stack trace, and the caller gets False.
            System.Windows.Forms.MessageBox.Show("Error updating clause item: " & err.Message + vbCrLf + err.StackTrace, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves a keyword's XML value by one of three routes. A cleared value removes every linked
    ''' clause. A new value on an empty keyword is saved directly. A change from old to new XML is
    ''' diffed to find clause links that disappeared.
    ''' </summary>
    Friend Function SetEntityKeywordValue(objEntity As Entity, objKeyword As Keyword, objData As Hashtable, Optional saveType As SaveListItemType = SaveListItemType.Editor) As Boolean
        Try
            ''' REFACTOR: OLD CLAUSES
            ''' we're using the legacy XML hashtable to pass the value from the UI,
            ''' we'll migrate over to using a standard type for command reasons later.
            ''' In this case, that was a minute ago, so for the minute, we'll just go with XMLDOCFRAGMENT
            Dim xmlData As XmlDocumentFragment = objData("data")
            ' Nothing new and nothing stored means there is nothing to clear.
            If (xmlData Is Nothing AndAlso String.IsNullOrEmpty(objKeyword.KeywordValue)) Then Return True
            Dim arlItemsToSave As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objEntity, objKeyword)
            If xmlData Is Nothing Then
                ' When the value is cleared, every RlEnt link in the old XML counts as removed.
                Dim xmlOldKeywordData As XElement = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)
                Dim arlClausesToRemove As List(Of String) = (From oTmp In xmlOldKeywordData.Descendants(XName.Get("RlEnt", "")) Select oTmp.@LnkLk).ToList

                Dim arlArgs As New QUAVOVEXSuperBoxResultEventArgs(objKeyword, Nothing)
                arlArgs.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, arlClausesToRemove.ToArray)
                arlArgs.ClauseLinksToRemove = arlClausesToRemove.ToArray
                arlArgs.KeywordSelectionMode = 0
                ' check for old quavovex plus clauses
                Dim arlQUAVOVEXPlusToRemove = (From oTmp In xmlOldKeywordData.Descendants(XName.Get("Man", "")) Select oTmp.@QUAVOVEXPlusKeyw).ToList
                ' QUAVOVEXPlusDataToRemove is only assigned when at least one Man element exists.
                If arlQUAVOVEXPlusToRemove.Count >= 1 Then
                    arlArgs.QUAVOVEXPlusDataToRemove = arlQUAVOVEXPlusToRemove.ToArray
                End If

                ' SimpleChange, as computed by the args object, decides between saving here and
                ' delegating to the event handler.
                If arlArgs.SimpleChange = True Then

                    Cursor.Current = Cursors.WaitCursor
                    ' A stored value of exactly "<Txt />" is left untouched and nothing is saved.
                    If Not objKeyword.KeywordValue = "<Txt />" Then
                        objKeyword.KeywordValue = Nothing
                        objKeyword.SelectionMode = 0
                        objKeyword.Update(arlItemsToSave, saveType)
                    End If
                    Cursor.Current = Cursors.Default
                Else
                    ' The handler may set Cancelled to reject the change.
                    RaiseEvent ComplicatedKeywordUpdate(Me, arlArgs)
                    If arlArgs.Cancelled Then
                        ' On cancel, the previous value is handed back under "oldData" unless the
                        ' caller already placed one there.
                        If Not objData.ContainsKey("oldData") Then
                            objData.Add("oldData", XElement.Parse(objKeyword.KeywordValue))
                        End If
                        Return False
                    End If
                End If
                Return True
            End If
            If Not xmlData Is Nothing AndAlso Not String.IsNullOrEmpty(objKeyword.KeywordValue) Then

                ''' REFACTOR: NEW CLAUSES
                ''' Now that we are passing the keyword value as a list of clauses, we can use LINQ to XML to work with them
                ''' we'll compare the new clause data with the old one to create a working XML diff,
                ''' before checking for deleted items.
                ''' We will assume that all clauses passed from here have been checked for manufacturer replacement already
                Dim xmlOldKeyword As XElement = XElement.Parse(objKeyword.KeywordValue)
                ' OuterXml must form a single root element. Otherwise XElement.Parse throws and
                ' the catch block returns False.
                Dim xmlNewKeyword As XElement = XElement.Parse(xmlData.OuterXml)

                Dim xmlBuilder As New XDocument
                ' "oldData" is recorded before diffing, whatever the outcome. The first value
                ' stored in a given hashtable is kept.
                If objData.ContainsKey("oldData") = False Then
                    objData.Add("oldData", xmlOldKeyword)
                End If
                Dim noChanges As Boolean
                Using xmlwriter As XmlWriter = xmlBuilder.CreateWriter()
                    Dim diff As XmlDiff = New XmlDiff(XmlDiffOptions.IgnoreWhitespace Or XmlDiffOptions.IgnoreComments)
                    ' Compare returns True when the documents match. Because new is the source and
                    ' old is the target, the diffgram describes turning new into old, so RlEnt
                    ' content it adds back belongs to clauses that the new value dropped.
                    noChanges = diff.Compare(xmlNewKeyword.CreateReader(), xmlOldKeyword.CreateReader(), xmlwriter)
                    ' The writer is flushed so xmlBuilder holds the complete diffgram before it is
                    ' queried.
                    xmlwriter.Flush()
                End Using
                ''' if we have no changes, then continue!
                If noChanges = False Then
                    ''' if we have removed clauses, we need to remove the old clauses
                    Dim arlRemovedLinks As New List(Of String)
                    Dim strRemovedLinks = (From el In xmlBuilder.Descendants(XName.Get("RlEnt", "")) Select el.@LnkLk).ToArray()
                    arlRemovedLinks.AddRange(strRemovedLinks)

                    ' xd:add elements that have children are examined for nested xd:add entries
                    ' that reference an RlEnt LnkLk attribute.
                    Dim diffRemovedLinks = xmlBuilder.Descendants(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Where(Function(el) el.HasElements)
                    For Each diffRemovedNode In diffRemovedLinks.ToList
                        ' The VB Value extension returns the first matching element's text, or
                        ' Nothing when there is no match.
                        Dim changelinkHref As String = diffRemovedNode.Elements(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Where(Function(el) el.@Href.Contains("/RlEnt/@LnkLk")).Value
                        arlRemovedLinks.Add(changelinkHref)
                    Next

                    Dim arlArgs As New QUAVOVEXSuperBoxResultEventArgs(objKeyword, xmlNewKeyword)
                    arlArgs.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, arlRemovedLinks.ToArray)
                    arlArgs.ClauseLinksToRemove = arlRemovedLinks.ToArray
                    ' check for complicated moved clauses

                    Dim movedClauses = xmlBuilder.Descendants(XName.Get("add", "http://schemas.microsoft.com/xmltools/2002/xmldiff")).Where(Function(el) el.@Href.Contains("/RlEnt/@LnkLk"))
                    ' Any RlEnt link reference in the diffgram resets the selection mode to 0, on
                    ' both the args object and the keyword.
                    If movedClauses.Any Then
                        arlArgs.KeywordSelectionMode = 0
                        objKeyword.SelectionMode = 0

                    End If

                    ' A simple change stores the new XML as it is.
                    If arlArgs.SimpleChange = True Then
                        Cursor.Current = Cursors.WaitCursor
                        objKeyword.KeywordValue = xmlData.OuterXml
                        objKeyword.Update(arlItemsToSave, saveType)
                        Cursor.Current = Cursors.Default
                    Else
                        ' On the complicated route this method saves nothing itself, and a cancel
                        ' is reported as False.
                        RaiseEvent ComplicatedKeywordUpdate(Me, arlArgs)
                        If arlArgs.Cancelled Then
                            Return False
                        End If
                    End If
                End If
                ' An unchanged value also returns True, without saving.
                Return True
            End If

            ' Reached only when new data exists and the stored value is empty.
            objKeyword.KeywordValue = xmlData.OuterXml
            objKeyword.Update(arlItemsToSave, saveType)
            Return True
        Catch err As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, err.Message)

            System.Windows.Forms.MessageBox.Show("Error updating clause item: " + err.Message + vbCrLf + err.StackTrace, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the same result arguments as SetEntityKeywordValue but saves nothing and raises no
    ''' event, passing them out ByRef. It returns SimpleChange when a result is built. It returns
    ''' True with objResult left as Nothing when the stored value is empty or unchanged.
    ''' </summary>
    Private Function ParseQUAVOVEXPageXML(objKeyword As Keyword, objNewData As XmlDocumentFragment, ByRef objResult As QUAVOVEXSuperBoxResultEventArgs) As Boolean

        objResult = Nothing
        Try
            If String.IsNullOrEmpty(objKeyword.KeywordValue) Then Return True

            ''' REFACTOR: NEW CLAUSES
            ''' We will assume that all clauses passed from here have been checked for manufacturer replacement already
            If objNewData Is Nothing Then

                ' Clearing the value treats every RlEnt link in the old XML as removed.
                Dim xmlOldKeyword As XElement = XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace)
                Dim arlRemovedLinks As String() = (From oEl In xmlOldKeyword.Descendants(XName.Get("RlEnt", "")) Select oEl.@LnkLk).ToArray()


                ' The old XML element is passed here, whereas the clearing route in
                ' SetEntityKeywordValue passes Nothing.
                objResult = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, xmlOldKeyword)

                objResult.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, arlRemovedLinks)
                objResult.ClauseLinksToRemove = arlRemovedLinks.ToArray

                objResult.KeywordSelectionMode = 0
                Return objResult.SimpleChange
            Else
                Dim xmlOldKeyword As New XmlDocument()
                xmlOldKeyword.LoadXml(objKeyword.KeywordValue)
                Dim sb As New StringWriter()
                Dim writer As XmlWriter = New XmlTextWriter(sb)
                ' Only whitespace is ignored here, so changes to comments also count as
                ' differences.
                Dim diff As XmlDiff = New XmlDiff(XmlDiffOptions.IgnoreWhitespace)
                Dim noChanges As Boolean = diff.Compare(objNewData, xmlOldKeyword, writer)
                ''' if we have no changes, then continue!
                If noChanges = False Then
                    Dim xmlDiff As XDocument = XDocument.Parse(sb.ToString)
                    ' Only RlEnt elements in the diffgram are collected. Link references inside
                    ' xd:add Href attributes are not gathered on this route.
                    Dim arlRemovedLinks As String() = (From oEl In xmlDiff.Descendants(XName.Get("RlEnt", "")) Select oEl.@LnkLk).ToArray()
                    Dim xmlClause As XElement = XElement.Parse(objNewData.OuterXml, LoadOptions.PreserveWhitespace)

                    objResult = New QUAVOVEXSuperBoxResultEventArgs(objKeyword, xmlClause)

                    objResult.ClausesToRemove = Entity.GetClausesToRemove(m_objSpec, arlRemovedLinks)
                    objResult.ClauseLinksToRemove = arlRemovedLinks.ToArray


                    ' Any Spc element in the diffgram resets the selection mode to 0.
                    Dim spaces = xmlDiff.Descendants(XName.Get("Spc", "")).Select(Function(c) c)
                    If spaces.Any Then
                        objResult.KeywordSelectionMode = 0
                        objKeyword.SelectionMode = 0
                    End If

                    Return objResult.SimpleChange
                End If
                Return True
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, ex.Message)
            ' Errors are logged and reported as True, and objResult keeps whatever was assigned
            ' before the failure.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' A blank title is not stored and returns False, although the entity still gets an Update for
    ''' the EditorID in objData. A changed title is queued on the save list, using IDs from
    ''' EditorIdHelper, before the property is assigned. The entity is then updated with only the
    ''' EditorID. An EditorID that does not parse as a Guid ends in the catch block with False.
    ''' </summary>
    Friend Function SetEntityTitle(objEntity As Entity, ByRef objData As Hashtable) As Boolean

        Try
            Dim strData As String = objData("data")
            If String.IsNullOrWhiteSpace(strData) Then
                objEntity.Update(New Guid() {Guid.Parse(objData("EditorID"))}.ToList)
                Return False
            End If

            If objEntity.Title <> strData Then
                Dim arlEditorIdsToChange As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objEntity, Nothing, False)
                m_objSpec.SaveListManager.AddToSaveList(objEntity, SaveListManager.ActionTypes.Update, arlEditorIdsToChange, SaveListItemType.Editor)
                objEntity.Title = strData
                objEntity.Update(New Guid() {Guid.Parse(objData("EditorID"))}.ToList)
            End If
            Return True
        Catch err As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, err.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Accepts any value, including empty. VB's &lt;&gt; treats Nothing and "" as equal, so
    ''' changing an empty title to Nothing saves nothing. Update is given the schedule's own ID.
    ''' </summary>
    Friend Function SetScheduleTitle(objSchedule As Schedule, objData As Hashtable) As Boolean

        Try
            Dim strData As String = objData("data")

            If objSchedule.Title <> strData Then
                objSchedule.Title = strData
                objSchedule.Update(New Guid() {objSchedule.ScheduleID}.ToList)
            End If
            Return True
        Catch err As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, err.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changes an entity's parked or current status. The entity is looked up in the classification
    ''' item for the Scope editor and in the specification otherwise. An ID that is not a valid Guid
    ''' throws and returns False.
    ''' </summary>
    Friend Function SetEntityStatus(strEntityID As String, objStatus As Entity.EntityStatus) As Boolean
        Try
            Dim objEntity As Entity
            Dim objFoundEntity As Guid = Guid.Parse(strEntityID)
            Select Case m_objEditorType
                Case ucSpecificationEditor.EditorTypes.Scope
                    objEntity = m_objClassificationItem.GetEntityByID(objFoundEntity)
                Case ucSpecificationEditor.EditorTypes.WorkSection
                    objEntity = m_objSpec.GetEntityByID(objFoundEntity)
                Case Else
                    objEntity = m_objSpec.GetEntityByID(objFoundEntity)
            End Select

            Dim objLinks() As ScheduleLinkInfo = objEntity.GetScheduleLinks()

            ' Only links that are not excluded count. An empty link array gives False.
            Dim HasLinks As Boolean = (From oTmp In (From objLinkTmp In objLinks Where Not objLinkTmp.Excluded) Select oTmp).Any()
            ' Outside the Schedule editor, an entity with active schedule links cannot change
            ' status here.
            If Not m_objEditorType = ucSpecificationEditor.EditorTypes.Schedule Then
                If HasLinks Then

                    Dim strMessage As String
                    Select Case objStatus
                        Case Entity.EntityStatus.Current
                            strMessage = "Please use the schedule editor to unpark this clause."
                        Case Entity.EntityStatus.Parked
                            strMessage = "Please use the schedule editor to park this clause."
                        Case Else
                            strMessage = ""
                    End Select

                    ' Statuses other than Current and Parked are refused without a message.
                    If Not strMessage = "" Then _
                        System.Windows.Forms.MessageBox.Show(strMessage, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Return False
                End If
            End If
            If objEntity.Status = objStatus Then Return True
            Dim arlItemsToSave As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objEntity, Nothing)
            ' Deleted is queued as a Delete action, and every other status as an Update.
            Dim objAction As SaveListManager.ActionTypes = If(objStatus = Entity.EntityStatus.Deleted, SaveListManager.ActionTypes.Delete, SaveListManager.ActionTypes.Update)
            m_objSpec.SaveListManager.AddToSaveList(objEntity, objAction, arlItemsToSave, SaveListItemType.Editor)

            objEntity.Status = objStatus
            objEntity.Update(arlItemsToSave)
            Return True
        Catch err As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, err.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Changes the suffix identifier through the keyword's XML. Calls made while the conflict
    ''' dialog is open return False immediately. The new suffix is the fragment's inner text and is
    ''' checked against existing identifiers before saving. The entity's Suffix property is not
    ''' assigned in this method.
    ''' </summary>
    Friend Function SetKeywordIdentifierValue(objEntity As Entity, objKeyword As Keyword, objData As Hashtable) As Boolean

        If isDialogOpen Then Return False
        Try
            Dim xmlData As XmlDocumentFragment
            Dim strSuffixText As String

            ' A missing key or a Nothing value is rejected.
            If objData.ContainsKey("data") = True AndAlso objData("data") IsNot Nothing Then
                xmlData = objData("data")
                strSuffixText = xmlData.InnerText
            Else
                Return False
            End If

            If objEntity.Suffix = strSuffixText Then Return True
            ' The last argument is True only when the keyword's guidance ID is "U_Tpe".
            If objEntity.IdentifierIsInUse(objEntity.Notation, strSuffixText, objKeyword.GuidanceID = "U_Tpe") Then
                Dim objMessageBox As New QUAVOVEXGenericMessageBox() With {.Caption = "Suffix Rename", .Title = String.Format("Can't change ""{0}"" because the suffix ""{1}"" is already exists", objKeyword.KeywordName, strSuffixText)}
                objMessageBox.SetIcon(System.Drawing.SystemIcons.Error)
                objMessageBox.SubMessage = String.Format("Specify a different clause title suffix value for {0} {1}.", objEntity.FormatedNotation, objEntity.ClauseTitleFull)

                ' The flag stays set for as long as the modal dialog is showing.
                isDialogOpen = True
                objMessageBox.ShowDialog()
                isDialogOpen = False

                Return False
            End If

            Dim arlItemsToSave As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objEntity, objKeyword)
            objKeyword.KeywordValue = xmlData.OuterXml
            objKeyword.Update(arlItemsToSave, )

            Return True
        Catch err As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, err.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Stores the fragment's OuterXml as the classification item's description. A Nothing fragment
    ''' becomes "", so clearing an already empty description saves nothing.
    ''' </summary>
    Friend Function SetClassificationUniversalKeyWord(objClassificationItem As ClassificationItem, objData As Hashtable) As Boolean

        Try
            Dim xmlData As XmlDocumentFragment = objData("data")
            Dim strText As String
            If xmlData Is Nothing Then
                strText = ""
            Else
                strText = xmlData.OuterXml
            End If

            If objClassificationItem.Description = strText Then Return True

            objClassificationItem.Description = strText
            objClassificationItem.Update(Nothing)

            Return True
        Catch err As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error_Ignore, err.Message)
            Return False
        End Try
    End Function

End Class
