Namespace Settings

    Public MustInherit Class QUAVOVEXOnlineUpdates
        Private Shared _configurationManager = New QUAVOVEXSpecificationUtil.QUAVOVEXConfigurationManager()
        ''' <summary>
        ''' Each read calls GetUrl with the QUAVOVEXOnlineUpdatesUrl key on this class's own
        ''' configuration manager instance. Nothing is cached.
        ''' </summary>
        Public Shared ReadOnly Property QUAVOVEXOnlineUpdatesWebServiceUrl As String
            Get
                Return _configurationManager.GetUrl("QUAVOVEXOnlineUpdatesUrl")
            End Get
        End Property

    End Class
End Namespace
