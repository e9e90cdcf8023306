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
                    resourceMan = New Global.System.Resources.ResourceManager("PriraVio.Resources", GetType(Resources).Assembly)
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

        ''' <summary>The note editor page of frmAddGuidanceComment (#JQUERY#, #CONTENT#, mainDiv).</summary>
        Friend ReadOnly Property GuidanceCommentEditor() As String
            Get
                Return ResourceManager.GetString("GuidanceCommentEditor", resourceCulture)
            End Get
        End Property

        ''' <summary>XSLT: the note editor's HTML to a note's body XML.</summary>
        Friend ReadOnly Property GuidanceCommentHTMLtoXMLTransform() As String
            Get
                Return ResourceManager.GetString("GuidanceCommentHTMLtoXMLTransform", resourceCulture)
            End Get
        End Property

        ''' <summary>XSLT: a note's body XML to the note editor's HTML.</summary>
        Friend ReadOnly Property UserGuidanceCommentEditTransform() As String
            Get
                Return ResourceManager.GetString("UserGuidanceCommentEditTransform", resourceCulture)
            End Get
        End Property

        ''' <summary>XSLT: a note's body XML to its block on the guidance page.</summary>
        Friend ReadOnly Property UserGuidanceCommentViewTransform() As String
            Get
                Return ResourceManager.GetString("UserGuidanceCommentViewTransform", resourceCulture)
            End Get
        End Property

        ''' <summary>The page shown when the guidance cannot be reached.</summary>
        Friend ReadOnly Property no_connection() As String
            Get
                Return ResourceManager.GetString("no_connection", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
