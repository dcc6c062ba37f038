<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewDrySpells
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoWetSpells = New System.Windows.Forms.RadioButton()
        Me.rdoDrySpells = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdoViewLengthOfSpell = New System.Windows.Forms.RadioButton()
        Me.rdoViewStartOfSpell = New System.Windows.Forms.RadioButton()
        Me.btnViewSpells = New System.Windows.Forms.Button()
        Me.lblThres = New System.Windows.Forms.Label()
        Me.txtThreshold = New System.Windows.Forms.TextBox()
        Me.chkSearchAfterSOS = New System.Windows.Forms.CheckBox()
        Me.FromDekNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox()
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox()
        Me.cmbDekadFrom = New System.Windows.Forms.ComboBox()
        Me.lblDekadFrom = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToDekNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.cmbYearTo = New System.Windows.Forms.ComboBox()
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox()
        Me.cmbDekadTo = New System.Windows.Forms.ComboBox()
        Me.lblDekadTo = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdoDekad = New System.Windows.Forms.RadioButton()
        Me.rdoDay = New System.Windows.Forms.RadioButton()
        Me.cmbRegion = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbOutputArrangement = New System.Windows.Forms.ComboBox()
        Me.cmbSeverity = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkSearchBeforeEOS = New System.Windows.Forms.CheckBox()
        Me.txtOutputPrefix = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMinSpellLength = New System.Windows.Forms.TextBox()
        Me.lblMinSpellLength = New System.Windows.Forms.Label()
        Me.cmbDataType = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.lblDataFolder = New System.Windows.Forms.Label()
        Me.btnDataFolder = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.FromDekNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ToDekNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoWetSpells)
        Me.GroupBox1.Controls.Add(Me.rdoDrySpells)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 67)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Analyze"
        '
        'rdoWetSpells
        '
        Me.rdoWetSpells.AutoSize = True
        Me.rdoWetSpells.Location = New System.Drawing.Point(8, 41)
        Me.rdoWetSpells.Name = "rdoWetSpells"
        Me.rdoWetSpells.Size = New System.Drawing.Size(76, 17)
        Me.rdoWetSpells.TabIndex = 1
        Me.rdoWetSpells.Text = "Wet Spells"
        Me.rdoWetSpells.UseVisualStyleBackColor = True
        '
        'rdoDrySpells
        '
        Me.rdoDrySpells.AutoSize = True
        Me.rdoDrySpells.Checked = True
        Me.rdoDrySpells.Location = New System.Drawing.Point(8, 18)
        Me.rdoDrySpells.Name = "rdoDrySpells"
        Me.rdoDrySpells.Size = New System.Drawing.Size(72, 17)
        Me.rdoDrySpells.TabIndex = 0
        Me.rdoDrySpells.TabStop = True
        Me.rdoDrySpells.Text = "Dry Spells"
        Me.rdoDrySpells.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RadioButton1)
        Me.GroupBox3.Controls.Add(Me.rdoViewLengthOfSpell)
        Me.GroupBox3.Controls.Add(Me.rdoViewStartOfSpell)
        Me.GroupBox3.Location = New System.Drawing.Point(196, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(136, 87)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Quick View"
        '
        'rdoViewLengthOfSpell
        '
        Me.rdoViewLengthOfSpell.AutoSize = True
        Me.rdoViewLengthOfSpell.Location = New System.Drawing.Point(8, 41)
        Me.rdoViewLengthOfSpell.Name = "rdoViewLengthOfSpell"
        Me.rdoViewLengthOfSpell.Size = New System.Drawing.Size(96, 17)
        Me.rdoViewLengthOfSpell.TabIndex = 1
        Me.rdoViewLengthOfSpell.Text = "Length of Spell"
        Me.rdoViewLengthOfSpell.UseVisualStyleBackColor = True
        '
        'rdoViewStartOfSpell
        '
        Me.rdoViewStartOfSpell.AutoSize = True
        Me.rdoViewStartOfSpell.Checked = True
        Me.rdoViewStartOfSpell.Location = New System.Drawing.Point(8, 18)
        Me.rdoViewStartOfSpell.Name = "rdoViewStartOfSpell"
        Me.rdoViewStartOfSpell.Size = New System.Drawing.Size(85, 17)
        Me.rdoViewStartOfSpell.TabIndex = 0
        Me.rdoViewStartOfSpell.TabStop = True
        Me.rdoViewStartOfSpell.Text = "Start of Spell"
        Me.rdoViewStartOfSpell.UseVisualStyleBackColor = True
        '
        'btnViewSpells
        '
        Me.btnViewSpells.Location = New System.Drawing.Point(385, 20)
        Me.btnViewSpells.Name = "btnViewSpells"
        Me.btnViewSpells.Size = New System.Drawing.Size(61, 23)
        Me.btnViewSpells.TabIndex = 4
        Me.btnViewSpells.Text = "View"
        Me.btnViewSpells.UseVisualStyleBackColor = True
        '
        'lblThres
        '
        Me.lblThres.AutoSize = True
        Me.lblThres.Location = New System.Drawing.Point(191, 103)
        Me.lblThres.Name = "lblThres"
        Me.lblThres.Size = New System.Drawing.Size(182, 13)
        Me.lblThres.TabIndex = 5
        Me.lblThres.Text = "Maximum Threshold for Dryness (mm)"
        '
        'txtThreshold
        '
        Me.txtThreshold.Location = New System.Drawing.Point(194, 120)
        Me.txtThreshold.Name = "txtThreshold"
        Me.txtThreshold.Size = New System.Drawing.Size(116, 20)
        Me.txtThreshold.TabIndex = 6
        Me.txtThreshold.Text = "10"
        '
        'chkSearchAfterSOS
        '
        Me.chkSearchAfterSOS.AutoSize = True
        Me.chkSearchAfterSOS.Checked = True
        Me.chkSearchAfterSOS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSearchAfterSOS.Location = New System.Drawing.Point(201, 239)
        Me.chkSearchAfterSOS.Name = "chkSearchAfterSOS"
        Me.chkSearchAfterSOS.Size = New System.Drawing.Size(156, 17)
        Me.chkSearchAfterSOS.TabIndex = 7
        Me.chkSearchAfterSOS.Text = "Search after start of season"
        Me.chkSearchAfterSOS.UseVisualStyleBackColor = True
        '
        'FromDekNumericUpDown
        '
        Me.FromDekNumericUpDown.Location = New System.Drawing.Point(229, 37)
        Me.FromDekNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.FromDekNumericUpDown.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.FromDekNumericUpDown.Name = "FromDekNumericUpDown"
        Me.FromDekNumericUpDown.Size = New System.Drawing.Size(16, 20)
        Me.FromDekNumericUpDown.TabIndex = 107
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(155, 36)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom.TabIndex = 106
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthFrom.Location = New System.Drawing.Point(101, 36)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthFrom.TabIndex = 105
        '
        'cmbDekadFrom
        '
        Me.cmbDekadFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadFrom.FormattingEnabled = True
        Me.cmbDekadFrom.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadFrom.Location = New System.Drawing.Point(45, 36)
        Me.cmbDekadFrom.Name = "cmbDekadFrom"
        Me.cmbDekadFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadFrom.TabIndex = 104
        '
        'lblDekadFrom
        '
        Me.lblDekadFrom.AutoSize = True
        Me.lblDekadFrom.Location = New System.Drawing.Point(42, 19)
        Me.lblDekadFrom.Name = "lblDekadFrom"
        Me.lblDekadFrom.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadFrom.TabIndex = 102
        Me.lblDekadFrom.Text = "Dekad"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(155, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 101
        Me.Label3.Text = "Year"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(101, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 103
        Me.Label4.Text = "Month"
        '
        'ToDekNumericUpDown
        '
        Me.ToDekNumericUpDown.Location = New System.Drawing.Point(228, 92)
        Me.ToDekNumericUpDown.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.ToDekNumericUpDown.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.ToDekNumericUpDown.Name = "ToDekNumericUpDown"
        Me.ToDekNumericUpDown.Size = New System.Drawing.Size(16, 20)
        Me.ToDekNumericUpDown.TabIndex = 115
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(152, 91)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo.TabIndex = 113
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthTo.Location = New System.Drawing.Point(98, 91)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthTo.TabIndex = 112
        '
        'cmbDekadTo
        '
        Me.cmbDekadTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadTo.FormattingEnabled = True
        Me.cmbDekadTo.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadTo.Location = New System.Drawing.Point(44, 91)
        Me.cmbDekadTo.Name = "cmbDekadTo"
        Me.cmbDekadTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadTo.TabIndex = 111
        '
        'lblDekadTo
        '
        Me.lblDekadTo.AutoSize = True
        Me.lblDekadTo.Location = New System.Drawing.Point(41, 74)
        Me.lblDekadTo.Name = "lblDekadTo"
        Me.lblDekadTo.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadTo.TabIndex = 109
        Me.lblDekadTo.Text = "Dekad"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(152, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 108
        Me.Label5.Text = "Year"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(98, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 110
        Me.Label7.Text = "Month"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdoDekad)
        Me.GroupBox4.Controls.Add(Me.rdoDay)
        Me.GroupBox4.Enabled = False
        Me.GroupBox4.Location = New System.Drawing.Point(23, 85)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(136, 61)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Analysis Time Periods"
        '
        'rdoDekad
        '
        Me.rdoDekad.AutoSize = True
        Me.rdoDekad.Checked = True
        Me.rdoDekad.Location = New System.Drawing.Point(8, 41)
        Me.rdoDekad.Name = "rdoDekad"
        Me.rdoDekad.Size = New System.Drawing.Size(57, 17)
        Me.rdoDekad.TabIndex = 1
        Me.rdoDekad.TabStop = True
        Me.rdoDekad.Text = "Dekad"
        Me.rdoDekad.UseVisualStyleBackColor = True
        '
        'rdoDay
        '
        Me.rdoDay.AutoSize = True
        Me.rdoDay.Location = New System.Drawing.Point(8, 18)
        Me.rdoDay.Name = "rdoDay"
        Me.rdoDay.Size = New System.Drawing.Size(44, 17)
        Me.rdoDay.TabIndex = 0
        Me.rdoDay.Text = "Day"
        Me.rdoDay.UseVisualStyleBackColor = True
        '
        'cmbRegion
        '
        Me.cmbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegion.FormattingEnabled = True
        Me.cmbRegion.Location = New System.Drawing.Point(194, 165)
        Me.cmbRegion.Name = "cmbRegion"
        Me.cmbRegion.Size = New System.Drawing.Size(163, 21)
        Me.cmbRegion.TabIndex = 117
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(191, 148)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 116
        Me.Label14.Text = "Region"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.lblTo)
        Me.GroupBox5.Controls.Add(Me.lblDekadFrom)
        Me.GroupBox5.Controls.Add(Me.lblFrom)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.ToDekNumericUpDown)
        Me.GroupBox5.Controls.Add(Me.cmbDekadFrom)
        Me.GroupBox5.Controls.Add(Me.cmbYearTo)
        Me.GroupBox5.Controls.Add(Me.cmbMonthFrom)
        Me.GroupBox5.Controls.Add(Me.cmbMonthTo)
        Me.GroupBox5.Controls.Add(Me.cmbYearFrom)
        Me.GroupBox5.Controls.Add(Me.cmbDekadTo)
        Me.GroupBox5.Controls.Add(Me.FromDekNumericUpDown)
        Me.GroupBox5.Controls.Add(Me.lblDekadTo)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Location = New System.Drawing.Point(196, 281)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(252, 123)
        Me.GroupBox5.TabIndex = 118
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Search between dates:"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(16, 94)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 13)
        Me.lblTo.TabIndex = 120
        Me.lblTo.Text = "To"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(5, 38)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom.TabIndex = 119
        Me.lblFrom.Text = "From"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(385, 59)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(61, 23)
        Me.btnClose.TabIndex = 119
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 258)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 13)
        Me.Label1.TabIndex = 120
        Me.Label1.Text = "Output Format Arrangement"
        '
        'cmbOutputArrangement
        '
        Me.cmbOutputArrangement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOutputArrangement.FormattingEnabled = True
        Me.cmbOutputArrangement.Items.AddRange(New Object() {"Arrange by Severity", "Arrange by Date"})
        Me.cmbOutputArrangement.Location = New System.Drawing.Point(26, 275)
        Me.cmbOutputArrangement.Name = "cmbOutputArrangement"
        Me.cmbOutputArrangement.Size = New System.Drawing.Size(134, 21)
        Me.cmbOutputArrangement.TabIndex = 121
        '
        'cmbSeverity
        '
        Me.cmbSeverity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeverity.FormattingEnabled = True
        Me.cmbSeverity.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cmbSeverity.Location = New System.Drawing.Point(385, 165)
        Me.cmbSeverity.Name = "cmbSeverity"
        Me.cmbSeverity.Size = New System.Drawing.Size(65, 21)
        Me.cmbSeverity.TabIndex = 122
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(382, 148)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 123
        Me.Label2.Text = "Severity"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(26, 414)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(347, 20)
        Me.txtOutputFolder.TabIndex = 125
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 397)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 13)
        Me.Label6.TabIndex = 124
        Me.Label6.Text = "Output Folder"
        '
        'btnBrowseOutputFolder
        '
        Me.btnBrowseOutputFolder.Location = New System.Drawing.Point(386, 410)
        Me.btnBrowseOutputFolder.Name = "btnBrowseOutputFolder"
        Me.btnBrowseOutputFolder.Size = New System.Drawing.Size(59, 24)
        Me.btnBrowseOutputFolder.TabIndex = 126
        Me.btnBrowseOutputFolder.Text = "Browse"
        Me.btnBrowseOutputFolder.UseVisualStyleBackColor = True
        '
        'chkSearchBeforeEOS
        '
        Me.chkSearchBeforeEOS.AutoSize = True
        Me.chkSearchBeforeEOS.Checked = True
        Me.chkSearchBeforeEOS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSearchBeforeEOS.Location = New System.Drawing.Point(201, 258)
        Me.chkSearchBeforeEOS.Name = "chkSearchBeforeEOS"
        Me.chkSearchBeforeEOS.Size = New System.Drawing.Size(163, 17)
        Me.chkSearchBeforeEOS.TabIndex = 127
        Me.chkSearchBeforeEOS.Text = "Search before end of season"
        Me.chkSearchBeforeEOS.UseVisualStyleBackColor = True
        '
        'txtOutputPrefix
        '
        Me.txtOutputPrefix.Location = New System.Drawing.Point(26, 367)
        Me.txtOutputPrefix.Name = "txtOutputPrefix"
        Me.txtOutputPrefix.Size = New System.Drawing.Size(138, 20)
        Me.txtOutputPrefix.TabIndex = 129
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(23, 350)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 128
        Me.Label8.Text = "Output Prefix"
        '
        'txtMinSpellLength
        '
        Me.txtMinSpellLength.Location = New System.Drawing.Point(26, 320)
        Me.txtMinSpellLength.Name = "txtMinSpellLength"
        Me.txtMinSpellLength.Size = New System.Drawing.Size(80, 20)
        Me.txtMinSpellLength.TabIndex = 131
        '
        'lblMinSpellLength
        '
        Me.lblMinSpellLength.AutoSize = True
        Me.lblMinSpellLength.Location = New System.Drawing.Point(23, 303)
        Me.lblMinSpellLength.Name = "lblMinSpellLength"
        Me.lblMinSpellLength.Size = New System.Drawing.Size(89, 13)
        Me.lblMinSpellLength.TabIndex = 130
        Me.lblMinSpellLength.Text = "Min. Spell Length"
        '
        'cmbDataType
        '
        Me.cmbDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataType.FormattingEnabled = True
        Me.cmbDataType.Items.AddRange(New Object() {"Rainfall", "Soil Moisture"})
        Me.cmbDataType.Location = New System.Drawing.Point(23, 176)
        Me.cmbDataType.Name = "cmbDataType"
        Me.cmbDataType.Size = New System.Drawing.Size(128, 21)
        Me.cmbDataType.TabIndex = 123
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(20, 159)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 13)
        Me.Label9.TabIndex = 122
        Me.Label9.Text = "Data Type"
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(176, 207)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(230, 20)
        Me.txtDataFolder.TabIndex = 133
        Me.txtDataFolder.Visible = False
        '
        'lblDataFolder
        '
        Me.lblDataFolder.AutoSize = True
        Me.lblDataFolder.Location = New System.Drawing.Point(23, 209)
        Me.lblDataFolder.Name = "lblDataFolder"
        Me.lblDataFolder.Size = New System.Drawing.Size(147, 13)
        Me.lblDataFolder.TabIndex = 132
        Me.lblDataFolder.Text = "Folder with Soil Moisture Data"
        Me.lblDataFolder.Visible = False
        '
        'btnDataFolder
        '
        Me.btnDataFolder.Location = New System.Drawing.Point(412, 207)
        Me.btnDataFolder.Name = "btnDataFolder"
        Me.btnDataFolder.Size = New System.Drawing.Size(59, 24)
        Me.btnDataFolder.TabIndex = 134
        Me.btnDataFolder.Text = "Browse"
        Me.btnDataFolder.UseVisualStyleBackColor = True
        Me.btnDataFolder.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 64)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(51, 17)
        Me.RadioButton1.TabIndex = 2
        Me.RadioButton1.Text = "None"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'frmViewDrySpells
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(506, 444)
        Me.Controls.Add(Me.btnDataFolder)
        Me.Controls.Add(Me.txtDataFolder)
        Me.Controls.Add(Me.lblDataFolder)
        Me.Controls.Add(Me.cmbDataType)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtMinSpellLength)
        Me.Controls.Add(Me.lblMinSpellLength)
        Me.Controls.Add(Me.txtOutputPrefix)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.chkSearchBeforeEOS)
        Me.Controls.Add(Me.btnBrowseOutputFolder)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSeverity)
        Me.Controls.Add(Me.cmbOutputArrangement)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.cmbRegion)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.chkSearchAfterSOS)
        Me.Controls.Add(Me.txtThreshold)
        Me.Controls.Add(Me.lblThres)
        Me.Controls.Add(Me.btnViewSpells)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmViewDrySpells"
        Me.Text = "Analyze Dry and Wet Spells"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.FromDekNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ToDekNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoWetSpells As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDrySpells As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoViewLengthOfSpell As System.Windows.Forms.RadioButton
    Friend WithEvents rdoViewStartOfSpell As System.Windows.Forms.RadioButton
    Friend WithEvents btnViewSpells As System.Windows.Forms.Button
    Friend WithEvents lblThres As System.Windows.Forms.Label
    Friend WithEvents txtThreshold As System.Windows.Forms.TextBox
    Friend WithEvents chkSearchAfterSOS As System.Windows.Forms.CheckBox
    Friend WithEvents FromDekNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadFrom As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ToDekNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadTo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDekad As System.Windows.Forms.RadioButton
    Friend WithEvents rdoDay As System.Windows.Forms.RadioButton
    Friend WithEvents cmbRegion As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbOutputArrangement As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSeverity As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkSearchBeforeEOS As System.Windows.Forms.CheckBox
    Friend WithEvents txtOutputPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtMinSpellLength As System.Windows.Forms.TextBox
    Friend WithEvents lblMinSpellLength As System.Windows.Forms.Label
    Friend WithEvents cmbDataType As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblDataFolder As System.Windows.Forms.Label
    Friend WithEvents btnDataFolder As System.Windows.Forms.Button
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
End Class
