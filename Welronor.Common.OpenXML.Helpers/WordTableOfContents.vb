' Builds a table of contents as a block content control whose body holds a heading paragraph
' followed by a TOC field paragraph. The constructor fixes the title, the placeholder text and the
' field instruction. CreateOpenXMLTableOfContents then builds fresh elements from them on each
' call, so it can be called more than once.
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Creates a table of contents for Wordprocessing documents.
''' </summary>
''' <remarks>
''' The results returned by this class rely on some configuration. The default configuration may not meet your requirements.
'''
''' Also some info avaiable on this page: http://archive.msdn.microsoft.com/OpenXMLTOC
''' </remarks>
Public Class WordTableOfContents
    Private _title As String
    Private _noContentsFoundText As String
    Private _fieldInstructions As String

    Public Sub New(Optional title As String = "Table of Contents", Optional noContentsFoundText As String = "No table of contents entries found.", Optional headerDepth As Integer = 3)
        _title = title
        _noContentsFoundText = noContentsFoundText
        _fieldInstructions = String.Format(" TOC \o ""1-{0}"" \h \z \u ", headerDepth)
    End Sub

    Public Function CreateOpenXMLTableOfContents() As SdtBlock
        Dim tableOfContents As SdtBlock = CreateSdtBlock(_title)
        Dim contentBlock As New SdtContentBlock()
        contentBlock.Append(CreateTitlePart(_title))
        contentBlock.Append(CreateContentsPart(_noContentsFoundText))
        tableOfContents.Append(contentBlock)
        Return tableOfContents
    End Function

    ''' <summary>
    ''' The title text serves both as the gallery value of the content control here and as the
    ''' visible heading in CreateTitlePart.
    ''' </summary>
    Private Function CreateSdtBlock(titleText As String) As SdtBlock
        Return New SdtBlock(New SdtProperties(
                New SdtContentDocPartObject(New DocPartGallery() With {.Val = titleText}, New DocPartUnique())))
    End Function

    Private Function CreateTitlePart(titleText As String) As Paragraph
        Return New Paragraph(
            New ParagraphProperties(New ParagraphStyleId() With {.Val = "TOCHeading"}),
            New Run(New Text(titleText)))
    End Function

    ''' <summary>
    ''' The run is placeholder text, shown bold and excluded from proofing, until the field is
    ''' updated and the entries are generated.
    ''' </summary>
    Private Function CreateContentsPart(noContentsFoundText As String) As Paragraph
        Dim simpleField As New SimpleField(New Run(New RunProperties(New Bold(), New BoldComplexScript(),
                        New NoProof()),
                New Text(noContentsFoundText))) With {.Instruction = _fieldInstructions}

        Return New Paragraph(simpleField)
    End Function
End Class
