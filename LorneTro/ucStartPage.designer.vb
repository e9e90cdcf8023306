<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucStartPage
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
        Me.wbStartPage = New ElteNex.UI.QUAVOVEXWebBrowser(Me.components)
        Me.SuspendLayout()
        '
        'wbStartPage
        '
        Me.wbStartPage.AllowWebBrowserDrop = False
        Me.wbStartPage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbStartPage.IsWebBrowserContextMenuEnabled = False
        Me.wbStartPage.Location = New System.Drawing.Point(0, 0)
        Me.wbStartPage.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbStartPage.Name = "wbStartPage"
        Me.wbStartPage.ScriptErrorsSuppressed = True
        Me.wbStartPage.Size = New System.Drawing.Size(300, 300)
        Me.wbStartPage.TabIndex = 0
        Me.wbStartPage.WebBrowserShortcutsEnabled = False
        '
        'ucStartPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.wbStartPage)
        Me.Name = "ucStartPage"
        Me.Size = New System.Drawing.Size(300, 300)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wbStartPage As ElteNex.UI.QUAVOVEXWebBrowser

End Class
