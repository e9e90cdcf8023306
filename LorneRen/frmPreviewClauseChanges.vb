Imports System.IO
Imports System.Text
Imports System.Windows.Forms.HtmlDocument
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports ElteNex
Imports DorvaBex
Imports System.Windows.Forms
Imports System.Xml.Xsl
Imports System.Xml
Imports System.Threading.Tasks
Imports QUAVOVEXLogging

<ComVisible(True)> 'need to make it com visible in order to access the functions via JS
<PermissionSet(SecurityAction.Demand, Name:="FullTrust")>
Public Class frmPreviewClauseChanges

#Region "Declarations"

    'Variables for the Spec and Entity in question
    Private _spec As Specification
    Private _entity As Entity
    Private _restructureXML As XElement

    'Variable to check if the editor has been initialised
    Dim _editorInitalised As Boolean

    ' Task to asynchronously populate the Clause XMLs
    Private _populateClauseXmlTask As Task

    'Strings to hold the HTML values for populating the preview
    Private _currentClauseHtmlString As String
    Private _futureClauseHtmlString As String

    ' Secondary dialog message for job specs and master specs
    Private Const SECONDARY_MESSAGE_FOR_JOB As String = "job"
    Private Const SECONDARY_MESSAGE_FOR_OFFICE_MASTER As String = "Office Master"

#End Region

#Region "Properties"

    Private ReadOnly Property ResourcePath() As String
        Get
            ' The same folder goes to the page template and to the stylesheet as resPath, so both
            ' resolve resources from one place.
            Return My.Computer.FileSystem.CombinePath(Settings.GeneralSettings.InstallLocation, "Resources")
        End Get
    End Property

#End Region

#Region "Form Events"

    Public Sub New(ByVal spec As Specification, ByVal entity As Entity, ByVal quavovexNewStructure As XElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Size = My.Settings.RestructurePreviewDialogSize

        _spec = spec
        _entity = entity
        _restructureXML = quavovexNewStructure

        ' The designer text of lblSecondaryMsg has a {0} slot for "job" or "Office Master". Any
        ' other brace in that text would make String.Format throw.
        If _spec.IsOfficeMasterEditor Then
            lblSecondaryMsg.Text = String.Format(lblSecondaryMsg.Text, SECONDARY_MESSAGE_FOR_OFFICE_MASTER)
        Else
            lblSecondaryMsg.Text = String.Format(lblSecondaryMsg.Text, SECONDARY_MESSAGE_FOR_JOB)
        End If

        ' ContinueWith without options runs whether or not LoadClauseHtml succeeded.
        ' LoadClauseHtml also traps its own errors, so the browser is still initialised after a
        ' failed load, with the HTML strings left as Nothing. The continuation runs on the
        ' thread that created the form, through its synchronization context.
        Try
            ' Load the XML to HMTL transform and start converting in background task
            Task.Factory.StartNew(Sub() LoadClauseHtml()).ContinueWith(Sub()
                                                                           InitialiseWebBrowser()
                                                                       End Sub, TaskScheduler.FromCurrentSynchronizationContext())
        Catch ex As AggregateException
            Logging.WriteLogEntry(ex)
        End Try
    End Sub

    Private Sub InitialiseWebBrowser()
        ' This is reached from the task continuation. The WebBrowser may only be touched on the
        ' thread that created it, so any call from another thread is re-posted synchronously
        ' through Invoke.
        If InvokeRequired Then
            Invoke(New Action(Sub()
                                  InitialiseWebBrowser()
                              End Sub))
            Return
        End If

        Try
            With wbPreview
                .AllowWebBrowserDrop = False
                .IsWebBrowserContextMenuEnabled = False
                .WebBrowserShortcutsEnabled = False
                ' Page script reaches this form's public members through window.external.
                .ObjectForScripting = Me
                .ScriptErrorsSuppressed = True

                ' To initialise the WebBrowser, load a dummy HTML file from the resources with the resource path and jquery script
                Dim html As String = My.Resources.PreviewHtmlTemplate
                html = html.Replace("#RESOURCE_PATH#", ResourcePath)
                html = html.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)
                html = html.Replace("#JQUERY_SCROLL_TO#", GeneralUtils.JavaScriptResources.JQueryScrollTo)
                html = html.Replace("#JQUERY_BLOCK_UI#", GeneralUtils.JavaScriptResources.JQueryBlockUI)

                ' Load the file as a stream into the document stream of the webbrowser control
                Dim s As MemoryStream = New MemoryStream(System.Text.Encoding.Default.GetBytes(html))
                ' Loading is asynchronous, and HandleDocumentCompleted fills in the clause HTML
                ' later. By then LoadClauseHtml has finished, because this method only runs in its
                ' continuation.
                Me.wbPreview.DocumentStream = s
            End With
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
            MessageBox.Show("Unable to load restructure preview.", "Restructure clause", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub HandleDocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles wbPreview.DocumentCompleted
        ' DocumentCompleted can also fire for frames, so the divs are filled only once the whole
        ' page is complete.
        If wbPreview.ReadyState = WebBrowserReadyState.Complete Then
            Cursor.Current = Cursors.WaitCursor

            _editorInitalised = True

            Dim cDiv = wbPreview.Document.GetElementById("currentDiv")
            ' If the template lacks currentDiv or futureDiv, that side is left blank without an
            ' error.
            If cDiv IsNot Nothing AndAlso cDiv.DomElement IsNot Nothing Then
                cDiv.InnerHtml = _currentClauseHtmlString
            End If

            Dim fDiv = wbPreview.Document.GetElementById("futureDiv")
            If fDiv IsNot Nothing AndAlso fDiv.DomElement IsNot Nothing Then
                fDiv.InnerHtml = _futureClauseHtmlString
            End If

            wbPreview.Document.InvokeScript("toggleHiddenKeywords", {True})
            wbPreview.Document.InvokeScript("toggleOptionalColumn", {True})

            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub LoadClauseHtml()
        Try
            'Get the new validate items from the entity
            Dim outstandingActions As List(Of ValidateAction) = ValidateActionMinimiser.GetOutstandingValidateActionsForEntities(_spec, New List(Of Entity) From {_entity})

            'Get the current clause XML
            Dim currentClauseXML As XDocument = GetCurrentClauseXML()
            Dim futureClauseXML As Object = GetFutureClauseXML(XDocument.Parse(currentClauseXML.ToString), outstandingActions)

            'Get all the new validate items that also require a flag (because they result in a change in the clause e.g. master changes, warning signs etc
            Dim validateActionsWithChanges As List(Of ValidateAction) = outstandingActions.Where(Function(action)
                                                                                                     Return action.ValidateGuidanceLink.ValidateFlagType = ValidateActions.ClauseCheckFlagTypes.RelatedTextCheck
                                                                                                 End Function).ToList

            'Add the validate tooltips to the XML in case that is required
            If validateActionsWithChanges.Any Then
                ValidateActionMinimiser.AddValidateActionsXMLToSystemOrSection(currentClauseXML, validateActionsWithChanges, False)
            End If

            ' Load XSLT for the clause and convert to HTML
            Dim xseCurrent As XslCompiledTransform
            Dim clauseSortXml As XElement = currentClauseXML.Root
            ValidateActionMinimiser.AdjustSortOrderInXMLForValidate(clauseSortXml, outstandingActions)
            xseCurrent = Me.LoadXSLT()
            _currentClauseHtmlString = Me.ConvertXMLtoHTML(currentClauseXML.CreateReader(), xseCurrent, False)
            _futureClauseHtmlString = Me.ConvertXMLtoHTML(futureClauseXML.CreateReader(), xseCurrent, True)
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
            MessageBox.Show("Unable to load restructure preview.", "Restructure clause", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' This leaves IncludeValidateInfo set to True on the shared entity after it returns.
    ''' </summary>
    Private Function GetCurrentClauseXML()
        'Create a new QUAVOVEX XML doc and add the Ents element to the root
        Dim currentClauseXML As New XDocument
        currentClauseXML.Add(New XElement("Ents"))

        'Have to set this to true so that the entity XML gives the correct whole clause view
        _entity.IncludeValidateInfo = True

        'Add the entity XML to the Ents root
        currentClauseXML.Root.Add(_entity.GetXML)

        Return currentClauseXML
    End Function

    Private Function GetFutureClauseXML(currentClauseXmlCopy As XDocument, outstandingActions As List(Of ValidateAction))
        'Get all the new validate items that also require a flag (because they result in a change in the clause e.g. master changes, warning signs etc
        Dim validateActionsWithChanges As List(Of ValidateAction) = outstandingActions.Where(Function(action)
                                                                                                 Return action.ValidateGuidanceLink.ValidateFlagType = ValidateActions.ClauseCheckFlagTypes.AddParaWithGuidance _
                                                                                                     OrElse action.ValidateGuidanceLink.ValidateFlagType = ValidateActions.ClauseCheckFlagTypes.DeletePara
                                                                                             End Function).ToList
        'If the clause has any of those validate actions, add them to the XML and the keywords
        'so that the preview looks correct
        If validateActionsWithChanges.Any Then
            'Add the validate tooltips to the XML in case that is required
            ValidateActionMinimiser.AddValidateActionsXMLToSystemOrSection(currentClauseXmlCopy, validateActionsWithChanges, False)
        End If

        'Define the restructure engine that will be used to deal with the restructure XML that will be applying the changes
        'The set of XML from the XSLT should not have office master values included
        Dim officeMasterFlag As Boolean = If(_entity.IsOfficeMaster AndAlso Not _spec.IsOfficeMasterEditor, 1, 0)
        Dim engine As New RestructureEngine(officeMasterFlag, Nothing, False)

        'Get all the keywords except the ones that are hidden 
        Dim keywords = _entity.GetAllKeywords.Where(Function(f) f.KeywordType <> Keyword.KeywordTypes.Hidden)

        'Get the list of XElements for the children of this restructure XML
        Dim currentListOfKeywords As List(Of XElement) = XElement.Parse(_restructureXML.ToString()).Descendants(XName.Get("KW", "")).ToList()

        'Add all the existing keywords to the engine so that they are present
        For Each existingKeyword As Keyword In keywords
            Dim clauseId As Guid = Guid.Empty

            ' For an office-master entity opened outside the office master editor, keywords are
            ' linked by their parent's OfficeMasterID, otherwise by SourceKeywordID. A keyword
            ' with no parent gets Guid.Empty.
            If officeMasterFlag Then
                clauseId = If(existingKeyword.ParentKeyword?.OfficeMasterID, Guid.Empty)
            Else
                clauseId = If(existingKeyword.ParentKeyword?.SourceKeywordID, Guid.Empty)
            End If

            engine.Add(existingKeyword.GetXML(Nothing, False), clauseId)

            'Need to remove the restructure element that relates to the keyword we've just added to the restructure engine
            'so that it doesn't appear twice when we then add the new restructure objects
            Dim removeFromCurrentListOfKeywords As XElement = currentListOfKeywords.Where(Function(f) existingKeyword.SourceKeywordID.Equals(Guid.Parse(f.@id)) OrElse
                                                                                          existingKeyword.OfficeMasterID.Equals(Guid.Parse(f.@id))).Select(Function(f) f).FirstOrDefault
            ' Each existing keyword drops at most one KW element: the first whose id equals its
            ' SourceKeywordID or OfficeMasterID. This stops that element from being added twice.
            ' Guid.Parse throws if a KW has no valid id.
            If removeFromCurrentListOfKeywords IsNot Nothing Then
                currentListOfKeywords.Remove(removeFromCurrentListOfKeywords)
            End If
        Next

        'Add the new restructure objects to the Restructure Engine
        For Each keywordXML In currentListOfKeywords
            ' The KW elements left here have no matching existing keyword, so they are the
            ' keywords the restructure introduces.
            engine.AddFromRestructureXML(keywordXML, False)
        Next

        'Transform the restructure engine
        engine.Transform(_restructureXML)
        Dim restructureXML As XElement = engine.RestructurePreviewXML
        ' Only the first EBdy element is replaced. If there is none, FirstOrDefault gives Nothing
        ' and the call throws, which LoadClauseHtml logs and reports.
        currentClauseXmlCopy.Descendants(XName.Get("EBdy", "")).FirstOrDefault.ReplaceWith(restructureXML)

        Return currentClauseXmlCopy
    End Function

    Private Function LoadXSLT() As System.Xml.Xsl.XslCompiledTransform
        Dim _xslt As New XslCompiledTransform
        Dim xsltSettings As New XsltSettings
        xsltSettings.EnableScript = True

        Using s As MemoryStream = New MemoryStream(System.Text.Encoding.Default.GetBytes(My.Resources.CurrentXmlToHtml))
            Using reader As XmlReader = XmlReader.Create(s)
                _xslt.Load(reader, xsltSettings, Nothing)
            End Using
        End Using

        Return _xslt
    End Function

    Private Function ConvertXMLtoHTML(xmlDoc As XmlReader, xslt As XslCompiledTransform, bAfter As Boolean) As String
        'XmlWriter settings and XmlWriter for the HTML document
        Dim wSettings As XmlWriterSettings = New XmlWriterSettings
        ' Fragment output allows several top-level elements, where Document conformance would
        ' throw on a second root.
        wSettings.ConformanceLevel = ConformanceLevel.Fragment
        Dim sb As StringBuilder = New StringBuilder()
        Dim wHTML As XmlWriter = XmlWriter.Create(sb, wSettings)

        'XsltArgumentList to send parameters to the XSLT
        Dim xsltArgument As XsltArgumentList = New XsltArgumentList()
        xsltArgument = New XsltArgumentList()
        xsltArgument.AddParam("resPath", "", ResourcePath)
        xsltArgument.RemoveParam("intBulletOverride", "")
        xsltArgument.AddParam("intBulletOverride", "", "-1")
        xsltArgument.RemoveParam("strLoggedInUserID", "")
        xsltArgument.AddParam("strLoggedInUserID", "", String.Empty)
        xsltArgument.RemoveParam("strCurrentMachineName", "")
        xsltArgument.AddParam("strCurrentMachineName", "", Environment.MachineName)
        xsltArgument.RemoveParam("bIsReadOnly", "")
        ' Booleans reach the stylesheet as the lowercase strings "true" and "false".
        xsltArgument.AddParam("bIsReadOnly", "", False.ToString.ToLower)
        xsltArgument.RemoveParam("intCurrentServiceLevel", "")
        xsltArgument.AddParam("intCurrentServiceLevel", "", "30")
        xsltArgument.RemoveParam("bShowValidate", "")
        xsltArgument.AddParam("bShowValidate", "", True.ToString.ToLower)
        xsltArgument.RemoveParam("bPostRestructure", "")
        ' False renders the current clause and True the restructured one, both through the same
        ' compiled stylesheet.
        xsltArgument.AddParam("bPostRestructure", "", bAfter.ToString.ToLower)
        xsltArgument.RemoveParam("isOfficeMasterEditor", "")
        xsltArgument.AddParam("isOfficeMasterEditor", "", _spec.IsOfficeMasterEditor.ToString.ToLower)

        'Transform the XML to HTML
        xslt.Transform(xmlDoc, xsltArgument, wHTML)
        ' Closing flushes the writer into sb before it is read. Afterwards #PlaceHolder# markers
        ' are removed, #NL# becomes <br />, and trailing white space is trimmed, because an empty
        ' TrimEnd array means white space.
        wHTML.Close()

        'Remove the placeholder strings
        Return sb.ToString.Replace("#PlaceHolder#", "").Replace("#NL#", "<br />").TrimEnd({})
    End Function

    Private Sub frmPreviewClauseChanges_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The size is saved on every close, Cancel included, and restored in the constructor, and
        ' the 800 by 600 minimum still applies.
        My.Settings.RestructurePreviewDialogSize = Me.Size
        My.Settings.Save()
    End Sub

    Private Sub LinkLabelHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelHelp.LinkClicked
        ElteNex.Help.HelpManager.ShowSupportWebsite("frmPreviewClauseChanges")
    End Sub

#End Region

End Class
