'------------------------------------------------------------------------------
' Strongly typed access to My/Resources.resx (the part's own resources).
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("LorneRen.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        ''' <summary>The restructure preview page: current and restructured clause side by side (#RESOURCE_PATH#, #JQUERY#...).</summary>
        Friend ReadOnly Property PreviewHtmlTemplate() As String
            Get
                Return ResourceManager.GetString("PreviewHtmlTemplate", resourceCulture)
            End Get
        End Property

        ''' <summary>XSLT: a clause's XML (Ents/Ent with its EBdy items) to the HTML of the preview.</summary>
        Friend ReadOnly Property CurrentXmlToHtml() As String
            Get
                Return ResourceManager.GetString("CurrentXmlToHtml", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
