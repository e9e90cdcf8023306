' Writes a chosen product's properties into a clause as keywords with suggested values.
' AddQUAVOVEXProductToSpec either opens a progress form and hands it this object to run the work,
' or, when a listener is given, calls PeformAddQUAVOVEXPlusToSpec directly.
' DoAddQUAVOVEXPlusToSpec is the background-worker entry that unpacks the arguments by position.
' The main routine first parks or removes the clause's existing first-level keywords.
' ParseProductRefereceXml then turns each property element into a new keyword inserted, in order,
' after the product reference keyword. Progress is reported through the listener's worker as
' percentages with a title and message.
Imports System.ComponentModel
Imports System.Xml.Linq
Imports Microsoft.ApplicationInsights.DataContracts
Imports JalriVik.Insights
Imports QUAVOVEXLogging.Logging
Imports ElteNex
Imports DorvaBex
Imports QuataLix
Imports NorleZo
Imports DralaRel

''' <summary>
''' Holds the specification that new keywords and suggested values are created in, and the user id
''' stamped on each of them.
''' </summary>
Public Class AddQUAVOVEXProductItemsToClause

    Private m_objSpecification As Specification
    ''' <summary>
    ''' Written as LastModifiedUserID on every property keyword created in ParseProductRefereceXml.
    ''' </summary>
    Private m_strUserID As String

    Sub New(objSpecification As Specification, strUserID As String)
        m_objSpecification = objSpecification
        m_strUserID = strUserID
    End Sub

    Sub AddQUAVOVEXProductToSpec(objProductKeyword As Keyword, strProductXML As String, Optional ByVal strProductTitle As String = "",
                            Optional ByVal strClauseTitleOverride As String = "", Optional objListener As frmCacheProgress = Nothing, Optional fromAddToJob As Boolean = False)
        ' Without a listener, a new progress form receives the arguments and this object. With a
        ' listener, the work runs at once with boolSuppressEndProgress set to True.
        If objListener Is Nothing Then
            objListener = New frmCacheProgress(QUAVOVEXFatController.SharedController.OwningForm, New CacheProgressDialogType(CacheProgressDialogType.Type.ImportQUAVOVEXPlusProduct))
            objListener.AddQUAVOVEXPlusProductToClause(objProductKeyword, strProductXML, strProductTitle, strClauseTitleOverride, False, Me, fromAddToJob)
        Else
            PeformAddQUAVOVEXPlusToSpec(objProductKeyword, strProductXML, strProductTitle, strClauseTitleOverride, objListener, True, fromAddToJob)
        End If

        ' This telemetry event is sent in both branches once the work has been handed off or done.
        Client.Telemetry.AddEvent("Add QUAVOVEX Plus clause to job", New Dictionary(Of String, String) From {{"Product Title", strProductTitle}}, Nothing)
    End Sub

    ''' <summary>
    ''' Background worker entry point. Argument must hold seven items in the same order as the
    ''' parameters of PeformAddQUAVOVEXPlusToSpec, because they are passed on by position.
    ''' </summary>
    Public Sub DoAddQUAVOVEXPlusToSpec(sender As Object, eventArgs As DoWorkEventArgs)
        ' Argument is an Object, so each element is converted late-bound to its parameter type,
        ' and a wrong type or order fails only at run time.
        PeformAddQUAVOVEXPlusToSpec(eventArgs.Argument(0), eventArgs.Argument(1), eventArgs.Argument(2), eventArgs.Argument(3), eventArgs.Argument(4), eventArgs.Argument(5), eventArgs.Argument(6))
    End Sub

    ''' <summary>
    ''' Parks or removes the clause's existing first-level items, then inserts the product's
    ''' properties after the product reference keyword. Any exception is logged and tracked here and
    ''' then rethrown, so callers see the failure.
    ''' </summary>
    Private Sub PeformAddQUAVOVEXPlusToSpec(objProductKeyword As Keyword, strProductXML As String, strProductTitle As String, strClauseOverride As String, objListener As ICacheProgress, boolSuppressEndProgress As Boolean, isFromAddToJob As Boolean)
        ' Editor ids are read once from the product keyword and reused for every park and remove
        ' below.
        Dim arrEditorIDs As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objProductKeyword)
        Try
            Dim strProgressTitle As String = GetProgressTitle(strProductTitle, objProductKeyword)
            objListener.Worker.ReportProgress(10, {strProgressTitle, "Adding..."})
            Dim strKeywordsRefID As String = String.Empty
            Dim xNodeProperty As XElement
            Dim xRootNode As XElement = XElement.Parse(strProductXML)
            ' The first-level keywords are read once, before any parking or removal starts.
            Dim arrParentKeywordsForEntity As Keyword() = objProductKeyword.ParentEntity.GetFirstLevelKeywords

            ' An empty override leaves the clause title as it is.
            If Not String.IsNullOrEmpty(strClauseOverride) Then
                objProductKeyword.ParentEntity.Title = strClauseOverride
            End If

            ' check if there are any existing Keywords for the clause
            If arrParentKeywordsForEntity.Count > 0 Then
                Dim arrParentKwIdForDeletion As New List(Of Guid)()

                ' Walks backwards from the last keyword while currentAction counts up from 0. With
                ' 3 keywords, progress goes 10%, 30% and 50% inside the 10-70 band.
                For intCounter = arrParentKeywordsForEntity.Count - 1 To 0 Step -1
                    Dim objParentKeyword = arrParentKeywordsForEntity(intCounter)
                    Dim currentAction = arrParentKeywordsForEntity.Count - intCounter - 1
                    GetAddQUAVOVEXProgressMessage(objParentKeyword.KeywordName, arrParentKeywordsForEntity.Count, currentAction, "Parking clause items", 10, 70, objListener, strProgressTitle)
                    ' If the keyword is a system keyword, manufacturer, product reference, system, system ref or supplied by keep hold of it
                    ' If the keyword is a keyword that contains a link then note the same, as we will need to be more intelligent
                    ' about whether this should be parked.
                    If objParentKeyword.IsProductReference OrElse objParentKeyword.IsManufacturer OrElse objParentKeyword.IsSystemManufacturer OrElse objParentKeyword.IsSuppliedBy OrElse objParentKeyword.IsSystemReference Then

                        ' check to see if it is of QUAVOVEX Plus and update existing manufacturer keyword
                        If Not objParentKeyword.IsProductReference AndAlso Not objParentKeyword.IsSystemReference Then
                            ' Manufacturer-type values are parsed as XML, and the quavovexPlusID
                            ' of their first Man element is kept in strKeywordsRefID. A value that
                            ' is not XML throws, which the catch below logs and rethrows.
                            xNodeProperty = XElement.Parse(objParentKeyword.KeywordValue)
                            Dim objManNode = xNodeProperty.Descendants("Man").FirstOrDefault
                            If Not objManNode Is Nothing Then
                                strKeywordsRefID = objManNode.@<quavovexPlusID>
                            End If
                        End If

                    ElseIf Not (objParentKeyword.KeywordValue IsNot Nothing AndAlso objParentKeyword.KeywordValue.Contains("<RlEnt")) AndAlso objParentKeyword.KeywordType <> Keyword.KeywordTypes.kwGuidanceNote AndAlso objParentKeyword.KeywordType <> Keyword.KeywordTypes.kwUserDefined AndAlso objParentKeyword.KeywordType <> Keyword.KeywordTypes.kwRichTextNote AndAlso Not objParentKeyword.GetChildKeywords(False).Any(Function(x) x.HasLinkToEntity) Then
                        ' Always keep hold of parent keywords and keyword values. We will remove these in the main save routine after keywords which
                        ' match names have been merged.  We also keep user defined.
                        ' If the keyword parented any guidance notes, leave it unparked.  This should get parked later if all parent
                        ' clauses have been removed.
                        If objParentKeyword.KeywordType = Keyword.KeywordTypes.kwParent Then
                            ' Parent keywords and their direct children are only queued here. They
                            ' are removed in the loop that follows, once parking has finished.
                            arrParentKwIdForDeletion.Add(objParentKeyword.KeywordID)

                            If objParentKeyword.GetChildKeywords(False).Count > 0 Then
                                For Each objSubChildKeyword In objParentKeyword.GetChildKeywords(False)
                                    arrParentKwIdForDeletion.Add(objSubChildKeyword.KeywordID)
                                Next
                            End If
                        Else
                            'We must park here otherwise we wow up keywordvalues

                            objParentKeyword.ParkAndUpdateAtAllStages(arrEditorIDs, False)
                        End If

                    End If

                Next

                For Each objKeywordID In arrParentKwIdForDeletion
                    ' We are setting the delete flag here as keywordvalues may require updating
                    ' due to manufacturer configurable items being merged into system keywords. This would
                    ' lead to issues if we were to delete clause level keywords without care.
                    Dim objKwToDelete As Keyword = m_objSpecification.GetKeywordByID(objKeywordID)
                    ' An ID that no longer resolves to a keyword is skipped.
                    If objKwToDelete IsNot Nothing Then
                        objKwToDelete.Remove(arrEditorIDs, isFromAddToJob, False, False)
                        ' Each removal is also posted as a notification carrying the removed
                        ' keyword and an empty table.
                        NotificationCentre.DefaultCentre.PostNotification("KeywordDataMapper.Remove", objKwToDelete, New Hashtable())
                    End If
                Next
            End If

            ' Runs only after the old items are parked or removed, so the new property keywords
            ' are inserted into the cleared clause.
            ParseProductRefereceXml(objProductKeyword, xRootNode, strProgressTitle, objListener, 60, isFromAddToJob)
            objListener.Worker.ReportProgress(99, {strProgressTitle, "Finalising..."})

            Client.Telemetry.AddEvent("Add QUAVOVEX Plus clause to spec", New Dictionary(Of String, String) From {{"Product Title", strProductTitle}}, Nothing)
        Catch ex As Exception
            WriteLogEntry(enumItemSeverity.Error, ex.Message)
            Client.Telemetry.TrackException(ex, "Add QUAVOVEX Plus clause to spec", SeverityLevel.Error, Nothing)
            ' A bare Throw keeps the original exception and stack trace for the caller after
            ' logging and tracking.
            Throw
        End Try

    End Sub

    Private Function GetProgressTitle(strProductTitle As String, objProductKeyword As Keyword) As String
        Return "Adding " & objProductKeyword.ParentEntity.CAWSNotation.ToString & " " & strProductTitle
    End Function

    Private Sub GetAddQUAVOVEXProgressMessage(ByVal keywordName As String, ByVal keywordCount As Integer, ByVal keywordNumber As Integer, ByVal actionName As String, ByVal startPercentage As Integer, ByVal endPercentage As Integer, ByVal listener As ICacheProgress, ByVal title As String)
        ' Maps item keywordNumber of keywordCount linearly into the band from start to end. For
        ' example, number 1 of 4 between 70 and 90 gives 70 + 20 × 0.25 = 75, with the message "2
        ' of 4". Both callers call this only inside loops over non-empty lists, so keywordCount is
        ' never 0.
        Dim percentage = CInt(startPercentage + (endPercentage - startPercentage) * (CDec(keywordNumber) / keywordCount))
        Dim message = String.Format("{3}: {0} of {1} ({2})", keywordNumber + 1, keywordCount, keywordName, actionName)
        listener.Worker.ReportProgress(percentage, {title, message})
    End Sub

    ''' <summary>
    ''' Builds one keyword per property element, in document order, skipping the one named "Product
    ''' reference". Position "Normal" makes a top-level keyword, and any other position parents the
    ''' keyword to the latest Normal one.
    ''' </summary>
    Private Sub ParseProductRefereceXml(objProdReferenceKeyword As Keyword, objXml As XElement, ClauseStringForProgressBar As String, listener As ICacheProgress, ByVal currentProgress As Integer, ByVal isFromAddToJob As Boolean)
        Dim lastKeyword As Keyword = Nothing
        Dim kwProperty As Keyword
        Dim arrEditID As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objProdReferenceKeyword)
        ' New keywords take sort orders counting up by one from the product reference keyword's,
        ' one per added property.
        Dim sortorder As Integer = objProdReferenceKeyword.SortOrder.GetValueOrDefault
        Dim parentID As Guid = objProdReferenceKeyword.KeywordID
        Dim lastKeywordToState As Keyword = objProdReferenceKeyword

        Dim arrPropertyNodes = objXml.Descendants("property").ToArray()
        Dim startingProgress = currentProgress
        Dim currentPropertyCount As Integer = 0
        Dim increments = If(arrPropertyNodes.Count > 0, (100 - currentProgress) / CDec(arrPropertyNodes.Count), 0D)

        For Each xNode As XElement In arrPropertyNodes
            Dim propertyName As String = xNode.Elements("simple").Elements("name").Value

            ' The skipped property does not advance currentPropertyCount.
            If propertyName = "Product reference" Then
                Continue For
            End If

            If listener IsNot Nothing Then
                ' Uses the 70-90 band over the full property count, which includes any skipped
                ' "Product reference" element.
                GetAddQUAVOVEXProgressMessage(propertyName, arrPropertyNodes.Count(), currentPropertyCount, "Adding clause items", 70, 90, listener, ClauseStringForProgressBar)
            End If

            sortorder += 1
            kwProperty = Keyword.CreateKeyword(m_objSpecification)

            With kwProperty
                .KeywordName = xNode.Elements("simple").Elements("name").Value
                .KeywordType = Keyword.KeywordTypes.kwParent
                .SortOrder = sortorder
                .ParentEntityID = objProdReferenceKeyword.ParentEntityID
                .LastModifiedDate = Date.Now
                .LastModifiedUserID = m_strUserID
                kwProperty.HasSVals = True
                ' Combines a fixed prefix, the name and the new keyword's own ID, so two
                ' properties with the same name still get different IDs.
                .QUAVOVEXKeywordID = String.Concat("NBSPLUS_", .KeywordName, .KeywordID.ToString, "_USR")
            End With

            Dim strPosition As String = xNode.Elements("simple").Elements("position").Value

            If strPosition = "Normal" Then
                kwProperty.ParentKeywordID = Nothing
                lastKeyword = kwProperty
                ' A Normal keyword is flagged as a component when the next sibling element has
                ' position "Child". When it is the last sibling, IsComponent is left unset.
                Dim xNextNode As XElement = xNode.ElementsAfterSelf.FirstOrDefault

                If xNextNode IsNot Nothing Then
                    Dim strPositionNext As String = xNextNode.Elements("simple").Elements("position").Value

                    If strPositionNext = "Child" Then
                        kwProperty.IsComponent = True
                    Else
                        kwProperty.IsComponent = False
                    End If
                End If

            Else
                ' Any position other than Normal attaches the keyword to the most recent Normal
                ' keyword.
                kwProperty.ParentKeywordID = lastKeyword.KeywordID
            End If

            Dim xValueItems As List(Of XElement) = xNode.Elements("simple").Elements("valueitem").ToList
            ' SVals is tagged with the new keyword's ID and gets one Vls per valueitem, with iss
            ' taken from the default attribute and the value text in Txt.
            Dim xSVals As XElement = New XElement("SVals")
            xSVals.Add(New XAttribute("kwid", kwProperty.KeywordID.ToString))
            xSVals.Add("")

            Dim suggestedValue As LocalSuggestedValue

            For Each objValueItem In xValueItems
                Dim blnDefault As Boolean = False
                ' A missing or unparsable default attribute leaves blnDefault False.
                Boolean.TryParse(objValueItem.@<default>, blnDefault)
                Dim xVls As New XElement("Vls")
                xVls.Add(New XAttribute("iss", blnDefault))

                Dim xTxt As New XElement("Txt")
                xTxt.Add(objValueItem.Elements("value").Value)
                xVls.Add(xTxt)
                xSVals.Add(xVls)
            Next

            ' The suggested value always goes to the Structure save list, while the keyword insert
            ' below follows isFromAddToJob.
            suggestedValue = LocalSuggestedValue.CreateSuggestedValue(m_objSpecification, kwProperty.KeywordID, LocalSuggestedValue.LocalSuggestedValueTypes.svPlain, xSVals)
            suggestedValue.Add(False, arrEditID, SaveListItemType.Structure)
            ' Each keyword is inserted after the previous one, so the XML's property order is kept
            ' after the product reference keyword.
            lastKeywordToState.InsertKeywordCopyAfter(kwProperty, arrEditID, isFromAddToJob)
            lastKeywordToState = kwProperty
            If listener IsNot Nothing Then
                ' The counter only feeds progress messages, so it advances only when a listener is
                ' present.
                currentPropertyCount += 1
            End If
        Next

        ' One update notification is raised for the clause after all property keywords are in
        ' place.
        objProdReferenceKeyword.ParentEntity.RaiseUpdateNotification()
    End Sub

End Class
