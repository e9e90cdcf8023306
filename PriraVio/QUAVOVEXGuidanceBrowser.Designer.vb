Partial Public Class QUAVOVEXGuidanceBrowser
    Inherits ElteNex.UI.QUAVOVEXWebBrowser

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QUAVOVEXGuidanceBrowser))
        Me.mstMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mstMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mstMain
        '
        Me.mstMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopy})
        Me.mstMain.Name = "ContextMenuStrip1"
        Me.mstMain.Size = New System.Drawing.Size(103, 26)
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = CType(resources.GetObject("mnuCopy.Image"), System.Drawing.Image)
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(102, 22)
        Me.mnuCopy.Text = "Copy"
        Me.mstMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mstMain As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem

End Class
