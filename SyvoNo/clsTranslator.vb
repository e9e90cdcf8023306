Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Xsl
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.Util
Imports ElteNex.Types
Imports ElteNex.Enums
Imports DorvaBex
Imports QUAVOVEXSpecificationMisc
Imports LorneRen
Imports LorneRen.ValidateOptions
Imports System.Web

#Region "Class clsTranslator"

''' <summary>
''' Holds two compiled transforms, page XML to HTML and back, built once in Init and reused for
''' every conversion.
''' </summary>
Public Class clsTranslator
    Implements IDisposable

    Public Shared ReadOnly Property ResourcePath As String
        Get
            Return My.Computer.FileSystem.CombinePath(Settings.GeneralSettings.InstallLocation, "Resources")
        End Get
    End Property

    Private m_xmlOMtoHTML As XslCompiledTransform
    Private m_xmlHTMLtoOM As XslCompiledTransform
    Private m_argsOMtoHTML As XsltArgumentList

    Public Sub New(editorType As ucOfficeMasterEditor.EditorTypes)
        Init(editorType)
    End Sub

    Public Sub New(editorType As ucOfficeMasterEditor.EditorTypes, enmGenericEditorType As modEnum.ProjectDetailEditorTypes)
        Init(editorType, enmGenericEditorType)
    End Sub

    ''' <summary>
    ''' The forward stylesheet depends on the editor type, while the reverse one is the same for
    ''' all. enmGenericEditorType is not read here. Script blocks in both stylesheets only run
    ''' because EnableScript is set.
    ''' </summary>
    Public Sub Init(editorType As ucOfficeMasterEditor.EditorTypes, Optional enmGenericEditorType As modEnum.ProjectDetailEditorTypes = Nothing)
        m_xmlOMtoHTML = New XslCompiledTransform()
        Dim xslSet = New XsltSettings() With {
            .EnableScript = True
        }
        Using StringMem = New MemoryStream(System.Text.Encoding.Default.GetBytes(GetXMLForInitilisiation(editorType)))
            Using StringReader = XmlReader.Create(StringMem)
                ' resPath is fixed for the lifetime of the list. Every other parameter is set per
                ' call in convertXMLtoHTML.
                m_argsOMtoHTML = New XsltArgumentList()
                m_argsOMtoHTML.AddParam("resPath", "", ResourcePath)
                m_xmlOMtoHTML.Load(StringReader, xslSet, Nothing)
            End Using
        End Using

        m_xmlHTMLtoOM = New XslCompiledTransform()
        Using StringMem = New MemoryStream(System.Text.Encoding.Default.GetBytes(My.Resources.HtmlToPageXml))
            Using StringReader = XmlReader.Create(StringMem)
                m_xmlHTMLtoOM.Load(StringReader, xslSet, Nothing)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' System and Clause share one stylesheet. Any other type throws, so Init fails before either
    ''' transform is loaded.
    ''' </summary>
    Private Function GetXMLForInitilisiation(editorType As ucOfficeMasterEditor.EditorTypes) As String
        Select Case editorType
            Case ucOfficeMasterEditor.EditorTypes.System, ucOfficeMasterEditor.EditorTypes.Clause
                Return My.Resources.SystemXmlToHtml
            Case ucOfficeMasterEditor.EditorTypes.WorkSection
                Return My.Resources.WorksectionXmlToHtml
            Case Else
                Throw New ArgumentException("Invalid editor mode")
        End Select
    End Function


    'Converts the XDoc of the page to html
    Public Function convertXMLtoHTML(xmlDoc As XmlReader, intOverrideBulletArgument As Integer, bIsReadOnly As Boolean, intCurrentServiceLevel As Integer) As String
        'Set up stream to hold transformed XML document
        Dim objHTMLStringBuilder As New StringBuilder
        Dim objStringWriter As New XmlWriterSettings
        objStringWriter.ConformanceLevel = ConformanceLevel.Fragment
        Dim objHTMLWriter As XmlWriter =
            XmlWriter.Create(objHTMLStringBuilder, objStringWriter)

        'If an override was specified for the start bullet then pass that to the transform
        m_argsOMtoHTML.RemoveParam("intBulletOverride", "")

        ' A value of -1 or less leaves intBulletOverride unset after the removal above, so the
        ' stylesheet's own default applies rather than a value left over from an earlier call.
        If intOverrideBulletArgument > -1 Then
            m_argsOMtoHTML.AddParam("intBulletOverride", "", intOverrideBulletArgument.ToString)
        End If

        ' logged in userID
        m_argsOMtoHTML.RemoveParam("strLoggedInUserID", "")
        m_argsOMtoHTML.AddParam("strLoggedInUserID", "", UserUtility.LoggedInUserID)

        ' current machine name
        m_argsOMtoHTML.RemoveParam("strCurrentMachineName", "")
        m_argsOMtoHTML.AddParam("strCurrentMachineName", "", Environment.MachineName)

        ' readOnly status
        m_argsOMtoHTML.RemoveParam("bIsReadOnly", "")
        ' Passed as "true" or "false" rather than Boolean.ToString's "True" or "False".
        m_argsOMtoHTML.AddParam("bIsReadOnly", "", bIsReadOnly.ToString().ToLower())

        m_argsOMtoHTML.RemoveParam("intCurrentServiceLevel", "")
        m_argsOMtoHTML.AddParam("intCurrentServiceLevel", "", intCurrentServiceLevel.ToString())

        m_argsOMtoHTML.RemoveParam("bShowValidate", "")
        Dim validOptions As Boolean = ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(False)
        m_argsOMtoHTML.AddParam("bShowValidate", "", validOptions.ToString.ToLower())

        m_xmlOMtoHTML.Transform(xmlDoc, m_argsOMtoHTML, objHTMLWriter)

        ' Closing flushes the writer; the builder is only complete after this.
        objHTMLWriter.Close()

        Return objHTMLStringBuilder.ToString.Replace("#PlaceHolder#", "").TrimEnd()
    End Function

    ''' <summary>
    ''' Determine if user's service level matches entity's service level.
    ''' Uses bitwise logic to find if one bit in user's level matches
    ''' a bit in the entity's level. Index position in bit string corresponds
    ''' to service type inside the enum.
    ''' Different value levels should be implemented with powers of two.
    ''' </summary>
    ''' <param name="intUserServiceLevel">User's level indicated by bit string</param>
    ''' <param name="intEntityServiceLevel">Entity's level indicated by bit string</param>
    Public Function GetIsServiceLevelAllowed(intUserServiceLevel As Integer, intEntityServiceLevel As Integer) As Boolean
        ' Example: user 5 (binary 101) and entity 4 (100) share a bit, so this is allowed. User 2
        ' and entity 5 share none, so it is refused. Zero on either side is always refused.
        Return (intUserServiceLevel And intEntityServiceLevel) <> 0
    End Function

    'Performs the convertion of html to xml
    Public Function convertHTMLtoXML(htmlElem As HtmlElement) As XmlDocumentFragment
        ' Returns Nothing for empty inner HTML or when the reverse transform fails, which is
        ' logged. Any other exception is logged, shown to the user and rethrown.
        Try
            'Set up stream to hold transformed XML document
            Dim sbXMLFrag As New StringBuilder
            Dim objStringWriter As New XmlWriterSettings
            objStringWriter.ConformanceLevel = ConformanceLevel.Fragment
            objStringWriter.OmitXmlDeclaration = True
            Dim objXMLFrag As XmlWriter =
                XmlWriter.Create(sbXMLFrag, objStringWriter)

            Dim xmlDoc As New XmlDocument

            Dim strHTML As String = htmlElem.InnerHtml

            'Check for no inner html and if so then just set to blank
            If String.IsNullOrEmpty(strHTML) Then Return Nothing

            'Replace any nbsp codes in the html with their hex values;
            'if this is not done, an error occurs transforming the xml document
            strHTML = strHTML.Replace("<P>", "")
            strHTML = strHTML.Replace("</P>", "")
            strHTML = strHTML.Replace("&nbsp;", "&#160;")
            strHTML = strHTML.Replace("<BR>", "<BR/>")
            ' CRLF is replaced before a lone CR so that each pair becomes one break, not two. A
            ' lone LF is left as it is.
            strHTML = strHTML.Replace(vbCrLf, "<BR/>")
            strHTML = strHTML.Replace(vbCr, "<BR/>")

            If (strHTML.Contains("<FONT")) Then
                ' The lazy match removes each opening FONT tag up to its first '>' and keeps the
                ' text inside it.
                strHTML = Regex.Replace(strHTML, "<FONT .*?>", "")
                strHTML = strHTML.Replace("</FONT>", "")
            End If

            ' Unquoted attribute values are quoted so the string can be loaded as XML.
            strHTML = strHTML.Replace("class=symbol", "class=""symbol""")
            strHTML = strHTML.Replace("class=Missing", "")

            If (strHTML.Contains("<IMG")) Then
                ' Images are removed entirely rather than converted.
                strHTML = Regex.Replace(strHTML, "<IMG .*?>", "")
                strHTML = strHTML.Replace("</IMG>", "")
            End If

            strHTML = strHTML.Replace("tabIndex=-1", "tabIndex=""-1""")

            Try
                ' XElement.Parse is a trial parse that only decides whether healing is needed. The
                ' <tmp> wrapper gives fragment content a single root. If the healed text still
                ' fails to load, the outer handler logs, shows and rethrows the error.
                XElement.Parse("<tmp>" & strHTML & "</tmp>")
                xmlDoc.LoadXml("<tmp>" & strHTML & "</tmp>")
            Catch ex As XmlException
                strHTML = HTMLHeal.Heal(strHTML)
                xmlDoc.LoadXml("<tmp>" & strHTML & "</tmp>")
            End Try

            Try
                m_xmlHTMLtoOM.Transform(xmlDoc, objXMLFrag)
            Catch ex As Exception
                Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
                Return Nothing
            End Try

            objXMLFrag.Close()

            'Put the generated XML into the DOM
            Dim strXML As String = sbXMLFrag.ToString

            ' The fragment belongs to a new, separate XmlDocument, so a caller must import it
            ' before inserting it into another document.
            Dim objXMLFragments As XmlDocumentFragment = New XmlDocument().CreateDocumentFragment
            objXMLFragments.InnerXml = strXML
            'Replace the div containing the html with the generated xml
            Return objXMLFragments
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            MessageBox.Show(ex.ToString)
            Throw ex
        End Try
    End Function

    Public Function ValidateHTML(elemTmp As HtmlElement) As HtmlElement
        ' Empty inner HTML is returned as is, without validation.
        If String.IsNullOrEmpty(elemTmp.InnerHtml) Then
            Return elemTmp
        Else
            Return HtmlUtils.ValidateHTML(elemTmp, True)
        End If
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls


    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                m_argsOMtoHTML = Nothing
                m_xmlHTMLtoOM = Nothing
                m_xmlOMtoHTML = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
#End Region
