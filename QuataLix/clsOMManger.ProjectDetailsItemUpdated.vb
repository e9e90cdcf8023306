' Applies one edited value from the spec tree to the job's data: general job details, a drawing or
' document, a space, or a contract property. objData("GUID") holds a pipe-separated key whose
' first part picks the branch, and objData("innerText") carries the new text. Drawing and space
' edits are blocked when any entity using the item is checked out through the multiplayer manager.
' In that case a warning dialog is shown, the current value is added to objData as "oldData", and
' False is returned. Applied changes are pushed into referencing keyword XML and then saved with
' SaveStructure. Contract edits rewrite the ContractInfo XML and may look up contract details from
' an online service.
Imports DorvaBex
Imports SelmeLia
Imports ElteNex
Imports QUAVOVEXLogging

Partial Public Class clsOMManger
    Implements IDisposable

#Region " Job Details Items and Update functions "
    ''' <summary>
    ''' Handles the update of base Job data items from the Spec Tree Item Edit activity
    ''' </summary>
    ''' <remarks>Updates the appropriate Job Data item</remarks>
    Friend Function ProjectDetailsItemUpdated(UpdatedItemType As String, objData As Hashtable) As Boolean
        ' Only an applied DrawAndDoc or Spaces change sets this to True, so the GenDet and
        ' ContractSelection paths and every caught error return False.
        Dim blnReturn As Boolean = False
        Dim strElementType As String = ""
        Dim strID As String = ""

        Dim strSubType As String = ""
        Try
            ' The Finally block restores the cursor on every exit, including the early Returns
            ' inside the Try.
            Cursor.Current = Cursors.WaitCursor

            ' A Hashtable returns Nothing for a missing key, so an absent GUID entry also ends
            ' here and returns False.
            If String.IsNullOrWhiteSpace(CStr(objData("GUID"))) Then
                Return blnReturn
            End If

            ' The key is read as Type|ID|SubType. For example, "DrawAndDoc|<guid>|ttl" gives
            ' element type "DrawAndDoc", ID "<guid>" and subtype "ttl".
            Dim straryGUID As String() = CStr(objData("GUID")).Split("|"c)

            strElementType = straryGUID(0)
            ' Missing parts stay as empty strings. A key with no third part matches no subtype
            ' case below, but the surrounding branch still runs.
            If straryGUID.Length > 1 Then strID = straryGUID(1)
            If straryGUID.Length > 2 Then strSubType = straryGUID(2)

            Select Case strElementType
                Case "GenDet" 'xml id
                    ' Only a missing innerText aborts here. An empty string is accepted and
                    ' written to the chosen property.
                    If objData("innerText") Is Nothing Then
                        Return blnReturn
                    End If
                    Dim objJobDetails As JobDetails = m_objSpec.JobDetails
                    With objJobDetails
                        'Changes to the GenDet map to a job details update
                        m_objSpec.SaveListManager.AddToSaveList(objJobDetails, SaveListManager.ActionTypes.Update, New List(Of Guid) From {m_objSpec.JobDetailsEditorId}, SaveListItemType.Normal)
                        ' These subtype names are matched case-sensitively and are capitalised,
                        ' unlike the lower-case DrawAndDoc subtypes. An unknown subtype changes no
                        ' property, but the item has already been queued and Update still runs.
                        Select Case strSubType
                            Case "Ref"
                                .ProjectNumber = CStr(objData("innerText"))
                            Case "Title"
                                ' Title is the only job detail that is trimmed before storing.
                                .Title = objData("innerText").ToString.Trim
                            Case "SubTitle"
                                .SubTitle = CStr(objData("innerText"))
                            Case "Loc"
                                .BuildingLocation = CStr(objData("innerText"))
                            Case "Desc"
                                .Description = CStr(objData("innerText"))
                            Case "BldTyp"
                                .BuildingTypeString = CStr(objData("innerText"))
                            Case "ProTyp"
                                .ProjectTypeString = CStr(objData("innerText"))
                        End Select
                        ' Passes the same editor ID list and item type that were used for the save
                        ' list entry above.
                        .Update(New List(Of Guid) From {m_objSpec.JobDetailsEditorId}, SaveListItemType.Normal)
                    End With

                Case "DrawAndDoc"
                    ' A malformed or empty ID makes the Guid constructor throw. The outer Catch
                    ' logs the error and the method returns False.
                    Dim drawingGuid As Guid = New Guid(strID)
                    Dim dataItem As DrawingAndDocument = m_objSpec.GetDrawingsAndDocument(drawingGuid)

                    ' This exception is also caught by the outer handler, so the caller receives
                    ' False rather than an error.
                    If dataItem Is Nothing Then Throw New NullReferenceException("Attempted to remove Drawing and Document that no longer exists in memory")

                    ' Only the field named by the subtype is compared with the new text. Type and
                    ' Purpose are compared by their integer value as text, so enum value 3 matches
                    ' "3" but not "03". An unknown subtype or an unchanged value skips to Return
                    ' True without touching the item.
                    If (String.Compare(strSubType, "ref") = 0 AndAlso String.Compare(CStr(objData("innerText")), dataItem.Reference) <> 0) OrElse _
                        (String.Compare(strSubType, "ttl") = 0 AndAlso String.Compare(CStr(objData("innerText")), dataItem.Title) <> 0) OrElse _
                        (String.Compare(strSubType, "typ") = 0 AndAlso String.Compare(CStr(objData("innerText")), CStr(CInt(dataItem.Type))) <> 0) OrElse _
                        (String.Compare(strSubType, "loc") = 0 AndAlso String.Compare(CStr(objData("innerText")), dataItem.Location) <> 0) OrElse _
                        (String.Compare(strSubType, "purp") = 0 AndAlso String.Compare(CStr(objData("innerText")), CStr(CInt(dataItem.Purpose))) <> 0) Then

                        'Something has changed    
                        Dim guid_list As List(Of Guid) = dataItem.GetEntitiesUsingThisDocument()
                        ' The check covers every entity that uses this document, and a single
                        ' checked-out item is enough to block the edit.
                        Dim checkedOutItems As List(Of ICheckoutItem) = m_objSpec.MultiplayerManager.GetCheckedOutItems(guid_list).ToList()

                        'Is the object checked out to another user?
                        If Not checkedOutItems.Any() Then
                            'No check out, make the change

                            Select Case strSubType
                                Case "ref"
                                    dataItem.Reference = CStr(objData("innerText"))
                                Case "ttl"
                                    dataItem.Title = CStr(objData("innerText"))
                                Case "typ"
                                    ' CInt throws on non-numeric text, which sends control to the
                                    ' outer Catch before any field is set.
                                    dataItem.Type = CType(CInt(objData("innerText")), DrawingAndDocument.enumDrawingAndDocumentTypes)
                                Case "loc"
                                    dataItem.Location = CStr(objData("innerText"))
                                Case "purp"
                                    dataItem.Purpose = CType(CInt(objData("innerText")), DrawingAndDocument.enumDrawingAndDocumentPurposes)
                            End Select

                            ' Persists the single changed field on the item before keywords that
                            ' display it are refreshed.
                            dataItem.Update()

                            ' Keyword text for a document is built only from its reference and
                            ' title, so type, location and purpose edits need no keyword refresh.
                            If String.Compare(strSubType, "ref") = 0 OrElse String.Compare(strSubType, "ttl") = 0 Then
                                'Update any drawings and documents on any keywords
                                For Each kw As Keyword In dataItem.Keywords()
                                    If Not String.IsNullOrEmpty(kw.KeywordValue) Then
                                        Dim updated As Boolean = False
                                        ' If parsing fails, the outer Catch stops the loop and
                                        ' SaveStructure is skipped, even though dataItem.Update
                                        ' has already run.
                                        Dim xml As XElement = XElement.Parse(kw.KeywordValue)

                                        ' The elements are copied to an array before editing. Each
                                        ' Doc element whose type attribute equals this document's
                                        ' ID has its first Txt descendant set to "Reference
                                        ' Title". For example, reference "A-101" and title "Plan"
                                        ' give "A-101 Plan".
                                        For Each el As XElement In xml.Descendants("Doc").ToArray()
                                            If Guid.Parse(el.@type) = dataItem.DocumentID Then
                                                el.Descendants("Txt").FirstOrDefault.Value = String.Concat(New String() {dataItem.Reference, " ", dataItem.Title})
                                                updated = True
                                            End If
                                        Next

                                        ' Only keywords that actually contained this document are
                                        ' written back and updated.
                                        If updated Then
                                            kw.KeywordValue = xml.ToString()

                                            kw.Update()
                                        End If
                                    End If
                                Next
                            End If

                            ' Saves once after the item and all of its keywords have been updated.
                            m_objSpec.SaveListManager.SaveStructure()
                            blnReturn = True
                        Else
                            'Already checked out, display the warning dialog
                            'Create the doc details string
                            Dim objSaveDeleteList As New List(Of SaveDeleteDlgItems)
                            Dim obj As Entity

                            ' Builds one dialog row for each checked-out item. When the entity
                            ' cannot be found in the spec, the row is built from the spec and the
                            ' checkout record instead.
                            For Each item As ICheckoutItem In checkedOutItems
                                obj = m_objSpec.GetEntityByID(item.ID)
                                If Not obj Is Nothing Then
                                    objSaveDeleteList.Add(New SaveDeleteDlgItems(obj, item.User))
                                Else
                                    objSaveDeleteList.Add(New SaveDeleteDlgItems(m_objSpec, item))
                                End If
                            Next

                            ' The dialog title uses the same "Reference Title" text that keywords
                            ' display.
                            Dim f As New frmOtherUsersEditingJob(objSaveDeleteList, frmOtherUsersEditingJob.OthersEditingJobType.Drawing_Document, frmAbstractSaveDelete.ItemType.Other, New With {.Title = String.Format("{0} {1}", dataItem.Reference, dataItem.Title)})
                            f.ShowDialog()

                            ' Stores the unchanged current value so the caller can put it back
                            ' into the edited field. Type and Purpose are stored as enum values,
                            ' not text. Hashtable.Add throws if "oldData" is already present, and
                            ' that exception is logged by the outer Catch, which also returns
                            ' False.
                            Select Case strSubType
                                Case "ref"
                                    objData.Add("oldData", dataItem.Reference)
                                Case "ttl"
                                    objData.Add("oldData", dataItem.Title)
                                Case "typ"
                                    objData.Add("oldData", dataItem.Type)
                                Case "loc"
                                    objData.Add("oldData", dataItem.Location)
                                Case "purp"
                                    objData.Add("oldData", dataItem.Purpose)
                            End Select

                            ' False tells the caller the edit was rejected.
                            Return False
                        End If
                    Else
                        ' No change was detected, so nothing is saved and the edit counts as
                        ' accepted.
                        Return True
                    End If
                Case "Spaces"
                    ' A blank space title is refused with False, before any lookup takes place.
                    If String.IsNullOrWhiteSpace(CStr(objData("innerText"))) Then
                        Return blnReturn
                    End If

                    ' A bad ID throws here and is logged by the outer Catch.
                    Dim spaceGuid As Guid = New Guid(strID)
                    Dim dataItem As Space = m_objSpec.GetSpace(spaceGuid)

                    If dataItem Is Nothing Then Throw New NullReferenceException("Attempted to edit a space that no longer exists in memory")

                    ' The comparison is always against Title, whatever the subtype. A differing
                    ' text with any other subtype still runs Update and the keyword refresh, but
                    ' sets no field.
                    If String.Compare(CStr(objData("innerText")), dataItem.Title) <> 0 Then
                        'Something has changed
                        Dim guid_list As List(Of Guid) = dataItem.GetEntitiesUsingThisSpace()
                        ' As with drawings, a checkout on any entity that uses this space blocks
                        ' the edit.
                        Dim checkedOutItems As List(Of ICheckoutItem) = m_objSpec.MultiplayerManager.GetCheckedOutItems(guid_list).ToList()

                        'Is the object checked out to another user?
                        If Not checkedOutItems.Any() Then
                            'No check out, make the change
                            If strSubType = "title" Then
                                dataItem.Title = CStr(objData("innerText"))
                            End If

                            dataItem.Update()

                            'Also need to find any keywords that use this space and update them
                            Dim LocKeywords_Arr As Keyword() = m_objSpec.GetLocationKeywords
                            ' Count on the array goes through LINQ and gives the same result as
                            ' Length.
                            If Not LocKeywords_Arr Is Nothing AndAlso LocKeywords_Arr.Count > 0 Then
                                Dim blnUpdated As Boolean = False

                                For Each kw As Keyword In LocKeywords_Arr
                                    If Not String.IsNullOrEmpty(kw.KeywordValue) Then

                                        ' Reset for each keyword so that one keyword's match does
                                        ' not make the next keyword rewrite.
                                        blnUpdated = False
                                        Dim xml As XElement = XElement.Parse(kw.KeywordValue)

                                        ' Each Spa element whose type attribute equals this
                                        ' space's ID has its first Txt descendant replaced with
                                        ' the new title.
                                        For Each el As XElement In xml.Descendants("Spa").ToArray()
                                            If Guid.Parse(el.@type) = dataItem.SpaceID Then
                                                el.Descendants("Txt").FirstOrDefault.Value = dataItem.Title

                                                blnUpdated = True
                                            End If
                                        Next

                                        ' Untouched keywords are not rewritten or updated.
                                        If blnUpdated Then
                                            kw.KeywordValue = xml.ToString()
                                            kw.Update()
                                        End If
                                    End If
                                Next
                            End If

                            ' Saves once after the space and its location keywords have been
                            ' updated.
                            m_objSpec.SaveListManager.SaveStructure()
                            blnReturn = True
                        Else
                            ' The dialog rows are built the same way as in the drawing branch.
                            Dim objSaveDeleteList As New List(Of SaveDeleteDlgItems)
                            Dim obj As Entity

                            For Each item As ICheckoutItem In checkedOutItems
                                obj = m_objSpec.GetEntityByID(item.ID)
                                If Not obj Is Nothing Then
                                    objSaveDeleteList.Add(New SaveDeleteDlgItems(obj, item.User))
                                Else
                                    objSaveDeleteList.Add(New SaveDeleteDlgItems(m_objSpec, item))
                                End If
                            Next

                            ' The dialog title is the space's current, unchanged title.
                            Dim f As New frmOtherUsersEditingJob(objSaveDeleteList, frmOtherUsersEditingJob.OthersEditingJobType.Space, frmAbstractSaveDelete.ItemType.Other, New With {.Title = dataItem.Title})
                            f.ShowDialog()

                            ' The old title is returned through objData so the caller can revert
                            ' the edit.
                            objData.Add("oldData", dataItem.Title)
                            Return False
                        End If
                    Else
                        Return True
                    End If

                Case "ContractSelection"
                    ' This inner Try logs its own errors, so a failure here skips the save but
                    ' never reaches the outer handler. Errors include First finding no Pr element
                    ' whose name equals the ID.
                    Try
                        'Only the contract selection will save live from the Job Properties screen - this will allow the contract review to update automatically
                        Dim _contractInfoXML As XElement = XElement.Parse(m_objSpec.ContractInfo, LoadOptions.PreserveWhitespace)
                        '
                        'There should only be one but sometimes there seem to be several, so take the first
                        Dim elemProp As XElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = strID).First
                        '
                        elemProp.Elements("PrV").Elements("Txt").Value = CStr(objData("innerText"))
                        ' The modification date and user are copied from objData next to the new
                        ' text on the same property element.
                        elemProp.Elements("ModDte").Value = CStr(objData("ModDte"))
                        elemProp.Elements("ModUID").Value = CStr(objData("ModUID"))
                        '
                        'Update the status fields based on this
                        If strID.Contains("CSFormOfContract") Then
                            'This is where we start doing all sorts of lookups and special processing to get and set the contract status boolean values.
                            '
                            'Lookup the contract value
                            Dim onlineAccess As New QUAVOVEXOnlineService.SuggestedValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
                            ' The online lookup runs only for property IDs containing
                            ' "CSFormOfContract". Every other contract property goes to the Else
                            ' branch below.
                            Dim sc As QUAVOVEXOnlineService.SuggestedContract = Nothing
                            Try
                                ' The client is closed on success. On any failure it is aborted
                                ' and the error is rethrown to the inner Catch, so nothing is
                                ' saved.
                                sc = onlineAccess.ReturnSuggestedContractForCode(objData("innerText").ToString)
                                onlineAccess.Close()
                            Catch
                                onlineAccess.Abort()
                                Throw
                            End Try

                            ' When no contract matches the code, the selected text and
                            ' modification fields are still saved, but ContractNumber and the
                            ' derived properties keep their old values.
                            If Not sc Is Nothing Then
                                m_objSpec.ContractNumber = sc.Code
                                If Not String.IsNullOrEmpty(m_objSpec.ContractNumber) Then
                                    ' Usage is logged only when the returned code is non-empty.
                                    QuadaTix.StatLogger.Log("Job", "Contract", m_objSpec.ContractNumber)
                                End If
                                '
                                Dim contractPropertyElement As XElement
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSName").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = sc.ContractName
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSCountry").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = sc.Country
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSPublisher").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = sc.PublisherFullName
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSClient").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = sc.Client
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSRole").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = sc.Role
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSType").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = sc.ContractType
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSWorkType").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = sc.WorkType
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "JDSSContractSection").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    ' The flag is nullable, so Nothing is written as "No", the
                                    ' same as False.
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = If(sc.Sections.GetValueOrDefault, "Yes", "No")
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "JDSSNominatedSectionXChangeOption").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    ' The same Yes/No rule applies to the nominated sub-contracts
                                    ' flag.
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = If(sc.NominatedSubContracts.GetValueOrDefault, "Yes", "No")
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "JDSSBillOfQuantities").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = If(sc.BillOfQuantities.GetValueOrDefault, "Yes", "No")
                                End If
                                '
                                contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "JDSSContractorDesignPortion").FirstOrDefault
                                If Not contractPropertyElement Is Nothing Then
                                    contractPropertyElement.Elements("PrV").Elements("Txt").Value = If(sc.ContractorDesignPortion.GetValueOrDefault, "Yes", "No")
                                End If
                            End If
                        Else
                            ' For any contract property other than the form of contract, the
                            ' CSName text is cleared after the edited value is written.
                            Dim contractPropertyElement As XElement

                            contractPropertyElement = _contractInfoXML.Descendants("Pr").Where(Function(p) p.Attribute(clsMagiC.sN)?.Value = "CSName").FirstOrDefault
                            If Not contractPropertyElement Is Nothing Then
                                contractPropertyElement.Elements("PrV").Elements("Txt").Value = ""
                            End If
                        End If

                        ' The edited XML is serialised back into ContractInfo before the spec is
                        ' updated and the structure saved, so the contract review can read the new
                        ' values.
                        m_objSpec.ContractInfo = _contractInfoXML.ToString()
                        m_objSpec.Update()
                        m_objSpec.SaveListManager.SaveStructure()
                    Catch ex As Exception
                        ' Only the message is logged, and blnReturn stays False.
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                    End Try

            End Select

        Catch ex As Exception
            ' Every exception that escapes a branch ends here, so the method logs it and returns
            ' its current result.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)

        Finally
            ' Runs on every path, including the early Returns.
            Cursor.Current = Cursors.Default
        End Try

        Return blnReturn
    End Function

#End Region

End Class 'clsOMManger
