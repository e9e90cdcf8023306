Imports System.Xml.Linq
Imports DorvaBex
Imports QuataLix
Imports ElteNex

''' <summary>
''' Takes a QUAVOVEX Plus manufacturer or product out of a clause item: the clause items that the
''' product brought with it (named in the item's value by the QUAVOVEXPlusKeyw of its Man elements)
''' and the item's manufacturer links are removed. The clause's product (or system) reference item
''' stays, for the caller to rewrite.
''' </summary>
Public Class RemoveManufacturerOrProductLink

    Private ReadOnly _specification As Specification
    Private ReadOnly _quavovexPlusHelper As QUAVOVEXPlusHelper

    Public Sub New(specification As Specification, quavovexPlusHelper As QUAVOVEXPlusHelper)
        _specification = specification
        _quavovexPlusHelper = quavovexPlusHelper
    End Sub

    ''' <summary>
    ''' The item's current QUAVOVEX Plus manufacturer or product is being replaced. False when its
    ''' links could not be removed; the caller then stops.
    ''' </summary>
    Public Function Remove(objKeyword As Keyword) As Boolean
        If objKeyword Is Nothing OrElse String.IsNullOrEmpty(objKeyword.KeywordValue) Then Return True
        Dim colLinked As List(Of String)
        Try
            colLinked = (From xMan In XElement.Parse(objKeyword.KeywordValue, LoadOptions.PreserveWhitespace).DescendantsAndSelf(XName.Get("Man", ""))
                         Where Not String.IsNullOrEmpty(xMan.@QUAVOVEXPlusKeyw)
                         Select xMan.@QUAVOVEXPlusKeyw).ToList()
        Catch ex As Exception
            ' A value that is not XML holds no product.
            colLinked = New List(Of String)
        End Try
        Return RemoveLinks(objKeyword, colLinked, True)
    End Function

    ''' <summary>
    ''' The super box took QUAVOVEX Plus data out of its clause item (QUAVOVEXPlusDataToRemove):
    ''' the clause items it brought go. True lets the rest of the selection be applied.
    ''' </summary>
    Public Function Remove(objResults As QUAVOVEXSuperBoxResultEventArgs) As Boolean
        If objResults Is Nothing OrElse objResults.QUAVOVEXPlusDataToRemove Is Nothing OrElse objResults.QUAVOVEXPlusDataToRemove.Length = 0 Then Return True
        If objResults.Keyword Is Nothing Then Return True
        Return RemoveLinks(objResults.Keyword, objResults.QUAVOVEXPlusDataToRemove.ToList(), False)
    End Function

    Private Function RemoveLinks(objKeyword As Keyword, colLinkedKeywordIds As List(Of String), bRemoveManufacturers As Boolean) As Boolean
        Try
            Dim editorIds As List(Of Guid) = EditorIdHelper.GetEditorIdsForUpdate(objKeyword)
            Dim objParentEntity As Entity = objKeyword.ParentEntity
            Dim strReferenceId As String = If(objParentEntity IsNot Nothing, CStr(_quavovexPlusHelper.GetQUAVOVEXKeywordId(objParentEntity)), Nothing)

            If objKeyword.ParentEntityID.HasValue Then
                For Each strLinkedId As String In colLinkedKeywordIds.Distinct()
                    ' The reference item is kept: the caller overwrites it.
                    If strLinkedId = strReferenceId Then Continue For
                    Dim objLinked As Keyword = _specification.GetKeywordByQUAVOVEXKeywordID(strLinkedId, objKeyword.ParentEntityID.Value)
                    If objLinked IsNot Nothing AndAlso objLinked.KeywordID <> objKeyword.KeywordID Then
                        objLinked.Remove(editorIds, False)
                    End If
                Next
            End If

            If bRemoveManufacturers Then
                ' Backwards, so each removal leaves the links still to visit where they were.
                Dim arrManufacturers As ManufacturerLinkInfo() = objKeyword.GetManufacturers()
                For i As Integer = arrManufacturers.Length - 1 To 0 Step -1
                    arrManufacturers(i).Remove(editorIds, False, True, True)
                Next
            End If

            Return True
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Return False
        End Try
    End Function

End Class
