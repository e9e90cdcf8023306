<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpelling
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpelling))
        Me.lbSuggestions = New System.Windows.Forms.ListBox()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.btnAddToDictionary = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnIgnore = New System.Windows.Forms.Button()
        Me.btnIgnoreAll = New System.Windows.Forms.Button()
        Me.btnChangeAll = New System.Windows.Forms.Button()
        Me.btnCloseOrCancel = New System.Windows.Forms.Button()
        Me.btnEditWordList = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbSuggestions
        '
        Me.lbSuggestions.FormattingEnabled = True
        Me.lbSuggestions.Location = New System.Drawing.Point(12, 129)
        Me.lbSuggestions.Name = "lbSuggestions"
        Me.lbSuggestions.Size = New System.Drawing.Size(405, 82)
        Me.lbSuggestions.TabIndex = 5
        '
        'btnChange
        '
        Me.btnChange.Enabled = False
        Me.btnChange.Location = New System.Drawing.Point(423, 129)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(154, 23)
        Me.btnChange.TabIndex = 6
        Me.btnChange.Text = "Change"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnAddToDictionary
        '
        Me.btnAddToDictionary.Location = New System.Drawing.Point(423, 78)
        Me.btnAddToDictionary.Name = "btnAddToDictionary"
        Me.btnAddToDictionary.Size = New System.Drawing.Size(154, 23)
        Me.btnAddToDictionary.TabIndex = 3
        Me.btnAddToDictionary.Text = "Add to Custom Dictionary"
        Me.btnAddToDictionary.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.WebBrowser1)
        Me.Panel1.Location = New System.Drawing.Point(12, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(405, 80)
        Me.Panel1.TabIndex = 0
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowWebBrowserDrop = False
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 19)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(403, 78)
        Me.WebBrowser1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 114)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Suggestions:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Not in Dictionary:"
        '
        'btnIgnore
        '
        Me.btnIgnore.Location = New System.Drawing.Point(423, 23)
        Me.btnIgnore.Name = "btnIgnore"
        Me.btnIgnore.Size = New System.Drawing.Size(154, 23)
        Me.btnIgnore.TabIndex = 1
        Me.btnIgnore.Text = "Ignore"
        Me.btnIgnore.UseVisualStyleBackColor = True
        '
        'btnIgnoreAll
        '
        Me.btnIgnoreAll.Location = New System.Drawing.Point(423, 50)
        Me.btnIgnoreAll.Name = "btnIgnoreAll"
        Me.btnIgnoreAll.Size = New System.Drawing.Size(154, 23)
        Me.btnIgnoreAll.TabIndex = 2
        Me.btnIgnoreAll.Text = "Ignore All"
        Me.btnIgnoreAll.UseVisualStyleBackColor = True
        '
        'btnChangeAll
        '
        Me.btnChangeAll.Enabled = False
        Me.btnChangeAll.Location = New System.Drawing.Point(423, 158)
        Me.btnChangeAll.Name = "btnChangeAll"
        Me.btnChangeAll.Size = New System.Drawing.Size(154, 23)
        Me.btnChangeAll.TabIndex = 7
        Me.btnChangeAll.Text = "Change All"
        Me.btnChangeAll.UseVisualStyleBackColor = True
        '
        'btnCloseOrCancel
        '
        Me.btnCloseOrCancel.Location = New System.Drawing.Point(422, 231)
        Me.btnCloseOrCancel.Name = "btnCloseOrCancel"
        Me.btnCloseOrCancel.Size = New System.Drawing.Size(154, 23)
        Me.btnCloseOrCancel.TabIndex = 9
        Me.btnCloseOrCancel.Text = STR_CLOSE
        Me.btnCloseOrCancel.UseVisualStyleBackColor = True
        '
        'btnEditWordList
        '
        Me.btnEditWordList.Location = New System.Drawing.Point(13, 231)
        Me.btnEditWordList.Name = "btnEditWordList"
        Me.btnEditWordList.Size = New System.Drawing.Size(120, 23)
        Me.btnEditWordList.TabIndex = 8
        Me.btnEditWordList.Text = "Edit Dictionary..."
        Me.btnEditWordList.UseVisualStyleBackColor = True
        '
        'frmSpelling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(583, 266)
        Me.Controls.Add(Me.btnEditWordList)
        Me.Controls.Add(Me.btnCloseOrCancel)
        Me.Controls.Add(Me.btnChangeAll)
        Me.Controls.Add(Me.btnIgnoreAll)
        Me.Controls.Add(Me.btnIgnore)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnAddToDictionary)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.lbSuggestions)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpelling"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Spelling"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbSuggestions As System.Windows.Forms.ListBox
    Friend WithEvents btnChange As System.Windows.Forms.Button
    Friend WithEvents btnAddToDictionary As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnIgnore As System.Windows.Forms.Button
    Friend WithEvents btnIgnoreAll As System.Windows.Forms.Button
    Friend WithEvents btnChangeAll As System.Windows.Forms.Button
    Friend WithEvents btnCloseOrCancel As System.Windows.Forms.Button
    Friend WithEvents btnEditWordList As System.Windows.Forms.Button
End Class
