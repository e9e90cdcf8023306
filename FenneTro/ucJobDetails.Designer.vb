<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucJobDetails
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                'dispose all of the commands
                Me.DisposeCommands()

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucJobDetails))
        Me.ipProjectDetails = New DevComponents.DotNetBar.ItemPanel()
        Me.biProjectDetailsGeneral = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsContract = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsDates = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsDocument = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsMoney = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsSections = New DevComponents.DotNetBar.ButtonItem()
        Me.biProjectDetailsSpaces = New DevComponents.DotNetBar.ButtonItem()
        Me.pnlContainer = New System.Windows.Forms.Panel()
        Me.pnlContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'ipProjectDetails
        '
        Me.ipProjectDetails.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.ipProjectDetails.BackgroundStyle.Class = "TreeColumnKey"
        Me.ipProjectDetails.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ipProjectDetails.ContainerControlProcessDialogKey = True
        Me.ipProjectDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ipProjectDetails.FadeEffect = False
        Me.ipProjectDetails.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ipProjectDetails.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.biProjectDetailsGeneral, Me.biProjectDetailsContract, Me.biProjectDetailsDates, Me.biProjectDetailsDocument, Me.biProjectDetailsMoney, Me.biProjectDetailsSections, Me.biProjectDetailsSpaces})
        Me.ipProjectDetails.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ipProjectDetails.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.ipProjectDetails.Location = New System.Drawing.Point(0, 0)
        Me.ipProjectDetails.Name = "ipProjectDetails"
        Me.ipProjectDetails.Size = New System.Drawing.Size(288, 302)
        Me.ipProjectDetails.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ipProjectDetails.TabIndex = 1
        Me.ipProjectDetails.Text = "ItemPanel1"
        '
        'biProjectDetailsGeneral
        '
        Me.biProjectDetailsGeneral.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsGeneral.CommandParameter = ""
        Me.biProjectDetailsGeneral.Image = CType(resources.GetObject("biProjectDetailsGeneral.Image"), System.Drawing.Image)
        Me.biProjectDetailsGeneral.Name = "biProjectDetailsGeneral"
        Me.biProjectDetailsGeneral.Text = "General"
        '
        'biProjectDetailsContract
        '
        Me.biProjectDetailsContract.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsContract.CommandParameter = ""
        Me.biProjectDetailsContract.Image = CType(resources.GetObject("biProjectDetailsContract.Image"), System.Drawing.Image)
        Me.biProjectDetailsContract.Name = "biProjectDetailsContract"
        Me.biProjectDetailsContract.Text = "Contract"
        '
        'biProjectDetailsDates
        '
        Me.biProjectDetailsDates.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsDates.CommandParameter = ""
        Me.biProjectDetailsDates.Image = CType(resources.GetObject("biProjectDetailsDates.Image"), System.Drawing.Image)
        Me.biProjectDetailsDates.Name = "biProjectDetailsDates"
        Me.biProjectDetailsDates.Text = "Dates"
        Me.biProjectDetailsDates.Visible = False
        '
        'biProjectDetailsDocument
        '
        Me.biProjectDetailsDocument.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsDocument.CommandParameter = ""
        Me.biProjectDetailsDocument.Image = CType(resources.GetObject("biProjectDetailsDocument.Image"), System.Drawing.Image)
        Me.biProjectDetailsDocument.Name = "biProjectDetailsDocument"
        Me.biProjectDetailsDocument.Text = "Documents"
        '
        'biProjectDetailsMoney
        '
        Me.biProjectDetailsMoney.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsMoney.CommandParameter = ""
        Me.biProjectDetailsMoney.Image = CType(resources.GetObject("biProjectDetailsMoney.Image"), System.Drawing.Image)
        Me.biProjectDetailsMoney.Name = "biProjectDetailsMoney"
        Me.biProjectDetailsMoney.Text = "Pricing"
        Me.biProjectDetailsMoney.Visible = False
        '
        'biProjectDetailsSections
        '
        Me.biProjectDetailsSections.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsSections.CommandParameter = ""
        Me.biProjectDetailsSections.Image = CType(resources.GetObject("biProjectDetailsSections.Image"), System.Drawing.Image)
        Me.biProjectDetailsSections.Name = "biProjectDetailsSections"
        Me.biProjectDetailsSections.Text = "Sections"
        Me.biProjectDetailsSections.Visible = False
        '
        'biProjectDetailsSpaces
        '
        Me.biProjectDetailsSpaces.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.biProjectDetailsSpaces.CommandParameter = "Spaces"
        Me.biProjectDetailsSpaces.Image = CType(resources.GetObject("biProjectDetailsSpaces.Image"), System.Drawing.Image)
        Me.biProjectDetailsSpaces.Name = "biProjectDetailsSpaces"
        Me.biProjectDetailsSpaces.Text = "Spaces"
        '
        'pnlContainer
        '
        Me.pnlContainer.Controls.Add(Me.ipProjectDetails)
        Me.pnlContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContainer.Location = New System.Drawing.Point(0, 0)
        Me.pnlContainer.Name = "pnlContainer"
        Me.pnlContainer.Size = New System.Drawing.Size(288, 302)
        Me.pnlContainer.TabIndex = 2
        '
        'ucJobDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.pnlContainer)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ucJobDetails"
        Me.Size = New System.Drawing.Size(288, 302)
        Me.pnlContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ipProjectDetails As DevComponents.DotNetBar.ItemPanel
    Friend WithEvents biProjectDetailsGeneral As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsContract As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsDates As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsDocument As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsMoney As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsSections As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents biProjectDetailsSpaces As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents pnlContainer As Panel
End Class
