''' <summary>
''' The Word versions a document can be written for. Each value is the compatibility mode that
''' Word reads from the document settings (14 is Word 2010).
''' </summary>
Public Class WordVersions

    Public Enum Version
        Word2010 = 14
    End Enum

End Class
