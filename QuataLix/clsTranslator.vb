Imports System.Text
Imports System.Xml
Imports System.Xml.Xsl
Imports ElteNex
Imports ElteNex.Enums
Imports DorvaBex
Imports QUAVOVEXSpecificationMisc
Imports LorneRen
Imports QUAVOVEXLogging

''' <summary>
''' Holds one pair of compiled XSLT transforms per instance. One turns page XML into HTML and is
''' chosen by editor type. The other turns HTML back into page XML and is the same for every editor
''' type.
''' </summary>
Public Class clsTranslator
	Implements IDisposable

#Region " Class variables "
	Dim m_xmlOMtoHTML As XslCompiledTransform
	Dim m_xmlHTMLtoOM As XslCompiledTransform
	Dim m_argsOMtoHTML As XsltArgumentList
	' IMPORTANT! Shared transformers would cause program to crash because
	' when they would be used by components they could have been already disposed

	Private disposedValue As Boolean		' To detect redundant calls
#End Region

#Region " Constructors "

	Public Sub New(editorType As ucSpecificationEditor.EditorTypes)
		Init(editorType)
	End Sub

	Public Sub New(editorType As ucSpecificationEditor.EditorTypes, enmGenericEditorType As modEnum.ProjectDetailEditorTypes)
		Init(editorType, enmGenericEditorType)
	End Sub

	''' <summary>
	''' Clause and System share one sheet. For ProjectDetails, an unknown sub type falls back to the
	''' ProjectDetails sheet. An unknown editor type throws.
	''' </summary>
	Private Function GetInitEditorString(editorType As ucSpecificationEditor.EditorTypes, Optional enmGenericEditorType As modEnum.ProjectDetailEditorTypes = Nothing) As String
		Select Case editorType
			Case ucSpecificationEditor.EditorTypes.Scope
				Return My.Resources.ScopeXmlToHtml
			Case ucSpecificationEditor.EditorTypes.Clause, ucSpecificationEditor.EditorTypes.System
				Return My.Resources.SystemXmlToHtml
			Case ucSpecificationEditor.EditorTypes.Schedule
				Return My.Resources.ScheduleXmlToHtml
			Case ucSpecificationEditor.EditorTypes.ProjectDetails
				Select Case enmGenericEditorType
					Case modEnum.ProjectDetailEditorTypes.ProjectDetails
						Return My.Resources.ProjectDetailsXmlToHtml
					Case modEnum.ProjectDetailEditorTypes.DrawingAndDocuments
						Return My.Resources.DocumentsDrawingsXmlToHtml
					Case modEnum.ProjectDetailEditorTypes.Spaces
						Return My.Resources.SpacesXmlToHtml
					Case modEnum.ProjectDetailEditorTypes.ProjectDetailSection
						Return My.Resources.SectionsXmlToHtml
					Case modEnum.ProjectDetailEditorTypes.ContractSelection
						Return My.Resources.ContractSelectionXmlToHtml
					Case Else
						Return My.Resources.ProjectDetailsXmlToHtml
				End Select

			Case ucSpecificationEditor.EditorTypes.WorkSection
				Return My.Resources.WorksectionXmlToHtml
			Case Else
				Throw New ArgumentException("Invalid editor mode")
		End Select
	End Function

	''' <summary>
	''' Can be called again to switch editor type, because it replaces both transforms and the
	''' argument list.
	''' </summary>
	Public Sub Init(editorType As ucSpecificationEditor.EditorTypes, Optional enmGenericEditorType As modEnum.ProjectDetailEditorTypes = Nothing)
		' Create the argument list...
		Dim settings As New XsltSettings
		m_argsOMtoHTML = New XsltArgumentList
		' resPath is the only parameter set once here. The rest are reset on every
		' convertXMLtoHTML call.
		m_argsOMtoHTML.AddParam("resPath", "", ResourcePath)
		' EnableScript lets the sheets use embedded script blocks. With it off, a sheet containing
		' one fails to load.
		settings.EnableScript = True
		m_xmlOMtoHTML = New XslCompiledTransform

		' Encoding.Default is the system ANSI code page, so the resource text is encoded with it
		' before the reader parses it.
		Using xtrStream As New IO.MemoryStream(Encoding.Default.GetBytes(GetInitEditorString(editorType, enmGenericEditorType)))
			Using xmlRdr As Xml.XmlReader = XmlReader.Create(xtrStream)
				m_xmlOMtoHTML.Load(xmlRdr, settings, Nothing)
			End Using
		End Using
		m_xmlHTMLtoOM = New XslCompiledTransform
		' The same settings are reused, so this sheet may also use script.
		Using xtrStream As New IO.MemoryStream(Encoding.Default.GetBytes(My.Resources.HtmlToPageXml))
			Using xmlRdr As Xml.XmlReader = XmlReader.Create(xtrStream)
				m_xmlHTMLtoOM.Load(xmlRdr, settings, Nothing)
			End Using
		End Using
	End Sub


#End Region

#Region " Properties "

	''' <summary>
	''' Recomputed on every read from the current install location.
	''' </summary>
	Public Shared ReadOnly Property ResourcePath() As String
		Get
			Return My.Computer.FileSystem.CombinePath( _
			 Settings.GeneralSettings.InstallLocation, "Resources")
		End Get
	End Property

#End Region

#Region " Methods "

	''' <summary>
	''' Converts a XML page to HTML.
	''' </summary>
	''' <param name="xmlDoc">Xml page to convert to HTML</param>
	''' <param name="intOverrideBulletArgument">if greater than -1 this is used as bullet number instead of 1</param>
	''' <returns>String containing converted page</returns>
	Public Function convertXMLtoHTML(ByVal xmlDoc As Xml.XmlReader, ByVal intOverrideBulletArgument As Integer, ByVal bIsReadOnly As Boolean, ByVal intCurrentServiceLevel As Integer, ByVal bParkedVisible As Boolean) As String
		Dim xmlResult As XmlWriter, sb As New StringBuilder
		Dim settings As New XmlWriterSettings()
		' Fragment conformance allows several top-level elements or bare text in the output.
		settings.ConformanceLevel = ConformanceLevel.Fragment
		xmlResult = XmlWriter.Create(sb, settings)
		' AddParam throws if the name already exists, and the list lives across calls, so each
		' parameter is removed first. The bullet override is re-added only when it is 0 or more,
		' so one call's override never carries into the next.
		m_argsOMtoHTML.RemoveParam("intBulletOverride", "")
		If intOverrideBulletArgument > -1 Then
			m_argsOMtoHTML.AddParam("intBulletOverride", "", _
				intOverrideBulletArgument.ToString)
		End If
		m_argsOMtoHTML.RemoveParam("strLoggedInUserID", "")
		m_argsOMtoHTML.AddParam("strLoggedInUserID", "", UserUtility.LoggedInUserID)
		m_argsOMtoHTML.RemoveParam("strCurrentMachineName", "")
		m_argsOMtoHTML.AddParam("strCurrentMachineName", "", System.Environment.MachineName)
		m_argsOMtoHTML.RemoveParam("bIsReadOnly", "")
		' Booleans are passed as lowercase strings: True.ToString gives "True", which becomes
		' "true".
		m_argsOMtoHTML.AddParam("bIsReadOnly", "", bIsReadOnly.ToString.ToLower)
		m_argsOMtoHTML.RemoveParam("intCurrentServiceLevel", "")
		m_argsOMtoHTML.AddParam("intCurrentServiceLevel", "", intCurrentServiceLevel.ToString)
		m_argsOMtoHTML.RemoveParam("bShowValidate", "")
		' Permission is read on each call, so a change applies from the next conversion.
		Dim allowedToCheck As Boolean = ValidateOptions.CurrentOptions().HasPermissionToSeeNotifications(True)
		m_argsOMtoHTML.AddParam("bShowValidate", "", allowedToCheck.ToString.ToLower)
		m_argsOMtoHTML.RemoveParam("bParkedVisible", "")
		m_argsOMtoHTML.AddParam("bParkedVisible", "", bParkedVisible.ToString.ToLower)

		m_xmlOMtoHTML.Transform(xmlDoc, m_argsOMtoHTML, xmlResult)
		' Close flushes the writer before sb is read.
		xmlResult.Close()

		Return sb.ToString.Replace("#PlaceHolder#", "").TrimEnd
	End Function

	''' <summary>
	''' Service levels act as bit flags: access is allowed when any bit is shared. User 5 with
	''' entity 4 gives 4, so True. User 5 with entity 2 gives 0, so False.
	''' </summary>
	Public Function GetIsServiceLevelAllowed(intUserServiceLevel As Integer, intEntityServiceLevel As Integer) As Boolean
		Return (intUserServiceLevel And intEntityServiceLevel) <> 0
	End Function

	''' <summary>
	''' Returns Nothing for empty inner HTML or a failed transform. Any other error is logged, shown
	''' and rethrown.
	''' </summary>
	Public Function convertHTMLtoXML(ByVal htmlElem As HtmlElement) As XmlDocumentFragment
		Try
			Dim xmlResult As XmlWriter
			Dim sb As New StringBuilder
			Dim settings As New XmlWriterSettings()
			settings.ConformanceLevel = ConformanceLevel.Fragment
			settings.OmitXmlDeclaration = True
			xmlResult = XmlWriter.Create(sb, settings)
			Dim xmlDoc As New XmlDocument
			Dim strInnerHTML As String = htmlElem.InnerHtml
			Dim strOut As String
			If String.IsNullOrEmpty(strInnerHTML) Then
				Return Nothing
			Else
				' Remove at least P tags
				strInnerHTML = strInnerHTML.Replace("<P>", "")
				' Replace is case-sensitive, so only these uppercase forms are removed.
				strInnerHTML = strInnerHTML.Replace("</P>", "")
				' Replace HTML entity by numeric notation
				strInnerHTML = strInnerHTML.Replace("&nbsp;", "&#160;")

				' Empty tags generate invalid XML,
				' transform <BR> in <BR/>
				strInnerHTML = strInnerHTML.Replace("<BR>", "<BR/>")
				' Runs before the lone-CR pass so a CRLF pair yields one <BR/> and leaves no stray
				' line feed.
				strInnerHTML = strInnerHTML.Replace(Chr(13) & Chr(10), "<BR/>")
				' for Safari
				strInnerHTML = strInnerHTML.Replace(vbCr, "<BR/>")

				' Remove font and span tags
				If strInnerHTML.Contains("<FONT") Then
					' The non-greedy pattern stops at the first '>', so only the opening tag goes
					' and its content stays. A bare <FONT> with no attributes does not match.
					strInnerHTML = System.Text.RegularExpressions.Regex.Replace(strInnerHTML, "<FONT .*?>", "")
					strInnerHTML = strInnerHTML.Replace("</FONT>", "")
				End If
				' Remove font and span tags
				If strInnerHTML.Contains("<SPAN") Then
					strInnerHTML = System.Text.RegularExpressions.Regex.Replace(strInnerHTML, "<SPAN .*?>", "")
					strInnerHTML = strInnerHTML.Replace("</SPAN>", "")
				End If

				' allow for an unquoted class on a span in some instances - don't remove symbols
				strInnerHTML = strInnerHTML.Replace("class=symbol", "class=""symbol""")

				' Remove Missing class generated by Firefox
				strInnerHTML = strInnerHTML.Replace("class=Missing", "")

				' Remove generated tags
				If strInnerHTML.Contains("<IMG") Then
					strInnerHTML = System.Text.RegularExpressions.Regex.Replace(strInnerHTML, "<IMG .*?>", "")
					strInnerHTML = strInnerHTML.Replace("</IMG>", "")
				End If

				' Fix attributes (must always be quoted)
				strInnerHTML = strInnerHTML.Replace("tabIndex=-1", "tabIndex=""-1""")

				Try
					' The parse result is discarded; it only tests well-formedness. On failure the
					' text is healed once, and a second failure goes to the outer handler.
					XElement.Parse("<tmp>" & strInnerHTML & "</tmp>")
					xmlDoc.LoadXml("<tmp>" & strInnerHTML & "</tmp>")
				Catch ex As XmlException
					' ouch - this should not really happen, but healing helps
					strInnerHTML = Util.HTMLHeal.Heal(strInnerHTML)
					xmlDoc.LoadXml("<tmp>" & strInnerHTML & "</tmp>")
				End Try

				Try
					' A transform failure is only logged and returns Nothing, with no message box.
					m_xmlHTMLtoOM.Transform(xmlDoc, xmlResult)
				Catch ex As Exception
					Logging.WriteLogEntry(Logging.enumItemSeverity.Severe, ex.Message)
					Return Nothing
				End Try
				xmlResult.Close()
				strOut = sb.ToString
				' The fragment belongs to a new standalone document, so callers must import it
				' before inserting it into another document.
				Dim retVal = New XmlDocument().CreateDocumentFragment()
				retVal.InnerXml = strOut

				Return retVal
			End If
		Catch ex As Exception
			Logging.WriteLogEntry(Logging.enumItemSeverity.Severe, ex.Message)
			MessageBox.Show(ex.ToString)
			Throw ex
		End Try
	End Function

	Public Function ValidateHTML(ByVal elemTmp As HtmlElement) As HtmlElement
		' Empty markup is returned as-is without validation.
		If String.IsNullOrEmpty(elemTmp.InnerHtml) Then
			Return elemTmp
		End If
		Return Util.HtmlUtils.ValidateHTML(elemTmp, True)
	End Function

#End Region

#Region " IDisposable Support "
	' IMPORTANT! Do not call transforms shared among more instances,
	' otherwise the program would crash soon or later.
	' If performances should be improved as before, we could
	' eventually make a Singleton avoiding to create different stylesheets
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' This only drops references. Afterwards the convert methods hit Nothing fields.
		If Not Me.disposedValue Then
			If disposing Then
				m_argsOMtoHTML = Nothing
				m_xmlHTMLtoOM = Nothing
				m_xmlOMtoHTML = Nothing
			End If
		End If
		Me.disposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
End Class
