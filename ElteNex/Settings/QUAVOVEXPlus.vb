Namespace Settings

    Public MustInherit Class QUAVOVEXPlus
        Private Const REGLOC_NBSPLUS_SETTINGS As String = "Software\QUAVOVEX\QUAVOVEX Create\QUAVOVEXPlus"
        Private Const REGNAME_COLUMN_WIDTHS As String = "ColumnWidths"
        ''' <summary>
        ''' The field is untyped, so GetUrl calls on it are late-bound. This class keeps its own
        ''' instance rather than using the one in OnlineResourceSettings.
        ''' </summary>
        Private Shared _configurationManager = New QUAVOVEXSpecificationUtil.QUAVOVEXConfigurationManager()
        ''' <summary>
        ''' This is a public, shared, writable field, so any code can change it for the whole
        ''' process. It starts as JalriVik.
        ''' </summary>
        Public Shared ClientName As String = "JalriVik"

        Public Shared ReadOnly Property QUAVOVEXPlusURL As String
            Get
                Return _configurationManager.GetUrl("QUAVOVEXPlusURL")
            End Get
        End Property

        ''' <summary>web service url for validation of specifications</summary>
        ''' <remarks>May be Null/Nothing</remarks>
        Public Shared ReadOnly Property QUAVOVEXPlusWebServiceUrl As String
            Get
                Return _configurationManager.GetUrl("QUAVOVEXPlusWebServiceURL")
            End Get
        End Property

    End Class

End Namespace
