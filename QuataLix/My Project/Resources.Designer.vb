Imports System.IO
Imports System.Reflection
Imports System.Resources

Namespace My.Resources

    ''' <summary>
    ''' The part's resources: the editor page templates and the XSLT stylesheets (the files in
    ''' Resources\, embedded as QuataLix.Resources.&lt;name&gt;), and the images of the super box, which have
    ''' no art here and are blank 16x16 placeholders.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private Function GetText(ByVal strName As String) As String
            Dim objAssembly As Assembly = GetType(Resources).Assembly
            Using objStream As Stream = objAssembly.GetManifestResourceStream("QuataLix.Resources." & strName)
                If objStream Is Nothing Then Throw New MissingManifestResourceException("QuataLix.Resources." & strName)
                Using objReader As New StreamReader(objStream)
                    Return objReader.ReadToEnd()
                End Using
            End Using
        End Function

        Private Function Blank16() As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(16, 16)
        End Function

        ' Page templates: one page serves the specification editor and the project-details editor.
        Friend ReadOnly Property SpecEditor As String
            Get
                Return GetText("EditorPage.html")
            End Get
        End Property
        Friend ReadOnly Property ProjectDetails_General As String
            Get
                Return GetText("EditorPage.html")
            End Get
        End Property
        Friend ReadOnly Property ContractSelection As String
            Get
                Return GetText("EditorPage.html")
            End Get
        End Property

        ' Stylesheets: page XML to HTML
        Friend ReadOnly Property ScopeXmlToHtml As String
            Get
                Return GetText("ScopeXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property SystemXmlToHtml As String
            Get
                Return GetText("SystemXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property ScheduleXmlToHtml As String
            Get
                Return GetText("ScheduleXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property WorksectionXmlToHtml As String
            Get
                Return GetText("WorksectionXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property ProjectDetailsXmlToHtml As String
            Get
                Return GetText("ProjectDetailsXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property DocumentsDrawingsXmlToHtml As String
            Get
                Return GetText("DocumentsDrawingsXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property SpacesXmlToHtml As String
            Get
                Return GetText("SpacesXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property SectionsXmlToHtml As String
            Get
                Return GetText("SectionsXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property ContractSelectionXmlToHtml As String
            Get
                Return GetText("ContractSelectionXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property KeywordValueXmlToHtml As String
            Get
                Return GetText("KeywordValueXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property AddedClausePreviewXmlToHtml As String
            Get
                Return GetText("AddedClausePreviewXmlToHtml.xslt")
            End Get
        End Property
        ' Stylesheet: HTML back to page XML
        Friend ReadOnly Property HtmlToPageXml As String
            Get
                Return GetText("HtmlToPageXml.xslt")
            End Get
        End Property

        ' Images (no art: blank placeholders of the size the lists use)
        Friend ReadOnly Property quavovex_plus_16x16 As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property quavovex_resources As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property Edited As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property office_masters As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property Locked_grey As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property Warning_16x16 As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property contractor_design As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property cross_reference As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property manufacturer_icon_16x16 As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property spaces_details_16x16 As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property
        Friend ReadOnly Property Help As System.Drawing.Bitmap
            Get
                Return Blank16()
            End Get
        End Property

    End Module

End Namespace
