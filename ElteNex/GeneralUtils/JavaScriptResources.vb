Imports System.IO
Imports System.Reflection

Namespace GeneralUtils

    ''' <summary>
    ''' The scripts that the part's HTML pages take in place of their #JQUERY...# placeholders. Each
    ''' property returns the text of a script shipped inside this assembly (Resources\JavaScript):
    ''' jQuery and its plug-ins come from their npm packages (jquery 1.12.4, jquery.scrollto 2.1.3,
    ''' jquery-blockui 2.7.0, jquery-ellipsis 0.1.6); cssRule is a stand-in, as its file says.
    ''' </summary>
    Public NotInheritable Class JavaScriptResources

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property JQuery As String
            Get
                Return ReadScript("jquery.min.js")
            End Get
        End Property

        Public Shared ReadOnly Property JQueryScrollTo As String
            Get
                Return ReadScript("jquery.scrollTo.min.js")
            End Get
        End Property

        Public Shared ReadOnly Property JQueryBlockUI As String
            Get
                Return ReadScript("jquery.blockUI.js")
            End Get
        End Property

        Public Shared ReadOnly Property JQueryEllipse As String
            Get
                Return ReadScript("jquery.ellipsis.min.js")
            End Get
        End Property

        Public Shared ReadOnly Property JQueryCSSRule As String
            Get
                Return ReadScript("jquery.cssRule.js")
            End Get
        End Property

        Private Shared ReadOnly _scripts As New Dictionary(Of String, String)

        Private Shared Function ReadScript(ByVal strFileName As String) As String
            SyncLock _scripts
                Dim strScript As String = Nothing
                If Not _scripts.TryGetValue(strFileName, strScript) Then
                    Using objStream As Stream = GetType(JavaScriptResources).Assembly.GetManifestResourceStream("ElteNex.JavaScript." & strFileName)
                        Using objReader As New StreamReader(objStream)
                            strScript = objReader.ReadToEnd()
                        End Using
                    End Using
                    _scripts(strFileName) = strScript
                End If
                Return strScript
            End SyncLock
        End Function
    End Class

    ''' <summary>Where the program's resource files (images, styles, help) are installed.</summary>
    Public NotInheritable Class FileResources

        Private Sub New()
        End Sub

        ''' <summary>The Resources folder under the install location.</summary>
        Public Shared ReadOnly Property ResourcePath As String
            Get
                Return Path.Combine(Settings.GeneralSettings.InstallLocation, "Resources")
            End Get
        End Property
    End Class

End Namespace
