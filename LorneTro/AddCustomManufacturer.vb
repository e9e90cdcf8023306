' Adds or updates a manufacturer in the specification and, when a keyword is given, links it to
' that keyword's parent entity as a product reference. HandleCustomManufacturer saves the
' manufacturer, re-reads the keyword and may remove an existing link. It then updates the system
' manufacturer keyword and creates or rewrites the reference keyword that holds strProductRef. It
' finishes by parking the entity's other keywords through IfProductParkKeywords and
' IsKeywordToPark, then raises an update notification.
Imports System.Xml.Linq
Imports QuataLix

Public Class AddCustomManufacturer

    Dim _specification As DorvaBex.Specification
    Dim _quavovexPlusHelper As QUAVOVEXPlusHelper
    Private _userId As String
    Dim _removeManufacturerOrProductLink As RemoveManufacturerOrProductLink

    Public Sub New(ByVal specification As DorvaBex.Specification, _
               ByVal quavovexPlusHelper As QUAVOVEXPlusHelper, _
               ByVal userId As String, _
               removeManufacturerOrProductLink As RemoveManufacturerOrProductLink)
        _specification = specification
        _quavovexPlusHelper = quavovexPlusHelper
        _userId = userId
        _removeManufacturerOrProductLink = removeManufacturerOrProductLink
    End Sub

    Public Sub HandleCustomManufacturer(ByVal objManufacturer As DorvaBex.Manufacturer, ByVal objKeyword As DorvaBex.Keyword, ByVal strProductRef As String)

        Dim objManufacturerToGetKeyword As DorvaBex.Manufacturer
        ' Editor IDs come from the keyword as passed in, before it is re-read, and are used for
        ' the manufacturer save and for inserting a new reference keyword.
        Dim editorIds As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)

        Try
            objManufacturerToGetKeyword = _specification.GetManufacturerByID(objManufacturer.ManufacturerID, False)

            If objManufacturerToGetKeyword Is Nothing Then
                'The manufacturer doesn't exist in the specification so add it
                objManufacturer.QUAVOVEXPlusID = String.Empty
                objManufacturer.Add(False, editorIds, DorvaBex.SaveListItemType.None)
            Else
                'The manufacturer does exist in the specification so update it
                objManufacturer.Update(editorIds, DorvaBex.SaveListItemType.None)
                objManufacturerToGetKeyword = objManufacturer
            End If

            ' Without a keyword (a company added from the guidance page) only the manufacturer is
            ' added or updated.
            If objKeyword Is Nothing Then
                Exit Sub
            End If

            'Now get the updated keyword from the spec
            objKeyword = _specification.GetKeywordByID(objKeyword.KeywordID)

            If objKeyword Is Nothing Then
                Exit Sub
            End If

            ' A null keyword value counts as holding no "<Man" element.
            Dim isProducts As Boolean = objKeyword.KeywordValue IsNot Nothing AndAlso objKeyword.KeywordValue.Contains("<Man")
            ' is not product reference then remove manufacturers
            If isProducts Then
                ' A False result stops here, with the manufacturer saved but no keyword changed.
                If Not _removeManufacturerOrProductLink.Remove(objKeyword) Then
                    Exit Sub
                End If
            End If

            ' Add system manufacturer keyword to Pars above product guidance or product reference
            _quavovexPlusHelper.UpdateSystemManufacturerKeyword(objKeyword, objManufacturer, False, False)

            ' Add the <RlEnt notation to the guidance
            Dim mfrQuavovexKeywordId = _quavovexPlusHelper.GetQUAVOVEXKeywordId(objKeyword.ParentEntity)

            ' ParentEntityID.Value throws when the ID is empty, and the Catch below logs and
            ' rethrows that exception.
            Dim rlEntKeyword As DorvaBex.Keyword = _specification.GetKeywordByQUAVOVEXKeywordID(mfrQuavovexKeywordId, objKeyword.ParentEntityID.Value)
            If rlEntKeyword Is Nothing Then
                ' The new reference goes straight after the source keyword: SortOrder 4 gives the
                ' new keyword SortOrder 5.
                rlEntKeyword = _quavovexPlusHelper.CreateNewProductReferenceKeyword(objManufacturer, objKeyword.ParentEntity, mfrQuavovexKeywordId, objKeyword.ParentEntity.EntityID, objKeyword.ParentKeywordID, objKeyword.SortOrder + 1)
                With rlEntKeyword
                    ' XElement escapes the text, so "A&B" is stored as <Txt>A&amp;B</Txt>.
                    .KeywordValue = New XElement(XName.Get("Txt", ""), strProductRef).ToString()
                End With
                objKeyword.InsertKeywordCopyAfter(rlEntKeyword, editorIds, False)
            Else
                With rlEntKeyword
                    ' This uses the same <Txt> form as a new reference, so a rerun replaces the
                    ' text rather than adding a second keyword.
                    .KeywordValue = New XElement(XName.Get("Txt", ""), strProductRef).ToString()
                    .LastModifiedDate = DateTime.Now
                    .LastModifiedUserID = _userId
                End With

                rlEntKeyword.Update(EditorIdHelper.GetEditorIdsForUpdate(objKeyword), DorvaBex.SaveListItemType.None)
            End If

            ' This runs after the reference is written, so the reference is in the keyword list
            ' that is scanned.
            IfProductParkKeywords(objKeyword)

            objKeyword.ParentEntity.RaiseUpdateNotification()
        Catch ex As Exception
            ' Any failure is logged in full and passed on to the caller. Writes made before it remain.
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.ToString())
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Section entities are skipped. For any other entity, each keyword that IsKeywordToPark
    ''' accepts is parked at all stages.
    ''' </summary>
    Private Sub IfProductParkKeywords(objKeyword As DorvaBex.Keyword)
        Dim editorIds As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)

        If objKeyword.ParentEntity.Type = DorvaBex.Entity.enumEntityType.ENT_SECTION Then
            Return
        End If

        For Each k As DorvaBex.Keyword In objKeyword.ParentEntity.GetKeywords()
            If IsKeywordToPark(k) Then
                k.ParkAndUpdateAtAllStages(editorIds, False)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when none of the listed cases match. Each listed case returns False, so
    ''' their order does not change the result.
    ''' </summary>
    Private Function IsKeywordToPark(objKeyword As DorvaBex.Keyword) As Boolean
        If objKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.GuidanceNote Then
            Return False
        ElseIf objKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.NoteToSpecifier Then
            Return False
        ElseIf objKeyword.KeywordType = DorvaBex.Keyword.KeywordTypes.BulletedList Then
            Return False
        ElseIf objKeyword.IsProductReference Then
            Return False
        ElseIf objKeyword.IsManufacturer Then
            Return False
        ElseIf objKeyword.IsExcluded Then
            Return False
        ElseIf objKeyword.IsSystemManufacturer Then
            Return False
        ElseIf objKeyword.IsSuppliedBy Then
            Return False
        ElseIf objKeyword.IsSystemReference Then
            Return False
        ElseIf objKeyword.KeywordValue IsNot Nothing AndAlso objKeyword.KeywordValue.Contains("<RlEnt") Then
            Return False
        Else
            Return True
        End If
    End Function
End Class
