' A modal dialog that collects the settings for a new specification: job reference, title,
' destination folder, starting stage, whether to include work to existing buildings, a checked
' list of work sections and a contract option. On load it fills in defaults and starts two
' asynchronous web service calls. One fills the section list; the other appends licence-filtered
' contracts to a combo box. Each completion handler closes its proxy before touching the controls.
' Validation runs after every key release in the three text boxes and after browsing, setting
' per-field flags that CheckErrors turns into highlighted backgrounds and the OK button's enabled
' state. The read-only properties expose the trimmed inputs and checked sections once the dialog
' returns OK.
Imports System.IO
Imports ElteNex
Imports ElteNex.Util
Imports ElteNex.QUAVOVEXOnlineService
Imports QUAVOVEXLogging
Imports FenneTro
Imports NorleZo

''' <summary>
''' Create a new spex dialog
''' </summary>
Public Class frmNew

#Region "Member Variables"
    ''' <summary>
    ''' Location of the file
    ''' </summary>
    ''' <remarks></remarks>
    Private m_strFolderLocation As String = ""
    ''' <summary>
    ''' Whether the new build is inclusive of works to existing buildings
    ''' </summary>
    ''' <remarks></remarks>
    Private m_bIncludeWorkToExisting As Boolean = False
    ''' <summary>
    ''' Licence info object
    ''' </summary>
    ''' <remarks></remarks>
    Private m_objLicenceInfo As LicenceInfo


    ''' <summary>
    ''' These three flags are written by ValidateForm, or forced to False by btnOK_Click when the
    ''' name is too long, and read by CheckErrors. They start True so that nothing is highlighted
    ''' before the first validation.
    ''' </summary>
    Private fileValid As Boolean = True

    Private refValid As Boolean = True

    Private titleValid As Boolean = True

#End Region

#Region "Properties"
    ''' <summary>
    ''' Location of the file
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FolderLocation() As String
        Get
            ' Reads the text box, not m_strFolderLocation, so a path typed after browsing wins.
            ' The Else branch runs only when Text is Nothing and returns it unchanged.
            If Not txtFileLocation.Text Is Nothing Then
                Return txtFileLocation.Text.Trim
            Else
                Return txtFileLocation.Text
            End If

        End Get
    End Property
    ''' <summary>
    ''' Job reference number
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JobRef() As String
        Get
            ' Returns the trimmed text, so padding typed by the user is dropped here even though
            ' the file name built in btnOK_Click uses the untrimmed text.
            If Not txtJobRef.Text Is Nothing Then
                Return txtJobRef.Text.Trim
            Else
                Return txtJobRef.Text
            End If
        End Get
    End Property
    ''' <summary>
    ''' Job title
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property JobTitle() As String
        Get
            If Not txtJobTitle.Text Is Nothing Then
                Return txtJobTitle.Text.Trim
            Else
                Return txtJobTitle.Text
            End If
        End Get
    End Property
    ''' <summary>
    ''' Boolean which specifies whether works to existing should be included
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IncludeWorkToExisting() As Boolean
        Get
            ' Refreshed only by ValidateForm, which btnOK_Click calls before accepting, so it
            ' matches the combo box whenever the dialog returns OK.
            Return m_bIncludeWorkToExisting
        End Get

    End Property
    ''' <summary>
    ''' The stage which the new specification will be initially shown at
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedStage() As String
        Get
            ' Expects a selection; frmNew_Load selects the second entry.
            Return cbCurrentStage.SelectedItem.ToString
        End Get
    End Property

    ''' <summary>
    ''' Get/set the automatically added sections
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AutomaticallyIncludedSections() As QUAVOVEXNavigatorNodeTag()
        Get
            ' Collects the tag of each checked row in list order. The tags come from
            ' GetContractCommonWorkSectionsCompleted, so the array is empty if the service failed
            ' or the user unchecked everything.
            Dim arrResults As List(Of QUAVOVEXNavigatorNodeTag) = New List(Of QUAVOVEXNavigatorNodeTag)

            For Each lviSection As ListViewItem In lvSections.Items
                If lviSection.Checked Then
                    arrResults.Add(CType(lviSection.Tag, QUAVOVEXNavigatorNodeTag))
                End If
            Next
            Return arrResults.ToArray
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The licence is kept for GetContractsCompleted, which filters contracts against its
    ''' TechnicalContent.
    ''' </summary>
    Public Sub New(ByVal objLicenceInfo As LicenceInfo)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objLicenceInfo = objLicenceInfo

        PrepareTooltips()



    End Sub

    Private Sub PrepareTooltips()
        ' The tooltips sit on the labels and explain why a text box turns to the Info colour.
        refTooltip.SetToolTip(lblJobRef, "Reference is a required field")
        titleTooltip.SetToolTip(lblJobTitle, "Title is a required field")
        fileTooltip.SetToolTip(lblFolderLocation, "Location is a required field")
    End Sub

    ''' <summary>
    ''' All three fields are checked independently, so every flag is refreshed in one pass rather
    ''' than stopping at the first failure; whitespace-only text counts as missing. For example, ref
    ''' "  ", title "A" and folder "C:\" give refValid False and a False result, and the OK button
    ''' is disabled.
    ''' </summary>
    Private Function ValidateForm() As Boolean
        Dim valid As Boolean = True

        If String.IsNullOrWhiteSpace(txtFileLocation.Text) Then
            valid = False
            fileValid = False
        Else
            fileValid = True
        End If

        If String.IsNullOrWhiteSpace(txtJobRef.Text) Then
            valid = False
            refValid = False
        Else
            refValid = True
        End If

        If String.IsNullOrWhiteSpace(txtJobTitle.Text) Then
            valid = False
            titleValid = False
        Else
            titleValid = True
        End If

        ' Besides validating, this captures the work-to-existing choice with a case-insensitive
        ' match on "yes". Any other item means False.
        If cbWorkToExisting.SelectedItem.ToString.ToLower = "yes" Then
            m_bIncludeWorkToExisting = True
        Else
            m_bIncludeWorkToExisting = False
        End If

        ' Passing True lets the OK button's enabled state follow the flags just computed.
        CheckErrors(True)

        If valid Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Invalid fields get the Info background and valid ones are reset to Window. With markButton
    ''' False the button is left as it is, which btnOK_Click relies on after a length failure.
    ''' </summary>
    Private Sub CheckErrors(ByVal markButton As Boolean)


        If refValid = False Then
            txtJobRef.BackColor = SystemColors.Info

        Else
            txtJobRef.BackColor = SystemColors.Window

        End If

        'Validate title content
        If titleValid = False Then
            txtJobTitle.BackColor = SystemColors.Info
        Else
            txtJobTitle.BackColor = SystemColors.Window
        End If

        'Validate folder
        If fileValid = False Then

            txtFileLocation.BackColor = SystemColors.Info
        Else
            txtFileLocation.BackColor = SystemColors.Window
        End If

        If markButton = True Then
            If fileValid = True And refValid = True And titleValid = True Then
                btnOK.Enabled = True
            Else
                btnOK.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Try and get a list of contract common work sections
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetContractCommonWorkSections()
        ' The spinner is hidden again on every path through
        ' GetContractCommonWorkSectionsCompleted.
        CircularProgress1.Visible = True
        CircularProgress1.IsRunning = True

        ' A new proxy is created per request and closed in the completion handler via CloseProxy.
        Dim objCAWSProxy As CAWSServiceClient = New CAWSServiceClient(Settings.OnlineResourceSettings.WebServiceEndpointName_CAWSService)
        AddHandler objCAWSProxy.GetContractCommonWorkSectionsCompleted, AddressOf GetContractCommonWorkSectionsCompleted
        ' With the event-based async pattern, the Completed event is raised on the caller's
        ' synchronization context. Since this is called from Load, that is the UI thread, so the
        ' handler can touch controls directly.
        objCAWSProxy.GetContractCommonWorkSectionsAsync()
    End Sub

    ''' <summary>
    ''' After getting the contract common work sections, add to the listview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GetContractCommonWorkSectionsCompleted(ByVal sender As Object, ByVal e As GetContractCommonWorkSectionsCompletedEventArgs)
        Dim lviSectionsToInsert As List(Of ListViewItem) = New List(Of ListViewItem)

        ' The proxy is closed first so it is released on whichever path the handler leaves by.
        CloseProxy(sender)

        ' On any error, whether an endpoint or communication failure or anything else, the spinner
        ' is hidden and the section list is left as designed.
        If Not e.Error Is Nothing Then
            If TypeOf e.Error Is System.ServiceModel.EndpointNotFoundException Or TypeOf e.Error Is System.ServiceModel.CommunicationException Then
                CircularProgress1.IsRunning = False
                CircularProgress1.Visible = False
                Exit Sub
            End If
            CircularProgress1.IsRunning = False
            CircularProgress1.Visible = False
            Exit Sub
        End If

        ' Each item becomes a row with its notation in the first column and its title in the
        ' second. It starts checked, so every section is included unless the user unchecks it. A
        ' null result still clears the list below.
        If Not e.Result Is Nothing Then

            For Each objCawsItem As WorkSectionClassificationItem In e.Result
                Dim liNew As ListViewItem = New ListViewItem(objCawsItem.FriendlyNotation)
                liNew.SubItems.Add(objCawsItem.Title)
                liNew.Tag = FenneTro.QUAVOVEXNavigatorNodeTag.CreateWorkSectionTag(objCawsItem)
                liNew.Checked = True
                lviSectionsToInsert.Add(liNew)

            Next

        End If

        ' The list is cleared and refilled in one batch between BeginUpdate and EndUpdate, so it
        ' repaints once and a repeat call cannot duplicate rows.
        lvSections.BeginUpdate()
        lvSections.Items.Clear()
        lvSections.Items.AddRange(lviSectionsToInsert.ToArray)
        lvSections.EndUpdate()

        CircularProgress1.IsRunning = False
        CircularProgress1.Visible = False

    End Sub

    ''' <summary>
    ''' Get a list of contracts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetContracts()

        ' The two fixed choices always come first and "Later" is the default. Service results are
        ' appended after them by GetContractsCompleted.
        cbAddContract.Items.Clear()

        cbAddContract.Items.Add("Later")
        cbAddContract.Items.Add("Using the contract selector")

        cbAddContract.SelectedIndex = 0

        Dim objContractsProxy As SuggestedValuesClient = New SuggestedValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_SuggestedValues)
        AddHandler objContractsProxy.ReturnContractListCompleted, AddressOf GetContractsCompleted
        objContractsProxy.ReturnContractListAsync("", "", "", "", "", "", "", "", "")


    End Sub

    ''' <summary>
    ''' After getting the list of contracts, insert into the combobox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GetContractsCompleted(ByVal sender As Object, ByVal e As ReturnContractListCompletedEventArgs)
        Dim ciToInsert As List(Of SuggestedContractItemTag) = New List(Of SuggestedContractItemTag)

        CloseProxy(sender)

        ' On any error the whole combo box is disabled, leaving "Later" selected.
        If Not e.Error Is Nothing Then
            If TypeOf e.Error Is System.ServiceModel.EndpointNotFoundException Or TypeOf e.Error Is System.ServiceModel.CommunicationException Then
                cbAddContract.Enabled = False
                Exit Sub
            End If
            cbAddContract.Enabled = False
            Exit Sub
        End If

        If Not e.Result Is Nothing Then

            For Each sugContract As QUAVOVEXOnlineService.SuggestedContract In e.Result

                Dim ciNew As SuggestedContractItemTag = SuggestedContractItemTag.CreateItemTag(sugContract)
                'add it only if the tag has the right specification level (technological)
                If ServiceLevelUtil.HasServiceLevel(m_objLicenceInfo.TechnicalContent, ciNew.ServiceLevel, False) Then
                    ciToInsert.Add(ciNew)
                End If

            Next

        End If

        ' Appended without clearing, so the two fixed entries stay at the top.
        cbAddContract.BeginUpdate()
        cbAddContract.Items.AddRange(ciToInsert.ToArray)
        cbAddContract.EndUpdate()
    End Sub

    ''' <summary>
    ''' The sender is the proxy that raised the completion event. A faulted channel cannot be closed
    ''' gracefully, so it is aborted. If Close itself throws, Abort still releases the channel. A
    ''' sender that is not a communication object is ignored.
    ''' </summary>
    Private Sub CloseProxy(ByVal objSender As Object)
        Dim objProxy As System.ServiceModel.ICommunicationObject = TryCast(objSender, System.ServiceModel.ICommunicationObject)
        If objProxy Is Nothing Then Exit Sub
        Try
            If objProxy.State = System.ServiceModel.CommunicationState.Faulted Then
                objProxy.Abort()
            Else
                objProxy.Close()
            End If
        Catch ex As Exception
            objProxy.Abort()
        End Try
    End Sub

    Private Sub frmNew_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If cbCurrentStage.Items.Count > 0 Then
            ' The stage defaults to the second entry and work-to-existing to the first.
            cbCurrentStage.SelectedIndex = 1
        End If
        If cbWorkToExisting.Items.Count > 1 Then
            cbWorkToExisting.SelectedIndex = 0
        End If

        ' These defaults make the form valid from the start. The title is selected and focused so
        ' that typing replaces it.
        txtJobRef.Text = "001"
        txtJobTitle.Text = "BlankSpec"
        txtFileLocation.Text = Settings.StorageSettings.Documents

        txtJobTitle.SelectAll()
        txtJobTitle.Focus()

        'Try and get a list of contract common work sections
        GetContractCommonWorkSections()

        'Get a list of contracts
        GetContracts()

    End Sub
    ''' <summary>
    ''' Browse for a folder
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click

        ' The chosen path goes both to m_strFolderLocation and to the text box.
        Dim result As DialogResult = fbdBrowse.ShowDialog

        If result = Windows.Forms.DialogResult.OK Then

            m_strFolderLocation = fbdBrowse.SelectedPath

            txtFileLocation.Text = fbdBrowse.SelectedPath

            ' Setting Text in code raises no KeyUp, so validation is run here explicitly.
            ValidateForm()

        Else
            Exit Sub

        End If


    End Sub
    ''' <summary>
    ''' Action when enter is pressed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click

        ' Setting DialogResult to None keeps the modal dialog open after a failed check; only the
        ' assignment of OK near the end closes it.
        If ValidateForm() Then


            ' Built from the untrimmed text boxes; the defaults give "001 BlankSpec.spex".
            Dim strFileName As String = txtJobRef.Text & " " & txtJobTitle.Text & ".spex"

            'Check if filename contains valid filename characters
            Dim validFile As Boolean = ElteNex.Util.GeneralUtils.CheckValidFileNameCharacters(strFileName)
            If validFile = False Then
                ' On invalid characters the dialog simply stays open; this method shows no
                ' message.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If

            'Check if filename length is valid
            Dim strFilePath As String = txtFileLocation.Text
            Dim lengthError As String = ""
            ' If the combined folder and name are too long, an error form is shown and all three
            ' fields are highlighted. CheckErrors(False) leaves OK enabled, and the next key
            ' release revalidates the fields.
            Dim validLength As Boolean = ElteNex.Util.GeneralUtils.CheckValidFileNameLength(strFileName, strFilePath, lengthError)
            If validLength = False Then
                Me.DialogResult = Windows.Forms.DialogResult.None
                Dim errorForm As frmFileLengthError = New frmFileLengthError
                errorForm.ShowDialog()
                fileValid = False
                refValid = False
                titleValid = False
                CheckErrors(False)
                Exit Sub
            End If

            Try
                Dim filetoCopy As String = Path.Combine(txtFileLocation.Text, strFileName.Trim)

                Dim message As String = String.Empty

                ' Write access to the folder is checked before the existing-file prompt, so an
                ' unwritable folder never reaches that question.
                If ElteNex.Util.GeneralUtils.CanWritetoDestination(txtFileLocation.Text, message) = False Then
                    MessageBox.Show(message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Exit Sub
                End If

                ' The message is built in advance and shown only if the file already exists;
                ' answering No keeps the dialog open.
                message = String.Format("{0} already exists. " & vbNewLine & "Do you want to replace it?", filetoCopy)

                If IO.File.Exists(filetoCopy) Then
                    If MessageBox.Show(message, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                        Me.DialogResult = Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                End If


                ' Nothing is written here; the dialog just closes with OK once every check passes.
                DialogResult = Windows.Forms.DialogResult.OK

            Catch ex As Exception
                ' Any exception during the checks is logged as a warning, shown to the user, and
                ' the dialog stays open.
                Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
                MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End Try

        End If

    End Sub

    Private Sub frmNew_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Resize
        ' Keeps the title column filling the list's remaining width after the code column, less a
        ' fixed 30-pixel allowance.
        chSection.Width = lvSections.Width - chCode.Width - 30
    End Sub

    Private Sub txtJobRef_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtJobRef.KeyUp
        ' Revalidating on every key release keeps the highlighting and OK button in step with
        ' typing. A mouse paste raises no KeyUp, though, and is only caught when OK is pressed.
        ValidateForm()
    End Sub

    Private Sub txtJobTitle_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtJobTitle.KeyUp
        ValidateForm()
    End Sub

    Private Sub txtFileLocation_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtFileLocation.KeyUp
        ValidateForm()
    End Sub

    Private Sub frmNew_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' F1 opens the support website, passing this form's name.
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub

    Private Sub lvSections_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles lvSections.GotFocus
        'select the 1st item in the list

        If lvSections.Items.Count > 0 Then
            ' Clears any existing selection so that only the first row is selected whenever the
            ' list gains focus.
            For Each lvi As Object In lvSections.Items
                lvi.Selected = False
            Next
            lvSections.Items(0).Selected = True
        End If
    End Sub

    Private Sub cbWorkToExisting_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbWorkToExisting.GotFocus
        ' Opens the list when focus arrives by keyboard, such as by Tab, but not during a
        ' left-button click, which opens the list itself.
        If Control.MouseButtons <> Windows.Forms.MouseButtons.Left Then
            cbWorkToExisting.DroppedDown = True
        End If
    End Sub

    Private Sub cbCurrentStage_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbCurrentStage.GotFocus
        If Control.MouseButtons <> Windows.Forms.MouseButtons.Left Then

            cbCurrentStage.DroppedDown = True
        End If
    End Sub

    Private Sub cbAddContract_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cbAddContract.GotFocus
        If Control.MouseButtons <> Windows.Forms.MouseButtons.Left Then
            cbAddContract.DroppedDown = True
        End If
    End Sub
End Class
