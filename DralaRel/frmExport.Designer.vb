<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.radCSVSchedule = New System.Windows.Forms.RadioButton()
        Me.linkTHENBS = New System.Windows.Forms.LinkLabel()
        Me.lblCostTrakcing = New System.Windows.Forms.Label()
        Me.RadVectorworksTXT = New System.Windows.Forms.RadioButton()
        Me.radBentleySPC = New System.Windows.Forms.RadioButton()
        Me.lblCAD = New System.Windows.Forms.Label()
        Me.radCOBIE = New System.Windows.Forms.RadioButton()
        Me.lblGen = New System.Windows.Forms.Label()
        Me.radRTF = New System.Windows.Forms.RadioButton()
        Me.radAutoCadMDB = New System.Windows.Forms.RadioButton()
        Me.radCSV = New System.Windows.Forms.RadioButton()
        Me.radCostTracking = New System.Windows.Forms.RadioButton()
        Me.radRevitTxt = New System.Windows.Forms.RadioButton()
        Me.HelpLink = New System.Windows.Forms.LinkLabel()
        Me.radDOCX = New System.Windows.Forms.RadioButton()
        Me.pnlOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(386, 549)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(467, 549)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'pnlOptions
        '
        Me.pnlOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOptions.Controls.Add(Me.radDOCX)
        Me.pnlOptions.Controls.Add(Me.radCSVSchedule)
        Me.pnlOptions.Controls.Add(Me.linkTHENBS)
        Me.pnlOptions.Controls.Add(Me.lblCostTrakcing)
        Me.pnlOptions.Controls.Add(Me.RadVectorworksTXT)
        Me.pnlOptions.Controls.Add(Me.radBentleySPC)
        Me.pnlOptions.Controls.Add(Me.lblCAD)
        Me.pnlOptions.Controls.Add(Me.radCOBIE)
        Me.pnlOptions.Controls.Add(Me.lblGen)
        Me.pnlOptions.Controls.Add(Me.radRTF)
        Me.pnlOptions.Controls.Add(Me.radAutoCadMDB)
        Me.pnlOptions.Controls.Add(Me.radCSV)
        Me.pnlOptions.Controls.Add(Me.radCostTracking)
        Me.pnlOptions.Controls.Add(Me.radRevitTxt)
        Me.pnlOptions.Location = New System.Drawing.Point(14, 12)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(533, 528)
        Me.pnlOptions.TabIndex = 2
        '
        'radCSVSchedule
        '
        Me.radCSVSchedule.AutoSize = True
        Me.radCSVSchedule.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radCSVSchedule.Location = New System.Drawing.Point(21, 76)
        Me.radCSVSchedule.Name = "radCSVSchedule"
        Me.radCSVSchedule.Size = New System.Drawing.Size(494, 30)
        Me.radCSVSchedule.TabIndex = 12
        Me.radCSVSchedule.Text = "Comma separated values for Schedules (CSV) – Exports information into files that " &
    "may be opened by" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "spreadsheet applications such as Microsoft Excel."
        Me.radCSVSchedule.UseVisualStyleBackColor = True
        '
        'linkTHENBS
        '
        Me.linkTHENBS.AutoSize = True
        Me.linkTHENBS.Location = New System.Drawing.Point(89, 502)
        Me.linkTHENBS.Name = "linkTHENBS"
        Me.linkTHENBS.Size = New System.Drawing.Size(133, 13)
        Me.linkTHENBS.TabIndex = 11
        Me.linkTHENBS.TabStop = True
        Me.linkTHENBS.Text = "www.specvendor.example/addons"
        '
        'lblCostTrakcing
        '
        Me.lblCostTrakcing.AutoSize = True
        Me.lblCostTrakcing.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCostTrakcing.Location = New System.Drawing.Point(6, 462)
        Me.lblCostTrakcing.Name = "lblCostTrakcing"
        Me.lblCostTrakcing.Size = New System.Drawing.Size(86, 13)
        Me.lblCostTrakcing.TabIndex = 9
        Me.lblCostTrakcing.Text = "Cost Tracking"
        '
        'RadVectorworksTXT
        '
        Me.RadVectorworksTXT.AutoSize = True
        Me.RadVectorworksTXT.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.RadVectorworksTXT.Location = New System.Drawing.Point(21, 410)
        Me.RadVectorworksTXT.Name = "RadVectorworksTXT"
        Me.RadVectorworksTXT.Size = New System.Drawing.Size(480, 30)
        Me.RadVectorworksTXT.TabIndex = 8
        Me.RadVectorworksTXT.Text = "Nemetschek Vectorworks (TXT) - Exports system and product annotations to a tab-de" &
    "limited text " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "file for use with the Vectorworks Notes Manager format."
        Me.RadVectorworksTXT.UseVisualStyleBackColor = True
        '
        'radBentleySPC
        '
        Me.radBentleySPC.AutoSize = True
        Me.radBentleySPC.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radBentleySPC.Location = New System.Drawing.Point(21, 364)
        Me.radBentleySPC.Name = "radBentleySPC"
        Me.radBentleySPC.Size = New System.Drawing.Size(469, 30)
        Me.radBentleySPC.TabIndex = 7
        Me.radBentleySPC.Text = "Bentley Architecture (SPC) - Exports system and product annotations to a tab-deli" &
    "mited text file " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "for use as keynote table in Bentley Architecture."
        Me.radBentleySPC.UseVisualStyleBackColor = True
        '
        'lblCAD
        '
        Me.lblCAD.AutoSize = True
        Me.lblCAD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCAD.Location = New System.Drawing.Point(6, 247)
        Me.lblCAD.Name = "lblCAD"
        Me.lblCAD.Size = New System.Drawing.Size(32, 13)
        Me.lblCAD.TabIndex = 6
        Me.lblCAD.Text = "CAD"
        '
        'radCOBIE
        '
        Me.radCOBIE.AutoSize = True
        Me.radCOBIE.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radCOBIE.Location = New System.Drawing.Point(21, 121)
        Me.radCOBIE.Name = "radCOBIE"
        Me.radCOBIE.Size = New System.Drawing.Size(498, 30)
        Me.radCOBIE.TabIndex = 5
        Me.radCOBIE.Text = "Construction Operations Building Information Exchange (COBie/CSV) - Exports syste" &
    "m and product" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "information into a format that can be imported into applications using the o" &
    "pen standard COBie format"
        Me.radCOBIE.UseVisualStyleBackColor = True
        '
        'lblGen
        '
        Me.lblGen.AutoSize = True
        Me.lblGen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGen.Location = New System.Drawing.Point(6, 6)
        Me.lblGen.Name = "lblGen"
        Me.lblGen.Size = New System.Drawing.Size(51, 13)
        Me.lblGen.TabIndex = 4
        Me.lblGen.Text = "General"
        '
        'radRTF
        '
        Me.radRTF.AutoSize = True
        Me.radRTF.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radRTF.Location = New System.Drawing.Point(21, 198)
        Me.radRTF.Name = "radRTF"
        Me.radRTF.Size = New System.Drawing.Size(469, 30)
        Me.radRTF.TabIndex = 3
        Me.radRTF.Text = "Rich Text format (RTF) – Exports information into a file that may be opened by wo" &
    "rd processing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "applications such as Microsoft Word"
        Me.radRTF.UseVisualStyleBackColor = True
        '
        'radAutoCadMDB
        '
        Me.radAutoCadMDB.AutoSize = True
        Me.radAutoCadMDB.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radAutoCadMDB.Location = New System.Drawing.Point(21, 272)
        Me.radAutoCadMDB.Name = "radAutoCadMDB"
        Me.radAutoCadMDB.Size = New System.Drawing.Size(488, 30)
        Me.radAutoCadMDB.TabIndex = 2
        Me.radAutoCadMDB.Text = "Autodesk AutoCAD (MDB) – Exports system and product annotations to a Microsoft Ac" &
    "cess file for " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "use as keynote table in Autodesk AutoCAD."
        Me.radAutoCadMDB.UseVisualStyleBackColor = True
        '
        'radCSV
        '
        Me.radCSV.AutoSize = True
        Me.radCSV.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radCSV.Checked = True
        Me.radCSV.Location = New System.Drawing.Point(21, 31)
        Me.radCSV.Name = "radCSV"
        Me.radCSV.Size = New System.Drawing.Size(491, 30)
        Me.radCSV.TabIndex = 0
        Me.radCSV.TabStop = True
        Me.radCSV.Text = "Comma separated values (CSV) – Exports information into a file that may be opened" &
    " by spreadsheet" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "applications such as Microsoft Excel."
        Me.radCSV.UseVisualStyleBackColor = True
        '
        'radCostTracking
        '
        Me.radCostTracking.AutoSize = True
        Me.radCostTracking.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radCostTracking.Location = New System.Drawing.Point(21, 487)
        Me.radCostTracking.Name = "radCostTracking"
        Me.radCostTracking.Size = New System.Drawing.Size(470, 30)
        Me.radCostTracking.TabIndex = 1
        Me.radCostTracking.Text = "QUAVOVEX Cost Tracking (SDLX) - Exports system information for use with the Cost Track" &
    "ing module " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "from QUAVOVEX."
        Me.radCostTracking.UseVisualStyleBackColor = True
        '
        'radRevitTxt
        '
        Me.radRevitTxt.AutoSize = True
        Me.radRevitTxt.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radRevitTxt.Location = New System.Drawing.Point(21, 318)
        Me.radRevitTxt.Name = "radRevitTxt"
        Me.radRevitTxt.Size = New System.Drawing.Size(482, 30)
        Me.radRevitTxt.TabIndex = 10
        Me.radRevitTxt.Text = "Autodesk Revit (TXT) - Exports system and product annotations to a tab-delimited t" &
    "ext file for use " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "as keynote table in Autodesk Revit."
        Me.radRevitTxt.UseVisualStyleBackColor = True
        '
        'HelpLink
        '
        Me.HelpLink.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpLink.AutoSize = True
        Me.HelpLink.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpLink.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.HelpLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(102, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.HelpLink.Location = New System.Drawing.Point(20, 545)
        Me.HelpLink.Name = "HelpLink"
        Me.HelpLink.Size = New System.Drawing.Size(101, 15)
        Me.HelpLink.TabIndex = 58
        Me.HelpLink.TabStop = True
        Me.HelpLink.Text = "How do I choose?"
        '
        'radDOCX
        '
        Me.radDOCX.AutoSize = True
        Me.radDOCX.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.radDOCX.Location = New System.Drawing.Point(21, 166)
        Me.radDOCX.Name = "radDOCX"
        Me.radDOCX.Size = New System.Drawing.Size(451, 17)
        Me.radDOCX.TabIndex = 13
        Me.radDOCX.Text = "Microsoft Word format (DOCX) - Exports information into a file optimised for Micr" &
    "osoft Word."
        Me.radDOCX.UseVisualStyleBackColor = True
        '
        'frmExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.HelpLink)
        Me.ClientSize = New System.Drawing.Size(563, 581)
        Me.Controls.Add(Me.pnlOptions)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Options"
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents radCSV As System.Windows.Forms.RadioButton
    Friend WithEvents radCostTracking As System.Windows.Forms.RadioButton
    Friend WithEvents radAutoCadMDB As System.Windows.Forms.RadioButton
    Friend WithEvents radRTF As System.Windows.Forms.RadioButton
    Friend WithEvents lblCostTrakcing As System.Windows.Forms.Label
    Friend WithEvents RadVectorworksTXT As System.Windows.Forms.RadioButton
    Friend WithEvents radBentleySPC As System.Windows.Forms.RadioButton
    Friend WithEvents lblCAD As System.Windows.Forms.Label
    Friend WithEvents radCOBIE As System.Windows.Forms.RadioButton
    Friend WithEvents lblGen As System.Windows.Forms.Label
    Friend WithEvents radRevitTxt As System.Windows.Forms.RadioButton
    Friend WithEvents linkTHENBS As LinkLabel
    Friend WithEvents radCSVSchedule As RadioButton
    Friend WithEvents HelpLink As LinkLabel
    Friend WithEvents radDOCX As System.Windows.Forms.RadioButton
End Class
