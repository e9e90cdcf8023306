' Declares a delegate for subs taking a QUAVOVEXNavigatorNodeTag array, and a private four-member
' Integer enumeration.
Imports ElteNex
Imports DorvaBex
Imports QUAVOVEXSpecificationMisc
Imports LorneRen

Partial Public Class clsClauseImporter
    Public Delegate Sub DownloadWorkSectionDelegate(ByVal objWorkSectionInfo() As QUAVOVEXNavigatorNodeTag)
#Region " Private Enumerations "
    ''' <summary>
    ''' Explicit values keep Integer conversions stable if members are reordered.
    ''' </summary>
    Private Enum enumImportClauseRoute As Integer
        CreateNew = 0
        LinkExisting = 1
        CreateNewWithSuffix = 2
        CreateNewWorksection = 3
    End Enum
#End Region
End Class
