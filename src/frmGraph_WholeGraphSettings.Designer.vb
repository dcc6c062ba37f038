<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraph_WholeGraphSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGraph_WholeGraphSettings))
        Me.lblMaxY = New System.Windows.Forms.Label()
        Me.txtMaxY = New System.Windows.Forms.TextBox()
        Me.lblMinY = New System.Windows.Forms.Label()
        Me.chkAutoAxesMinMax = New System.Windows.Forms.CheckBox()
        Me.lblMaxX = New System.Windows.Forms.Label()
        Me.chkSquareAxes = New System.Windows.Forms.CheckBox()
        Me.lblMinX = New System.Windows.Forms.Label()
        Me.txtMaxX = New System.Windows.Forms.TextBox()
        Me.txtMinY = New System.Windows.Forms.TextBox()
        Me.txtMinX = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.lblTimePeriods = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNumDekads = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox()
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox()
        Me.cmbDekadFrom = New System.Windows.Forms.ComboBox()
        Me.lblDekadFrom = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.cmbYearTo = New System.Windows.Forms.ComboBox()
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox()
        Me.cmbDekadTo = New System.Windows.Forms.ComboBox()
        Me.lblDekadTo = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbTimeInterval = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbYearCurr = New System.Windows.Forms.ComboBox()
        Me.cmbMonthCurr = New System.Windows.Forms.ComboBox()
        Me.cmbDekadCurr = New System.Windows.Forms.ComboBox()
        Me.lblDekadCurr = New System.Windows.Forms.Label()
        Me.lblYearCurr = New System.Windows.Forms.Label()
        Me.lblMonthCurr = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.lstSingleGraphs = New System.Windows.Forms.ListBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMaxY
        '
        Me.lblMaxY.AutoSize = True
        Me.lblMaxY.Location = New System.Drawing.Point(271, 185)
        Me.lblMaxY.Name = "lblMaxY"
        Me.lblMaxY.Size = New System.Drawing.Size(37, 13)
        Me.lblMaxY.TabIndex = 83
        Me.lblMaxY.Text = "Max Y"
        '
        'txtMaxY
        '
        Me.txtMaxY.Location = New System.Drawing.Point(273, 160)
        Me.txtMaxY.MaxLength = 3
        Me.txtMaxY.Name = "txtMaxY"
        Me.txtMaxY.Size = New System.Drawing.Size(55, 20)
        Me.txtMaxY.TabIndex = 82
        Me.txtMaxY.Text = "0"
        '
        'lblMinY
        '
        Me.lblMinY.AutoSize = True
        Me.lblMinY.Location = New System.Drawing.Point(271, 246)
        Me.lblMinY.Name = "lblMinY"
        Me.lblMinY.Size = New System.Drawing.Size(34, 13)
        Me.lblMinY.TabIndex = 80
        Me.lblMinY.Text = "Min Y"
        '
        'chkAutoAxesMinMax
        '
        Me.chkAutoAxesMinMax.AutoSize = True
        Me.chkAutoAxesMinMax.Checked = True
        Me.chkAutoAxesMinMax.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoAxesMinMax.Location = New System.Drawing.Point(338, 326)
        Me.chkAutoAxesMinMax.Name = "chkAutoAxesMinMax"
        Me.chkAutoAxesMinMax.Size = New System.Drawing.Size(144, 17)
        Me.chkAutoAxesMinMax.TabIndex = 81
        Me.chkAutoAxesMinMax.Text = "Automatic Axes Min/Max"
        Me.chkAutoAxesMinMax.UseVisualStyleBackColor = True
        '
        'lblMaxX
        '
        Me.lblMaxX.AutoSize = True
        Me.lblMaxX.Location = New System.Drawing.Point(464, 285)
        Me.lblMaxX.Name = "lblMaxX"
        Me.lblMaxX.Size = New System.Drawing.Size(37, 13)
        Me.lblMaxX.TabIndex = 79
        Me.lblMaxX.Text = "Max X"
        '
        'chkSquareAxes
        '
        Me.chkSquareAxes.AutoSize = True
        Me.chkSquareAxes.Location = New System.Drawing.Point(339, 351)
        Me.chkSquareAxes.Name = "chkSquareAxes"
        Me.chkSquareAxes.Size = New System.Drawing.Size(86, 17)
        Me.chkSquareAxes.TabIndex = 78
        Me.chkSquareAxes.Text = "Square Axes"
        Me.chkSquareAxes.UseVisualStyleBackColor = True
        '
        'lblMinX
        '
        Me.lblMinX.AutoSize = True
        Me.lblMinX.Location = New System.Drawing.Point(335, 285)
        Me.lblMinX.Name = "lblMinX"
        Me.lblMinX.Size = New System.Drawing.Size(34, 13)
        Me.lblMinX.TabIndex = 77
        Me.lblMinX.Text = "Min X"
        '
        'txtMaxX
        '
        Me.txtMaxX.Location = New System.Drawing.Point(443, 260)
        Me.txtMaxX.MaxLength = 3
        Me.txtMaxX.Name = "txtMaxX"
        Me.txtMaxX.Size = New System.Drawing.Size(58, 20)
        Me.txtMaxX.TabIndex = 76
        Me.txtMaxX.Text = "0"
        '
        'txtMinY
        '
        Me.txtMinY.Location = New System.Drawing.Point(273, 221)
        Me.txtMinY.MaxLength = 3
        Me.txtMinY.Name = "txtMinY"
        Me.txtMinY.Size = New System.Drawing.Size(55, 20)
        Me.txtMinY.TabIndex = 75
        Me.txtMinY.Text = "0"
        '
        'txtMinX
        '
        Me.txtMinX.Location = New System.Drawing.Point(334, 260)
        Me.txtMinX.MaxLength = 3
        Me.txtMinX.Name = "txtMinX"
        Me.txtMinX.Size = New System.Drawing.Size(53, 20)
        Me.txtMinX.TabIndex = 74
        Me.txtMinX.Text = "0"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(169, 326)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(69, 35)
        Me.btnClose.TabIndex = 85
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(65, 326)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(69, 35)
        Me.btnOK.TabIndex = 84
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblTimePeriods
        '
        Me.lblTimePeriods.AutoSize = True
        Me.lblTimePeriods.Location = New System.Drawing.Point(151, 136)
        Me.lblTimePeriods.Name = "lblTimePeriods"
        Me.lblTimePeriods.Size = New System.Drawing.Size(42, 13)
        Me.lblTimePeriods.TabIndex = 102
        Me.lblTimePeriods.Text = "dekads"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(34, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 101
        Me.Label3.Text = "For previous"
        '
        'txtNumDekads
        '
        Me.txtNumDekads.Location = New System.Drawing.Point(102, 129)
        Me.txtNumDekads.Name = "txtNumDekads"
        Me.txtNumDekads.Size = New System.Drawing.Size(48, 20)
        Me.txtNumDekads.TabIndex = 100
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(23, 187)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 13)
        Me.lblTo.TabIndex = 99
        Me.lblTo.Text = "To"
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(163, 86)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom.TabIndex = 98
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthFrom.Location = New System.Drawing.Point(109, 86)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthFrom.TabIndex = 97
        '
        'cmbDekadFrom
        '
        Me.cmbDekadFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadFrom.FormattingEnabled = True
        Me.cmbDekadFrom.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadFrom.Location = New System.Drawing.Point(53, 86)
        Me.cmbDekadFrom.Name = "cmbDekadFrom"
        Me.cmbDekadFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadFrom.TabIndex = 96
        '
        'lblDekadFrom
        '
        Me.lblDekadFrom.AutoSize = True
        Me.lblDekadFrom.Location = New System.Drawing.Point(50, 72)
        Me.lblDekadFrom.Name = "lblDekadFrom"
        Me.lblDekadFrom.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadFrom.TabIndex = 94
        Me.lblDekadFrom.Text = "Dekad"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(163, 72)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 93
        Me.Label5.Text = "Year"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(109, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 95
        Me.Label6.Text = "Month"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(13, 89)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom.TabIndex = 92
        Me.lblFrom.Text = "From"
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(161, 184)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo.TabIndex = 91
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthTo.Location = New System.Drawing.Point(107, 184)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthTo.TabIndex = 90
        '
        'cmbDekadTo
        '
        Me.cmbDekadTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadTo.FormattingEnabled = True
        Me.cmbDekadTo.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadTo.Location = New System.Drawing.Point(53, 184)
        Me.cmbDekadTo.Name = "cmbDekadTo"
        Me.cmbDekadTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadTo.TabIndex = 89
        '
        'lblDekadTo
        '
        Me.lblDekadTo.AutoSize = True
        Me.lblDekadTo.Location = New System.Drawing.Point(50, 170)
        Me.lblDekadTo.Name = "lblDekadTo"
        Me.lblDekadTo.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadTo.TabIndex = 87
        Me.lblDekadTo.Text = "Dekad"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(161, 171)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(29, 13)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "Year"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(107, 170)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(37, 13)
        Me.Label10.TabIndex = 88
        Me.Label10.Text = "Month"
        '
        'cmbTimeInterval
        '
        Me.cmbTimeInterval.FormattingEnabled = True
        Me.cmbTimeInterval.Items.AddRange(New Object() {"Day", "Pentad", "Dekad", "Month", "Year"})
        Me.cmbTimeInterval.Location = New System.Drawing.Point(88, 23)
        Me.cmbTimeInterval.Name = "cmbTimeInterval"
        Me.cmbTimeInterval.Size = New System.Drawing.Size(120, 21)
        Me.cmbTimeInterval.TabIndex = 103
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 104
        Me.Label1.Text = "Time Interval"
        '
        'cmbYearCurr
        '
        Me.cmbYearCurr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearCurr.FormattingEnabled = True
        Me.cmbYearCurr.Location = New System.Drawing.Point(164, 247)
        Me.cmbYearCurr.Name = "cmbYearCurr"
        Me.cmbYearCurr.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearCurr.TabIndex = 111
        '
        'cmbMonthCurr
        '
        Me.cmbMonthCurr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthCurr.FormattingEnabled = True
        Me.cmbMonthCurr.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthCurr.Location = New System.Drawing.Point(110, 247)
        Me.cmbMonthCurr.Name = "cmbMonthCurr"
        Me.cmbMonthCurr.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthCurr.TabIndex = 110
        '
        'cmbDekadCurr
        '
        Me.cmbDekadCurr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadCurr.FormattingEnabled = True
        Me.cmbDekadCurr.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadCurr.Location = New System.Drawing.Point(54, 247)
        Me.cmbDekadCurr.Name = "cmbDekadCurr"
        Me.cmbDekadCurr.Size = New System.Drawing.Size(48, 21)
        Me.cmbDekadCurr.TabIndex = 109
        '
        'lblDekadCurr
        '
        Me.lblDekadCurr.AutoSize = True
        Me.lblDekadCurr.Location = New System.Drawing.Point(51, 233)
        Me.lblDekadCurr.Name = "lblDekadCurr"
        Me.lblDekadCurr.Size = New System.Drawing.Size(39, 13)
        Me.lblDekadCurr.TabIndex = 107
        Me.lblDekadCurr.Text = "Dekad"
        '
        'lblYearCurr
        '
        Me.lblYearCurr.AutoSize = True
        Me.lblYearCurr.Location = New System.Drawing.Point(164, 233)
        Me.lblYearCurr.Name = "lblYearCurr"
        Me.lblYearCurr.Size = New System.Drawing.Size(29, 13)
        Me.lblYearCurr.TabIndex = 106
        Me.lblYearCurr.Text = "Year"
        '
        'lblMonthCurr
        '
        Me.lblMonthCurr.AutoSize = True
        Me.lblMonthCurr.Location = New System.Drawing.Point(110, 233)
        Me.lblMonthCurr.Name = "lblMonthCurr"
        Me.lblMonthCurr.Size = New System.Drawing.Size(37, 13)
        Me.lblMonthCurr.TabIndex = 108
        Me.lblMonthCurr.Text = "Month"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(2, 249)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 13)
        Me.Label8.TabIndex = 105
        Me.Label8.Text = "Current"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cmbYearCurr)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.cmbMonthCurr)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.cmbDekadCurr)
        Me.GroupBox1.Controls.Add(Me.lblDekadTo)
        Me.GroupBox1.Controls.Add(Me.lblDekadCurr)
        Me.GroupBox1.Controls.Add(Me.cmbDekadTo)
        Me.GroupBox1.Controls.Add(Me.lblYearCurr)
        Me.GroupBox1.Controls.Add(Me.cmbMonthTo)
        Me.GroupBox1.Controls.Add(Me.lblMonthCurr)
        Me.GroupBox1.Controls.Add(Me.cmbYearTo)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lblFrom)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.cmbTimeInterval)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblTimePeriods)
        Me.GroupBox1.Controls.Add(Me.lblDekadFrom)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbDekadFrom)
        Me.GroupBox1.Controls.Add(Me.txtNumDekads)
        Me.GroupBox1.Controls.Add(Me.cmbMonthFrom)
        Me.GroupBox1.Controls.Add(Me.lblTo)
        Me.GroupBox1.Controls.Add(Me.cmbYearFrom)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(249, 285)
        Me.GroupBox1.TabIndex = 112
        Me.GroupBox1.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(334, 141)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(167, 113)
        Me.PictureBox1.TabIndex = 113
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(505, 185)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 117
        Me.Label2.Text = "Max Y (Right Axis)"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(507, 160)
        Me.TextBox1.MaxLength = 3
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(55, 20)
        Me.TextBox1.TabIndex = 116
        Me.TextBox1.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(505, 246)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(90, 13)
        Me.Label4.TabIndex = 115
        Me.Label4.Text = "Min Y (Right Axis)"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(507, 221)
        Me.TextBox2.MaxLength = 3
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(55, 20)
        Me.TextBox2.TabIndex = 114
        Me.TextBox2.Text = "0"
        '
        'lstSingleGraphs
        '
        Me.lstSingleGraphs.FormattingEnabled = True
        Me.lstSingleGraphs.Location = New System.Drawing.Point(329, 30)
        Me.lstSingleGraphs.Name = "lstSingleGraphs"
        Me.lstSingleGraphs.Size = New System.Drawing.Size(171, 82)
        Me.lstSingleGraphs.TabIndex = 118
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(331, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "Single Graphs"
        '
        'frmGraph_WholeGraphSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 387)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lstSingleGraphs)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblMaxY)
        Me.Controls.Add(Me.txtMaxY)
        Me.Controls.Add(Me.lblMinY)
        Me.Controls.Add(Me.chkAutoAxesMinMax)
        Me.Controls.Add(Me.lblMaxX)
        Me.Controls.Add(Me.chkSquareAxes)
        Me.Controls.Add(Me.lblMinX)
        Me.Controls.Add(Me.txtMaxX)
        Me.Controls.Add(Me.txtMinY)
        Me.Controls.Add(Me.txtMinX)
        Me.Name = "frmGraph_WholeGraphSettings"
        Me.Text = "Whole Graph Settings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMaxY As System.Windows.Forms.Label
    Friend WithEvents txtMaxY As System.Windows.Forms.TextBox
    Friend WithEvents lblMinY As System.Windows.Forms.Label
    Friend WithEvents chkAutoAxesMinMax As System.Windows.Forms.CheckBox
    Friend WithEvents lblMaxX As System.Windows.Forms.Label
    Friend WithEvents chkSquareAxes As System.Windows.Forms.CheckBox
    Friend WithEvents lblMinX As System.Windows.Forms.Label
    Friend WithEvents txtMaxX As System.Windows.Forms.TextBox
    Friend WithEvents txtMinY As System.Windows.Forms.TextBox
    Friend WithEvents txtMinX As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblTimePeriods As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtNumDekads As System.Windows.Forms.TextBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadFrom As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadTo As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbTimeInterval As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbYearCurr As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthCurr As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadCurr As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadCurr As System.Windows.Forms.Label
    Friend WithEvents lblYearCurr As System.Windows.Forms.Label
    Friend WithEvents lblMonthCurr As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents lstSingleGraphs As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
