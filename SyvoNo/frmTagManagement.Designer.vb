<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTagManagement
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
        Dim LabelX6 As DevComponents.DotNetBar.LabelX
        Dim PictureBox1 As System.Windows.Forms.PictureBox
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTagManagement))
        Dim LabelX1 As DevComponents.DotNetBar.LabelX
        Dim LabelX2 As DevComponents.DotNetBar.LabelX
        Dim LabelX3 As DevComponents.DotNetBar.LabelX
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.lvValues = New System.Windows.Forms.ListView()
        Me.chTag = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chBy = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chUsed = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tbTag = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnDone = New System.Windows.Forms.Button()
        LabelX6 = New DevComponents.DotNetBar.LabelX()
        PictureBox1 = New System.Windows.Forms.PictureBox()
        LabelX1 = New DevComponents.DotNetBar.LabelX()
        LabelX2 = New DevComponents.DotNetBar.LabelX()
        LabelX3 = New DevComponents.DotNetBar.LabelX()
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelX6
        '
        '
        '
        '
        LabelX6.BackgroundStyle.Class = ""
        LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX6.Font = New System.Drawing.Font("Segoe UI", 12.0!)
        LabelX6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer))
        LabelX6.Location = New System.Drawing.Point(74, 23)
        LabelX6.Name = "lblTitle"
        LabelX6.Size = New System.Drawing.Size(268, 23)
        LabelX6.TabIndex = 6
        LabelX6.Text = "Edit Office Master Tags"
        '
        'PictureBox1
        '
        PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        PictureBox1.Location = New System.Drawing.Point(24, 23)
        PictureBox1.Name = "PictureBox1"
        PictureBox1.Size = New System.Drawing.Size(32, 32)
        PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        PictureBox1.TabIndex = 5
        PictureBox1.TabStop = False
        '
        'LabelX1
        '
        '
        '
        '
        LabelX1.BackgroundStyle.Class = ""
        LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        LabelX1.ForeColor = System.Drawing.Color.Black
        LabelX1.Location = New System.Drawing.Point(74, 55)
        LabelX1.Name = "LabelX1"
        LabelX1.Size = New System.Drawing.Size(75, 21)
        LabelX1.TabIndex = 10
        LabelX1.Text = "&Add a Tag:"
        '
        'LabelX2
        '
        '
        '
        '
        LabelX2.BackgroundStyle.Class = ""
        LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        LabelX2.ForeColor = System.Drawing.Color.Black
        LabelX2.Location = New System.Drawing.Point(74, 167)
        LabelX2.Name = "LabelX2"
        LabelX2.Size = New System.Drawing.Size(173, 21)
        LabelX2.TabIndex = 18
        LabelX2.Text = "&Current Office Master Tags:"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(LabelX3)
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.btnEdit)
        Me.Panel1.Controls.Add(Me.btnAdd)
        Me.Panel1.Controls.Add(Me.CircularProgress1)
        Me.Panel1.Controls.Add(LabelX2)
        Me.Panel1.Controls.Add(Me.lvValues)
        Me.Panel1.Controls.Add(Me.tbTag)
        Me.Panel1.Controls.Add(LabelX1)
        Me.Panel1.Controls.Add(LabelX6)
        Me.Panel1.Controls.Add(PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(640, 434)
        Me.Panel1.TabIndex = 0
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.ForeColor = System.Drawing.Color.Black
        Me.btnDelete.Location = New System.Drawing.Point(155, 387)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.ForeColor = System.Drawing.Color.Black
        Me.btnEdit.Location = New System.Drawing.Point(74, 387)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 3
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Location = New System.Drawing.Point(74, 125)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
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
        Me.CircularProgress1.Location = New System.Drawing.Point(269, 268)
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.CircularProgress1.Size = New System.Drawing.Size(140, 34)
        Me.CircularProgress1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.CircularProgress1.TabIndex = 21
        '
        'lvValues
        '
        Me.lvValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvValues.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chTag, Me.chBy, Me.chDate, Me.chUsed})
        Me.lvValues.FullRowSelect = True
        Me.lvValues.HideSelection = False
        Me.lvValues.LabelEdit = True
        Me.lvValues.Location = New System.Drawing.Point(74, 194)
        Me.lvValues.MultiSelect = False
        Me.lvValues.Name = "lvValues"
        Me.lvValues.Size = New System.Drawing.Size(523, 187)
        Me.lvValues.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvValues.TabIndex = 17
        Me.lvValues.UseCompatibleStateImageBehavior = False
        Me.lvValues.View = System.Windows.Forms.View.Details
        '
        'chTag
        '
        Me.chTag.Text = "Tag"
        Me.chTag.Width = 200
        '
        'chBy
        '
        Me.chBy.Text = "By"
        Me.chBy.Width = 150
        '
        'chDate
        '
        Me.chDate.Text = "Date"
        Me.chDate.Width = 100
        '
        'chUsed
        '
        Me.chUsed.Text = "Usage"
        '
        'tbTag
        '
        Me.tbTag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.tbTag.Border.Class = "TextBoxBorder"
        Me.tbTag.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.tbTag.Location = New System.Drawing.Point(74, 99)
        Me.tbTag.Name = "tbTag"
        Me.tbTag.Size = New System.Drawing.Size(523, 20)
        Me.tbTag.TabIndex = 0
        '
        'btnDone
        '
        Me.btnDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDone.ForeColor = System.Drawing.Color.Black
        Me.btnDone.Location = New System.Drawing.Point(551, 446)
        Me.btnDone.Name = "btnDone"
        Me.btnDone.Size = New System.Drawing.Size(75, 23)
        Me.btnDone.TabIndex = 2
        Me.btnDone.Text = "Done"
        Me.btnDone.UseVisualStyleBackColor = True
        '
        'LabelX3
        '
        '
        '
        '
        LabelX3.BackgroundStyle.Class = ""
        LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        LabelX3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        LabelX3.ForeColor = System.Drawing.Color.Black
        LabelX3.Location = New System.Drawing.Point(137, 57)
        LabelX3.Name = "LabelX3"
        LabelX3.Size = New System.Drawing.Size(398, 38)
        LabelX3.TabIndex = 22
        LabelX3.Text = "Write your tag in the box below." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Multiple tags should be separated by a semicolon. E.g. ""tag 1;  tag2" &
    """"
        LabelX3.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'frmTagManagement
        '
        Me.AcceptButton = Me.btnDone
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(638, 481)
        Me.Controls.Add(Me.btnDone)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(554, 420)
        Me.Name = "frmTagManagement"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Office Master Tags"
        CType(PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lvValues As System.Windows.Forms.ListView
    Friend WithEvents chTag As System.Windows.Forms.ColumnHeader
    Friend WithEvents chBy As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chUsed As System.Windows.Forms.ColumnHeader
    Friend WithEvents tbTag As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CircularProgress1 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents btnDelete As Button
    Friend WithEvents btnEdit As Button
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnDone As Button
End Class
