Partial Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.btnBrowseDataFolder = New System.Windows.Forms.Button
        Me.txtDataFolder = New System.Windows.Forms.TextBox
        Me.lblDataFolder = New System.Windows.Forms.Label
        Me.cmbAnalysisParameter = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtOutputFolder = New System.Windows.Forms.TextBox
        Me.btnBrowseOutputFolder = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmbRegion = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbAnalysisMethod = New System.Windows.Forms.ComboBox
        Me.lblOutputPrefix = New System.Windows.Forms.Label
        Me.txtOutputPrefix = New System.Windows.Forms.TextBox
        Me.txtPercentile = New System.Windows.Forms.TextBox
        Me.lblPercentile = New System.Windows.Forms.Label
        Me.btnAnalyze = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.btnListAvailableYears = New System.Windows.Forms.Button
        Me.lblListBox1 = New System.Windows.Forms.Label
        Me.lblListBoxYears = New System.Windows.Forms.Label
        Me.lstYears = New System.Windows.Forms.ListBox
        Me.chkSmartTrend = New System.Windows.Forms.CheckBox
        Me.lblMinR2 = New System.Windows.Forms.Label
        Me.txtMinR2 = New System.Windows.Forms.TextBox
        Me.lblMaxSlope = New System.Windows.Forms.Label
        Me.txtMaxSlope = New System.Windows.Forms.TextBox
        Me.chkUpdateRegion = New System.Windows.Forms.CheckBox
        Me.btnSelectAllDekads = New System.Windows.Forms.Button
        Me.chkJulyToJune = New System.Windows.Forms.CheckBox
        Me.chkSeasonalTotals = New System.Windows.Forms.CheckBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.chkShowUnitPerDecade = New System.Windows.Forms.CheckBox
        Me.txtOutputFileNameOrPrefix = New System.Windows.Forms.TextBox
        Me.lblDefaultOutput = New System.Windows.Forms.Label
        Me.cmb_spiyear = New System.Windows.Forms.ComboBox
        Me.lbl_spiyear = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnBrowseDataFolder
        '
        Me.btnBrowseDataFolder.Location = New System.Drawing.Point(255, 20)
        Me.btnBrowseDataFolder.Name = "btnBrowseDataFolder"
        Me.btnBrowseDataFolder.Size = New System.Drawing.Size(58, 24)
        Me.btnBrowseDataFolder.TabIndex = 0
        Me.btnBrowseDataFolder.Text = "Browse"
        Me.btnBrowseDataFolder.UseVisualStyleBackColor = True
        Me.btnBrowseDataFolder.Visible = False
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(12, 23)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(237, 20)
        Me.txtDataFolder.TabIndex = 1
        Me.txtDataFolder.Visible = False
        '
        'lblDataFolder
        '
        Me.lblDataFolder.AutoSize = True
        Me.lblDataFolder.Location = New System.Drawing.Point(12, 6)
        Me.lblDataFolder.Name = "lblDataFolder"
        Me.lblDataFolder.Size = New System.Drawing.Size(182, 13)
        Me.lblDataFolder.TabIndex = 2
        Me.lblDataFolder.Text = "Specify folder with WRSI output data"
        Me.lblDataFolder.Visible = False
        '
        'cmbAnalysisParameter
        '
        Me.cmbAnalysisParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalysisParameter.FormattingEnabled = True
        Me.cmbAnalysisParameter.Location = New System.Drawing.Point(351, 140)
        Me.cmbAnalysisParameter.Name = "cmbAnalysisParameter"
        Me.cmbAnalysisParameter.Size = New System.Drawing.Size(133, 21)
        Me.cmbAnalysisParameter.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(351, 122)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Select Parameter to Analyze"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 279)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(155, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Specify Folder to place Outputs"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(12, 296)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(289, 20)
        Me.txtOutputFolder.TabIndex = 17
        '
        'btnBrowseOutputFolder
        '
        Me.btnBrowseOutputFolder.Location = New System.Drawing.Point(317, 292)
        Me.btnBrowseOutputFolder.Name = "btnBrowseOutputFolder"
        Me.btnBrowseOutputFolder.Size = New System.Drawing.Size(59, 24)
        Me.btnBrowseOutputFolder.TabIndex = 16
        Me.btnBrowseOutputFolder.Text = "Browse"
        Me.btnBrowseOutputFolder.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(351, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Region"
        '
        'cmbRegion
        '
        Me.cmbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegion.FormattingEnabled = True
        Me.cmbRegion.Location = New System.Drawing.Point(351, 23)
        Me.cmbRegion.Name = "cmbRegion"
        Me.cmbRegion.Size = New System.Drawing.Size(143, 21)
        Me.cmbRegion.TabIndex = 19
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(348, 191)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(122, 13)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Specify Analysis Method"
        '
        'cmbAnalysisMethod
        '
        Me.cmbAnalysisMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalysisMethod.FormattingEnabled = True
        Me.cmbAnalysisMethod.Items.AddRange(New Object() {"Average", "Median", "Standard Deviation", "Count", "Coefficient of Variation", "Trend", "Percentiles", "Frequency", "SPI"})
        Me.cmbAnalysisMethod.Location = New System.Drawing.Point(351, 207)
        Me.cmbAnalysisMethod.Name = "cmbAnalysisMethod"
        Me.cmbAnalysisMethod.Size = New System.Drawing.Size(133, 21)
        Me.cmbAnalysisMethod.TabIndex = 21
        '
        'lblOutputPrefix
        '
        Me.lblOutputPrefix.AutoSize = True
        Me.lblOutputPrefix.Location = New System.Drawing.Point(348, 66)
        Me.lblOutputPrefix.Name = "lblOutputPrefix"
        Me.lblOutputPrefix.Size = New System.Drawing.Size(136, 13)
        Me.lblOutputPrefix.TabIndex = 24
        Me.lblOutputPrefix.Text = "Output prefix that was used"
        '
        'txtOutputPrefix
        '
        Me.txtOutputPrefix.Location = New System.Drawing.Point(351, 82)
        Me.txtOutputPrefix.Name = "txtOutputPrefix"
        Me.txtOutputPrefix.Size = New System.Drawing.Size(134, 20)
        Me.txtOutputPrefix.TabIndex = 23
        '
        'txtPercentile
        '
        Me.txtPercentile.Location = New System.Drawing.Point(494, 207)
        Me.txtPercentile.Name = "txtPercentile"
        Me.txtPercentile.Size = New System.Drawing.Size(52, 20)
        Me.txtPercentile.TabIndex = 25
        Me.txtPercentile.Visible = False
        '
        'lblPercentile
        '
        Me.lblPercentile.AutoSize = True
        Me.lblPercentile.Location = New System.Drawing.Point(490, 191)
        Me.lblPercentile.Name = "lblPercentile"
        Me.lblPercentile.Size = New System.Drawing.Size(54, 13)
        Me.lblPercentile.TabIndex = 26
        Me.lblPercentile.Text = "Percentile"
        Me.lblPercentile.Visible = False
        '
        'btnAnalyze
        '
        Me.btnAnalyze.Location = New System.Drawing.Point(57, 343)
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(77, 24)
        Me.btnAnalyze.TabIndex = 27
        Me.btnAnalyze.Text = "Analyze"
        Me.btnAnalyze.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(155, 343)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(77, 24)
        Me.btnClose.TabIndex = 28
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(15, 69)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(137, 160)
        Me.ListBox1.TabIndex = 29
        '
        'btnListAvailableYears
        '
        Me.btnListAvailableYears.Location = New System.Drawing.Point(202, 235)
        Me.btnListAvailableYears.Name = "btnListAvailableYears"
        Me.btnListAvailableYears.Size = New System.Drawing.Size(120, 24)
        Me.btnListAvailableYears.TabIndex = 31
        Me.btnListAvailableYears.Text = "Select All Years"
        Me.btnListAvailableYears.UseVisualStyleBackColor = True
        '
        'lblListBox1
        '
        Me.lblListBox1.AutoSize = True
        Me.lblListBox1.Location = New System.Drawing.Point(12, 51)
        Me.lblListBox1.Name = "lblListBox1"
        Me.lblListBox1.Size = New System.Drawing.Size(70, 13)
        Me.lblListBox1.TabIndex = 32
        Me.lblListBox1.Text = "Possible Files"
        '
        'lblListBoxYears
        '
        Me.lblListBoxYears.AutoSize = True
        Me.lblListBoxYears.Location = New System.Drawing.Point(190, 51)
        Me.lblListBoxYears.Name = "lblListBoxYears"
        Me.lblListBoxYears.Size = New System.Drawing.Size(118, 13)
        Me.lblListBoxYears.TabIndex = 33
        Me.lblListBoxYears.Text = "Select Years to analyze"
        '
        'lstYears
        '
        Me.lstYears.FormattingEnabled = True
        Me.lstYears.Location = New System.Drawing.Point(193, 69)
        Me.lstYears.Name = "lstYears"
        Me.lstYears.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstYears.Size = New System.Drawing.Size(137, 160)
        Me.lstYears.TabIndex = 34
        '
        'chkSmartTrend
        '
        Me.chkSmartTrend.AutoSize = True
        Me.chkSmartTrend.Location = New System.Drawing.Point(353, 233)
        Me.chkSmartTrend.Name = "chkSmartTrend"
        Me.chkSmartTrend.Size = New System.Drawing.Size(106, 17)
        Me.chkSmartTrend.TabIndex = 35
        Me.chkSmartTrend.Text = "Do Smart Trends"
        Me.chkSmartTrend.UseVisualStyleBackColor = True
        '
        'lblMinR2
        '
        Me.lblMinR2.AutoSize = True
        Me.lblMinR2.Location = New System.Drawing.Point(475, 236)
        Me.lblMinR2.Name = "lblMinR2"
        Me.lblMinR2.Size = New System.Drawing.Size(44, 13)
        Me.lblMinR2.TabIndex = 37
        Me.lblMinR2.Text = "Min. R2"
        Me.lblMinR2.Visible = False
        '
        'txtMinR2
        '
        Me.txtMinR2.Location = New System.Drawing.Point(523, 233)
        Me.txtMinR2.Name = "txtMinR2"
        Me.txtMinR2.Size = New System.Drawing.Size(52, 20)
        Me.txtMinR2.TabIndex = 36
        Me.txtMinR2.Text = "0.1"
        Me.txtMinR2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMinR2.Visible = False
        '
        'lblMaxSlope
        '
        Me.lblMaxSlope.AutoSize = True
        Me.lblMaxSlope.Location = New System.Drawing.Point(475, 262)
        Me.lblMaxSlope.Name = "lblMaxSlope"
        Me.lblMaxSlope.Size = New System.Drawing.Size(45, 13)
        Me.lblMaxSlope.TabIndex = 39
        Me.lblMaxSlope.Text = "Max Slp"
        Me.lblMaxSlope.Visible = False
        '
        'txtMaxSlope
        '
        Me.txtMaxSlope.Location = New System.Drawing.Point(523, 259)
        Me.txtMaxSlope.Name = "txtMaxSlope"
        Me.txtMaxSlope.Size = New System.Drawing.Size(52, 20)
        Me.txtMaxSlope.TabIndex = 38
        Me.txtMaxSlope.Text = "5"
        Me.txtMaxSlope.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaxSlope.Visible = False
        '
        'chkUpdateRegion
        '
        Me.chkUpdateRegion.AutoSize = True
        Me.chkUpdateRegion.Location = New System.Drawing.Point(353, 246)
        Me.chkUpdateRegion.Name = "chkUpdateRegion"
        Me.chkUpdateRegion.Size = New System.Drawing.Size(139, 17)
        Me.chkUpdateRegion.TabIndex = 40
        Me.chkUpdateRegion.Text = "Update Region Settings"
        Me.chkUpdateRegion.UseVisualStyleBackColor = True
        Me.chkUpdateRegion.Visible = False
        '
        'btnSelectAllDekads
        '
        Me.btnSelectAllDekads.Location = New System.Drawing.Point(23, 234)
        Me.btnSelectAllDekads.Name = "btnSelectAllDekads"
        Me.btnSelectAllDekads.Size = New System.Drawing.Size(124, 24)
        Me.btnSelectAllDekads.TabIndex = 41
        Me.btnSelectAllDekads.Text = "Text"
        Me.btnSelectAllDekads.UseVisualStyleBackColor = True
        '
        'chkJulyToJune
        '
        Me.chkJulyToJune.AutoSize = True
        Me.chkJulyToJune.Location = New System.Drawing.Point(196, 12)
        Me.chkJulyToJune.Name = "chkJulyToJune"
        Me.chkJulyToJune.Size = New System.Drawing.Size(134, 17)
        Me.chkJulyToJune.TabIndex = 42
        Me.chkJulyToJune.Text = "July to June Sequence"
        Me.chkJulyToJune.UseVisualStyleBackColor = True
        Me.chkJulyToJune.Visible = False
        '
        'chkSeasonalTotals
        '
        Me.chkSeasonalTotals.AutoSize = True
        Me.chkSeasonalTotals.Location = New System.Drawing.Point(19, 12)
        Me.chkSeasonalTotals.Name = "chkSeasonalTotals"
        Me.chkSeasonalTotals.Size = New System.Drawing.Size(133, 17)
        Me.chkSeasonalTotals.TabIndex = 43
        Me.chkSeasonalTotals.Text = "Add up seasonal totals"
        Me.chkSeasonalTotals.UseVisualStyleBackColor = True
        Me.chkSeasonalTotals.Visible = False
        '
        'chkShowUnitPerDecade
        '
        Me.chkShowUnitPerDecade.AutoSize = True
        Me.chkShowUnitPerDecade.Checked = True
        Me.chkShowUnitPerDecade.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowUnitPerDecade.Location = New System.Drawing.Point(353, 258)
        Me.chkShowUnitPerDecade.Name = "chkShowUnitPerDecade"
        Me.chkShowUnitPerDecade.Size = New System.Drawing.Size(135, 17)
        Me.chkShowUnitPerDecade.TabIndex = 44
        Me.chkShowUnitPerDecade.Text = "Show units per decade"
        Me.chkShowUnitPerDecade.UseVisualStyleBackColor = True
        Me.chkShowUnitPerDecade.Visible = False
        '
        'txtOutputFileNameOrPrefix
        '
        Me.txtOutputFileNameOrPrefix.Location = New System.Drawing.Point(353, 348)
        Me.txtOutputFileNameOrPrefix.Name = "txtOutputFileNameOrPrefix"
        Me.txtOutputFileNameOrPrefix.Size = New System.Drawing.Size(205, 20)
        Me.txtOutputFileNameOrPrefix.TabIndex = 45
        Me.txtOutputFileNameOrPrefix.Visible = False
        '
        'lblDefaultOutput
        '
        Me.lblDefaultOutput.AutoSize = True
        Me.lblDefaultOutput.Location = New System.Drawing.Point(352, 331)
        Me.lblDefaultOutput.Name = "lblDefaultOutput"
        Me.lblDefaultOutput.Size = New System.Drawing.Size(86, 13)
        Me.lblDefaultOutput.TabIndex = 46
        Me.lblDefaultOutput.Text = "Output FileName"
        Me.lblDefaultOutput.Visible = False
        '
        'cmb_spiyear
        '
        Me.cmb_spiyear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_spiyear.FormattingEnabled = True
        Me.cmb_spiyear.Location = New System.Drawing.Point(494, 207)
        Me.cmb_spiyear.Name = "cmb_spiyear"
        Me.cmb_spiyear.Size = New System.Drawing.Size(81, 21)
        Me.cmb_spiyear.TabIndex = 47
        '
        'lbl_spiyear
        '
        Me.lbl_spiyear.AutoSize = True
        Me.lbl_spiyear.Location = New System.Drawing.Point(494, 190)
        Me.lbl_spiyear.Name = "lbl_spiyear"
        Me.lbl_spiyear.Size = New System.Drawing.Size(29, 13)
        Me.lbl_spiyear.TabIndex = 48
        Me.lbl_spiyear.Text = "Year"
        Me.lbl_spiyear.Visible = False
        '
        'frmClimatologicalAnalysis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 379)
        Me.Controls.Add(Me.lbl_spiyear)
        Me.Controls.Add(Me.cmb_spiyear)
        Me.Controls.Add(Me.lblDefaultOutput)
        Me.Controls.Add(Me.txtOutputFileNameOrPrefix)
        Me.Controls.Add(Me.chkShowUnitPerDecade)
        Me.Controls.Add(Me.chkSeasonalTotals)
        Me.Controls.Add(Me.chkJulyToJune)
        Me.Controls.Add(Me.btnSelectAllDekads)
        Me.Controls.Add(Me.chkUpdateRegion)
        Me.Controls.Add(Me.lblMaxSlope)
        Me.Controls.Add(Me.txtMaxSlope)
        Me.Controls.Add(Me.lblMinR2)
        Me.Controls.Add(Me.txtMinR2)
        Me.Controls.Add(Me.chkSmartTrend)
        Me.Controls.Add(Me.lstYears)
        Me.Controls.Add(Me.lblListBoxYears)
        Me.Controls.Add(Me.lblListBox1)
        Me.Controls.Add(Me.btnListAvailableYears)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnAnalyze)
        Me.Controls.Add(Me.lblPercentile)
        Me.Controls.Add(Me.txtPercentile)
        Me.Controls.Add(Me.lblOutputPrefix)
        Me.Controls.Add(Me.txtOutputPrefix)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbAnalysisMethod)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbRegion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.btnBrowseOutputFolder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbAnalysisParameter)
        Me.Controls.Add(Me.lblDataFolder)
        Me.Controls.Add(Me.txtDataFolder)
        Me.Controls.Add(Me.btnBrowseDataFolder)
        Me.Name = "frmClimatologicalAnalysis"
        Me.Text = "Water Balance Climatological Analysis"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnBrowseDataFolder As System.Windows.Forms.Button
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblDataFolder As System.Windows.Forms.Label
    Friend WithEvents cmbAnalysisParameter As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbRegion As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
