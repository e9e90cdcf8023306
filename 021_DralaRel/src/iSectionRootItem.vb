''' <summary>
''' An item placed at a section's root. It exposes its section ID and writes its own
''' table-of-contents entry into the given MigraDoc paragraph.
''' </summary>
Friend Interface iSectionRootItem
    ReadOnly Property SectionID As String
    Sub CreateTOCEntry(para As MigraDoc.DocumentObjectModel.Paragraph)
End Interface
