<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalcAnomalies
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
        Me.components = New System.ComponentModel.Container()
        Me.ToDekNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.FromDekNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.lblnumDekads = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNumDekads = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox()
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox()
        Me.cmbDekadFrom = New System.Windows.Forms.ComboBox()
        Me.lblDekadFrom = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.cmbYearTo = New System.Windows.Forms.ComboBox()
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox()
        Me.cmbDekadTo = New System.Windows.Forms.ComboBox()
        Me.lblDekadTo = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkOutputDefaults = New System.Windows.Forms.CheckBox()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cmbCurrDateFormat = New System.Windows.Forms.ComboBox()
        Me.txtCurrSuffix = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCurrPrefix = New System.Windows.Forms.TextBox()
        Me.lblDataFolder = New System.Windows.Forms.Label()
        Me.txtCurrFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseDataFolder = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtCurrMissingTo = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtCurrMissingFrom = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnDuplicateFolders = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtAvgMissingTo = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtAvgMissingFrom = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbAvgDateFormat = New System.Windows.Forms.ComboBox()
        Me.btnBrowseAvgDataFolder = New System.Windows.Forms.Button()
        Me.txtAvgSuffix = New System.Windows.Forms.TextBox()
        Me.txtAvgFolder = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtAvgPrefix = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtoutputprefix = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtOutMissing = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.rdbPctAvg = New System.Windows.Forms.RadioButton()
        Me.rdbPctAnom = New System.Windows.Forms.RadioButton()
        Me.rdbAnom = New System.Windows.Forms.RadioButton()
        Me.chkCumulative = New System.Windows.Forms.CheckBox()
        CType(Me.ToDekNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromDekNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToDekNumericUpDown
        '
        Me.ToDekNumericUpDown.Location = New System.Drawing.Point(224, 128)
        Me.ToDekNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.ToDekNumericUpDown.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.ToDekNumericUpDown.Name = "ToDekNumericUpDown"
        Me.ToDekNumericUpDown.Size = New System.Drawing.Size(16, 20)
        Me.ToDekNumericUpDown.TabIndex = 120
        '
        'FromDekNumericUpDown
        '
        Me.FromDekNumericUpDown.Location = New System.Drawing.Point(224, 40)
        Me.FromDekNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.FromDekNumericUpDown.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.FromDekNumericUpDown.Name = "FromDekNumericUpDown"
        Me.FromDekNumericUpDown.Size = New System.Drawing.Size(16, 20)
        Me.FromDekNumericUpDown.TabIndex = 119
        '
        'lblnumDekads
        '
        Me.lblnumDekads.AutoSize = True
        Me.lblnumDekads.Location = New System.Drawing.Point(134, 82)
        Me.lblnumDekads.Name = "lblnumDekads"
        Me.lblnumDekads.Size = New System.Drawing.Size(42, 13)
        Me.lblnumDekads.TabIndex = 118
        Me.lblnumDekads.Text = "dekads"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 117
        Me.Label1.Text = "For previous"
        '
        'txtNumDekads
        '
        Me.txtNumDekads.Location = New System.Drawing.Point(85, 75)
        Me.txtNumDekads.Name = "txtNumDekads"
        Me.txtNumDekads.Size = New System.Drawing.Size(48, 20)
        Me.txtNumDekads.TabIndex = 116
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(10, 130)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 13)
        Me.lblTo.TabIndex = 115
        Me.lblTo.Text = "To"
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(150, 39)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom.TabIndex = 114
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthFrom.Location = New System.Drawing.Point(96, 39)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthFrom.TabIndex = 113
        '
        'cmbDekadFrom
        '
        Me.cmbDekadFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadFrom.FormattingEnabled = True
        Me.cmbDekadFrom.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadFrom.Location = New System.Drawing.Point(40, 39)
        Me.cmbDekadFrom.Name = "cmbDekadFrom"
        Me.cmbDekadFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadFrom.TabIndex = 112
        '
        'lblDekadFrom
        '
        Me.lblDekadFrom.AutoSize = True
        Me.lblDekadFrom.Location = New System.Drawing.Point(37, 22)
        Me.lblDekadFrom.Name = "lblDekadFrom"
        Me.lblDekadFrom.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadFrom.TabIndex = 110
        Me.lblDekadFrom.Text = "Dekad"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(150, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 109
        Me.Label3.Text = "Year"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(96, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 111
        Me.Label4.Text = "Month"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(0, 42)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom.TabIndex = 108
        Me.lblFrom.Text = "From"
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(148, 127)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo.TabIndex = 106
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthTo.Location = New System.Drawing.Point(94, 127)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthTo.TabIndex = 105
        '
        'cmbDekadTo
        '
        Me.cmbDekadTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadTo.FormattingEnabled = True
        Me.cmbDekadTo.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadTo.Location = New System.Drawing.Point(40, 127)
        Me.cmbDekadTo.Name = "cmbDekadTo"
        Me.cmbDekadTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadTo.TabIndex = 104
        '
        'lblDekadTo
        '
        Me.lblDekadTo.AutoSize = True
        Me.lblDekadTo.Location = New System.Drawing.Point(37, 110)
        Me.lblDekadTo.Name = "lblDekadTo"
        Me.lblDekadTo.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadTo.TabIndex = 102
        Me.lblDekadTo.Text = "Dekad"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(148, 110)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 101
        Me.Label5.Text = "Year"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(94, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 103
        Me.Label7.Text = "Month"
        '
        'chkOutputDefaults
        '
        Me.chkOutputDefaults.AutoSize = True
        Me.chkOutputDefaults.Location = New System.Drawing.Point(139, 21)
        Me.chkOutputDefaults.Name = "chkOutputDefaults"
        Me.chkOutputDefaults.Size = New System.Drawing.Size(137, 17)
        Me.chkOutputDefaults.TabIndex = 126
        Me.chkOutputDefaults.Text = "Use GeoCLIM defaults"
        Me.chkOutputDefaults.UseVisualStyleBackColor = True
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(9, 39)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(267, 20)
        Me.txtOutputFolder.TabIndex = 123
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 124
        Me.Label6.Text = "Output Folder"
        '
        'btnBrowseOutputFolder
        '
        Me.btnBrowseOutputFolder.Location = New System.Drawing.Point(282, 40)
        Me.btnBrowseOutputFolder.Name = "btnBrowseOutputFolder"
        Me.btnBrowseOutputFolder.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseOutputFolder.TabIndex = 125
        Me.btnBrowseOutputFolder.Text = "Browse"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(499, 344)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(78, 27)
        Me.btnOK.TabIndex = 122
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(637, 344)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(76, 27)
        Me.btnClose.TabIndex = 121
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cmbCurrDateFormat
        '
        Me.cmbCurrDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrDateFormat.FormattingEnabled = True
        Me.cmbCurrDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)", "2-digit year; 2-digit month; 1-digit dekad", "2-digit year; 2-digit dekad (01-36)", "4-digit year; 2-digit month (01-12)", "2-digit year; 2-digit month (01-12)"})
        Me.cmbCurrDateFormat.Location = New System.Drawing.Point(84, 88)
        Me.cmbCurrDateFormat.Name = "cmbCurrDateFormat"
        Me.cmbCurrDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbCurrDateFormat.TabIndex = 131
        '
        'txtCurrSuffix
        '
        Me.txtCurrSuffix.Location = New System.Drawing.Point(306, 89)
        Me.txtCurrSuffix.Name = "txtCurrSuffix"
        Me.txtCurrSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtCurrSuffix.TabIndex = 132
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(303, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 135
        Me.Label2.Text = "Suffix"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(81, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 134
        Me.Label8.Text = "Date Format"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 133
        Me.Label9.Text = "Prefix"
        '
        'txtCurrPrefix
        '
        Me.txtCurrPrefix.Location = New System.Drawing.Point(9, 89)
        Me.txtCurrPrefix.Name = "txtCurrPrefix"
        Me.txtCurrPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtCurrPrefix.TabIndex = 130
        '
        'lblDataFolder
        '
        Me.lblDataFolder.AutoSize = True
        Me.lblDataFolder.Location = New System.Drawing.Point(9, 22)
        Me.lblDataFolder.Name = "lblDataFolder"
        Me.lblDataFolder.Size = New System.Drawing.Size(153, 13)
        Me.lblDataFolder.TabIndex = 129
        Me.lblDataFolder.Text = "Specify folder with current data"
        '
        'txtCurrFolder
        '
        Me.txtCurrFolder.Location = New System.Drawing.Point(9, 39)
        Me.txtCurrFolder.Name = "txtCurrFolder"
        Me.txtCurrFolder.Size = New System.Drawing.Size(300, 20)
        Me.txtCurrFolder.TabIndex = 128
        '
        'btnBrowseDataFolder
        '
        Me.btnBrowseDataFolder.Location = New System.Drawing.Point(315, 39)
        Me.btnBrowseDataFolder.Name = "btnBrowseDataFolder"
        Me.btnBrowseDataFolder.Size = New System.Drawing.Size(58, 24)
        Me.btnBrowseDataFolder.TabIndex = 127
        Me.btnBrowseDataFolder.Text = "Browse"
        Me.btnBrowseDataFolder.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtCurrMissingTo)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtCurrMissingFrom)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.btnDuplicateFolders)
        Me.GroupBox1.Controls.Add(Me.lblDataFolder)
        Me.GroupBox1.Controls.Add(Me.cmbCurrDateFormat)
        Me.GroupBox1.Controls.Add(Me.btnBrowseDataFolder)
        Me.GroupBox1.Controls.Add(Me.txtCurrSuffix)
        Me.GroupBox1.Controls.Add(Me.txtCurrFolder)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtCurrPrefix)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 22)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 150)
        Me.GroupBox1.TabIndex = 136
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Current Data"
        '
        'txtCurrMissingTo
        '
        Me.txtCurrMissingTo.Location = New System.Drawing.Point(232, 122)
        Me.txtCurrMissingTo.Name = "txtCurrMissingTo"
        Me.txtCurrMissingTo.Size = New System.Drawing.Size(51, 20)
        Me.txtCurrMissingTo.TabIndex = 139
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(207, 125)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(23, 13)
        Me.Label16.TabIndex = 140
        Me.Label16.Text = "To:"
        '
        'txtCurrMissingFrom
        '
        Me.txtCurrMissingFrom.Location = New System.Drawing.Point(136, 122)
        Me.txtCurrMissingFrom.Name = "txtCurrMissingFrom"
        Me.txtCurrMissingFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtCurrMissingFrom.TabIndex = 137
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(27, 125)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(109, 13)
        Me.Label15.TabIndex = 138
        Me.Label15.Text = "Missing Values: From:"
        '
        'btnDuplicateFolders
        '
        Me.btnDuplicateFolders.Font = New System.Drawing.Font("Microsoft Sans Serif", 5.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDuplicateFolders.Location = New System.Drawing.Point(315, 15)
        Me.btnDuplicateFolders.Name = "btnDuplicateFolders"
        Me.btnDuplicateFolders.Size = New System.Drawing.Size(58, 18)
        Me.btnDuplicateFolders.TabIndex = 136
        Me.btnDuplicateFolders.Text = "Copy"
        Me.btnDuplicateFolders.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtAvgMissingTo)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.txtAvgMissingFrom)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.cmbAvgDateFormat)
        Me.GroupBox2.Controls.Add(Me.btnBrowseAvgDataFolder)
        Me.GroupBox2.Controls.Add(Me.txtAvgSuffix)
        Me.GroupBox2.Controls.Add(Me.txtAvgFolder)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.txtAvgPrefix)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 194)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(384, 151)
        Me.GroupBox2.TabIndex = 137
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Average Data"
        '
        'txtAvgMissingTo
        '
        Me.txtAvgMissingTo.Location = New System.Drawing.Point(232, 122)
        Me.txtAvgMissingTo.Name = "txtAvgMissingTo"
        Me.txtAvgMissingTo.Size = New System.Drawing.Size(51, 20)
        Me.txtAvgMissingTo.TabIndex = 143
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(207, 125)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(23, 13)
        Me.Label17.TabIndex = 144
        Me.Label17.Text = "To:"
        '
        'txtAvgMissingFrom
        '
        Me.txtAvgMissingFrom.Location = New System.Drawing.Point(136, 122)
        Me.txtAvgMissingFrom.Name = "txtAvgMissingFrom"
        Me.txtAvgMissingFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtAvgMissingFrom.TabIndex = 141
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(27, 125)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(109, 13)
        Me.Label18.TabIndex = 142
        Me.Label18.Text = "Missing Values: From:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(159, 13)
        Me.Label10.TabIndex = 129
        Me.Label10.Text = "Specify folder with average data"
        '
        'cmbAvgDateFormat
        '
        Me.cmbAvgDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAvgDateFormat.FormattingEnabled = True
        Me.cmbAvgDateFormat.Items.AddRange(New Object() {"2-digit month; 1-digit dekad [Averages]", "2-digit dekad (01-36) [Averages]", "1-or-2-digit dekad (1-36) [Averages]", "2-digit month (01-12) [Averages]", "1-digit month (1-12) [Averages]"})
        Me.cmbAvgDateFormat.Location = New System.Drawing.Point(84, 88)
        Me.cmbAvgDateFormat.Name = "cmbAvgDateFormat"
        Me.cmbAvgDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbAvgDateFormat.TabIndex = 131
        '
        'btnBrowseAvgDataFolder
        '
        Me.btnBrowseAvgDataFolder.Location = New System.Drawing.Point(315, 39)
        Me.btnBrowseAvgDataFolder.Name = "btnBrowseAvgDataFolder"
        Me.btnBrowseAvgDataFolder.Size = New System.Drawing.Size(58, 24)
        Me.btnBrowseAvgDataFolder.TabIndex = 127
        Me.btnBrowseAvgDataFolder.Text = "Browse"
        Me.btnBrowseAvgDataFolder.UseVisualStyleBackColor = True
        '
        'txtAvgSuffix
        '
        Me.txtAvgSuffix.Location = New System.Drawing.Point(306, 89)
        Me.txtAvgSuffix.Name = "txtAvgSuffix"
        Me.txtAvgSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtAvgSuffix.TabIndex = 132
        '
        'txtAvgFolder
        '
        Me.txtAvgFolder.Location = New System.Drawing.Point(9, 39)
        Me.txtAvgFolder.Name = "txtAvgFolder"
        Me.txtAvgFolder.Size = New System.Drawing.Size(300, 20)
        Me.txtAvgFolder.TabIndex = 128
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(303, 71)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 135
        Me.Label11.Text = "Suffix"
        '
        'txtAvgPrefix
        '
        Me.txtAvgPrefix.Location = New System.Drawing.Point(9, 89)
        Me.txtAvgPrefix.Name = "txtAvgPrefix"
        Me.txtAvgPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtAvgPrefix.TabIndex = 130
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(81, 72)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 13)
        Me.Label12.TabIndex = 134
        Me.Label12.Text = "Date Format"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 70)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(33, 13)
        Me.Label13.TabIndex = 133
        Me.Label13.Text = "Prefix"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblDekadFrom)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.lblDekadTo)
        Me.GroupBox3.Controls.Add(Me.cmbDekadTo)
        Me.GroupBox3.Controls.Add(Me.cmbMonthTo)
        Me.GroupBox3.Controls.Add(Me.cmbYearTo)
        Me.GroupBox3.Controls.Add(Me.lblFrom)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.ToDekNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.FromDekNumericUpDown)
        Me.GroupBox3.Controls.Add(Me.cmbDekadFrom)
        Me.GroupBox3.Controls.Add(Me.lblnumDekads)
        Me.GroupBox3.Controls.Add(Me.cmbMonthFrom)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cmbYearFrom)
        Me.GroupBox3.Controls.Add(Me.txtNumDekads)
        Me.GroupBox3.Controls.Add(Me.lblTo)
        Me.GroupBox3.Location = New System.Drawing.Point(421, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(251, 160)
        Me.GroupBox3.TabIndex = 138
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select Analysis Dates"
        '
        'txtoutputprefix
        '
        Me.txtoutputprefix.Location = New System.Drawing.Point(9, 88)
        Me.txtoutputprefix.Name = "txtoutputprefix"
        Me.txtoutputprefix.Size = New System.Drawing.Size(66, 20)
        Me.txtoutputprefix.TabIndex = 136
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 71)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 13)
        Me.Label14.TabIndex = 137
        Me.Label14.Text = "Output Prefix"
        '
        'txtOutMissing
        '
        Me.txtOutMissing.Location = New System.Drawing.Point(237, 88)
        Me.txtOutMissing.Name = "txtOutMissing"
        Me.txtOutMissing.Size = New System.Drawing.Size(51, 20)
        Me.txtOutMissing.TabIndex = 145
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(121, 91)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(110, 13)
        Me.Label20.TabIndex = 146
        Me.Label20.Text = "Output Missing Value:"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.txtOutMissing)
        Me.GroupBox4.Controls.Add(Me.btnBrowseOutputFolder)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.txtOutputFolder)
        Me.GroupBox4.Controls.Add(Me.txtoutputprefix)
        Me.GroupBox4.Controls.Add(Me.chkOutputDefaults)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Location = New System.Drawing.Point(421, 194)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(366, 128)
        Me.GroupBox4.TabIndex = 147
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Output Data"
        '
        'Timer1
        '
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.rdbPctAvg)
        Me.GroupBox5.Controls.Add(Me.rdbPctAnom)
        Me.GroupBox5.Controls.Add(Me.rdbAnom)
        Me.GroupBox5.Location = New System.Drawing.Point(692, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(95, 112)
        Me.GroupBox5.TabIndex = 148
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Analysis"
        '
        'rdbPctAvg
        '
        Me.rdbPctAvg.AutoSize = True
        Me.rdbPctAvg.Location = New System.Drawing.Point(8, 75)
        Me.rdbPctAvg.Name = "rdbPctAvg"
        Me.rdbPctAvg.Size = New System.Drawing.Size(63, 17)
        Me.rdbPctAvg.TabIndex = 2
        Me.rdbPctAvg.TabStop = True
        Me.rdbPctAvg.Text = "Pct Avg"
        Me.rdbPctAvg.UseVisualStyleBackColor = True
        '
        'rdbPctAnom
        '
        Me.rdbPctAnom.AutoSize = True
        Me.rdbPctAnom.Location = New System.Drawing.Point(8, 47)
        Me.rdbPctAnom.Name = "rdbPctAnom"
        Me.rdbPctAnom.Size = New System.Drawing.Size(71, 17)
        Me.rdbPctAnom.TabIndex = 1
        Me.rdbPctAnom.TabStop = True
        Me.rdbPctAnom.Text = "Pct Anom"
        Me.rdbPctAnom.UseVisualStyleBackColor = True
        '
        'rdbAnom
        '
        Me.rdbAnom.AutoSize = True
        Me.rdbAnom.Location = New System.Drawing.Point(7, 21)
        Me.rdbAnom.Name = "rdbAnom"
        Me.rdbAnom.Size = New System.Drawing.Size(65, 17)
        Me.rdbAnom.TabIndex = 0
        Me.rdbAnom.TabStop = True
        Me.rdbAnom.Text = "Anomaly"
        Me.rdbAnom.UseVisualStyleBackColor = True
        '
        'chkCumulative
        '
        Me.chkCumulative.AutoSize = True
        Me.chkCumulative.Location = New System.Drawing.Point(694, 133)
        Me.chkCumulative.Name = "chkCumulative"
        Me.chkCumulative.Size = New System.Drawing.Size(78, 17)
        Me.chkCumulative.TabIndex = 149
        Me.chkCumulative.Text = "Cumulative"
        Me.chkCumulative.UseVisualStyleBackColor = True
        '
        'frmCalcAnomalies
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(803, 380)
        Me.Controls.Add(Me.chkCumulative)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnClose)
        Me.Name = "frmCalcAnomalies"
        Me.Text = "Calculate Anomalies & Pct of Averages"
        CType(Me.ToDekNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromDekNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToDekNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents FromDekNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblnumDekads As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNumDekads As System.Windows.Forms.TextBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadFrom As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadTo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkOutputDefaults As System.Windows.Forms.CheckBox
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cmbCurrDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txtCurrSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtCurrPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblDataFolder As System.Windows.Forms.Label
    Friend WithEvents txtCurrFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseDataFolder As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbAvgDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents btnBrowseAvgDataFolder As System.Windows.Forms.Button
    Friend WithEvents txtAvgSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtAvgFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtAvgPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnDuplicateFolders As System.Windows.Forms.Button
    Friend WithEvents txtoutputprefix As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtCurrMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtCurrMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtAvgMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtAvgMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtOutMissing As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbPctAnom As System.Windows.Forms.RadioButton
    Friend WithEvents rdbAnom As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPctAvg As System.Windows.Forms.RadioButton
    Friend WithEvents chkCumulative As System.Windows.Forms.CheckBox
End Class
