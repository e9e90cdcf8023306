' Asks the user what to do with unsaved editors before an action such as closing the job,
' previewing, printing, exporting or making a milestone, using the list-and-buttons form from
' frmAbstractSaveDelete. The constructor chooses the window title, messages, image, button layout
' and help link from the SaveAllType it is given. InitColumns and PopulateListView override the
' base class's list setup. Each button handler records a SaveDialogResult and a DialogResult and
' closes the form. Save and Don't save both report DialogResult.OK, so after ShowDialog returns
' the caller must read SaveDialogResult to tell them apart.
Imports ElteNex.Enums.modEnum

Public Class frmSaveAll
    Inherits frmAbstractSaveDelete

    ''' <summary>
    ''' The different types of save all dialog
    ''' </summary>
    ''' <remarks>This type parameter affects which image and text is displayed </remarks>
    Public Enum SaveAllType
        Standard
        CreatePDF
        Preview
        Print
        Export
        SaveReminder
        Milestone
        CompareMilestone
        ' The names other parts use: closing a job with all its editors open, comparing
        ' milestones, and creating a milestone (a revision label).
        AllOpen = Standard
        PerformDatedComparison = CompareMilestone
        LabelJobs = Milestone
        PDF = CreatePDF
    End Enum

    ''' <summary>
    ''' Backing store for SaveDialogResult; only the three button handlers write it.
    ''' </summary>
    Private _saveDialogResult As SaveDialogResult

    ''' <summary>
    ''' Each item is passed to the base class as ItemType.System. extraLinkAction is used only by
    ''' the SaveReminder layout, where it backs the extra link label.
    ''' </summary>
    Public Sub New(ByVal listItems As List(Of SaveDeleteDlgItems), Optional ByVal saveType As SaveAllType = SaveAllType.Standard, Optional extraLinkAction As Action(Of Form) = Nothing)
        MyBase.New(listItems, ItemType.System)

        InitializeComponent()

        ' A count above one is plural: three items give "3 editors", one gives "1 editor", and an
        ' empty list gives "0 editor".
        Dim countText = $"{_listItems.Count} {If(_listItems.Count > 1, "editors", "editor")}"
        ' The alias members share values with the members they name, so PDF runs the CreatePDF
        ' branch and LabelJobs runs the Milestone branch.
        Select Case saveType
            Case SaveAllType.Standard
                Me.Text = "QUAVOVEX Create"
                lblMainMsg.Text = $"Do you want to save changes to {countText} in this job?"
                lblSecondaryMsg.Text = "There are unsaved changes in this job. If you don't save, these changes<br />will be lost."
                PictureBox2.Image = My.Resources.Save_all_32x32
                SetupWith3Butons("Save all")
                SetupHelpLink("What are my save options?", "SaveOptions")
            Case SaveAllType.CreatePDF
                Me.Text = "Create PDF"
                lblMainMsg.Text = $"You have {countText} with unsaved changes"
                lblSecondaryMsg.Text = "All changes must be saved before you create a PDF."
                PictureBox2.Image = My.Resources.pdf_plus_save_32x32
                SetupWith2Buttons("Save and create PDF", 130)
                SetupWhatAreMyOptionHelpLink()
            Case SaveAllType.Export
                Me.Text = "Export Options"
                lblMainMsg.Text = $"You have {countText} with unsaved changes"
                lblSecondaryMsg.Text = "All changes must be saved before you export."
                PictureBox2.Image = My.Resources.export_plus_save_32x32
                SetupWith2Buttons("Save and export", 130)
                SetupWhatAreMyOptionHelpLink()
            Case SaveAllType.Preview
                Me.Text = "Preview Job"
                lblMainMsg.Text = $"You have {countText} with unsaved changes"
                lblSecondaryMsg.Text = "All changes must be saved before you preview."
                PictureBox2.Image = My.Resources.preview_plus_save_32x32
                SetupWith2Buttons("Save and preview", 130)
                SetupWhatAreMyOptionHelpLink()
            Case SaveAllType.Print
                Me.Text = "Print Job"
                lblMainMsg.Text = $"You have {countText} with unsaved changes"
                lblSecondaryMsg.Text = "All changes must be saved before you print."
                PictureBox2.Image = My.Resources.print_plus_save_32x32
                SetupWith2Buttons("Save and print", 130)
                SetupWhatAreMyOptionHelpLink()
            Case SaveAllType.SaveReminder
                Me.Text = "Save Reminder"
                lblMainMsg.Text = $"Do you want to save changes to {countText} in this job?"
                lblSecondaryMsg.Text = $"You have not saved all your work recently."
                PictureBox2.Image = My.Resources.save_reminder_32x32
                SetupButtonsForSaveReminder()
                SetupHelpLink("What are my save options?", "SaveOptions")
                InitExtraLinkLabel("Change reminder options", extraLinkAction)
            Case SaveAllType.Milestone
                Me.Text = "Create a Milestone"
                lblMainMsg.Text = (String.Format("You have {0} with unsaved changes", countText))
                lblSecondaryMsg.Text = (String.Format("There are unsaved changes in this job.{0}Before you can create a milestone, all your changes must be saved.", vbCrLf))
                PictureBox2.Image = My.Resources.milestone_plus_save_32x32
                ' The longer button text gets a 150-pixel button; SetupWith2Buttons shifts it
                ' further left to keep its right edge in place.
                SetupWith2Buttons("Save and create milestone", 150)
                SetupHelpLink("More about Milestones", "WhatIsAMilestone")
            Case SaveAllType.CompareMilestone
                Me.Text = "Compare Milestones"
                lblMainMsg.Text = (String.Format("You have unsaved changes to {0} in this job", countText))
                lblSecondaryMsg.Text = ("If you discard these changes later, your document revisions may not match this comparison")
                PictureBox2.Image = My.Resources.milestone_plus_save_32x32
                ' Uses the default width of 130.
                SetupWith2Buttons("Compare anyway")
                SetupHelpLink("More about comparing Milestones", "CompareMilestone")
        End Select
    End Sub

    ''' <summary>
    ''' One column as wide as the list, so each item shows as a single labelled row.
    ''' </summary>
    Protected Overrides Sub InitColumns()
        ListView1.Columns.Add("Save changes in", ListView1.Width, HorizontalAlignment.Left)
    End Sub

    Protected Overrides Sub PopulateListView()
        Try
            ' Sort the list into short Child Number order before use
            Dim sortedItems As IOrderedEnumerable(Of SaveDeleteDlgItems)
            ' Orders by ChildNumber first; notation, suffix and name break ties in that order.
            sortedItems = _listItems.
                OrderBy(Function(item) item.ChildNumber).
                ThenBy(Function(item) item.ChildNotation).
                ThenBy(Function(item) item.ChildSuffix).
                ThenBy(Function(item) item.ChildName)
            ' Stores the sorted copy back in the field so later code sees the same order as the
            ' list view.
            _listItems = sortedItems.ToList

            If Not _listItems Is Nothing AndAlso _listItems.Count > 0 Then
                For Each saveItem As SaveDeleteDlgItems In _listItems
                    Dim imageKey As String = GetImageKey(saveItem.ListItemType)
                    ' The visible label is the name, a space, then the suffix.
                    Dim itemLabel As String = $"{saveItem.ChildName} {saveItem.ChildSuffix}"
                    Dim listItem As New ListViewItem(itemLabel)
                    listItem.ImageKey = imageKey
                    ListView1.Items.Add(listItem)
                Next
            End If
        Catch ex As Exception
            ' Any exception is logged and swallowed, so the list may be left empty or partly
            ' filled.
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button1 is labelled Cancel in the two- and three-button layouts and Later in the save
    ''' reminder, and this disables it in either case.
    ''' </summary>
    Public Sub DisableCancelButton()
        Button1.Enabled = False
    End Sub

    ''' <summary>
    ''' The tab order runs save (1), Don't save (2), Cancel (3), then the details button (4).
    ''' </summary>
    Private Sub SetupWith3Butons(saveButtonText As String)
        Button1.Text = "Cancel"
        Button1.Visible = True
        Button1.TabIndex = 3
        Button1.TabStop = True
        Button2.Text = "Don't save"
        Button2.Visible = True
        Button2.TabIndex = 2
        Button2.TabStop = True
        Button3.Text = saveButtonText
        Button3.Visible = True
        Button3.TabIndex = 1
        Button3.TabStop = True

        ' Set the tab index for the show details button
        btnShowDetails.TabIndex = 4
        btnShowDetails.TabStop = True

        ' Need to be let this be the default button when pressing enter.
        '  - That not not mean this button should be the first in the tab index
        Button3.Focus()
    End Sub

    ''' <summary>
    ''' Hides Don't save and moves the widened save button into the space it leaves.
    ''' </summary>
    Private Sub SetupWith2Buttons(ByVal saveButtonText As String, Optional buttonWidth As Integer = 130)
        Button1.Text = "Cancel"
        Button1.Visible = True
        Button1.TabIndex = 2
        Button1.TabStop = True
        Button2.Text = "Don't save"
        Button2.Visible = False
        Button2.TabIndex = 3
        Button2.TabStop = True

        Button3.Width = buttonWidth
        Dim newLocation As Point = Button2.Location
        ' Moves the button left by its extra width beyond 75 pixels. A width of 130 gives an
        ' offset of -55 and 150 gives -75, so the right edge stays 75 pixels to the right of
        ' Button2's left edge.
        newLocation.Offset(-(buttonWidth - 75), 0)
        Button3.Location = newLocation

        Button3.Text = saveButtonText
        Button3.Visible = True
        Button3.TabIndex = 1
        ' Unlike the three-button layout, the save button is left out of tab navigation here; it
        ' still gets focus below.
        Button3.TabStop = False

        ' Set the tab index for the show details button
        btnShowDetails.TabIndex = 4
        btnShowDetails.TabStop = True

        Button3.Focus()
    End Sub

    ''' <summary>
    ''' Button1 becomes Later and Button2 becomes Save all, and Button3 is hidden. Button2 and
    ''' Button1 keep their own click handlers, which return DontSave and Cancel.
    ''' </summary>
    Private Sub SetupButtonsForSaveReminder()
        Button1.Text = "Later"
        Button1.Visible = True
        Button1.TabIndex = 3
        Button1.TabStop = True
        Button2.Text = "Save all"
        Button2.Visible = True
        Button2.TabIndex = 2
        Button2.TabStop = True
        Button3.Visible = False

        ' Set the tab index for the show details button
        btnShowDetails.TabIndex = 0
        btnShowDetails.TabStop = True

        ' Need to be let this be the default button when pressing enter.
        '  - That not not mean this button should be the first in the tab index
        btnShowDetails.Focus()
    End Sub

    Private Sub SetupHelpLink(message As String, helpPageName As String)
        ' Stores the page name in the base class's HelpPage before InitHelpLink creates the link
        ' with the given text.
        HelpPage = helpPageName
        InitHelpLink(message)
    End Sub

    Private Sub SetupWhatAreMyOptionHelpLink()
        ' Shared by the CreatePDF, Export, Preview and Print layouts.
        SetupHelpLink("What are my options?", "PublishUnsavedChanges")
    End Sub

    Private Sub SetupTitleAndIcon(title As String, icon As Image)
        Me.Text = title
        PictureBox2.Image = icon
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Save is the only result that comes from Button3. Its layout text varies with the dialog
        ' type.
        SaveDialogResult = SaveDialogResult.Save
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Returns OK together with DontSave, so a caller that checks only DialogResult cannot tell
        ' this from Save.
        SaveDialogResult = SaveDialogResult.DontSave
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The only handler that returns DialogResult.Cancel.
        SaveDialogResult = SaveDialogResult.Cancel
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' If the form closes without one of the three button handlers running, none of them sets a
    ''' value here, so the field keeps its default.
    ''' </summary>
    Public Property SaveDialogResult As SaveDialogResult
        Get
            Return _saveDialogResult
        End Get
        Set(value As SaveDialogResult)
            _saveDialogResult = value
        End Set
    End Property

End Class
