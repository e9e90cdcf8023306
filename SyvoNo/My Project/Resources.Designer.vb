Imports System.IO
Imports System.Resources

Namespace My.Resources

    ''' <summary>
    ''' The part's resources. The editor page template and the XSLT stylesheets are the same ones as
    ''' 019's specification editor: they are read from QuataLix's assembly (QuataLix/Resources),
    ''' not copied. The images have no art here and are blank placeholders of the size the forms use.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private Function GetQuataLixText(ByVal strName As String) As String
            Dim strResource As String = "QuataLix.Resources." & strName
            Using objStream As Stream = GetType(QuataLix.XslUtility).Assembly.GetManifestResourceStream(strResource)
                If objStream Is Nothing Then Throw New MissingManifestResourceException(strResource)
                Using objReader As New StreamReader(objStream)
                    Return objReader.ReadToEnd()
                End Using
            End Using
        End Function

        Private Function Blank(ByVal intSize As Integer) As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(intSize, intSize)
        End Function

        ' Page templates
        Friend ReadOnly Property SpecEditor As String
            Get
                Return GetQuataLixText("EditorPage.html")
            End Get
        End Property
        Friend ReadOnly Property WorksectionEditor As String
            Get
                Return GetQuataLixText("EditorPage.html")
            End Get
        End Property

        ' Stylesheets
        Friend ReadOnly Property SystemXmlToHtml As String
            Get
                Return GetQuataLixText("SystemXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property WorksectionXmlToHtml As String
            Get
                Return GetQuataLixText("WorksectionXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property HtmlToPageXml As String
            Get
                Return GetQuataLixText("HtmlToPageXml.xslt")
            End Get
        End Property
        Friend ReadOnly Property KeywordValueXmlToHtml As String
            Get
                Return GetQuataLixText("KeywordValueXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property AddedClausePreviewXmlToHtml As String
            Get
                Return GetQuataLixText("AddedClausePreviewXmlToHtml.xslt")
            End Get
        End Property

        ' Page add-ins for the validate flags (the shared page has no placeholder for them).
        Friend ReadOnly Property ValidateCSS As String
            Get
                Return String.Empty
            End Get
        End Property
        Friend ReadOnly Property ValidateJS As String
            Get
                Return String.Empty
            End Get
        End Property

        ' Images (no art: blank placeholders)
        Friend ReadOnly Property OM_Draft As System.Drawing.Bitmap
            Get
                Return Blank(16)
            End Get
        End Property
        Friend ReadOnly Property OM_Published As System.Drawing.Bitmap
            Get
                Return Blank(16)
            End Get
        End Property
        Friend ReadOnly Property refresh_office_master_32x32 As System.Drawing.Bitmap
            Get
                Return Blank(32)
            End Get
        End Property
        Friend ReadOnly Property Help As System.Drawing.Bitmap
            Get
                Return Blank(16)
            End Get
        End Property

    End Module

End Namespace
