<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNew
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNew))
        Me.lblJobRef = New System.Windows.Forms.Label
        Me.lblJobTitle = New System.Windows.Forms.Label
        Me.lblFolderLocation = New System.Windows.Forms.Label
        Me.lblAutoInclude = New System.Windows.Forms.Label
        Me.txtJobRef = New System.Windows.Forms.TextBox
        Me.txtJobTitle = New System.Windows.Forms.TextBox
        Me.txtFileLocation = New System.Windows.Forms.TextBox
        Me.lvSections = New System.Windows.Forms.ListView
        Me.chCode = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.chSection = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.ofdBrowseForFolder = New System.Windows.Forms.OpenFileDialog
        Me.fbdBrowse = New System.Windows.Forms.FolderBrowserDialog
        Me.cbCurrentStage = New System.Windows.Forms.ComboBox
        Me.cbWorkToExisting = New System.Windows.Forms.ComboBox
        Me.lblCurrentStage = New System.Windows.Forms.Label
        Me.lblIncludeWorkToExisting = New System.Windows.Forms.Label
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress
        Me.lblAddContract = New System.Windows.Forms.Label
        Me.cbAddContract = New System.Windows.Forms.ComboBox
        Me.lblJobOptions = New System.Windows.Forms.Label
        Me.lblHeading = New System.Windows.Forms.Label
        Me.lblHeadingText = New System.Windows.Forms.Label
        Me.pnlLine2 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.panelLine1 = New System.Windows.Forms.Panel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.fileTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.titleTooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.refTooltip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblJobRef
        '
        Me.lblJobRef.AutoSize = True
        Me.lblJobRef.Location = New System.Drawing.Point(8, 68)
        Me.lblJobRef.Name = "lblJobRef"
        Me.lblJobRef.Size = New System.Drawing.Size(35, 13)
        Me.lblJobRef.TabIndex = 0
        Me.lblJobRef.Text = "* &Ref:"
        '
        'lblJobTitle
        '
        Me.lblJobTitle.AutoSize = True
        Me.lblJobTitle.Location = New System.Drawing.Point(8, 99)
        Me.lblJobTitle.Name = "lblJobTitle"
        Me.lblJobTitle.Size = New System.Drawing.Size(39, 13)
        Me.lblJobTitle.TabIndex = 2
        Me.lblJobTitle.Text = "* &Title:"
        '
        'lblFolderLocation
        '
        Me.lblFolderLocation.AutoSize = True
        Me.lblFolderLocation.Location = New System.Drawing.Point(8, 131)
        Me.lblFolderLocation.Name = "lblFolderLocation"
        Me.lblFolderLocation.Size = New System.Drawing.Size(62, 13)
        Me.lblFolderLocation.TabIndex = 5
        Me.lblFolderLocation.Text = "* &Location:"
        '
        'lblAutoInclude
        '
        Me.lblAutoInclude.AutoSize = True
        Me.lblAutoInclude.Location = New System.Drawing.Point(16, 185)
        Me.lblAutoInclude.Name = "lblAutoInclude"
        Me.lblAutoInclude.Size = New System.Drawing.Size(275, 13)
        Me.lblAutoInclude.TabIndex = 7
        Me.lblAutoInclude.Text = "Include the following project management sections:"
        '
        'txtJobRef
        '
        Me.txtJobRef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJobRef.Location = New System.Drawing.Point(76, 65)
        Me.txtJobRef.MaxLength = 246
        Me.txtJobRef.Name = "txtJobRef"
        Me.txtJobRef.Size = New System.Drawing.Size(291, 22)
        Me.txtJobRef.TabIndex = 1
        '
        'txtJobTitle
        '
        Me.txtJobTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtJobTitle.Location = New System.Drawing.Point(76, 94)
        Me.txtJobTitle.MaxLength = 246
        Me.txtJobTitle.Name = "txtJobTitle"
        Me.txtJobTitle.Size = New System.Drawing.Size(291, 22)
        Me.txtJobTitle.TabIndex = 3
        '
        'txtFileLocation
        '
        Me.txtFileLocation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileLocation.Location = New System.Drawing.Point(76, 126)
        Me.txtFileLocation.MaxLength = 246
        Me.txtFileLocation.Name = "txtFileLocation"
        Me.txtFileLocation.Size = New System.Drawing.Size(387, 22)
        Me.txtFileLocation.TabIndex = 6
        '
        'lvSections
        '
        Me.lvSections.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvSections.CheckBoxes = True
        Me.lvSections.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chCode, Me.chSection})
        Me.lvSections.FullRowSelect = True
        Me.lvSections.Location = New System.Drawing.Point(16, 203)
        Me.lvSections.Name = "lvSections"
        Me.lvSections.Size = New System.Drawing.Size(524, 148)
        Me.lvSections.TabIndex = 21
        Me.lvSections.UseCompatibleStateImageBehavior = False
        Me.lvSections.View = System.Windows.Forms.View.Details
        '
        'chCode
        '
        Me.chCode.Text = "Code"
        Me.chCode.Width = 112
        '
        'chSection
        '
        Me.chSection.Text = "Section"
        Me.chSection.Width = 380
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(465, 506)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(384, 506)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Create"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(470, 125)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(70, 22)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "&Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'ofdBrowseForFolder
        '
        Me.ofdBrowseForFolder.FileName = "OpenFileDialog1"
        '
        'cbCurrentStage
        '
        Me.cbCurrentStage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbCurrentStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCurrentStage.FormattingEnabled = True
        Me.cbCurrentStage.Items.AddRange(New Object() {"Outline, Performance & Completion clauses", "All clauses"})
        Me.cbCurrentStage.Location = New System.Drawing.Point(140, 420)
        Me.cbCurrentStage.Name = "cbCurrentStage"
        Me.cbCurrentStage.Size = New System.Drawing.Size(400, 21)
        Me.cbCurrentStage.TabIndex = 11
        '
        'cbWorkToExisting
        '
        Me.cbWorkToExisting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbWorkToExisting.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.cbWorkToExisting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWorkToExisting.FormattingEnabled = True
        Me.cbWorkToExisting.Items.AddRange(New Object() {"Works to existing and new build", "New build only"})
        Me.cbWorkToExisting.Location = New System.Drawing.Point(140, 392)
        Me.cbWorkToExisting.Name = "cbWorkToExisting"
        Me.cbWorkToExisting.Size = New System.Drawing.Size(236, 21)
        Me.cbWorkToExisting.TabIndex = 9
        '
        'lblCurrentStage
        '
        Me.lblCurrentStage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCurrentStage.AutoSize = True
        Me.lblCurrentStage.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblCurrentStage.Location = New System.Drawing.Point(16, 424)
        Me.lblCurrentStage.Name = "lblCurrentStage"
        Me.lblCurrentStage.Size = New System.Drawing.Size(78, 13)
        Me.lblCurrentStage.TabIndex = 10
        Me.lblCurrentStage.Text = "Initially sho&w:"
        '
        'lblIncludeWorkToExisting
        '
        Me.lblIncludeWorkToExisting.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblIncludeWorkToExisting.AutoSize = True
        Me.lblIncludeWorkToExisting.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.lblIncludeWorkToExisting.Location = New System.Drawing.Point(16, 396)
        Me.lblIncludeWorkToExisting.Name = "lblIncludeWorkToExisting"
        Me.lblIncludeWorkToExisting.Size = New System.Drawing.Size(106, 13)
        Me.lblIncludeWorkToExisting.TabIndex = 8
        Me.lblIncludeWorkToExisting.Text = "Include &clauses for:"
        '
        'CircularProgress1
        '
        Me.CircularProgress1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CircularProgress1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CircularProgress1.BackgroundStyle.Class = ""
        Me.CircularProgress1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CircularProgress1.Location = New System.Drawing.Point(208, 260)
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.CircularProgress1.Size = New System.Drawing.Size(140, 31)
        Me.CircularProgress1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CircularProgress1.TabIndex = 23
        '
        'lblAddContract
        '
        Me.lblAddContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAddContract.AutoSize = True
        Me.lblAddContract.Location = New System.Drawing.Point(16, 452)
        Me.lblAddContract.Name = "lblAddContract"
        Me.lblAddContract.Size = New System.Drawing.Size(76, 13)
        Me.lblAddContract.TabIndex = 12
        Me.lblAddContract.Text = "Add c&ontract:"
        '
        'cbAddContract
        '
        Me.cbAddContract.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbAddContract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAddContract.DropDownWidth = 525
        Me.cbAddContract.FormattingEnabled = True
        Me.cbAddContract.Location = New System.Drawing.Point(140, 448)
        Me.cbAddContract.Name = "cbAddContract"
        Me.cbAddContract.Size = New System.Drawing.Size(400, 21)
        Me.cbAddContract.TabIndex = 13
        '
        'lblJobOptions
        '
        Me.lblJobOptions.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblJobOptions.AutoSize = True
        Me.lblJobOptions.Location = New System.Drawing.Point(16, 367)
        Me.lblJobOptions.Name = "lblJobOptions"
        Me.lblJobOptions.Size = New System.Drawing.Size(68, 13)
        Me.lblJobOptions.TabIndex = 15
        Me.lblJobOptions.Text = "Job options"
        '
        'lblHeading
        '
        Me.lblHeading.AutoSize = True
        Me.lblHeading.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.Location = New System.Drawing.Point(73, 9)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(98, 13)
        Me.lblHeading.TabIndex = 17
        Me.lblHeading.Text = "Create a New Job"
        '
        'lblHeadingText
        '
        Me.lblHeadingText.AutoSize = True
        Me.lblHeadingText.Location = New System.Drawing.Point(73, 30)
        Me.lblHeadingText.Name = "lblHeadingText"
        Me.lblHeadingText.Size = New System.Drawing.Size(400, 26)
        Me.lblHeadingText.TabIndex = 18
        Me.lblHeadingText.Text = "Add basic details of your job, and select the type of clauses you want to use." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Additiona" & _
            "l clauses can be added later from Resources."
        '
        'pnlLine2
        '
        Me.pnlLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlLine2.BackColor = System.Drawing.SystemColors.Desktop
        Me.pnlLine2.Location = New System.Drawing.Point(92, 373)
        Me.pnlLine2.Name = "pnlLine2"
        Me.pnlLine2.Size = New System.Drawing.Size(449, 1)
        Me.pnlLine2.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 167)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "&Include"
        '
        'panelLine1
        '
        Me.panelLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelLine1.BackColor = System.Drawing.SystemColors.Desktop
        Me.panelLine1.Location = New System.Drawing.Point(70, 173)
        Me.panelLine1.Name = "panelLine1"
        Me.panelLine1.Size = New System.Drawing.Size(470, 1)
        Me.panelLine1.TabIndex = 12
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(19, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'frmNew
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(560, 543)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.panelLine1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pnlLine2)
        Me.Controls.Add(Me.lblHeadingText)
        Me.Controls.Add(Me.lblHeading)
        Me.Controls.Add(Me.lblJobOptions)
        Me.Controls.Add(Me.cbAddContract)
        Me.Controls.Add(Me.cbCurrentStage)
        Me.Controls.Add(Me.lblAddContract)
        Me.Controls.Add(Me.cbWorkToExisting)
        Me.Controls.Add(Me.lblCurrentStage)
        Me.Controls.Add(Me.CircularProgress1)
        Me.Controls.Add(Me.lblIncludeWorkToExisting)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lvSections)
        Me.Controls.Add(Me.txtFileLocation)
        Me.Controls.Add(Me.txtJobTitle)
        Me.Controls.Add(Me.txtJobRef)
        Me.Controls.Add(Me.lblAutoInclude)
        Me.Controls.Add(Me.lblFolderLocation)
        Me.Controls.Add(Me.lblJobTitle)
        Me.Controls.Add(Me.lblJobRef)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(576, 560)
        Me.Name = "frmNew"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Job Wizard"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblJobRef As System.Windows.Forms.Label
    Friend WithEvents lblJobTitle As System.Windows.Forms.Label
    Friend WithEvents lblFolderLocation As System.Windows.Forms.Label
    Friend WithEvents lblAutoInclude As System.Windows.Forms.Label
    Friend WithEvents txtJobRef As System.Windows.Forms.TextBox
    Friend WithEvents txtJobTitle As System.Windows.Forms.TextBox
    Friend WithEvents txtFileLocation As System.Windows.Forms.TextBox
    Friend WithEvents lvSections As System.Windows.Forms.ListView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ofdBrowseForFolder As System.Windows.Forms.OpenFileDialog
    Friend WithEvents fbdBrowse As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents cbCurrentStage As System.Windows.Forms.ComboBox
    Friend WithEvents cbWorkToExisting As System.Windows.Forms.ComboBox
    Friend WithEvents lblCurrentStage As System.Windows.Forms.Label
    Friend WithEvents lblIncludeWorkToExisting As System.Windows.Forms.Label
    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents lblAddContract As System.Windows.Forms.Label
    Friend WithEvents cbAddContract As System.Windows.Forms.ComboBox
    Friend WithEvents lblJobOptions As System.Windows.Forms.Label
    Friend WithEvents lblHeading As System.Windows.Forms.Label
    Friend WithEvents lblHeadingText As System.Windows.Forms.Label
    Friend WithEvents pnlLine2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents panelLine1 As System.Windows.Forms.Panel
    Friend WithEvents chCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSection As System.Windows.Forms.ColumnHeader
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents fileTooltip As System.Windows.Forms.ToolTip
    Friend WithEvents titleTooltip As System.Windows.Forms.ToolTip
    Friend WithEvents refTooltip As System.Windows.Forms.ToolTip
End Class
