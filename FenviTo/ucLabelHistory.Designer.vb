Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucLabelHistory
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucLabelHistory))
        Me.lvLabels = New System.Windows.Forms.ListView()
        Me.Code = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.By = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Datecreated = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Notes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LabelSize = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Backup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMainBar = New DevComponents.DotNetBar.ContextMenuBar()
        Me.ctxMenu = New DevComponents.DotNetBar.ButtonItem()
        Me.biEdit = New DevComponents.DotNetBar.ButtonItem()
        Me.biDelete = New DevComponents.DotNetBar.ButtonItem()
        Me.lblCreated = New System.Windows.Forms.Label()
        CType(Me.mnuMainBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lvLabels
        '
        Me.lvLabels.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvLabels.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Code, Me.Label, Me.By, Me.Datecreated, Me.Notes, Me.LabelSize, Me.Backup})
        Me.mnuMainBar.SetContextMenuEx(Me.lvLabels, Me.ctxMenu)
        Me.lvLabels.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvLabels.FullRowSelect = True
        Me.lvLabels.HideSelection = False
        Me.lvLabels.Location = New System.Drawing.Point(0, 0)
        Me.lvLabels.MultiSelect = False
        Me.lvLabels.Name = "lvLabels"
        Me.lvLabels.Size = New System.Drawing.Size(622, 176)
        Me.lvLabels.TabIndex = 1
        Me.lvLabels.UseCompatibleStateImageBehavior = False
        Me.lvLabels.View = System.Windows.Forms.View.Details
        '
        'Code
        '
        Me.Code.Text = "Code"
        Me.Code.Width = 72
        '
        'Label
        '
        Me.Label.Text = "Label"
        Me.Label.Width = 137
        '
        'By
        '
        Me.By.Text = "By"
        Me.By.Width = 61
        '
        'Datecreated
        '
        Me.Datecreated.Text = "Date created"
        Me.Datecreated.Width = 98
        '
        'Notes
        '
        Me.Notes.Text = "Notes"
        Me.Notes.Width = 93
        '
        'LabelSize
        '
        Me.LabelSize.Text = "Size"
        '
        'Backup
        '
        Me.Backup.Text = "Backup"
        Me.Backup.Width = 80
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        '
        'mnuMainBar
        '
        Me.mnuMainBar.AntiAlias = True
        Me.mnuMainBar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ctxMenu})
        Me.mnuMainBar.Location = New System.Drawing.Point(203, 140)
        Me.mnuMainBar.Name = "mnuMainBar"
        Me.mnuMainBar.Size = New System.Drawing.Size(75, 25)
        Me.mnuMainBar.Stretch = True
        Me.mnuMainBar.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.mnuMainBar.TabIndex = 2
        Me.mnuMainBar.TabStop = False
        Me.mnuMainBar.Text = "ContextMenuBar1"
        '
        'ctxMenu
        '
        Me.ctxMenu.AutoExpandOnClick = True
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biDelete, Me.biEdit})
        Me.ctxMenu.Text = "ListView Context Menu"
        '
        'biEdit
        '
        Me.biEdit.BeginGroup = True
        Me.biEdit.Image = CType(resources.GetObject("biEdit.Image"), System.Drawing.Image)
        Me.biEdit.Name = "biEdit"
        Me.biEdit.Text = "Properties"
        '
        'biDelete
        '
        Me.biDelete.Image = CType(resources.GetObject("biDelete.Image"), System.Drawing.Image)
        Me.biDelete.Name = "biDelete"
        Me.biDelete.Text = "Delete"
        '
        'lblCreated
        '
        Me.lblCreated.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCreated.AutoSize = True
        Me.lblCreated.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblCreated.Location = New System.Drawing.Point(-2, 181)
        Me.lblCreated.Name = "lblCreated"
        Me.lblCreated.Size = New System.Drawing.Size(152, 13)
        Me.lblCreated.TabIndex = 3
        Me.lblCreated.Text = "Job created on XXXX by XXXX"
        '
        'ucLabelHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblCreated)
        Me.Controls.Add(Me.mnuMainBar)
        Me.Controls.Add(Me.lvLabels)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucLabelHistory"
        Me.Size = New System.Drawing.Size(622, 197)
        CType(Me.mnuMainBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvLabels As System.Windows.Forms.ListView
    Friend WithEvents Code As System.Windows.Forms.ColumnHeader
    Friend WithEvents Notes As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label As System.Windows.Forms.ColumnHeader
    Friend WithEvents By As System.Windows.Forms.ColumnHeader
    Friend WithEvents Datecreated As System.Windows.Forms.ColumnHeader
    Friend WithEvents Backup As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents mnuMainBar As DevComponents.DotNetBar.ContextMenuBar
    Friend WithEvents ctxMenu As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biEdit As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents lblCreated As System.Windows.Forms.Label
End Class
