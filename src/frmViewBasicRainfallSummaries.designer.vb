Partial Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblnumDekads = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtNumDekads = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblTo = New System.Windows.Forms.Label
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox
        Me.cmbDekadFrom = New System.Windows.Forms.ComboBox
        Me.lblDekadFrom = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.cmbYearTo = New System.Windows.Forms.ComboBox
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox
        Me.cmbDekadTo = New System.Windows.Forms.ComboBox
        Me.lblDekadTo = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblMaxPct = New System.Windows.Forms.Label
        Me.txtMaxPct = New System.Windows.Forms.TextBox
        Me.chkAverage = New System.Windows.Forms.CheckBox
        Me.chkDiffAvg = New System.Windows.Forms.CheckBox
        Me.chkTotal = New System.Windows.Forms.CheckBox
        Me.chkPctAvg = New System.Windows.Forms.CheckBox
        Me.txtVectorFile = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBrowseVectorFile = New System.Windows.Forms.Button
        Me.chkVectorDefaults = New System.Windows.Forms.CheckBox
        Me.txtOutputFolder = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnBrowseOutputFolder = New System.Windows.Forms.Button
        Me.chkOutputDefaults = New System.Windows.Forms.CheckBox
        Me.txtoutputprefix = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkMaskDefault = New System.Windows.Forms.CheckBox
        Me.txtMaskFile = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.btnBrowseMask = New System.Windows.Forms.Button
        Me.btnVectorMask = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.lblSeasonStarts = New System.Windows.Forms.Label
        Me.cmbYearSeasonStarts = New System.Windows.Forms.ComboBox
        Me.cmbMonthSeasonStarts = New System.Windows.Forms.ComboBox
        Me.cmbDekadSeasonStarts = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.chkSeasonStart = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbRegion = New System.Windows.Forms.ComboBox
        Me.chk1dekadOnly = New System.Windows.Forms.CheckBox
        Me.btnShow1dekad = New System.Windows.Forms.Button
        Me.btnNextDekad = New System.Windows.Forms.Button
        Me.btnPreviousDekad = New System.Windows.Forms.Button
        Me.FromDekNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.ToDekNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.cmbNDVItype = New System.Windows.Forms.ComboBox
        Me.lblNDVItype = New System.Windows.Forms.Label
        Me.chkMaskPct = New System.Windows.Forms.CheckBox
        Me.txtMaskAvgRain = New System.Windows.Forms.TextBox
        Me.lblMaskAvgRain = New System.Windows.Forms.Label
        Me.lblUnlessCurrRain = New System.Windows.Forms.Label
        Me.txtUnlessCurrRain = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.grpMaskLowAvgs = New System.Windows.Forms.GroupBox
        Me.cmbTimeInterval = New System.Windows.Forms.ComboBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.chkViewFullImage = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.FromDekNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDekNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMaskLowAvgs.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblnumDekads
        '
        Me.lblnumDekads.AutoSize = True
        Me.lblnumDekads.Location = New System.Drawing.Point(148, 589)
        Me.lblnumDekads.Name = "lblnumDekads"
        Me.lblnumDekads.Size = New System.Drawing.Size(42, 13)
        Me.lblnumDekads.TabIndex = 66
        Me.lblnumDekads.Text = "dekads"
        Me.lblnumDekads.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 589)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 65
        Me.Label1.Text = "For previous"
        Me.Label1.Visible = False
        '
        'txtNumDekads
        '
        Me.txtNumDekads.Location = New System.Drawing.Point(99, 582)
        Me.txtNumDekads.Name = "txtNumDekads"
        Me.txtNumDekads.Size = New System.Drawing.Size(48, 20)
        Me.txtNumDekads.TabIndex = 64
        Me.txtNumDekads.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(29, 334)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(120, 25)
        Me.cmdOK.TabIndex = 63
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(210, 334)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(121, 25)
        Me.cmdCancel.TabIndex = 62
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(17, 115)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 13)
        Me.lblTo.TabIndex = 61
        Me.lblTo.Text = "To"
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(157, 63)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom.TabIndex = 60
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthFrom.Location = New System.Drawing.Point(103, 63)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthFrom.TabIndex = 59
        '
        'cmbDekadFrom
        '
        Me.cmbDekadFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadFrom.FormattingEnabled = True
        Me.cmbDekadFrom.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadFrom.Location = New System.Drawing.Point(47, 63)
        Me.cmbDekadFrom.Name = "cmbDekadFrom"
        Me.cmbDekadFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadFrom.TabIndex = 58
        '
        'lblDekadFrom
        '
        Me.lblDekadFrom.AutoSize = True
        Me.lblDekadFrom.Location = New System.Drawing.Point(44, 49)
        Me.lblDekadFrom.Name = "lblDekadFrom"
        Me.lblDekadFrom.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadFrom.TabIndex = 56
        Me.lblDekadFrom.Text = "Dekad"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(157, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Year"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(103, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "Month"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(7, 66)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom.TabIndex = 54
        Me.lblFrom.Text = "From"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(10, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(27, 13)
        Me.lblTitle.TabIndex = 53
        Me.lblTitle.Text = "Title"
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(155, 112)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo.TabIndex = 52
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthTo.Location = New System.Drawing.Point(101, 112)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthTo.TabIndex = 51
        '
        'cmbDekadTo
        '
        Me.cmbDekadTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadTo.FormattingEnabled = True
        Me.cmbDekadTo.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadTo.Location = New System.Drawing.Point(47, 112)
        Me.cmbDekadTo.Name = "cmbDekadTo"
        Me.cmbDekadTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadTo.TabIndex = 50
        '
        'lblDekadTo
        '
        Me.lblDekadTo.AutoSize = True
        Me.lblDekadTo.Location = New System.Drawing.Point(44, 98)
        Me.lblDekadTo.Name = "lblDekadTo"
        Me.lblDekadTo.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadTo.TabIndex = 48
        Me.lblDekadTo.Text = "Dekad"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(155, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 47
        Me.Label5.Text = "Year"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(101, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "Month"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblMaxPct)
        Me.GroupBox1.Controls.Add(Me.txtMaxPct)
        Me.GroupBox1.Controls.Add(Me.chkAverage)
        Me.GroupBox1.Controls.Add(Me.chkDiffAvg)
        Me.GroupBox1.Controls.Add(Me.chkTotal)
        Me.GroupBox1.Controls.Add(Me.chkPctAvg)
        Me.GroupBox1.Location = New System.Drawing.Point(393, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(157, 158)
        Me.GroupBox1.TabIndex = 67
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Summaries"
        '
        'lblMaxPct
        '
        Me.lblMaxPct.AutoSize = True
        Me.lblMaxPct.Location = New System.Drawing.Point(6, 127)
        Me.lblMaxPct.Name = "lblMaxPct"
        Me.lblMaxPct.Size = New System.Drawing.Size(91, 13)
        Me.lblMaxPct.TabIndex = 79
        Me.lblMaxPct.Text = "Max Percent Calc"
        '
        'txtMaxPct
        '
        Me.txtMaxPct.Location = New System.Drawing.Point(99, 124)
        Me.txtMaxPct.Name = "txtMaxPct"
        Me.txtMaxPct.Size = New System.Drawing.Size(48, 20)
        Me.txtMaxPct.TabIndex = 79
        Me.txtMaxPct.Text = "5000"
        '
        'chkAverage
        '
        Me.chkAverage.AutoSize = True
        Me.chkAverage.Location = New System.Drawing.Point(6, 51)
        Me.chkAverage.Name = "chkAverage"
        Me.chkAverage.Size = New System.Drawing.Size(66, 17)
        Me.chkAverage.TabIndex = 53
        Me.chkAverage.Text = "Average"
        Me.chkAverage.UseVisualStyleBackColor = True
        '
        'chkDiffAvg
        '
        Me.chkDiffAvg.AutoSize = True
        Me.chkDiffAvg.Location = New System.Drawing.Point(6, 81)
        Me.chkDiffAvg.Name = "chkDiffAvg"
        Me.chkDiffAvg.Size = New System.Drawing.Size(141, 17)
        Me.chkDiffAvg.TabIndex = 52
        Me.chkDiffAvg.Text = "Difference from Average"
        Me.chkDiffAvg.UseVisualStyleBackColor = True
        '
        'chkTotal
        '
        Me.chkTotal.AutoSize = True
        Me.chkTotal.Checked = True
        Me.chkTotal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTotal.Location = New System.Drawing.Point(6, 28)
        Me.chkTotal.Name = "chkTotal"
        Me.chkTotal.Size = New System.Drawing.Size(50, 17)
        Me.chkTotal.TabIndex = 49
        Me.chkTotal.Text = "Total"
        Me.chkTotal.UseVisualStyleBackColor = True
        '
        'chkPctAvg
        '
        Me.chkPctAvg.AutoSize = True
        Me.chkPctAvg.Location = New System.Drawing.Point(6, 104)
        Me.chkPctAvg.Name = "chkPctAvg"
        Me.chkPctAvg.Size = New System.Drawing.Size(118, 17)
        Me.chkPctAvg.TabIndex = 48
        Me.chkPctAvg.Text = "Percent of Average"
        Me.chkPctAvg.UseVisualStyleBackColor = True
        '
        'txtVectorFile
        '
        Me.txtVectorFile.Location = New System.Drawing.Point(24, 740)
        Me.txtVectorFile.Name = "txtVectorFile"
        Me.txtVectorFile.Size = New System.Drawing.Size(267, 20)
        Me.txtVectorFile.TabIndex = 69
        Me.txtVectorFile.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 721)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 13)
        Me.Label2.TabIndex = 70
        Me.Label2.Text = "Vector Map for Overlay"
        Me.Label2.Visible = False
        '
        'btnBrowseVectorFile
        '
        Me.btnBrowseVectorFile.Location = New System.Drawing.Point(297, 741)
        Me.btnBrowseVectorFile.Name = "btnBrowseVectorFile"
        Me.btnBrowseVectorFile.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseVectorFile.TabIndex = 71
        Me.btnBrowseVectorFile.Text = "Browse"
        Me.btnBrowseVectorFile.Visible = False
        '
        'chkVectorDefaults
        '
        Me.chkVectorDefaults.AutoSize = True
        Me.chkVectorDefaults.Checked = True
        Me.chkVectorDefaults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVectorDefaults.Location = New System.Drawing.Point(159, 717)
        Me.chkVectorDefaults.Name = "chkVectorDefaults"
        Me.chkVectorDefaults.Size = New System.Drawing.Size(133, 17)
        Me.chkVectorDefaults.TabIndex = 72
        Me.chkVectorDefaults.Text = "Use GeoCLIM defaults"
        Me.chkVectorDefaults.UseVisualStyleBackColor = True
        Me.chkVectorDefaults.Visible = False
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(30, 169)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(267, 20)
        Me.txtOutputFolder.TabIndex = 73
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "Output Folder"
        '
        'btnBrowseOutputFolder
        '
        Me.btnBrowseOutputFolder.Location = New System.Drawing.Point(303, 170)
        Me.btnBrowseOutputFolder.Name = "btnBrowseOutputFolder"
        Me.btnBrowseOutputFolder.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseOutputFolder.TabIndex = 75
        Me.btnBrowseOutputFolder.Text = "Browse"
        '
        'chkOutputDefaults
        '
        Me.chkOutputDefaults.AutoSize = True
        Me.chkOutputDefaults.Checked = True
        Me.chkOutputDefaults.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOutputDefaults.Location = New System.Drawing.Point(160, 151)
        Me.chkOutputDefaults.Name = "chkOutputDefaults"
        Me.chkOutputDefaults.Size = New System.Drawing.Size(133, 17)
        Me.chkOutputDefaults.TabIndex = 76
        Me.chkOutputDefaults.Text = "Use GeoCLIM defaults"
        Me.chkOutputDefaults.UseVisualStyleBackColor = True
        '
        'txtoutputprefix
        '
        Me.txtoutputprefix.Location = New System.Drawing.Point(155, 287)
        Me.txtoutputprefix.Name = "txtoutputprefix"
        Me.txtoutputprefix.ReadOnly = True
        Me.txtoutputprefix.Size = New System.Drawing.Size(105, 20)
        Me.txtoutputprefix.TabIndex = 77
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(152, 269)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 78
        Me.Label8.Text = "OutputPrefix"
        '
        'chkMaskDefault
        '
        Me.chkMaskDefault.AutoSize = True
        Me.chkMaskDefault.Checked = True
        Me.chkMaskDefault.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMaskDefault.Location = New System.Drawing.Point(160, 209)
        Me.chkMaskDefault.Name = "chkMaskDefault"
        Me.chkMaskDefault.Size = New System.Drawing.Size(133, 17)
        Me.chkMaskDefault.TabIndex = 82
        Me.chkMaskDefault.Text = "Use GeoCLIM defaults"
        Me.chkMaskDefault.UseVisualStyleBackColor = True
        '
        'txtMaskFile
        '
        Me.txtMaskFile.Location = New System.Drawing.Point(30, 227)
        Me.txtMaskFile.Name = "txtMaskFile"
        Me.txtMaskFile.Size = New System.Drawing.Size(267, 20)
        Me.txtMaskFile.TabIndex = 79
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(27, 210)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 13)
        Me.Label9.TabIndex = 80
        Me.Label9.Text = "Mask File"
        '
        'btnBrowseMask
        '
        Me.btnBrowseMask.Location = New System.Drawing.Point(303, 228)
        Me.btnBrowseMask.Name = "btnBrowseMask"
        Me.btnBrowseMask.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseMask.TabIndex = 81
        Me.btnBrowseMask.Text = "Browse"
        '
        'btnVectorMask
        '
        Me.btnVectorMask.Location = New System.Drawing.Point(294, 282)
        Me.btnVectorMask.Name = "btnVectorMask"
        Me.btnVectorMask.Size = New System.Drawing.Size(155, 25)
        Me.btnVectorMask.TabIndex = 83
        Me.btnVectorMask.Text = "Make Mask From Vector"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblSeasonStarts
        '
        Me.lblSeasonStarts.AutoSize = True
        Me.lblSeasonStarts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeasonStarts.Location = New System.Drawing.Point(40, 670)
        Me.lblSeasonStarts.Name = "lblSeasonStarts"
        Me.lblSeasonStarts.Size = New System.Drawing.Size(110, 13)
        Me.lblSeasonStarts.TabIndex = 90
        Me.lblSeasonStarts.Text = "Season Starts On:"
        Me.lblSeasonStarts.Visible = False
        '
        'cmbYearSeasonStarts
        '
        Me.cmbYearSeasonStarts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearSeasonStarts.FormattingEnabled = True
        Me.cmbYearSeasonStarts.Location = New System.Drawing.Point(267, 665)
        Me.cmbYearSeasonStarts.Name = "cmbYearSeasonStarts"
        Me.cmbYearSeasonStarts.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearSeasonStarts.TabIndex = 89
        Me.cmbYearSeasonStarts.Visible = False
        '
        'cmbMonthSeasonStarts
        '
        Me.cmbMonthSeasonStarts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthSeasonStarts.FormattingEnabled = True
        Me.cmbMonthSeasonStarts.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthSeasonStarts.Location = New System.Drawing.Point(213, 665)
        Me.cmbMonthSeasonStarts.Name = "cmbMonthSeasonStarts"
        Me.cmbMonthSeasonStarts.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthSeasonStarts.TabIndex = 88
        Me.cmbMonthSeasonStarts.Visible = False
        '
        'cmbDekadSeasonStarts
        '
        Me.cmbDekadSeasonStarts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadSeasonStarts.FormattingEnabled = True
        Me.cmbDekadSeasonStarts.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadSeasonStarts.Location = New System.Drawing.Point(159, 665)
        Me.cmbDekadSeasonStarts.Name = "cmbDekadSeasonStarts"
        Me.cmbDekadSeasonStarts.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadSeasonStarts.TabIndex = 87
        Me.cmbDekadSeasonStarts.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(156, 651)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 13)
        Me.Label11.TabIndex = 85
        Me.Label11.Text = "Dekad"
        Me.Label11.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(267, 652)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 84
        Me.Label12.Text = "Year"
        Me.Label12.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(213, 651)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 86
        Me.Label13.Text = "Month"
        Me.Label13.Visible = False
        '
        'chkSeasonStart
        '
        Me.chkSeasonStart.AutoSize = True
        Me.chkSeasonStart.Location = New System.Drawing.Point(270, 534)
        Me.chkSeasonStart.Name = "chkSeasonStart"
        Me.chkSeasonStart.Size = New System.Drawing.Size(87, 17)
        Me.chkSeasonStart.TabIndex = 91
        Me.chkSeasonStart.Text = "Season-Start"
        Me.chkSeasonStart.UseVisualStyleBackColor = True
        Me.chkSeasonStart.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(390, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 92
        Me.Label14.Text = "Region"
        '
        'cmbRegion
        '
        Me.cmbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegion.FormattingEnabled = True
        Me.cmbRegion.Location = New System.Drawing.Point(393, 29)
        Me.cmbRegion.Name = "cmbRegion"
        Me.cmbRegion.Size = New System.Drawing.Size(163, 21)
        Me.cmbRegion.TabIndex = 93
        '
        'chk1dekadOnly
        '
        Me.chk1dekadOnly.AutoSize = True
        Me.chk1dekadOnly.Location = New System.Drawing.Point(250, 571)
        Me.chk1dekadOnly.Name = "chk1dekadOnly"
        Me.chk1dekadOnly.Size = New System.Drawing.Size(87, 17)
        Me.chk1dekadOnly.TabIndex = 94
        Me.chk1dekadOnly.Text = "1 dekad only"
        Me.chk1dekadOnly.UseVisualStyleBackColor = True
        Me.chk1dekadOnly.Visible = False
        '
        'btnShow1dekad
        '
        Me.btnShow1dekad.Enabled = False
        Me.btnShow1dekad.Location = New System.Drawing.Point(67, 337)
        Me.btnShow1dekad.Name = "btnShow1dekad"
        Me.btnShow1dekad.Size = New System.Drawing.Size(42, 19)
        Me.btnShow1dekad.TabIndex = 95
        Me.btnShow1dekad.Text = "Show"
        Me.btnShow1dekad.Visible = False
        '
        'btnNextDekad
        '
        Me.btnNextDekad.Enabled = False
        Me.btnNextDekad.Location = New System.Drawing.Point(115, 337)
        Me.btnNextDekad.Name = "btnNextDekad"
        Me.btnNextDekad.Size = New System.Drawing.Size(25, 19)
        Me.btnNextDekad.TabIndex = 96
        Me.btnNextDekad.Text = ">"
        Me.btnNextDekad.Visible = False
        '
        'btnPreviousDekad
        '
        Me.btnPreviousDekad.Enabled = False
        Me.btnPreviousDekad.Location = New System.Drawing.Point(36, 337)
        Me.btnPreviousDekad.Name = "btnPreviousDekad"
        Me.btnPreviousDekad.Size = New System.Drawing.Size(25, 19)
        Me.btnPreviousDekad.TabIndex = 97
        Me.btnPreviousDekad.Text = "<"
        Me.btnPreviousDekad.Visible = False
        '
        'FromDekNumericUpDown
        '
        Me.FromDekNumericUpDown.Location = New System.Drawing.Point(231, 64)
        Me.FromDekNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.FromDekNumericUpDown.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.FromDekNumericUpDown.Name = "FromDekNumericUpDown"
        Me.FromDekNumericUpDown.Size = New System.Drawing.Size(16, 20)
        Me.FromDekNumericUpDown.TabIndex = 99
        '
        'ToDekNumericUpDown
        '
        Me.ToDekNumericUpDown.Location = New System.Drawing.Point(231, 113)
        Me.ToDekNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.ToDekNumericUpDown.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.ToDekNumericUpDown.Name = "ToDekNumericUpDown"
        Me.ToDekNumericUpDown.Size = New System.Drawing.Size(16, 20)
        Me.ToDekNumericUpDown.TabIndex = 100
        '
        'cmbNDVItype
        '
        Me.cmbNDVItype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNDVItype.FormattingEnabled = True
        Me.cmbNDVItype.Location = New System.Drawing.Point(32, 483)
        Me.cmbNDVItype.Name = "cmbNDVItype"
        Me.cmbNDVItype.Size = New System.Drawing.Size(163, 21)
        Me.cmbNDVItype.TabIndex = 102
        Me.cmbNDVItype.Visible = False
        '
        'lblNDVItype
        '
        Me.lblNDVItype.AutoSize = True
        Me.lblNDVItype.Location = New System.Drawing.Point(37, 467)
        Me.lblNDVItype.Name = "lblNDVItype"
        Me.lblNDVItype.Size = New System.Drawing.Size(93, 13)
        Me.lblNDVItype.TabIndex = 101
        Me.lblNDVItype.Text = "Select NDVI Type"
        Me.lblNDVItype.Visible = False
        '
        'chkMaskPct
        '
        Me.chkMaskPct.AutoSize = True
        Me.chkMaskPct.Checked = True
        Me.chkMaskPct.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMaskPct.Location = New System.Drawing.Point(10, 19)
        Me.chkMaskPct.Name = "chkMaskPct"
        Me.chkMaskPct.Size = New System.Drawing.Size(145, 17)
        Me.chkMaskPct.TabIndex = 103
        Me.chkMaskPct.Text = "Mask pct for low avg rain"
        Me.chkMaskPct.UseVisualStyleBackColor = True
        '
        'txtMaskAvgRain
        '
        Me.txtMaskAvgRain.Location = New System.Drawing.Point(108, 46)
        Me.txtMaskAvgRain.Name = "txtMaskAvgRain"
        Me.txtMaskAvgRain.Size = New System.Drawing.Size(39, 20)
        Me.txtMaskAvgRain.TabIndex = 104
        Me.txtMaskAvgRain.Text = "10"
        '
        'lblMaskAvgRain
        '
        Me.lblMaskAvgRain.AutoSize = True
        Me.lblMaskAvgRain.Location = New System.Drawing.Point(13, 53)
        Me.lblMaskAvgRain.Name = "lblMaskAvgRain"
        Me.lblMaskAvgRain.Size = New System.Drawing.Size(89, 13)
        Me.lblMaskAvgRain.TabIndex = 105
        Me.lblMaskAvgRain.Text = "Mask Avg Rain <"
        '
        'lblUnlessCurrRain
        '
        Me.lblUnlessCurrRain.AutoSize = True
        Me.lblUnlessCurrRain.Location = New System.Drawing.Point(13, 79)
        Me.lblUnlessCurrRain.Name = "lblUnlessCurrRain"
        Me.lblUnlessCurrRain.Size = New System.Drawing.Size(95, 13)
        Me.lblUnlessCurrRain.TabIndex = 107
        Me.lblUnlessCurrRain.Text = "Unless Curr Rain >"
        '
        'txtUnlessCurrRain
        '
        Me.txtUnlessCurrRain.Location = New System.Drawing.Point(112, 76)
        Me.txtUnlessCurrRain.Name = "txtUnlessCurrRain"
        Me.txtUnlessCurrRain.Size = New System.Drawing.Size(35, 20)
        Me.txtUnlessCurrRain.TabIndex = 106
        Me.txtUnlessCurrRain.Text = "50"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(153, 49)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(23, 13)
        Me.Label16.TabIndex = 108
        Me.Label16.Text = "mm"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(153, 79)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(23, 13)
        Me.Label17.TabIndex = 109
        Me.Label17.Text = "mm"
        '
        'grpMaskLowAvgs
        '
        Me.grpMaskLowAvgs.Controls.Add(Me.chkMaskPct)
        Me.grpMaskLowAvgs.Controls.Add(Me.Label17)
        Me.grpMaskLowAvgs.Controls.Add(Me.txtMaskAvgRain)
        Me.grpMaskLowAvgs.Controls.Add(Me.Label16)
        Me.grpMaskLowAvgs.Controls.Add(Me.lblMaskAvgRain)
        Me.grpMaskLowAvgs.Controls.Add(Me.lblUnlessCurrRain)
        Me.grpMaskLowAvgs.Controls.Add(Me.txtUnlessCurrRain)
        Me.grpMaskLowAvgs.Location = New System.Drawing.Point(402, 430)
        Me.grpMaskLowAvgs.Name = "grpMaskLowAvgs"
        Me.grpMaskLowAvgs.Size = New System.Drawing.Size(184, 106)
        Me.grpMaskLowAvgs.TabIndex = 110
        Me.grpMaskLowAvgs.TabStop = False
        Me.grpMaskLowAvgs.Visible = False
        '
        'cmbTimeInterval
        '
        Me.cmbTimeInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeInterval.Enabled = False
        Me.cmbTimeInterval.FormattingEnabled = True
        Me.cmbTimeInterval.Items.AddRange(New Object() {"Day", "Pentad", "Dekad", "Month"})
        Me.cmbTimeInterval.Location = New System.Drawing.Point(30, 287)
        Me.cmbTimeInterval.Name = "cmbTimeInterval"
        Me.cmbTimeInterval.Size = New System.Drawing.Size(89, 21)
        Me.cmbTimeInterval.TabIndex = 111
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(29, 269)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 13)
        Me.Label10.TabIndex = 112
        Me.Label10.Text = "Time Inteval"
        '
        'chkViewFullImage
        '
        Me.chkViewFullImage.AutoSize = True
        Me.chkViewFullImage.Checked = True
        Me.chkViewFullImage.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkViewFullImage.Location = New System.Drawing.Point(228, 483)
        Me.chkViewFullImage.Name = "chkViewFullImage"
        Me.chkViewFullImage.Size = New System.Drawing.Size(100, 17)
        Me.chkViewFullImage.TabIndex = 80
        Me.chkViewFullImage.Text = "View Full Image"
        Me.chkViewFullImage.UseVisualStyleBackColor = True
        Me.chkViewFullImage.Visible = False
        '
        'frmViewBasicRainfallSummaries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(587, 387)
        Me.Controls.Add(Me.chkViewFullImage)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbTimeInterval)
        Me.Controls.Add(Me.grpMaskLowAvgs)
        Me.Controls.Add(Me.cmbNDVItype)
        Me.Controls.Add(Me.lblNDVItype)
        Me.Controls.Add(Me.ToDekNumericUpDown)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.FromDekNumericUpDown)
        Me.Controls.Add(Me.btnPreviousDekad)
        Me.Controls.Add(Me.btnNextDekad)
        Me.Controls.Add(Me.btnShow1dekad)
        Me.Controls.Add(Me.chk1dekadOnly)
        Me.Controls.Add(Me.cmbRegion)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.chkSeasonStart)
        Me.Controls.Add(Me.lblSeasonStarts)
        Me.Controls.Add(Me.cmbYearSeasonStarts)
        Me.Controls.Add(Me.cmbMonthSeasonStarts)
        Me.Controls.Add(Me.cmbDekadSeasonStarts)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.btnVectorMask)
        Me.Controls.Add(Me.chkMaskDefault)
        Me.Controls.Add(Me.txtMaskFile)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.btnBrowseMask)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtoutputprefix)
        Me.Controls.Add(Me.chkOutputDefaults)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnBrowseOutputFolder)
        Me.Controls.Add(Me.chkVectorDefaults)
        Me.Controls.Add(Me.txtVectorFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseVectorFile)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblnumDekads)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtNumDekads)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.cmbYearFrom)
        Me.Controls.Add(Me.cmbMonthFrom)
        Me.Controls.Add(Me.cmbDekadFrom)
        Me.Controls.Add(Me.lblDekadFrom)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmbYearTo)
        Me.Controls.Add(Me.cmbMonthTo)
        Me.Controls.Add(Me.cmbDekadTo)
        Me.Controls.Add(Me.lblDekadTo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label7)
        Me.Name = "frmViewBasicRainfallSummaries"
        Me.Text = "View Basic Rainfall Summaries"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.FromDekNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDekNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMaskLowAvgs.ResumeLayout(False)
        Me.grpMaskLowAvgs.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
