<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindAnalogYears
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtTSlength = New System.Windows.Forms.TextBox
        Me.rdbSearchTypeTemporal = New System.Windows.Forms.RadioButton
        Me.rdbSearchTypeSpatial = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.rdbRegionUseAll = New System.Windows.Forms.RadioButton
        Me.rdbRegionUseSelected = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbCurrentYear = New System.Windows.Forms.ComboBox
        Me.cmbPredictorMonth = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbGridDateFormat = New System.Windows.Forms.ComboBox
        Me.txtGridSuffix = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtGridPrefix = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblDataFolder = New System.Windows.Forms.Label
        Me.txtDataFolder = New System.Windows.Forms.TextBox
        Me.btnBrowseDataFolder = New System.Windows.Forms.Button
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtAnalysisRangeInYears = New System.Windows.Forms.TextBox
        Me.chkCheckAllYears = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtTSlength)
        Me.GroupBox1.Controls.Add(Me.rdbSearchTypeTemporal)
        Me.GroupBox1.Controls.Add(Me.rdbSearchTypeSpatial)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(190, 99)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Searching Algorithm"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(140, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "months"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Analysis Period:"
        '
        'txtTSlength
        '
        Me.txtTSlength.Location = New System.Drawing.Point(93, 40)
        Me.txtTSlength.Name = "txtTSlength"
        Me.txtTSlength.Size = New System.Drawing.Size(41, 20)
        Me.txtTSlength.TabIndex = 42
        Me.txtTSlength.Text = "18"
        Me.txtTSlength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rdbSearchTypeTemporal
        '
        Me.rdbSearchTypeTemporal.AutoSize = True
        Me.rdbSearchTypeTemporal.Checked = True
        Me.rdbSearchTypeTemporal.Location = New System.Drawing.Point(9, 19)
        Me.rdbSearchTypeTemporal.Name = "rdbSearchTypeTemporal"
        Me.rdbSearchTypeTemporal.Size = New System.Drawing.Size(128, 17)
        Me.rdbSearchTypeTemporal.TabIndex = 3
        Me.rdbSearchTypeTemporal.TabStop = True
        Me.rdbSearchTypeTemporal.Text = "Use Temporal Search"
        Me.rdbSearchTypeTemporal.UseVisualStyleBackColor = True
        '
        'rdbSearchTypeSpatial
        '
        Me.rdbSearchTypeSpatial.AutoSize = True
        Me.rdbSearchTypeSpatial.Location = New System.Drawing.Point(9, 74)
        Me.rdbSearchTypeSpatial.Name = "rdbSearchTypeSpatial"
        Me.rdbSearchTypeSpatial.Size = New System.Drawing.Size(116, 17)
        Me.rdbSearchTypeSpatial.TabIndex = 2
        Me.rdbSearchTypeSpatial.Text = "Use Spatial Search"
        Me.rdbSearchTypeSpatial.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdbRegionUseAll)
        Me.GroupBox2.Controls.Add(Me.rdbRegionUseSelected)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 131)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(190, 75)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Regions To Use"
        '
        'rdbRegionUseAll
        '
        Me.rdbRegionUseAll.AutoSize = True
        Me.rdbRegionUseAll.Location = New System.Drawing.Point(19, 42)
        Me.rdbRegionUseAll.Name = "rdbRegionUseAll"
        Me.rdbRegionUseAll.Size = New System.Drawing.Size(100, 17)
        Me.rdbRegionUseAll.TabIndex = 5
        Me.rdbRegionUseAll.Text = "Use All Regions"
        Me.rdbRegionUseAll.UseVisualStyleBackColor = True
        '
        'rdbRegionUseSelected
        '
        Me.rdbRegionUseSelected.AutoSize = True
        Me.rdbRegionUseSelected.Checked = True
        Me.rdbRegionUseSelected.Location = New System.Drawing.Point(19, 19)
        Me.rdbRegionUseSelected.Name = "rdbRegionUseSelected"
        Me.rdbRegionUseSelected.Size = New System.Drawing.Size(150, 17)
        Me.rdbRegionUseSelected.TabIndex = 4
        Me.rdbRegionUseSelected.TabStop = True
        Me.rdbRegionUseSelected.Text = "Use Selected Region Only"
        Me.rdbRegionUseSelected.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(241, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Current Year"
        '
        'cmbCurrentYear
        '
        Me.cmbCurrentYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurrentYear.FormattingEnabled = True
        Me.cmbCurrentYear.Location = New System.Drawing.Point(243, 28)
        Me.cmbCurrentYear.Name = "cmbCurrentYear"
        Me.cmbCurrentYear.Size = New System.Drawing.Size(64, 21)
        Me.cmbCurrentYear.TabIndex = 3
        '
        'cmbPredictorMonth
        '
        Me.cmbPredictorMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPredictorMonth.FormattingEnabled = True
        Me.cmbPredictorMonth.Items.AddRange(New Object() {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.cmbPredictorMonth.Location = New System.Drawing.Point(329, 28)
        Me.cmbPredictorMonth.Name = "cmbPredictorMonth"
        Me.cmbPredictorMonth.Size = New System.Drawing.Size(106, 21)
        Me.cmbPredictorMonth.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(327, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Predictor Month"
        '
        'cmbGridDateFormat
        '
        Me.cmbGridDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGridDateFormat.FormattingEnabled = True
        Me.cmbGridDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)", "2-digit year; 2-digit month; 1-digit dekad", "2-digit year; 2-digit dekad (01-36)", "2-digit month; 1-digit dekad [Averages]", "2-digit dekad (01-36) [Averages]", "1-or-2-digit dekad (1-36) [Averages]", "4-digit year; 2-digit month (01-12)", "2-digit year; 2-digit month (01-12)", "2-digit month (01-12) [Averages]"})
        Me.cmbGridDateFormat.Location = New System.Drawing.Point(70, 37)
        Me.cmbGridDateFormat.Name = "cmbGridDateFormat"
        Me.cmbGridDateFormat.Size = New System.Drawing.Size(182, 21)
        Me.cmbGridDateFormat.TabIndex = 37
        '
        'txtGridSuffix
        '
        Me.txtGridSuffix.Location = New System.Drawing.Point(260, 37)
        Me.txtGridSuffix.Name = "txtGridSuffix"
        Me.txtGridSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridSuffix.TabIndex = 38
        Me.txtGridSuffix.Text = ".bil"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(257, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 41
        Me.Label5.Text = "Suffix"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(67, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Date Format"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Prefix"
        '
        'txtGridPrefix
        '
        Me.txtGridPrefix.Location = New System.Drawing.Point(9, 38)
        Me.txtGridPrefix.Name = "txtGridPrefix"
        Me.txtGridPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridPrefix.TabIndex = 36
        Me.txtGridPrefix.Text = "sst_anom"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblDataFolder)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.txtDataFolder)
        Me.GroupBox3.Controls.Add(Me.cmbGridDateFormat)
        Me.GroupBox3.Controls.Add(Me.btnBrowseDataFolder)
        Me.GroupBox3.Controls.Add(Me.txtGridPrefix)
        Me.GroupBox3.Controls.Add(Me.txtGridSuffix)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(243, 67)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(335, 137)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Predictor FileName Format"
        '
        'lblDataFolder
        '
        Me.lblDataFolder.AutoSize = True
        Me.lblDataFolder.Location = New System.Drawing.Point(6, 83)
        Me.lblDataFolder.Name = "lblDataFolder"
        Me.lblDataFolder.Size = New System.Drawing.Size(82, 13)
        Me.lblDataFolder.TabIndex = 49
        Me.lblDataFolder.Text = "Folder with data"
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(9, 103)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(251, 20)
        Me.txtDataFolder.TabIndex = 48
        '
        'btnBrowseDataFolder
        '
        Me.btnBrowseDataFolder.Location = New System.Drawing.Point(271, 99)
        Me.btnBrowseDataFolder.Name = "btnBrowseDataFolder"
        Me.btnBrowseDataFolder.Size = New System.Drawing.Size(58, 24)
        Me.btnBrowseDataFolder.TabIndex = 47
        Me.btnBrowseDataFolder.Text = "Browse"
        Me.btnBrowseDataFolder.UseVisualStyleBackColor = True
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(301, 210)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(90, 33)
        Me.btnFind.TabIndex = 43
        Me.btnFind.Text = "Find"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(433, 210)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 33)
        Me.btnClose.TabIndex = 44
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(146, 230)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "years"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(19, 230)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(78, 13)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "Analysis range:"
        '
        'txtAnalysisRangeInYears
        '
        Me.txtAnalysisRangeInYears.Location = New System.Drawing.Point(99, 229)
        Me.txtAnalysisRangeInYears.Name = "txtAnalysisRangeInYears"
        Me.txtAnalysisRangeInYears.Size = New System.Drawing.Size(41, 20)
        Me.txtAnalysisRangeInYears.TabIndex = 45
        Me.txtAnalysisRangeInYears.Text = "25"
        Me.txtAnalysisRangeInYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkCheckAllYears
        '
        Me.chkCheckAllYears.AutoSize = True
        Me.chkCheckAllYears.Location = New System.Drawing.Point(22, 255)
        Me.chkCheckAllYears.Name = "chkCheckAllYears"
        Me.chkCheckAllYears.Size = New System.Drawing.Size(178, 17)
        Me.chkCheckAllYears.TabIndex = 48
        Me.chkCheckAllYears.Text = "Only Proceed If All Data Present"
        Me.chkCheckAllYears.UseVisualStyleBackColor = True
        '
        'frmFindAnalogYears
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 294)
        Me.Controls.Add(Me.chkCheckAllYears)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtAnalysisRangeInYears)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.cmbPredictorMonth)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbCurrentYear)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmFindAnalogYears"
        Me.Text = "Find Analog Years"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbSearchTypeTemporal As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSearchTypeSpatial As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRegionUseAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdbRegionUseSelected As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbCurrentYear As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPredictorMonth As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbGridDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txtGridSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtGridPrefix As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtTSlength As System.Windows.Forms.TextBox
    Friend WithEvents lblDataFolder As System.Windows.Forms.Label
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseDataFolder As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAnalysisRangeInYears As System.Windows.Forms.TextBox
    Friend WithEvents chkCheckAllYears As System.Windows.Forms.CheckBox
End Class
