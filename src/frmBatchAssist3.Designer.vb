Partial Class frmBatchAssist3
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxGrids = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbClimateDatasets = New System.Windows.Forms.ComboBox()
        Me.cmdUseGeoCLIMIdataDettingsr = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtGridMissingValTo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtGridMissingValFrom = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblGridLooksLike = New System.Windows.Forms.Label()
        Me.cmbGridDateFormat = New System.Windows.Forms.ComboBox()
        Me.txtGridSuffix = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtGridPrefix = New System.Windows.Forms.TextBox()
        Me.txtGridFolder = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmdBrowseGridFolder = New System.Windows.Forms.Button()
        Me.GroupBoxStations = New System.Windows.Forms.GroupBox()
        Me.btnChangeDataFormat = New System.Windows.Forms.Button()
        Me.cmbSelectColumn = New System.Windows.Forms.ComboBox()
        Me.st1LblColDek36 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtMissingValue = New System.Windows.Forms.TextBox()
        Me.chkst1file = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblStationLooksLike = New System.Windows.Forms.Label()
        Me.st1txtColDek36 = New System.Windows.Forms.TextBox()
        Me.cmbStationDateFormat = New System.Windows.Forms.ComboBox()
        Me.lblStnFileOrFolder = New System.Windows.Forms.Label()
        Me.txtStationSuffix = New System.Windows.Forms.TextBox()
        Me.st1LblColLat = New System.Windows.Forms.Label()
        Me.cmdBrowseStationFolder = New System.Windows.Forms.Button()
        Me.st1LblColStnID = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.st1LblColDek01 = New System.Windows.Forms.Label()
        Me.txtStationFolder = New System.Windows.Forms.TextBox()
        Me.st1txtColLong = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.st1txtColID = New System.Windows.Forms.TextBox()
        Me.txtStationPrefix = New System.Windows.Forms.TextBox()
        Me.st1txtColLat = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.st1Label20 = New System.Windows.Forms.Label()
        Me.st1cmbDelimiter = New System.Windows.Forms.ComboBox()
        Me.st1txtColDek01 = New System.Windows.Forms.TextBox()
        Me.st1LblColYear = New System.Windows.Forms.Label()
        Me.st1LblColLon = New System.Windows.Forms.Label()
        Me.st1Label18 = New System.Windows.Forms.Label()
        Me.st1txtColYear = New System.Windows.Forms.TextBox()
        Me.st1txtNumHeaderLines = New System.Windows.Forms.TextBox()
        Me.GroupBoxOutputs = New System.Windows.Forms.GroupBox()
        Me.chkSampleGrid = New System.Windows.Forms.CheckBox()
        Me.lblBackgroundOrPixelsize = New System.Windows.Forms.Label()
        Me.lblAllOutputStats = New System.Windows.Forms.Label()
        Me.txtSampleGridFile = New System.Windows.Forms.TextBox()
        Me.cmdBrowseAllStatsOutput = New System.Windows.Forms.Button()
        Me.cmdBrowseBil = New System.Windows.Forms.Button()
        Me.txtAllStatOutputs = New System.Windows.Forms.TextBox()
        Me.chkAdvancedOptions = New System.Windows.Forms.CheckBox()
        Me.chkDIAGNOSTICOUTPUTS = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblOutputLooksLike = New System.Windows.Forms.Label()
        Me.chkiregeoclim = New System.Windows.Forms.CheckBox()
        Me.cmbOutputDateFormat = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtOutputSuffix = New System.Windows.Forms.TextBox()
        Me.cmdBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtOutputPrefix = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmdPrevious = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpInterpolationOptions = New System.Windows.Forms.GroupBox()
        Me.txtMaxRatio = New System.Windows.Forms.TextBox()
        Me.lblMaxEffectiveDist = New System.Windows.Forms.Label()
        Me.txtForcedlongRangeValue = New System.Windows.Forms.TextBox()
        Me.lblForcedlongRangeValue = New System.Windows.Forms.Label()
        Me.lblInterpStyle = New System.Windows.Forms.Label()
        Me.cmbInt_Algorithm = New System.Windows.Forms.ComboBox()
        Me.txtfuzz_factor = New System.Windows.Forms.TextBox()
        Me.lblFuzz_factor = New System.Windows.Forms.Label()
        Me.txtMaxeffectivedist = New System.Windows.Forms.TextBox()
        Me.txtMaxDist = New System.Windows.Forms.TextBox()
        Me.txtMaxStns = New System.Windows.Forms.TextBox()
        Me.txtMinStns = New System.Windows.Forms.TextBox()
        Me.lblMaxRatio = New System.Windows.Forms.Label()
        Me.lblMaxDist = New System.Windows.Forms.Label()
        Me.lblMaxStns = New System.Windows.Forms.Label()
        Me.lblMinStns = New System.Windows.Forms.Label()
        Me.lblpow_wt = New System.Windows.Forms.Label()
        Me.txtpow_wt = New System.Windows.Forms.TextBox()
        Me.grpDefineMapLimits = New System.Windows.Forms.GroupBox()
        Me.btnFetchMapLimits = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtULX = New System.Windows.Forms.TextBox()
        Me.txtLRY = New System.Windows.Forms.TextBox()
        Me.txtULY = New System.Windows.Forms.TextBox()
        Me.txtLRX = New System.Windows.Forms.TextBox()
        Me.chkGeoWRSIarchive = New System.Windows.Forms.CheckBox()
        Me.chkStnLocnSeparate = New System.Windows.Forms.CheckBox()
        Me.btnShowStationLocationFile = New System.Windows.Forms.Button()
        Me.chkDefinePixelSize = New System.Windows.Forms.CheckBox()
        Me.txtDefinePixelSize = New System.Windows.Forms.TextBox()
        Me.lblCointerpType = New System.Windows.Forms.Label()
        Me.cmbCointerpType = New System.Windows.Forms.ComboBox()
        Me.chkUnbiasBeforeIRE = New System.Windows.Forms.CheckBox()
        Me.GroupBoxGrids.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxStations.SuspendLayout()
        Me.GroupBoxOutputs.SuspendLayout()
        Me.grpInterpolationOptions.SuspendLayout()
        Me.grpDefineMapLimits.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(49, 12)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(159, 13)
        Me.lblTitle.TabIndex = 8
        Me.lblTitle.Text = "Specify the BASIICS parameters"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(328, 637)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(80, 24)
        Me.cmdNext.TabIndex = 33
        Me.cmdNext.Text = "Finish"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(312, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 20)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Step 3"
        '
        'GroupBoxGrids
        '
        Me.GroupBoxGrids.Controls.Add(Me.Label2)
        Me.GroupBoxGrids.Controls.Add(Me.cmbClimateDatasets)
        Me.GroupBoxGrids.Controls.Add(Me.cmdUseGeoCLIMIdataDettingsr)
        Me.GroupBoxGrids.Controls.Add(Me.GroupBox4)
        Me.GroupBoxGrids.Controls.Add(Me.Label15)
        Me.GroupBoxGrids.Controls.Add(Me.lblGridLooksLike)
        Me.GroupBoxGrids.Controls.Add(Me.cmbGridDateFormat)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridSuffix)
        Me.GroupBoxGrids.Controls.Add(Me.Label5)
        Me.GroupBoxGrids.Controls.Add(Me.Label4)
        Me.GroupBoxGrids.Controls.Add(Me.Label3)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridPrefix)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridFolder)
        Me.GroupBoxGrids.Controls.Add(Me.Label9)
        Me.GroupBoxGrids.Controls.Add(Me.cmdBrowseGridFolder)
        Me.GroupBoxGrids.Location = New System.Drawing.Point(7, 28)
        Me.GroupBoxGrids.Name = "GroupBoxGrids"
        Me.GroupBoxGrids.Size = New System.Drawing.Size(455, 143)
        Me.GroupBoxGrids.TabIndex = 9
        Me.GroupBoxGrids.TabStop = False
        Me.GroupBoxGrids.Text = "Grid"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(357, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 81
        Me.Label2.Text = "GeoCLIM dataset"
        '
        'cmbClimateDatasets
        '
        Me.cmbClimateDatasets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClimateDatasets.FormattingEnabled = True
        Me.cmbClimateDatasets.Location = New System.Drawing.Point(242, 116)
        Me.cmbClimateDatasets.Name = "cmbClimateDatasets"
        Me.cmbClimateDatasets.Size = New System.Drawing.Size(207, 21)
        Me.cmbClimateDatasets.TabIndex = 80
        '
        'cmdUseGeoCLIMIdataDettingsr
        '
        Me.cmdUseGeoCLIMIdataDettingsr.Location = New System.Drawing.Point(380, 51)
        Me.cmdUseGeoCLIMIdataDettingsr.Name = "cmdUseGeoCLIMIdataDettingsr"
        Me.cmdUseGeoCLIMIdataDettingsr.Size = New System.Drawing.Size(69, 19)
        Me.cmdUseGeoCLIMIdataDettingsr.TabIndex = 79
        Me.cmdUseGeoCLIMIdataDettingsr.Text = "GeoCLIM"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.txtGridMissingValTo)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txtGridMissingValFrom)
        Me.GroupBox4.Location = New System.Drawing.Point(131, 11)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(277, 33)
        Me.GroupBox4.TabIndex = 78
        Me.GroupBox4.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(195, 13)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(22, 13)
        Me.Label20.TabIndex = 77
        Me.Label20.Text = "TO"
        Me.Label20.Visible = False
        '
        'txtGridMissingValTo
        '
        Me.txtGridMissingValTo.Location = New System.Drawing.Point(219, 9)
        Me.txtGridMissingValTo.Name = "txtGridMissingValTo"
        Me.txtGridMissingValTo.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValTo.TabIndex = 2
        Me.txtGridMissingValTo.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(53, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 13)
        Me.Label10.TabIndex = 74
        Me.Label10.Text = "Missing Values"
        '
        'txtGridMissingValFrom
        '
        Me.txtGridMissingValFrom.Location = New System.Drawing.Point(136, 10)
        Me.txtGridMissingValFrom.Name = "txtGridMissingValFrom"
        Me.txtGridMissingValFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValFrom.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(5, 123)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 13)
        Me.Label15.TabIndex = 59
        Me.Label15.Text = "Grid Files Look Like: "
        '
        'lblGridLooksLike
        '
        Me.lblGridLooksLike.AutoSize = True
        Me.lblGridLooksLike.Location = New System.Drawing.Point(117, 123)
        Me.lblGridLooksLike.Name = "lblGridLooksLike"
        Me.lblGridLooksLike.Size = New System.Drawing.Size(16, 13)
        Me.lblGridLooksLike.TabIndex = 58
        Me.lblGridLooksLike.Text = "..."
        '
        'cmbGridDateFormat
        '
        Me.cmbGridDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGridDateFormat.FormattingEnabled = True
        Me.cmbGridDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)", "2-digit year; 2-digit month; 1-digit dekad", "2-digit year; 2-digit dekad (01-36)", "2-digit month; 1-digit dekad [Averages]", "2-digit dekad (01-36) [Averages]", "1-or-2-digit dekad (1-36) [Averages]", "4-digit year; 2-digit month", "2-digit year; 2-digit month", "2-digit month [Averages]"})
        Me.cmbGridDateFormat.Location = New System.Drawing.Point(64, 91)
        Me.cmbGridDateFormat.Name = "cmbGridDateFormat"
        Me.cmbGridDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbGridDateFormat.TabIndex = 6
        '
        'txtGridSuffix
        '
        Me.txtGridSuffix.Location = New System.Drawing.Point(276, 91)
        Me.txtGridSuffix.Name = "txtGridSuffix"
        Me.txtGridSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridSuffix.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(273, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Suffix"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(61, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Date Format"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Prefix"
        '
        'txtGridPrefix
        '
        Me.txtGridPrefix.Location = New System.Drawing.Point(8, 91)
        Me.txtGridPrefix.Name = "txtGridPrefix"
        Me.txtGridPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridPrefix.TabIndex = 5
        '
        'txtGridFolder
        '
        Me.txtGridFolder.Location = New System.Drawing.Point(8, 50)
        Me.txtGridFolder.Name = "txtGridFolder"
        Me.txtGridFolder.ReadOnly = True
        Me.txtGridFolder.Size = New System.Drawing.Size(291, 20)
        Me.txtGridFolder.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Folder containing Grids"
        '
        'cmdBrowseGridFolder
        '
        Me.cmdBrowseGridFolder.Location = New System.Drawing.Point(305, 51)
        Me.cmdBrowseGridFolder.Name = "cmdBrowseGridFolder"
        Me.cmdBrowseGridFolder.Size = New System.Drawing.Size(69, 19)
        Me.cmdBrowseGridFolder.TabIndex = 4
        Me.cmdBrowseGridFolder.Text = "Browse"
        Me.cmdBrowseGridFolder.Visible = False
        '
        'GroupBoxStations
        '
        Me.GroupBoxStations.Controls.Add(Me.btnChangeDataFormat)
        Me.GroupBoxStations.Controls.Add(Me.cmbSelectColumn)
        Me.GroupBoxStations.Controls.Add(Me.st1LblColDek36)
        Me.GroupBoxStations.Controls.Add(Me.Label19)
        Me.GroupBoxStations.Controls.Add(Me.txtMissingValue)
        Me.GroupBoxStations.Controls.Add(Me.chkst1file)
        Me.GroupBoxStations.Controls.Add(Me.Label16)
        Me.GroupBoxStations.Controls.Add(Me.lblStationLooksLike)
        Me.GroupBoxStations.Controls.Add(Me.st1txtColDek36)
        Me.GroupBoxStations.Controls.Add(Me.cmbStationDateFormat)
        Me.GroupBoxStations.Controls.Add(Me.lblStnFileOrFolder)
        Me.GroupBoxStations.Controls.Add(Me.txtStationSuffix)
        Me.GroupBoxStations.Controls.Add(Me.st1LblColLat)
        Me.GroupBoxStations.Controls.Add(Me.cmdBrowseStationFolder)
        Me.GroupBoxStations.Controls.Add(Me.st1LblColStnID)
        Me.GroupBoxStations.Controls.Add(Me.Label6)
        Me.GroupBoxStations.Controls.Add(Me.st1LblColDek01)
        Me.GroupBoxStations.Controls.Add(Me.txtStationFolder)
        Me.GroupBoxStations.Controls.Add(Me.st1txtColLong)
        Me.GroupBoxStations.Controls.Add(Me.Label7)
        Me.GroupBoxStations.Controls.Add(Me.st1txtColID)
        Me.GroupBoxStations.Controls.Add(Me.txtStationPrefix)
        Me.GroupBoxStations.Controls.Add(Me.st1txtColLat)
        Me.GroupBoxStations.Controls.Add(Me.Label8)
        Me.GroupBoxStations.Controls.Add(Me.st1Label20)
        Me.GroupBoxStations.Controls.Add(Me.st1cmbDelimiter)
        Me.GroupBoxStations.Controls.Add(Me.st1txtColDek01)
        Me.GroupBoxStations.Controls.Add(Me.st1LblColYear)
        Me.GroupBoxStations.Controls.Add(Me.st1LblColLon)
        Me.GroupBoxStations.Controls.Add(Me.st1Label18)
        Me.GroupBoxStations.Controls.Add(Me.st1txtColYear)
        Me.GroupBoxStations.Controls.Add(Me.st1txtNumHeaderLines)
        Me.GroupBoxStations.Location = New System.Drawing.Point(7, 177)
        Me.GroupBoxStations.Name = "GroupBoxStations"
        Me.GroupBoxStations.Size = New System.Drawing.Size(455, 172)
        Me.GroupBoxStations.TabIndex = 10
        Me.GroupBoxStations.TabStop = False
        Me.GroupBoxStations.Text = "Stations"
        '
        'btnChangeDataFormat
        '
        Me.btnChangeDataFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeDataFormat.Location = New System.Drawing.Point(381, 14)
        Me.btnChangeDataFormat.Name = "btnChangeDataFormat"
        Me.btnChangeDataFormat.Size = New System.Drawing.Size(68, 19)
        Me.btnChangeDataFormat.TabIndex = 73
        Me.btnChangeDataFormat.Text = "Data Fmt"
        '
        'cmbSelectColumn
        '
        Me.cmbSelectColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectColumn.FormattingEnabled = True
        Me.cmbSelectColumn.Location = New System.Drawing.Point(242, 32)
        Me.cmbSelectColumn.Name = "cmbSelectColumn"
        Me.cmbSelectColumn.Size = New System.Drawing.Size(115, 21)
        Me.cmbSelectColumn.TabIndex = 60
        Me.cmbSelectColumn.Visible = False
        '
        'st1LblColDek36
        '
        Me.st1LblColDek36.AutoSize = True
        Me.st1LblColDek36.Cursor = System.Windows.Forms.Cursors.Hand
        Me.st1LblColDek36.Location = New System.Drawing.Point(190, 149)
        Me.st1LblColDek36.Name = "st1LblColDek36"
        Me.st1LblColDek36.Size = New System.Drawing.Size(140, 13)
        Me.st1LblColDek36.TabIndex = 72
        Me.st1LblColDek36.Text = "Column with Dekad 36 Data"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(246, 16)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 13)
        Me.Label19.TabIndex = 59
        Me.Label19.Text = "Missing Value"
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Location = New System.Drawing.Point(324, 13)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(51, 20)
        Me.txtMissingValue.TabIndex = 9
        '
        'chkst1file
        '
        Me.chkst1file.AutoSize = True
        Me.chkst1file.Location = New System.Drawing.Point(10, 13)
        Me.chkst1file.Name = "chkst1file"
        Me.chkst1file.Size = New System.Drawing.Size(174, 17)
        Me.chkst1file.TabIndex = 8
        Me.chkst1file.Text = "The station data is all in one file"
        Me.chkst1file.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 145)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 13)
        Me.Label16.TabIndex = 58
        Me.Label16.Text = "Station Files Look Like: "
        '
        'lblStationLooksLike
        '
        Me.lblStationLooksLike.AutoSize = True
        Me.lblStationLooksLike.Location = New System.Drawing.Point(132, 145)
        Me.lblStationLooksLike.Name = "lblStationLooksLike"
        Me.lblStationLooksLike.Size = New System.Drawing.Size(16, 13)
        Me.lblStationLooksLike.TabIndex = 57
        Me.lblStationLooksLike.Text = "..."
        '
        'st1txtColDek36
        '
        Me.st1txtColDek36.Location = New System.Drawing.Point(338, 142)
        Me.st1txtColDek36.Name = "st1txtColDek36"
        Me.st1txtColDek36.Size = New System.Drawing.Size(51, 20)
        Me.st1txtColDek36.TabIndex = 19
        '
        'cmbStationDateFormat
        '
        Me.cmbStationDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStationDateFormat.FormattingEnabled = True
        Me.cmbStationDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)", "2-digit year; 2-digit month; 1-digit dekad", "2-digit year; 2-digit dekad (01-36)"})
        Me.cmbStationDateFormat.Location = New System.Drawing.Point(84, 104)
        Me.cmbStationDateFormat.Name = "cmbStationDateFormat"
        Me.cmbStationDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbStationDateFormat.TabIndex = 21
        '
        'lblStnFileOrFolder
        '
        Me.lblStnFileOrFolder.AutoSize = True
        Me.lblStnFileOrFolder.Location = New System.Drawing.Point(6, 33)
        Me.lblStnFileOrFolder.Name = "lblStnFileOrFolder"
        Me.lblStnFileOrFolder.Size = New System.Drawing.Size(150, 13)
        Me.lblStnFileOrFolder.TabIndex = 39
        Me.lblStnFileOrFolder.Text = "Folder containing Station Data"
        '
        'txtStationSuffix
        '
        Me.txtStationSuffix.Location = New System.Drawing.Point(306, 103)
        Me.txtStationSuffix.Name = "txtStationSuffix"
        Me.txtStationSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtStationSuffix.TabIndex = 22
        '
        'st1LblColLat
        '
        Me.st1LblColLat.AutoSize = True
        Me.st1LblColLat.Cursor = System.Windows.Forms.Cursors.Hand
        Me.st1LblColLat.Location = New System.Drawing.Point(7, 128)
        Me.st1LblColLat.Name = "st1LblColLat"
        Me.st1LblColLat.Size = New System.Drawing.Size(105, 13)
        Me.st1LblColLat.TabIndex = 66
        Me.st1LblColLat.Text = "Column with Latitude"
        '
        'cmdBrowseStationFolder
        '
        Me.cmdBrowseStationFolder.Location = New System.Drawing.Point(306, 52)
        Me.cmdBrowseStationFolder.Name = "cmdBrowseStationFolder"
        Me.cmdBrowseStationFolder.Size = New System.Drawing.Size(69, 19)
        Me.cmdBrowseStationFolder.TabIndex = 11
        Me.cmdBrowseStationFolder.Text = "Browse"
        '
        'st1LblColStnID
        '
        Me.st1LblColStnID.AutoSize = True
        Me.st1LblColStnID.Cursor = System.Windows.Forms.Cursors.Hand
        Me.st1LblColStnID.Location = New System.Drawing.Point(7, 106)
        Me.st1LblColStnID.Name = "st1LblColStnID"
        Me.st1LblColStnID.Size = New System.Drawing.Size(114, 13)
        Me.st1LblColStnID.TabIndex = 62
        Me.st1LblColStnID.Text = "Column with Station ID"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(303, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Suffix"
        '
        'st1LblColDek01
        '
        Me.st1LblColDek01.AutoSize = True
        Me.st1LblColDek01.Cursor = System.Windows.Forms.Cursors.Hand
        Me.st1LblColDek01.Location = New System.Drawing.Point(190, 128)
        Me.st1LblColDek01.Name = "st1LblColDek01"
        Me.st1LblColDek01.Size = New System.Drawing.Size(134, 13)
        Me.st1LblColDek01.TabIndex = 70
        Me.st1LblColDek01.Text = "Column with Dekad 1 Data"
        '
        'txtStationFolder
        '
        Me.txtStationFolder.Location = New System.Drawing.Point(9, 51)
        Me.txtStationFolder.Name = "txtStationFolder"
        Me.txtStationFolder.ReadOnly = True
        Me.txtStationFolder.Size = New System.Drawing.Size(291, 20)
        Me.txtStationFolder.TabIndex = 10
        '
        'st1txtColLong
        '
        Me.st1txtColLong.Location = New System.Drawing.Point(126, 143)
        Me.st1txtColLong.Name = "st1txtColLong"
        Me.st1txtColLong.Size = New System.Drawing.Size(51, 20)
        Me.st1txtColLong.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(81, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 13)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Date Format"
        '
        'st1txtColID
        '
        Me.st1txtColID.Location = New System.Drawing.Point(126, 99)
        Me.st1txtColID.Name = "st1txtColID"
        Me.st1txtColID.Size = New System.Drawing.Size(51, 20)
        Me.st1txtColID.TabIndex = 13
        '
        'txtStationPrefix
        '
        Me.txtStationPrefix.Location = New System.Drawing.Point(9, 103)
        Me.txtStationPrefix.Name = "txtStationPrefix"
        Me.txtStationPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtStationPrefix.TabIndex = 20
        '
        'st1txtColLat
        '
        Me.st1txtColLat.Location = New System.Drawing.Point(126, 121)
        Me.st1txtColLat.Name = "st1txtColLat"
        Me.st1txtColLat.Size = New System.Drawing.Size(51, 20)
        Me.st1txtColLat.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(33, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Prefix"
        '
        'st1Label20
        '
        Me.st1Label20.AutoSize = True
        Me.st1Label20.Location = New System.Drawing.Point(190, 84)
        Me.st1Label20.Name = "st1Label20"
        Me.st1Label20.Size = New System.Drawing.Size(116, 13)
        Me.st1Label20.TabIndex = 60
        Me.st1Label20.Text = "Number of header lines"
        '
        'st1cmbDelimiter
        '
        Me.st1cmbDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.st1cmbDelimiter.FormattingEnabled = True
        Me.st1cmbDelimiter.ItemHeight = 13
        Me.st1cmbDelimiter.Items.AddRange(New Object() {"Comma (,)", "Semi-Colon (;)", "Period (.)", "Space ( )", "Tab"})
        Me.st1cmbDelimiter.Location = New System.Drawing.Point(82, 76)
        Me.st1cmbDelimiter.Name = "st1cmbDelimiter"
        Me.st1cmbDelimiter.Size = New System.Drawing.Size(95, 21)
        Me.st1cmbDelimiter.TabIndex = 12
        '
        'st1txtColDek01
        '
        Me.st1txtColDek01.Location = New System.Drawing.Point(338, 121)
        Me.st1txtColDek01.Name = "st1txtColDek01"
        Me.st1txtColDek01.Size = New System.Drawing.Size(51, 20)
        Me.st1txtColDek01.TabIndex = 18
        '
        'st1LblColYear
        '
        Me.st1LblColYear.AutoSize = True
        Me.st1LblColYear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.st1LblColYear.Location = New System.Drawing.Point(190, 106)
        Me.st1LblColYear.Name = "st1LblColYear"
        Me.st1LblColYear.Size = New System.Drawing.Size(110, 13)
        Me.st1LblColYear.TabIndex = 68
        Me.st1LblColYear.Text = "Column with Year Info"
        '
        'st1LblColLon
        '
        Me.st1LblColLon.AutoSize = True
        Me.st1LblColLon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.st1LblColLon.Location = New System.Drawing.Point(7, 149)
        Me.st1LblColLon.Name = "st1LblColLon"
        Me.st1LblColLon.Size = New System.Drawing.Size(114, 13)
        Me.st1LblColLon.TabIndex = 64
        Me.st1LblColLon.Text = "Column with Longitude"
        '
        'st1Label18
        '
        Me.st1Label18.AutoSize = True
        Me.st1Label18.Location = New System.Drawing.Point(9, 82)
        Me.st1Label18.Name = "st1Label18"
        Me.st1Label18.Size = New System.Drawing.Size(47, 13)
        Me.st1Label18.TabIndex = 59
        Me.st1Label18.Text = "Delimiter"
        '
        'st1txtColYear
        '
        Me.st1txtColYear.Location = New System.Drawing.Point(338, 99)
        Me.st1txtColYear.Name = "st1txtColYear"
        Me.st1txtColYear.Size = New System.Drawing.Size(51, 20)
        Me.st1txtColYear.TabIndex = 17
        '
        'st1txtNumHeaderLines
        '
        Me.st1txtNumHeaderLines.Location = New System.Drawing.Point(338, 77)
        Me.st1txtNumHeaderLines.Name = "st1txtNumHeaderLines"
        Me.st1txtNumHeaderLines.Size = New System.Drawing.Size(51, 20)
        Me.st1txtNumHeaderLines.TabIndex = 16
        '
        'GroupBoxOutputs
        '
        Me.GroupBoxOutputs.Controls.Add(Me.chkSampleGrid)
        Me.GroupBoxOutputs.Controls.Add(Me.lblBackgroundOrPixelsize)
        Me.GroupBoxOutputs.Controls.Add(Me.lblAllOutputStats)
        Me.GroupBoxOutputs.Controls.Add(Me.txtSampleGridFile)
        Me.GroupBoxOutputs.Controls.Add(Me.cmdBrowseAllStatsOutput)
        Me.GroupBoxOutputs.Controls.Add(Me.cmdBrowseBil)
        Me.GroupBoxOutputs.Controls.Add(Me.txtAllStatOutputs)
        Me.GroupBoxOutputs.Controls.Add(Me.chkAdvancedOptions)
        Me.GroupBoxOutputs.Controls.Add(Me.chkDIAGNOSTICOUTPUTS)
        Me.GroupBoxOutputs.Controls.Add(Me.Label17)
        Me.GroupBoxOutputs.Controls.Add(Me.lblOutputLooksLike)
        Me.GroupBoxOutputs.Controls.Add(Me.chkiregeoclim)
        Me.GroupBoxOutputs.Controls.Add(Me.cmbOutputDateFormat)
        Me.GroupBoxOutputs.Controls.Add(Me.Label14)
        Me.GroupBoxOutputs.Controls.Add(Me.txtOutputSuffix)
        Me.GroupBoxOutputs.Controls.Add(Me.cmdBrowseOutputFolder)
        Me.GroupBoxOutputs.Controls.Add(Me.Label11)
        Me.GroupBoxOutputs.Controls.Add(Me.txtOutputFolder)
        Me.GroupBoxOutputs.Controls.Add(Me.Label12)
        Me.GroupBoxOutputs.Controls.Add(Me.txtOutputPrefix)
        Me.GroupBoxOutputs.Controls.Add(Me.Label13)
        Me.GroupBoxOutputs.Location = New System.Drawing.Point(7, 355)
        Me.GroupBoxOutputs.Name = "GroupBoxOutputs"
        Me.GroupBoxOutputs.Size = New System.Drawing.Size(455, 275)
        Me.GroupBoxOutputs.TabIndex = 11
        Me.GroupBoxOutputs.TabStop = False
        Me.GroupBoxOutputs.Text = "Outputs"
        '
        'chkSampleGrid
        '
        Me.chkSampleGrid.AutoSize = True
        Me.chkSampleGrid.Checked = True
        Me.chkSampleGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSampleGrid.Location = New System.Drawing.Point(217, 201)
        Me.chkSampleGrid.Name = "chkSampleGrid"
        Me.chkSampleGrid.Size = New System.Drawing.Size(161, 17)
        Me.chkSampleGrid.TabIndex = 89
        Me.chkSampleGrid.Text = "Make output like sample grid"
        Me.chkSampleGrid.UseVisualStyleBackColor = True
        '
        'lblBackgroundOrPixelsize
        '
        Me.lblBackgroundOrPixelsize.AutoSize = True
        Me.lblBackgroundOrPixelsize.Location = New System.Drawing.Point(5, 207)
        Me.lblBackgroundOrPixelsize.Name = "lblBackgroundOrPixelsize"
        Me.lblBackgroundOrPixelsize.Size = New System.Drawing.Size(165, 13)
        Me.lblBackgroundOrPixelsize.TabIndex = 87
        Me.lblBackgroundOrPixelsize.Text = "Sample grid for output parameters"
        '
        'lblAllOutputStats
        '
        Me.lblAllOutputStats.AutoSize = True
        Me.lblAllOutputStats.Location = New System.Drawing.Point(6, 142)
        Me.lblAllOutputStats.Name = "lblAllOutputStats"
        Me.lblAllOutputStats.Size = New System.Drawing.Size(113, 13)
        Me.lblAllOutputStats.TabIndex = 60
        Me.lblAllOutputStats.Text = "Stats file for all outputs"
        '
        'txtSampleGridFile
        '
        Me.txtSampleGridFile.Location = New System.Drawing.Point(8, 224)
        Me.txtSampleGridFile.Name = "txtSampleGridFile"
        Me.txtSampleGridFile.ReadOnly = True
        Me.txtSampleGridFile.Size = New System.Drawing.Size(292, 20)
        Me.txtSampleGridFile.TabIndex = 86
        '
        'cmdBrowseAllStatsOutput
        '
        Me.cmdBrowseAllStatsOutput.Location = New System.Drawing.Point(309, 160)
        Me.cmdBrowseAllStatsOutput.Name = "cmdBrowseAllStatsOutput"
        Me.cmdBrowseAllStatsOutput.Size = New System.Drawing.Size(69, 19)
        Me.cmdBrowseAllStatsOutput.TabIndex = 59
        Me.cmdBrowseAllStatsOutput.Text = "Browse"
        Me.cmdBrowseAllStatsOutput.Visible = False
        '
        'cmdBrowseBil
        '
        Me.cmdBrowseBil.Location = New System.Drawing.Point(309, 224)
        Me.cmdBrowseBil.Name = "cmdBrowseBil"
        Me.cmdBrowseBil.Size = New System.Drawing.Size(69, 19)
        Me.cmdBrowseBil.TabIndex = 88
        Me.cmdBrowseBil.Text = "Browse"
        '
        'txtAllStatOutputs
        '
        Me.txtAllStatOutputs.Location = New System.Drawing.Point(9, 159)
        Me.txtAllStatOutputs.Name = "txtAllStatOutputs"
        Me.txtAllStatOutputs.ReadOnly = True
        Me.txtAllStatOutputs.Size = New System.Drawing.Size(291, 20)
        Me.txtAllStatOutputs.TabIndex = 58
        '
        'chkAdvancedOptions
        '
        Me.chkAdvancedOptions.AutoSize = True
        Me.chkAdvancedOptions.Location = New System.Drawing.Point(249, 41)
        Me.chkAdvancedOptions.Name = "chkAdvancedOptions"
        Me.chkAdvancedOptions.Size = New System.Drawing.Size(114, 17)
        Me.chkAdvancedOptions.TabIndex = 25
        Me.chkAdvancedOptions.Text = "Advanced Options"
        Me.chkAdvancedOptions.UseVisualStyleBackColor = True
        '
        'chkDIAGNOSTICOUTPUTS
        '
        Me.chkDIAGNOSTICOUTPUTS.AutoSize = True
        Me.chkDIAGNOSTICOUTPUTS.Location = New System.Drawing.Point(249, 19)
        Me.chkDIAGNOSTICOUTPUTS.Name = "chkDIAGNOSTICOUTPUTS"
        Me.chkDIAGNOSTICOUTPUTS.Size = New System.Drawing.Size(156, 17)
        Me.chkDIAGNOSTICOUTPUTS.TabIndex = 24
        Me.chkDIAGNOSTICOUTPUTS.Text = "Output Diagnostic Statistics"
        Me.chkDIAGNOSTICOUTPUTS.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(9, 183)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(128, 13)
        Me.Label17.TabIndex = 57
        Me.Label17.Text = "Output Files will look like: "
        '
        'lblOutputLooksLike
        '
        Me.lblOutputLooksLike.AutoSize = True
        Me.lblOutputLooksLike.Location = New System.Drawing.Point(135, 183)
        Me.lblOutputLooksLike.Name = "lblOutputLooksLike"
        Me.lblOutputLooksLike.Size = New System.Drawing.Size(16, 13)
        Me.lblOutputLooksLike.TabIndex = 38
        Me.lblOutputLooksLike.Text = "..."
        '
        'chkiregeoclim
        '
        Me.chkiregeoclim.AutoSize = True
        Me.chkiregeoclim.Location = New System.Drawing.Point(9, 19)
        Me.chkiregeoclim.Name = "chkiregeoclim"
        Me.chkiregeoclim.Size = New System.Drawing.Size(197, 17)
        Me.chkiregeoclim.TabIndex = 23
        Me.chkiregeoclim.Text = "Format outputs for running GeoCLIM"
        Me.chkiregeoclim.UseVisualStyleBackColor = True
        '
        'cmbOutputDateFormat
        '
        Me.cmbOutputDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOutputDateFormat.FormattingEnabled = True
        Me.cmbOutputDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)", "2-digit year; 2-digit month; 1-digit dekad", "2-digit year; 2-digit dekad (01-36)", "2-digit month; 1-digit dekad [Averages]", "2-digit dekad (01-36) [Averages]", "1-or-2-digit dekad (1-36) [Averages]", "4-digit year; 2-digit month", "2-digit year; 2-digit month", "2-digit month [Averages]"})
        Me.cmbOutputDateFormat.Location = New System.Drawing.Point(84, 110)
        Me.cmbOutputDateFormat.Name = "cmbOutputDateFormat"
        Me.cmbOutputDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbOutputDateFormat.TabIndex = 29
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 47)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(175, 13)
        Me.Label14.TabIndex = 48
        Me.Label14.Text = "Folder where Outputs will be placed"
        '
        'txtOutputSuffix
        '
        Me.txtOutputSuffix.Location = New System.Drawing.Point(306, 109)
        Me.txtOutputSuffix.Name = "txtOutputSuffix"
        Me.txtOutputSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtOutputSuffix.TabIndex = 30
        '
        'cmdBrowseOutputFolder
        '
        Me.cmdBrowseOutputFolder.Location = New System.Drawing.Point(306, 65)
        Me.cmdBrowseOutputFolder.Name = "cmdBrowseOutputFolder"
        Me.cmdBrowseOutputFolder.Size = New System.Drawing.Size(69, 19)
        Me.cmdBrowseOutputFolder.TabIndex = 27
        Me.cmdBrowseOutputFolder.Text = "Browse"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(303, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "Suffix"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(9, 64)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.ReadOnly = True
        Me.txtOutputFolder.Size = New System.Drawing.Size(291, 20)
        Me.txtOutputFolder.TabIndex = 26
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(81, 94)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 13)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "Date Format"
        '
        'txtOutputPrefix
        '
        Me.txtOutputPrefix.Location = New System.Drawing.Point(9, 109)
        Me.txtOutputPrefix.Name = "txtOutputPrefix"
        Me.txtOutputPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtOutputPrefix.TabIndex = 28
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 93)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 13)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "Prefix"
        '
        'cmdPrevious
        '
        Me.cmdPrevious.Location = New System.Drawing.Point(12, 637)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(80, 24)
        Me.cmdPrevious.TabIndex = 31
        Me.cmdPrevious.Text = "Previous <"
        Me.cmdPrevious.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(170, 636)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 32
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpInterpolationOptions
        '
        Me.grpInterpolationOptions.Controls.Add(Me.txtMaxRatio)
        Me.grpInterpolationOptions.Controls.Add(Me.lblMaxEffectiveDist)
        Me.grpInterpolationOptions.Controls.Add(Me.txtForcedlongRangeValue)
        Me.grpInterpolationOptions.Controls.Add(Me.lblForcedlongRangeValue)
        Me.grpInterpolationOptions.Controls.Add(Me.lblInterpStyle)
        Me.grpInterpolationOptions.Controls.Add(Me.cmbInt_Algorithm)
        Me.grpInterpolationOptions.Controls.Add(Me.txtfuzz_factor)
        Me.grpInterpolationOptions.Controls.Add(Me.lblFuzz_factor)
        Me.grpInterpolationOptions.Controls.Add(Me.txtMaxeffectivedist)
        Me.grpInterpolationOptions.Controls.Add(Me.txtMaxDist)
        Me.grpInterpolationOptions.Controls.Add(Me.txtMaxStns)
        Me.grpInterpolationOptions.Controls.Add(Me.txtMinStns)
        Me.grpInterpolationOptions.Controls.Add(Me.lblMaxRatio)
        Me.grpInterpolationOptions.Controls.Add(Me.lblMaxDist)
        Me.grpInterpolationOptions.Controls.Add(Me.lblMaxStns)
        Me.grpInterpolationOptions.Controls.Add(Me.lblMinStns)
        Me.grpInterpolationOptions.Controls.Add(Me.lblpow_wt)
        Me.grpInterpolationOptions.Controls.Add(Me.txtpow_wt)
        Me.grpInterpolationOptions.Location = New System.Drawing.Point(497, 28)
        Me.grpInterpolationOptions.Name = "grpInterpolationOptions"
        Me.grpInterpolationOptions.Size = New System.Drawing.Size(190, 252)
        Me.grpInterpolationOptions.TabIndex = 51
        Me.grpInterpolationOptions.TabStop = False
        '
        'txtMaxRatio
        '
        Me.txtMaxRatio.Location = New System.Drawing.Point(126, 178)
        Me.txtMaxRatio.Name = "txtMaxRatio"
        Me.txtMaxRatio.Size = New System.Drawing.Size(51, 20)
        Me.txtMaxRatio.TabIndex = 51
        Me.txtMaxRatio.Text = "3"
        '
        'lblMaxEffectiveDist
        '
        Me.lblMaxEffectiveDist.AutoSize = True
        Me.lblMaxEffectiveDist.Location = New System.Drawing.Point(11, 133)
        Me.lblMaxEffectiveDist.Name = "lblMaxEffectiveDist"
        Me.lblMaxEffectiveDist.Size = New System.Drawing.Size(93, 13)
        Me.lblMaxEffectiveDist.TabIndex = 50
        Me.lblMaxEffectiveDist.Text = "Max Effective Dist"
        '
        'txtForcedlongRangeValue
        '
        Me.txtForcedlongRangeValue.Location = New System.Drawing.Point(126, 154)
        Me.txtForcedlongRangeValue.Name = "txtForcedlongRangeValue"
        Me.txtForcedlongRangeValue.Size = New System.Drawing.Size(51, 20)
        Me.txtForcedlongRangeValue.TabIndex = 49
        Me.txtForcedlongRangeValue.Text = "1"
        '
        'lblForcedlongRangeValue
        '
        Me.lblForcedlongRangeValue.AutoSize = True
        Me.lblForcedlongRangeValue.Location = New System.Drawing.Point(11, 155)
        Me.lblForcedlongRangeValue.Name = "lblForcedlongRangeValue"
        Me.lblForcedlongRangeValue.Size = New System.Drawing.Size(96, 13)
        Me.lblForcedlongRangeValue.TabIndex = 48
        Me.lblForcedlongRangeValue.Text = "Long Range Value"
        '
        'lblInterpStyle
        '
        Me.lblInterpStyle.AutoSize = True
        Me.lblInterpStyle.Location = New System.Drawing.Point(10, 208)
        Me.lblInterpStyle.Name = "lblInterpStyle"
        Me.lblInterpStyle.Size = New System.Drawing.Size(91, 13)
        Me.lblInterpStyle.TabIndex = 47
        Me.lblInterpStyle.Text = "Interpolation Style"
        '
        'cmbInt_Algorithm
        '
        Me.cmbInt_Algorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInt_Algorithm.FormattingEnabled = True
        Me.cmbInt_Algorithm.Items.AddRange(New Object() {"Simple", "Ordinary"})
        Me.cmbInt_Algorithm.Location = New System.Drawing.Point(107, 205)
        Me.cmbInt_Algorithm.Name = "cmbInt_Algorithm"
        Me.cmbInt_Algorithm.Size = New System.Drawing.Size(70, 21)
        Me.cmbInt_Algorithm.TabIndex = 46
        '
        'txtfuzz_factor
        '
        Me.txtfuzz_factor.Location = New System.Drawing.Point(126, 108)
        Me.txtfuzz_factor.Name = "txtfuzz_factor"
        Me.txtfuzz_factor.Size = New System.Drawing.Size(51, 20)
        Me.txtfuzz_factor.TabIndex = 45
        Me.txtfuzz_factor.Text = "1"
        '
        'lblFuzz_factor
        '
        Me.lblFuzz_factor.AutoSize = True
        Me.lblFuzz_factor.Location = New System.Drawing.Point(11, 109)
        Me.lblFuzz_factor.Name = "lblFuzz_factor"
        Me.lblFuzz_factor.Size = New System.Drawing.Size(97, 13)
        Me.lblFuzz_factor.TabIndex = 44
        Me.lblFuzz_factor.Text = "Fuzz Factor (pixels)"
        '
        'txtMaxeffectivedist
        '
        Me.txtMaxeffectivedist.Location = New System.Drawing.Point(126, 131)
        Me.txtMaxeffectivedist.Name = "txtMaxeffectivedist"
        Me.txtMaxeffectivedist.Size = New System.Drawing.Size(51, 20)
        Me.txtMaxeffectivedist.TabIndex = 43
        Me.txtMaxeffectivedist.Text = "100"
        '
        'txtMaxDist
        '
        Me.txtMaxDist.Location = New System.Drawing.Point(126, 85)
        Me.txtMaxDist.Name = "txtMaxDist"
        Me.txtMaxDist.Size = New System.Drawing.Size(51, 20)
        Me.txtMaxDist.TabIndex = 42
        Me.txtMaxDist.Text = "500"
        '
        'txtMaxStns
        '
        Me.txtMaxStns.Location = New System.Drawing.Point(126, 62)
        Me.txtMaxStns.Name = "txtMaxStns"
        Me.txtMaxStns.Size = New System.Drawing.Size(51, 20)
        Me.txtMaxStns.TabIndex = 41
        Me.txtMaxStns.Text = "10"
        '
        'txtMinStns
        '
        Me.txtMinStns.Location = New System.Drawing.Point(126, 39)
        Me.txtMinStns.Name = "txtMinStns"
        Me.txtMinStns.Size = New System.Drawing.Size(51, 20)
        Me.txtMinStns.TabIndex = 40
        Me.txtMinStns.Text = "0"
        '
        'lblMaxRatio
        '
        Me.lblMaxRatio.AutoSize = True
        Me.lblMaxRatio.Location = New System.Drawing.Point(12, 180)
        Me.lblMaxRatio.Name = "lblMaxRatio"
        Me.lblMaxRatio.Size = New System.Drawing.Size(55, 13)
        Me.lblMaxRatio.TabIndex = 39
        Me.lblMaxRatio.Text = "Max Ratio"
        '
        'lblMaxDist
        '
        Me.lblMaxDist.AutoSize = True
        Me.lblMaxDist.Location = New System.Drawing.Point(11, 88)
        Me.lblMaxDist.Name = "lblMaxDist"
        Me.lblMaxDist.Size = New System.Drawing.Size(77, 13)
        Me.lblMaxDist.TabIndex = 38
        Me.lblMaxDist.Text = "Search Radius"
        '
        'lblMaxStns
        '
        Me.lblMaxStns.AutoSize = True
        Me.lblMaxStns.Location = New System.Drawing.Point(14, 66)
        Me.lblMaxStns.Name = "lblMaxStns"
        Me.lblMaxStns.Size = New System.Drawing.Size(68, 13)
        Me.lblMaxStns.TabIndex = 37
        Me.lblMaxStns.Text = "Max Stations"
        '
        'lblMinStns
        '
        Me.lblMinStns.AutoSize = True
        Me.lblMinStns.Location = New System.Drawing.Point(14, 42)
        Me.lblMinStns.Name = "lblMinStns"
        Me.lblMinStns.Size = New System.Drawing.Size(65, 13)
        Me.lblMinStns.TabIndex = 36
        Me.lblMinStns.Text = "Min Stations"
        '
        'lblpow_wt
        '
        Me.lblpow_wt.AutoSize = True
        Me.lblpow_wt.Location = New System.Drawing.Point(14, 19)
        Me.lblpow_wt.Name = "lblpow_wt"
        Me.lblpow_wt.Size = New System.Drawing.Size(77, 13)
        Me.lblpow_wt.TabIndex = 35
        Me.lblpow_wt.Text = "Weight Power "
        '
        'txtpow_wt
        '
        Me.txtpow_wt.Location = New System.Drawing.Point(126, 16)
        Me.txtpow_wt.Name = "txtpow_wt"
        Me.txtpow_wt.Size = New System.Drawing.Size(51, 20)
        Me.txtpow_wt.TabIndex = 34
        Me.txtpow_wt.Text = "2"
        '
        'grpDefineMapLimits
        '
        Me.grpDefineMapLimits.Controls.Add(Me.btnFetchMapLimits)
        Me.grpDefineMapLimits.Controls.Add(Me.Label31)
        Me.grpDefineMapLimits.Controls.Add(Me.Label32)
        Me.grpDefineMapLimits.Controls.Add(Me.Label33)
        Me.grpDefineMapLimits.Controls.Add(Me.Label34)
        Me.grpDefineMapLimits.Controls.Add(Me.txtULX)
        Me.grpDefineMapLimits.Controls.Add(Me.txtLRY)
        Me.grpDefineMapLimits.Controls.Add(Me.txtULY)
        Me.grpDefineMapLimits.Controls.Add(Me.txtLRX)
        Me.grpDefineMapLimits.Location = New System.Drawing.Point(497, 332)
        Me.grpDefineMapLimits.Name = "grpDefineMapLimits"
        Me.grpDefineMapLimits.Size = New System.Drawing.Size(244, 163)
        Me.grpDefineMapLimits.TabIndex = 78
        Me.grpDefineMapLimits.TabStop = False
        '
        'btnFetchMapLimits
        '
        Me.btnFetchMapLimits.Location = New System.Drawing.Point(54, 15)
        Me.btnFetchMapLimits.Name = "btnFetchMapLimits"
        Me.btnFetchMapLimits.Size = New System.Drawing.Size(109, 34)
        Me.btnFetchMapLimits.TabIndex = 77
        Me.btnFetchMapLimits.Text = "Define Map Limits"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(95, 64)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(34, 13)
        Me.Label31.TabIndex = 76
        Me.Label31.Text = "UL: Y"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(184, 92)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(34, 13)
        Me.Label32.TabIndex = 75
        Me.Label32.Text = "LR: X"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(98, 119)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(34, 13)
        Me.Label33.TabIndex = 74
        Me.Label33.Text = "LR: Y"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(21, 92)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(34, 13)
        Me.Label34.TabIndex = 73
        Me.Label34.Text = "UL: X"
        '
        'txtULX
        '
        Me.txtULX.Location = New System.Drawing.Point(8, 109)
        Me.txtULX.Name = "txtULX"
        Me.txtULX.Size = New System.Drawing.Size(60, 20)
        Me.txtULX.TabIndex = 68
        '
        'txtLRY
        '
        Me.txtLRY.Location = New System.Drawing.Point(84, 136)
        Me.txtLRY.Name = "txtLRY"
        Me.txtLRY.Size = New System.Drawing.Size(60, 20)
        Me.txtLRY.TabIndex = 69
        '
        'txtULY
        '
        Me.txtULY.Location = New System.Drawing.Point(84, 81)
        Me.txtULY.Name = "txtULY"
        Me.txtULY.Size = New System.Drawing.Size(60, 20)
        Me.txtULY.TabIndex = 71
        '
        'txtLRX
        '
        Me.txtLRX.Location = New System.Drawing.Point(173, 109)
        Me.txtLRX.Name = "txtLRX"
        Me.txtLRX.Size = New System.Drawing.Size(60, 20)
        Me.txtLRX.TabIndex = 70
        '
        'chkGeoWRSIarchive
        '
        Me.chkGeoWRSIarchive.AutoSize = True
        Me.chkGeoWRSIarchive.Location = New System.Drawing.Point(493, 309)
        Me.chkGeoWRSIarchive.Name = "chkGeoWRSIarchive"
        Me.chkGeoWRSIarchive.Size = New System.Drawing.Size(148, 17)
        Me.chkGeoWRSIarchive.TabIndex = 81
        Me.chkGeoWRSIarchive.Text = "Create GeoWRSI Archive"
        Me.chkGeoWRSIarchive.UseVisualStyleBackColor = True
        Me.chkGeoWRSIarchive.Visible = False
        '
        'chkStnLocnSeparate
        '
        Me.chkStnLocnSeparate.AutoSize = True
        Me.chkStnLocnSeparate.Location = New System.Drawing.Point(495, 573)
        Me.chkStnLocnSeparate.Name = "chkStnLocnSeparate"
        Me.chkStnLocnSeparate.Size = New System.Drawing.Size(194, 17)
        Me.chkStnLocnSeparate.TabIndex = 73
        Me.chkStnLocnSeparate.Text = "Station location data in separate file"
        Me.chkStnLocnSeparate.UseVisualStyleBackColor = True
        '
        'btnShowStationLocationFile
        '
        Me.btnShowStationLocationFile.Location = New System.Drawing.Point(692, 572)
        Me.btnShowStationLocationFile.Name = "btnShowStationLocationFile"
        Me.btnShowStationLocationFile.Size = New System.Drawing.Size(46, 19)
        Me.btnShowStationLocationFile.TabIndex = 82
        Me.btnShowStationLocationFile.Text = "Show"
        Me.btnShowStationLocationFile.UseVisualStyleBackColor = True
        '
        'chkDefinePixelSize
        '
        Me.chkDefinePixelSize.AutoSize = True
        Me.chkDefinePixelSize.Location = New System.Drawing.Point(497, 541)
        Me.chkDefinePixelSize.Name = "chkDefinePixelSize"
        Me.chkDefinePixelSize.Size = New System.Drawing.Size(177, 17)
        Me.chkDefinePixelSize.TabIndex = 83
        Me.chkDefinePixelSize.Text = "Define New Pixel Size (degrees)"
        Me.chkDefinePixelSize.UseVisualStyleBackColor = True
        '
        'txtDefinePixelSize
        '
        Me.txtDefinePixelSize.Location = New System.Drawing.Point(681, 539)
        Me.txtDefinePixelSize.Name = "txtDefinePixelSize"
        Me.txtDefinePixelSize.Size = New System.Drawing.Size(60, 20)
        Me.txtDefinePixelSize.TabIndex = 78
        Me.txtDefinePixelSize.Visible = False
        '
        'lblCointerpType
        '
        Me.lblCointerpType.AutoSize = True
        Me.lblCointerpType.Location = New System.Drawing.Point(503, 510)
        Me.lblCointerpType.Name = "lblCointerpType"
        Me.lblCointerpType.Size = New System.Drawing.Size(85, 13)
        Me.lblCointerpType.TabIndex = 85
        Me.lblCointerpType.Text = "Cointerp Method"
        Me.lblCointerpType.Visible = False
        '
        'cmbCointerpType
        '
        Me.cmbCointerpType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCointerpType.FormattingEnabled = True
        Me.cmbCointerpType.Items.AddRange(New Object() {"ratio_and_anom", "ratio", "regression"})
        Me.cmbCointerpType.Location = New System.Drawing.Point(595, 507)
        Me.cmbCointerpType.Name = "cmbCointerpType"
        Me.cmbCointerpType.Size = New System.Drawing.Size(110, 21)
        Me.cmbCointerpType.TabIndex = 84
        Me.cmbCointerpType.Visible = False
        '
        'chkUnbiasBeforeIRE
        '
        Me.chkUnbiasBeforeIRE.AutoSize = True
        Me.chkUnbiasBeforeIRE.Location = New System.Drawing.Point(493, 289)
        Me.chkUnbiasBeforeIRE.Name = "chkUnbiasBeforeIRE"
        Me.chkUnbiasBeforeIRE.Size = New System.Drawing.Size(151, 17)
        Me.chkUnbiasBeforeIRE.TabIndex = 80
        Me.chkUnbiasBeforeIRE.Text = "Unbias before running IRE"
        Me.chkUnbiasBeforeIRE.UseVisualStyleBackColor = True
        Me.chkUnbiasBeforeIRE.Visible = False
        '
        'frmBatchAssist3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(471, 674)
        Me.Controls.Add(Me.lblCointerpType)
        Me.Controls.Add(Me.cmbCointerpType)
        Me.Controls.Add(Me.txtDefinePixelSize)
        Me.Controls.Add(Me.chkDefinePixelSize)
        Me.Controls.Add(Me.btnShowStationLocationFile)
        Me.Controls.Add(Me.chkStnLocnSeparate)
        Me.Controls.Add(Me.grpDefineMapLimits)
        Me.Controls.Add(Me.chkGeoWRSIarchive)
        Me.Controls.Add(Me.chkUnbiasBeforeIRE)
        Me.Controls.Add(Me.grpInterpolationOptions)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.GroupBoxOutputs)
        Me.Controls.Add(Me.GroupBoxStations)
        Me.Controls.Add(Me.GroupBoxGrids)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmBatchAssist3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Step 3: Batch Assistant"
        Me.GroupBoxGrids.ResumeLayout(False)
        Me.GroupBoxGrids.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxStations.ResumeLayout(False)
        Me.GroupBoxStations.PerformLayout()
        Me.GroupBoxOutputs.ResumeLayout(False)
        Me.GroupBoxOutputs.PerformLayout()
        Me.grpInterpolationOptions.ResumeLayout(False)
        Me.grpInterpolationOptions.PerformLayout()
        Me.grpDefineMapLimits.ResumeLayout(False)
        Me.grpDefineMapLimits.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
