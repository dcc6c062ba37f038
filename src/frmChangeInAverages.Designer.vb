<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeInAverages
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
        Me.lblTo = New System.Windows.Forms.Label()
        Me.cmbYearFrom1 = New System.Windows.Forms.ComboBox()
        Me.lblYearFrom1 = New System.Windows.Forms.Label()
        Me.lblFrom1 = New System.Windows.Forms.Label()
        Me.cmbYearTo1 = New System.Windows.Forms.ComboBox()
        Me.lblYearTo1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbYearFrom2 = New System.Windows.Forms.ComboBox()
        Me.cmbYearTo2 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBoxGrids = New System.Windows.Forms.GroupBox()
        Me.cmdGeoCLIMdataFolder = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtGridMissingValueTo = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtGridMissingValueFrom = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtGridMissingValTo = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtGridMissingValFrom = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblGridLooksLike = New System.Windows.Forms.Label()
        Me.cmbGridDateFormat = New System.Windows.Forms.ComboBox()
        Me.txtGridSuffix = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtGridPrefix = New System.Windows.Forms.TextBox()
        Me.txtGridFolder = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmdBrowseGridFolder = New System.Windows.Forms.Button()
        Me.chkAdvanced = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbRegion = New System.Windows.Forms.ComboBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkJulyToJune = New System.Windows.Forms.CheckBox()
        Me.lblListBox1 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmbTimeIntervalForInputs = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbAnalysisParameter = New System.Windows.Forms.ComboBox()
        Me.GroupBoxGrids.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(146, 41)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 13)
        Me.lblTo.TabIndex = 77
        Me.lblTo.Text = "To"
        '
        'cmbYearFrom1
        '
        Me.cmbYearFrom1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom1.FormattingEnabled = True
        Me.cmbYearFrom1.Location = New System.Drawing.Point(55, 39)
        Me.cmbYearFrom1.Name = "cmbYearFrom1"
        Me.cmbYearFrom1.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom1.TabIndex = 76
        '
        'lblYearFrom1
        '
        Me.lblYearFrom1.AutoSize = True
        Me.lblYearFrom1.Location = New System.Drawing.Point(55, 21)
        Me.lblYearFrom1.Name = "lblYearFrom1"
        Me.lblYearFrom1.Size = New System.Drawing.Size(29, 13)
        Me.lblYearFrom1.TabIndex = 71
        Me.lblYearFrom1.Text = "Year"
        '
        'lblFrom1
        '
        Me.lblFrom1.AutoSize = True
        Me.lblFrom1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom1.Location = New System.Drawing.Point(15, 42)
        Me.lblFrom1.Name = "lblFrom1"
        Me.lblFrom1.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom1.TabIndex = 70
        Me.lblFrom1.Text = "From"
        '
        'cmbYearTo1
        '
        Me.cmbYearTo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo1.FormattingEnabled = True
        Me.cmbYearTo1.Location = New System.Drawing.Point(174, 38)
        Me.cmbYearTo1.Name = "cmbYearTo1"
        Me.cmbYearTo1.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo1.TabIndex = 69
        '
        'lblYearTo1
        '
        Me.lblYearTo1.AutoSize = True
        Me.lblYearTo1.Location = New System.Drawing.Point(174, 21)
        Me.lblYearTo1.Name = "lblYearTo1"
        Me.lblYearTo1.Size = New System.Drawing.Size(29, 13)
        Me.lblYearTo1.TabIndex = 64
        Me.lblYearTo1.Text = "Year"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(147, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 13)
        Me.Label2.TabIndex = 94
        Me.Label2.Text = "To"
        '
        'cmbYearFrom2
        '
        Me.cmbYearFrom2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom2.FormattingEnabled = True
        Me.cmbYearFrom2.Location = New System.Drawing.Point(53, 45)
        Me.cmbYearFrom2.Name = "cmbYearFrom2"
        Me.cmbYearFrom2.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom2.TabIndex = 93
        '
        'cmbYearTo2
        '
        Me.cmbYearTo2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo2.FormattingEnabled = True
        Me.cmbYearTo2.Location = New System.Drawing.Point(172, 44)
        Me.cmbYearTo2.Name = "cmbYearTo2"
        Me.cmbYearTo2.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo2.TabIndex = 86
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(172, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 81
        Me.Label9.Text = "Year"
        '
        'GroupBoxGrids
        '
        Me.GroupBoxGrids.Controls.Add(Me.cmdGeoCLIMdataFolder)
        Me.GroupBoxGrids.Controls.Add(Me.GroupBox4)
        Me.GroupBoxGrids.Controls.Add(Me.Label19)
        Me.GroupBoxGrids.Controls.Add(Me.lblGridLooksLike)
        Me.GroupBoxGrids.Controls.Add(Me.cmbGridDateFormat)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridSuffix)
        Me.GroupBoxGrids.Controls.Add(Me.Label21)
        Me.GroupBoxGrids.Controls.Add(Me.Label22)
        Me.GroupBoxGrids.Controls.Add(Me.Label23)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridPrefix)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridFolder)
        Me.GroupBoxGrids.Controls.Add(Me.Label24)
        Me.GroupBoxGrids.Controls.Add(Me.cmdBrowseGridFolder)
        Me.GroupBoxGrids.Location = New System.Drawing.Point(318, 87)
        Me.GroupBoxGrids.Name = "GroupBoxGrids"
        Me.GroupBoxGrids.Size = New System.Drawing.Size(390, 186)
        Me.GroupBoxGrids.TabIndex = 68
        Me.GroupBoxGrids.TabStop = False
        Me.GroupBoxGrids.Text = "Grid"
        '
        'cmdGeoCLIMdataFolder
        '
        Me.cmdGeoCLIMdataFolder.Location = New System.Drawing.Point(14, 21)
        Me.cmdGeoCLIMdataFolder.Name = "cmdGeoCLIMdataFolder"
        Me.cmdGeoCLIMdataFolder.Size = New System.Drawing.Size(69, 20)
        Me.cmdGeoCLIMdataFolder.TabIndex = 79
        Me.cmdGeoCLIMdataFolder.Text = "Default"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Button2)
        Me.GroupBox4.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Controls.Add(Me.Label25)
        Me.GroupBox4.Controls.Add(Me.txtGridMissingValTo)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.txtGridMissingValFrom)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Controls.Add(Me.ComboBox1)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.TextBox1)
        Me.GroupBox4.Controls.Add(Me.TextBox3)
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Location = New System.Drawing.Point(101, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(277, 33)
        Me.GroupBox4.TabIndex = 78
        Me.GroupBox4.TabStop = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(185, 140)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(69, 20)
        Me.Button2.TabIndex = 79
        Me.Button2.Text = "GeoCLIM"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtGridMissingValueTo)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.txtGridMissingValueFrom)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(277, 33)
        Me.GroupBox3.TabIndex = 78
        Me.GroupBox3.TabStop = False
        '
        'txtGridMissingValueTo
        '
        Me.txtGridMissingValueTo.Location = New System.Drawing.Point(219, 9)
        Me.txtGridMissingValueTo.Name = "txtGridMissingValueTo"
        Me.txtGridMissingValueTo.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValueTo.TabIndex = 2
        Me.txtGridMissingValueTo.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(59, 13)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(77, 13)
        Me.Label28.TabIndex = 74
        Me.Label28.Text = "Missing Values"
        '
        'txtGridMissingValueFrom
        '
        Me.txtGridMissingValueFrom.Location = New System.Drawing.Point(142, 9)
        Me.txtGridMissingValueFrom.Name = "txtGridMissingValueFrom"
        Me.txtGridMissingValueFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValueFrom.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(-115, 118)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(106, 13)
        Me.Label25.TabIndex = 59
        Me.Label25.Text = "Grid Files Look Like: "
        '
        'txtGridMissingValTo
        '
        Me.txtGridMissingValTo.Location = New System.Drawing.Point(219, 9)
        Me.txtGridMissingValTo.Name = "txtGridMissingValTo"
        Me.txtGridMissingValTo.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValTo.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(77, 13)
        Me.Label17.TabIndex = 74
        Me.Label17.Text = "Missing Values"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(-3, 118)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 13)
        Me.Label15.TabIndex = 58
        Me.Label15.Text = "..."
        '
        'txtGridMissingValFrom
        '
        Me.txtGridMissingValFrom.Location = New System.Drawing.Point(126, 10)
        Me.txtGridMissingValFrom.Name = "txtGridMissingValFrom"
        Me.txtGridMissingValFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValFrom.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(185, 40)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(69, 19)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Browse"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)", "2-digit year; 2-digit month; 1-digit dekad", "2-digit year; 2-digit dekad (01-36)", "2-digit month; 1-digit dekad [Averages]", "2-digit dekad (01-36) [Averages]", "1-or-2-digit dekad (1-36) [Averages]", "4-digit year; 2-digit month", "2-digit year; 2-digit month", "2-digit month [Averages]"})
        Me.ComboBox1.Location = New System.Drawing.Point(-37, 89)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(205, 21)
        Me.ComboBox1.TabIndex = 6
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(-115, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(115, 13)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Folder containing Grids"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(-112, 39)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(291, 20)
        Me.TextBox1.TabIndex = 3
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(185, 88)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(51, 20)
        Me.TextBox3.TabIndex = 7
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(-112, 88)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(51, 20)
        Me.TextBox2.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(-115, 71)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(33, 13)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "Prefix"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(182, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(33, 13)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Suffix"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(-40, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(65, 13)
        Me.Label13.TabIndex = 34
        Me.Label13.Text = "Date Format"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 158)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(106, 13)
        Me.Label19.TabIndex = 59
        Me.Label19.Text = "Grid Files Look Like: "
        '
        'lblGridLooksLike
        '
        Me.lblGridLooksLike.AutoSize = True
        Me.lblGridLooksLike.Location = New System.Drawing.Point(123, 158)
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
        Me.cmbGridDateFormat.Location = New System.Drawing.Point(89, 122)
        Me.cmbGridDateFormat.Name = "cmbGridDateFormat"
        Me.cmbGridDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbGridDateFormat.TabIndex = 6
        '
        'txtGridSuffix
        '
        Me.txtGridSuffix.Location = New System.Drawing.Point(311, 121)
        Me.txtGridSuffix.Name = "txtGridSuffix"
        Me.txtGridSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridSuffix.TabIndex = 7
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(308, 105)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(33, 13)
        Me.Label21.TabIndex = 35
        Me.Label21.Text = "Suffix"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(86, 106)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(65, 13)
        Me.Label22.TabIndex = 34
        Me.Label22.Text = "Date Format"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(11, 104)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(33, 13)
        Me.Label23.TabIndex = 33
        Me.Label23.Text = "Prefix"
        '
        'txtGridPrefix
        '
        Me.txtGridPrefix.Location = New System.Drawing.Point(14, 121)
        Me.txtGridPrefix.Name = "txtGridPrefix"
        Me.txtGridPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridPrefix.TabIndex = 5
        '
        'txtGridFolder
        '
        Me.txtGridFolder.Location = New System.Drawing.Point(13, 70)
        Me.txtGridFolder.Name = "txtGridFolder"
        Me.txtGridFolder.Size = New System.Drawing.Size(291, 20)
        Me.txtGridFolder.TabIndex = 3
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(10, 54)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(115, 13)
        Me.Label24.TabIndex = 30
        Me.Label24.Text = "Folder containing Grids"
        '
        'cmdBrowseGridFolder
        '
        Me.cmdBrowseGridFolder.Location = New System.Drawing.Point(310, 71)
        Me.cmdBrowseGridFolder.Name = "cmdBrowseGridFolder"
        Me.cmdBrowseGridFolder.Size = New System.Drawing.Size(69, 19)
        Me.cmdBrowseGridFolder.TabIndex = 4
        Me.cmdBrowseGridFolder.Text = "Browse"
        '
        'chkAdvanced
        '
        Me.chkAdvanced.AutoSize = True
        Me.chkAdvanced.Location = New System.Drawing.Point(10, 414)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.Size = New System.Drawing.Size(75, 17)
        Me.chkAdvanced.TabIndex = 69
        Me.chkAdvanced.Text = "Advanced"
        Me.chkAdvanced.UseVisualStyleBackColor = True
        Me.chkAdvanced.Visible = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(158, 453)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 71
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(57, 453)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 70
        Me.cmdOK.Text = "Process"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(331, 333)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(291, 20)
        Me.txtOutput.TabIndex = 72
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(328, 316)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "Output Folder"
        '
        'btnBrowseOutputFolder
        '
        Me.btnBrowseOutputFolder.Location = New System.Drawing.Point(628, 334)
        Me.btnBrowseOutputFolder.Name = "btnBrowseOutputFolder"
        Me.btnBrowseOutputFolder.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseOutputFolder.TabIndex = 73
        Me.btnBrowseOutputFolder.Text = "Browse"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(504, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 78
        Me.Label8.Text = "Region"
        '
        'cmbRegion
        '
        Me.cmbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegion.FormattingEnabled = True
        Me.cmbRegion.Location = New System.Drawing.Point(507, 36)
        Me.cmbRegion.Name = "cmbRegion"
        Me.cmbRegion.Size = New System.Drawing.Size(111, 21)
        Me.cmbRegion.TabIndex = 77
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(13, 45)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom.TabIndex = 87
        Me.lblFrom.Text = "From"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(53, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 88
        Me.Label5.Text = "Year"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblFrom1)
        Me.GroupBox1.Controls.Add(Me.lblYearFrom1)
        Me.GroupBox1.Controls.Add(Me.lblTo)
        Me.GroupBox1.Controls.Add(Me.lblYearTo1)
        Me.GroupBox1.Controls.Add(Me.cmbYearFrom1)
        Me.GroupBox1.Controls.Add(Me.cmbYearTo1)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 233)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(282, 83)
        Me.GroupBox1.TabIndex = 95
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Series 1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblFrom)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.cmbYearTo2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmbYearFrom2)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 328)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(281, 79)
        Me.GroupBox2.TabIndex = 96
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Series 2"
        '
        'chkJulyToJune
        '
        Me.chkJulyToJune.AutoSize = True
        Me.chkJulyToJune.Location = New System.Drawing.Point(16, 17)
        Me.chkJulyToJune.Name = "chkJulyToJune"
        Me.chkJulyToJune.Size = New System.Drawing.Size(134, 17)
        Me.chkJulyToJune.TabIndex = 78
        Me.chkJulyToJune.Text = "July to June Sequence"
        Me.chkJulyToJune.UseVisualStyleBackColor = True
        '
        'lblListBox1
        '
        Me.lblListBox1.AutoSize = True
        Me.lblListBox1.Location = New System.Drawing.Point(13, 58)
        Me.lblListBox1.Name = "lblListBox1"
        Me.lblListBox1.Size = New System.Drawing.Size(70, 13)
        Me.lblListBox1.TabIndex = 98
        Me.lblListBox1.Text = "Possible Files"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(15, 76)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.ListBox1.Size = New System.Drawing.Size(137, 147)
        Me.ListBox1.TabIndex = 97
        '
        'Timer1
        '
        '
        'cmbTimeIntervalForInputs
        '
        Me.cmbTimeIntervalForInputs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeIntervalForInputs.FormattingEnabled = True
        Me.cmbTimeIntervalForInputs.Items.AddRange(New Object() {"Day", "Pentad", "Dekad", "Month"})
        Me.cmbTimeIntervalForInputs.Location = New System.Drawing.Point(332, 39)
        Me.cmbTimeIntervalForInputs.Name = "cmbTimeIntervalForInputs"
        Me.cmbTimeIntervalForInputs.Size = New System.Drawing.Size(111, 21)
        Me.cmbTimeIntervalForInputs.TabIndex = 75
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(329, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 13)
        Me.Label7.TabIndex = 76
        Me.Label7.Text = "Time Interval for Inputs"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(158, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 13)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "Select Parameter to Analyze"
        '
        'cmbAnalysisParameter
        '
        Me.cmbAnalysisParameter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalysisParameter.FormattingEnabled = True
        Me.cmbAnalysisParameter.Location = New System.Drawing.Point(158, 39)
        Me.cmbAnalysisParameter.Name = "cmbAnalysisParameter"
        Me.cmbAnalysisParameter.Size = New System.Drawing.Size(133, 21)
        Me.cmbAnalysisParameter.TabIndex = 99
        '
        'frmChangeInAverages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1007, 489)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbAnalysisParameter)
        Me.Controls.Add(Me.lblListBox1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.chkJulyToJune)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbRegion)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbTimeIntervalForInputs)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnBrowseOutputFolder)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkAdvanced)
        Me.Controls.Add(Me.GroupBoxGrids)
        Me.Name = "frmChangeInAverages"
        Me.Text = "Climate Trends - Change in Averages"
        Me.GroupBoxGrids.ResumeLayout(False)
        Me.GroupBoxGrids.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblYearFrom1 As System.Windows.Forms.Label
    Friend WithEvents lblFrom1 As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblYearTo1 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxGrids As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGeoCLIMdataFolder As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtGridMissingValTo As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtGridMissingValFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblGridLooksLike As System.Windows.Forms.Label
    Friend WithEvents cmbGridDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txtGridSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtGridPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtGridFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseGridFolder As System.Windows.Forms.Button
    Friend WithEvents chkAdvanced As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmbYearTo2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbRegion As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtGridMissingValueTo As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtGridMissingValueFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkJulyToJune As System.Windows.Forms.CheckBox
    Friend WithEvents lblListBox1 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmbTimeIntervalForInputs As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbAnalysisParameter As System.Windows.Forms.ComboBox
End Class
