<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOMClauseTag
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
        Dim PictureBox1 As System.Windows.Forms.PictureBox
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMClauseTag))
        Dim LabelX1 As DevComponents.DotNetBar.LabelX
        Dim LabelX2 As DevComponents.DotNetBar.LabelX
        Dim LabelX3 As DevComponents.DotNetBar.LabelX
        Dim LabelX5 As DevComponents.DotNetBar.LabelX
        Dim PictureBox2 As System.Windows.Forms.PictureBox
        Dim lblAction As DevComponents.DotNetBar.LabelX
        Dim lblTitle As DevComponents.DotNetBar.LabelX
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pnlCreate = New System.Windows.Forms.Panel()
        Me.pbOMState = New System.Windows.Forms.PictureBox()
        Me.lblClause = New DevComponents.DotNetBar.LabelX()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.tbTag = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.lvValues = New System.Windows.Forms.ListView()
        Me.chTag = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chBy = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pnlEdit = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        PictureBox1 = New System.Windows.Forms.PictureBox()
        LabelX1 = New DevComponents.DotNetBar.LabelX()
        LabelX2 = New DevComponents.DotNetBar.LabelX()
        LabelX3 = New DevComponents.DotNetBar.LabelX()
        LabelX5 = New DevComponents.DotNetBar.LabelX()
        PictureBox2 = New System.Windows.Forms.PictureBox()
        lblAction = New DevComponents.DotNetBar.LabelX()
        lblTitle = New DevComponents.DotNetBar.LabelX()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.pnlCreate.SuspendLayout()
        CType(Me.pbOMState, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMain.SuspendLayout()
        Me.pnlEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        PictureBox1.Location = New System.Drawing.Point(23, 17)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New System.Drawing.Size(32, 32)
        PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        PictureBox1.TabIndex = 5
        PictureBox1.TabStop = False
        '
        'LabelX1
        '
        LabelX1.BackgroundStyle.Class = ""
        LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        LabelX1.ForeColor = System.Drawing.Color.Black
        LabelX1.Location = New System.Drawing.Point(71, 1)
        LabelX1.Name = "LabelX1"
        LabelX1.Size = New System.Drawing.Size(67, 21)
        LabelX1.TabIndex = 10
        LabelX1.Text = "&Clause Tag:"
        '
        'LabelX2
        '
        LabelX2.BackgroundStyle.Class = ""
        LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        LabelX2.ForeColor = System.Drawing.Color.Black
        LabelX2.Location = New System.Drawing.Point(71, 73)
        LabelX2.Name = "LabelX2"
        LabelX2.Size = New System.Drawing.Size(162, 21)
        LabelX2.TabIndex = 18
        LabelX2.Text = "Current &Office Master Tags:"
        '
        'LabelX3
        '
        LabelX3.BackgroundStyle.Class = ""
        LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        LabelX3.ForeColor = System.Drawing.Color.Black
        LabelX3.Location = New System.Drawing.Point(144, 4)
        LabelX3.Name = "LabelX3"
        LabelX3.Size = New System.Drawing.Size(398, 38)
        LabelX3.TabIndex = 19
        LabelX3.Text = "Write your tag in the box below." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Multiple tags should be separated by a semicolon. E.g. ""tag 1;  tag2" & _
    """"
        LabelX3.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'LabelX5
        '
        LabelX5.BackgroundStyle.Class = ""
        LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX5.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LabelX5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        LabelX5.Location = New System.Drawing.Point(71, 17)
        LabelX5.Name = "LabelX5"
        LabelX5.Size = New System.Drawing.Size(268, 23)
        LabelX5.TabIndex = 11
        LabelX5.Text = "Create a new Office Master clause"
        '
        'PictureBox2
        '
        PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        PictureBox2.Location = New System.Drawing.Point(23, 17)
        PictureBox2.Name = "PictureBox2"
        PictureBox2.Size = New System.Drawing.Size(32, 32)
        PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        PictureBox2.TabIndex = 10
        PictureBox2.TabStop = False
        '
        'lblAction
        '
        lblAction.BackgroundStyle.Class = ""
        lblAction.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblAction.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        lblAction.ForeColor = System.Drawing.Color.Black
        lblAction.Location = New System.Drawing.Point(71, 46)
        lblAction.Name = "lblAction"
        lblAction.Size = New System.Drawing.Size(409, 22)
        lblAction.TabIndex = 12
        lblAction.Text = "Your Office Master clause must be unique. We suggest you add a tag."
        '
        'lblTitle
        '
        lblTitle.BackgroundStyle.Class = ""
        lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        lblTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        lblTitle.Location = New System.Drawing.Point(71, 17)
        lblTitle.Name = "lblTitle"
        lblTitle.Size = New System.Drawing.Size(268, 23)
        lblTitle.TabIndex = 6
        lblTitle.Text = "Add a Clause Tag"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.pnlMain)
        Me.Panel1.Controls.Add(Me.pnlCreate)
        Me.Panel1.Controls.Add(Me.pnlEdit)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(640, 530)
        Me.Panel1.TabIndex = 0
        '
        'pnlCreate
        '
        Me.pnlCreate.Controls.Add(Me.pbOMState)
        Me.pnlCreate.Controls.Add(Me.lblClause)
        Me.pnlCreate.Controls.Add(lblAction)
        Me.pnlCreate.Controls.Add(LabelX5)
        Me.pnlCreate.Controls.Add(PictureBox2)
        Me.pnlCreate.Location = New System.Drawing.Point(0, 0)
        Me.pnlCreate.Name = "pnlCreate"
        Me.pnlCreate.Size = New System.Drawing.Size(640, 115)
        Me.pnlCreate.TabIndex = 21
        '
        'pbOMState
        '
        Me.pbOMState.Image = Global.SyvoNo.My.Resources.Resources.OM_Draft
        Me.pbOMState.Location = New System.Drawing.Point(71, 82)
        Me.pbOMState.Name = "pbOMState"
        Me.pbOMState.Size = New System.Drawing.Size(16, 16)
        Me.pbOMState.TabIndex = 14
        Me.pbOMState.TabStop = False
        '
        'lblClause
        '
        Me.lblClause.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClause.BackgroundStyle.Class = ""
        Me.lblClause.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblClause.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClause.ForeColor = System.Drawing.Color.Black
        Me.lblClause.Location = New System.Drawing.Point(93, 82)
        Me.lblClause.Name = "lblClause"
        Me.lblClause.Size = New System.Drawing.Size(507, 16)
        Me.lblClause.TabIndex = 13
        Me.lblClause.Text = "LabelX3"
        '
        'pnlMain
        '
        Me.pnlMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.pnlMain.Controls.Add(LabelX2)
        Me.pnlMain.Controls.Add(LabelX1)
        Me.pnlMain.Controls.Add(Me.tbTag)
        Me.pnlMain.Controls.Add(LabelX3)
        Me.pnlMain.Controls.Add(Me.CircularProgress1)
        Me.pnlMain.Controls.Add(Me.lvValues)
        Me.pnlMain.Location = New System.Drawing.Point(1, 112)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(640, 415)
        Me.pnlMain.TabIndex = 22
        '
        'tbTag
        '
        Me.tbTag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.tbTag.Border.Class = "TextBoxBorder"
        Me.tbTag.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbTag.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.tbTag.ForeColor = System.Drawing.Color.Black
        Me.tbTag.Location = New System.Drawing.Point(71, 44)
        Me.tbTag.Name = "tbTag"
        Me.tbTag.Size = New System.Drawing.Size(529, 23)
        Me.tbTag.TabIndex = 11
        '
        'CircularProgress1
        '
        Me.CircularProgress1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.CircularProgress1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CircularProgress1.BackgroundStyle.Class = ""
        Me.CircularProgress1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CircularProgress1.Location = New System.Drawing.Point(308, 242)
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.CircularProgress1.Size = New System.Drawing.Size(52, 28)
        Me.CircularProgress1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CircularProgress1.TabIndex = 22
        '
        'lvValues
        '
        Me.lvValues.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lvValues.CheckBoxes = True
        Me.lvValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chTag, Me.chBy, Me.chDate})
        Me.lvValues.HideSelection = False
        Me.lvValues.Location = New System.Drawing.Point(71, 100)
        Me.lvValues.Name = "lvValues"
        Me.lvValues.Size = New System.Drawing.Size(529, 310)
        Me.lvValues.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvValues.TabIndex = 17
        Me.lvValues.UseCompatibleStateImageBehavior = False
        Me.lvValues.View = System.Windows.Forms.View.Details
        '
        'chTag
        '
        Me.chTag.Text = "Tag"
        Me.chTag.Width = 183
        '
        'chBy
        '
        Me.chBy.Text = "By"
        Me.chBy.Width = 195
        '
        'chDate
        '
        Me.chDate.Text = "Date"
        Me.chDate.Width = 121
        '
        'pnlEdit
        '
        Me.pnlEdit.Controls.Add(PictureBox1)
        Me.pnlEdit.Controls.Add(lblTitle)
        Me.pnlEdit.Location = New System.Drawing.Point(0, 0)
        Me.pnlEdit.Name = "pnlEdit"
        Me.pnlEdit.Size = New System.Drawing.Size(640, 70)
        Me.pnlEdit.TabIndex = 20
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.ForeColor = System.Drawing.Color.Black
        Me.btnCancel.Location = New System.Drawing.Point(551, 542)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.ForeColor = System.Drawing.Color.Black
        Me.btnOK.Location = New System.Drawing.Point(470, 542)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmOMClauseTag
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(638, 578)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(550, 450)
        Me.Name = "frmOMClauseTag"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Clause Tags"
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.pnlCreate.ResumeLayout(False)
        Me.pnlCreate.PerformLayout()
        CType(Me.pbOMState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlEdit.ResumeLayout(False)
        Me.pnlEdit.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Panel
    Friend WithEvents lvValues As ListView
    Friend WithEvents chTag As ColumnHeader
    Friend WithEvents chBy As ColumnHeader
    Friend WithEvents chDate As ColumnHeader
    Friend WithEvents tbTag As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents pnlCreate As Panel
    Friend WithEvents pnlEdit As Panel
    Friend WithEvents pnlMain As Panel
    Friend WithEvents pbOMState As PictureBox
    Friend WithEvents lblClause As DevComponents.DotNetBar.LabelX
    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
End Class
