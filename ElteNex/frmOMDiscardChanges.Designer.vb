<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Class frmOMDiscardChanges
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOMDiscardChanges))
        Me.pblBottom = New System.Windows.Forms.Panel()
        Me.btnDiscard = New DevComponents.DotNetBar.ButtonX()
        Me.btnReturn = New DevComponents.DotNetBar.ButtonX()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.lblSingle = New DevComponents.DotNetBar.LabelX()
        Me.lblMulti = New DevComponents.DotNetBar.LabelX()
        Me.pblBottom.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pblBottom
        '
        Me.pblBottom.BackColor = System.Drawing.SystemColors.Control
        Me.pblBottom.Controls.Add(Me.btnDiscard)
        Me.pblBottom.Controls.Add(Me.btnReturn)
        Me.pblBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pblBottom.Location = New System.Drawing.Point(0, 142)
        Me.pblBottom.Name = "pblBottom"
        Me.pblBottom.Size = New System.Drawing.Size(435, 44)
        Me.pblBottom.TabIndex = 0
        '
        'btnDiscard
        '
        Me.btnDiscard.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDiscard.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDiscard.Location = New System.Drawing.Point(204, 9)
        Me.btnDiscard.Name = "btnDiscard"
        Me.btnDiscard.Size = New System.Drawing.Size(105, 23)
        Me.btnDiscard.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnDiscard.TabIndex = 1
        Me.btnDiscard.Text = "Discard changes"
        '
        'btnReturn
        '
        Me.btnReturn.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnReturn.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnReturn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnReturn.Location = New System.Drawing.Point(315, 9)
        Me.btnReturn.Name = "btnReturn"
        Me.btnReturn.Size = New System.Drawing.Size(103, 23)
        Me.btnReturn.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.btnReturn.TabIndex = 0
        Me.btnReturn.Text = "Return to clause"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.BackgroundStyle.Class = ""
        Me.lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(62, 24)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(361, 35)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Do you want to discard the changes to this Office Master clause?"
        Me.lblTitle.WordWrap = True
        '
        'lblSingle
        '
        Me.lblSingle.BackgroundStyle.Class = ""
        Me.lblSingle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSingle.Location = New System.Drawing.Point(62, 65)
        Me.lblSingle.Name = "lblSingle"
        Me.lblSingle.Size = New System.Drawing.Size(361, 67)
        Me.lblSingle.TabIndex = 3
        Me.lblSingle.Text = "There are unsaved edits to this clause. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Closing this clause now" & _
    " will discard those changes." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Return to the clause to publish y" & _
    "our changes or save as a draft Office Master clause." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblSingle.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.lblSingle.WordWrap = True
        '
        'lblMulti
        '
        Me.lblMulti.BackgroundStyle.Class = ""
        Me.lblMulti.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblMulti.Location = New System.Drawing.Point(62, 65)
        Me.lblMulti.Name = "lblMulti"
        Me.lblMulti.Size = New System.Drawing.Size(294, 51)
        Me.lblMulti.TabIndex = 4
        Me.lblMulti.Text = "This will delete y items."
        Me.lblMulti.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'frmOMDiscardChanges
        '
        Me.AcceptButton = Me.btnDiscard
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnReturn
        Me.ClientSize = New System.Drawing.Size(435, 186)
        Me.Controls.Add(Me.lblSingle)
        Me.Controls.Add(Me.lblMulti)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pblBottom)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOMDiscardChanges"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Office Master"
        Me.pblBottom.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pblBottom As System.Windows.Forms.Panel
    Friend WithEvents btnDiscard As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnReturn As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblSingle As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblMulti As DevComponents.DotNetBar.LabelX
End Class
