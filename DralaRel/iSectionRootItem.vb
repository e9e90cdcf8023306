''' <summary>
''' Exposes a section's read-only identity strings (ID, code, name, type, suffix) and a method that
''' writes its table-of-contents entry into a MigraDoc paragraph.
''' </summary>
Friend Interface iSectionRootItem
    ReadOnly Property SectionID As String
    ReadOnly Property SectionCode As String
    ReadOnly Property SectionName As String
    ReadOnly Property SectionType As String
    ReadOnly Property SectionSuffix As String
    Sub CreateTOCEntry(para As MigraDocCore.DocumentObjectModel.Paragraph)
End Interface
