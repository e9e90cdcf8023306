Imports System.IO
Imports System.Reflection

Namespace My.Resources
    ''' <summary>
    ''' The part's resources: the text files embedded from Resources\ and the backstage's button
    ''' images (blank placeholders).
    ''' </summary>
    Friend Module Resources
        ''' <summary>
        ''' Reads a text resource embedded under the DralaRel.Resources prefix, so
        ''' "CovPageEditor.html" is looked up as "DralaRel.Resources.CovPageEditor.html"; the name
        ''' match is case-sensitive.
        ''' </summary>
        Private Function Text(name As String) As String
            ' If no resource matches the name, the stream is null and the StreamReader constructor
            ' throws ArgumentNullException rather than returning an empty string.
            Using s As Stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("DralaRel.Resources." & name)
                ' The reader uses a byte order mark when one is present and otherwise decodes as
                ' UTF-8. Disposing the reader also closes the stream, so the outer Using disposes
                ' an already closed stream without harm.
                Using r As New StreamReader(s)
                    Return r.ReadToEnd()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Each text property reopens and rereads its resource on every access, so nothing is
        ''' cached between calls.
        ''' </summary>
        Friend ReadOnly Property CovPageEditor As String
            Get
                Return Text("CovPageEditor.html")
            End Get
        End Property
        Friend ReadOnly Property hfCanvas As String
            Get
                Return Text("hfCanvas.html")
            End Get
        End Property
        Friend ReadOnly Property styleCanvas As String
            Get
                Return Text("styleCanvas.html")
            End Get
        End Property
        ''' <summary>
        ''' The XML, schema and stylesheet texts come back as raw strings, and each caller does its
        ''' own parsing.
        ''' </summary>
        Friend ReadOnly Property DefaultSeparators As String
            Get
                Return Text("DefaultSeparators.xml")
            End Get
        End Property
        Friend ReadOnly Property DefaultStyles As String
            Get
                Return Text("DefaultStyles.xml")
            End Get
        End Property
        Friend ReadOnly Property StylesSchema As String
            Get
                Return Text("StylesSchema.xsd")
            End Get
        End Property
        Friend ReadOnly Property QUAVOVEXPublish As String
            Get
                Return Text("QUAVOVEXPublish.xsd")
            End Get
        End Property
        Friend ReadOnly Property PageXmlToHtml As String
            Get
                Return Text("PageXmlToHtml.xslt")
            End Get
        End Property
        Friend ReadOnly Property HtmlToPageXml As String
            Get
                Return Text("HtmlToPageXml.xslt")
            End Get
        End Property

        ''' <summary>
        ''' Each image property returns a new, fully transparent bitmap on every read, so the caller
        ''' owns it and must dispose it.
        ''' </summary>
        Friend ReadOnly Property blank_button As Bitmap
            Get
                Return New Bitmap(32, 32)
            End Get
        End Property
        Friend ReadOnly Property on_screen_button As Bitmap
            Get
                Return New Bitmap(32, 32)
            End Get
        End Property
        ''' <summary>
        ''' The _16x16 variants are 16 by 16 pixels and the others are 32 by 32.
        ''' </summary>
        Friend ReadOnly Property on_screen_button_16x16 As Bitmap
            Get
                Return New Bitmap(16, 16)
            End Get
        End Property
        Friend ReadOnly Property other_formats_button_16x16 As Bitmap
            Get
                Return New Bitmap(16, 16)
            End Get
        End Property
        Friend ReadOnly Property pdf_icon As Bitmap
            Get
                Return New Bitmap(32, 32)
            End Get
        End Property
        Friend ReadOnly Property pdf_icon_16x16 As Bitmap
            Get
                Return New Bitmap(16, 16)
            End Get
        End Property
        Friend ReadOnly Property print_button As Bitmap
            Get
                Return New Bitmap(32, 32)
            End Get
        End Property
        Friend ReadOnly Property print_button_16x16 As Bitmap
            Get
                Return New Bitmap(16, 16)
            End Get
        End Property
    End Module
End Namespace
