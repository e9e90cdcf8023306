Namespace My

    ''' <summary>The part's settings: the one value its code reads.</summary>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        ''' <summary>The knowledge-base article frmCantCreateDuplicateOM links to.</summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.vendor.example/support/knowledgebase/office-masters-duplicates")>
        Public ReadOnly Property CantCreateDuplicateOMKnowledgeBaseURL() As String
            Get
                Return CType(Me("CantCreateDuplicateOMKnowledgeBaseURL"), String)
            End Get
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.SyvoNo.My.MySettings
            Get
                Return Global.SyvoNo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
