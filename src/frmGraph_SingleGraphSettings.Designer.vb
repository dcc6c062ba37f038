<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraph_SingleGraphSettings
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
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPredntMissTo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPredntMissFrom = New System.Windows.Forms.TextBox()
        Me.txtListFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseListFile = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtGraphName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtLineColor = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMapLineWidth = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnSelectPenColor = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtGreenPen = New System.Windows.Forms.TextBox()
        Me.txtBluePen = New System.Windows.Forms.TextBox()
        Me.txtRedPen = New System.Windows.Forms.TextBox()
        Me.cmbGraph = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAddGraph = New System.Windows.Forms.Button()
        Me.btnRemoveGraph = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmbYear = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkUseAverage = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkIsMovingWindowAverage = New System.Windows.Forms.CheckBox()
        Me.txtLengthOfMovingWindow = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkUseRightAxis = New System.Windows.Forms.CheckBox()
        Me.cmbTypeOfGraph = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cmbTimeSeriesName = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbScatterPartnerName = New System.Windows.Forms.ComboBox()
        Me.chkScatterOnYaxis = New System.Windows.Forms.CheckBox()
        Me.chkUseListFile = New System.Windows.Forms.CheckBox()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(130, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 13)
        Me.Label7.TabIndex = 49
        Me.Label7.Text = "To"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "From"
        '
        'txtPredntMissTo
        '
        Me.txtPredntMissTo.Location = New System.Drawing.Point(156, 37)
        Me.txtPredntMissTo.Name = "txtPredntMissTo"
        Me.txtPredntMissTo.Size = New System.Drawing.Size(60, 20)
        Me.txtPredntMissTo.TabIndex = 47
        Me.txtPredntMissTo.Text = "-179"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Missing Values"
        '
        'txtPredntMissFrom
        '
        Me.txtPredntMissFrom.Location = New System.Drawing.Point(45, 37)
        Me.txtPredntMissFrom.Name = "txtPredntMissFrom"
        Me.txtPredntMissFrom.Size = New System.Drawing.Size(60, 20)
        Me.txtPredntMissFrom.TabIndex = 45
        Me.txtPredntMissFrom.Text = "-9999"
        '
        'txtListFile
        '
        Me.txtListFile.Enabled = False
        Me.txtListFile.Location = New System.Drawing.Point(9, 37)
        Me.txtListFile.Name = "txtListFile"
        Me.txtListFile.Size = New System.Drawing.Size(318, 20)
        Me.txtListFile.TabIndex = 44
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "List File For Graph"
        '
        'btnBrowseListFile
        '
        Me.btnBrowseListFile.Location = New System.Drawing.Point(270, 12)
        Me.btnBrowseListFile.Name = "btnBrowseListFile"
        Me.btnBrowseListFile.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowseListFile.TabIndex = 42
        Me.btnBrowseListFile.Text = "Browse"
        Me.btnBrowseListFile.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(27, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 13)
        Me.Label11.TabIndex = 64
        Me.Label11.Text = "Graph Name:"
        '
        'txtGraphName
        '
        Me.txtGraphName.Location = New System.Drawing.Point(15, 33)
        Me.txtGraphName.Name = "txtGraphName"
        Me.txtGraphName.Size = New System.Drawing.Size(155, 20)
        Me.txtGraphName.TabIndex = 65
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 13)
        Me.Label10.TabIndex = 53
        Me.Label10.Text = "Line Color"
        '
        'txtLineColor
        '
        Me.txtLineColor.Location = New System.Drawing.Point(13, 34)
        Me.txtLineColor.Name = "txtLineColor"
        Me.txtLineColor.Size = New System.Drawing.Size(51, 20)
        Me.txtLineColor.TabIndex = 52
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "Line Width"
        '
        'txtMapLineWidth
        '
        Me.txtMapLineWidth.Location = New System.Drawing.Point(74, 94)
        Me.txtMapLineWidth.Name = "txtMapLineWidth"
        Me.txtMapLineWidth.Size = New System.Drawing.Size(55, 20)
        Me.txtMapLineWidth.TabIndex = 62
        Me.txtMapLineWidth.Text = "1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(173, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(28, 13)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "Blue"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(123, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 58
        Me.Label8.Text = "Green"
        '
        'btnSelectPenColor
        '
        Me.btnSelectPenColor.Location = New System.Drawing.Point(138, 60)
        Me.btnSelectPenColor.Name = "btnSelectPenColor"
        Me.btnSelectPenColor.Size = New System.Drawing.Size(78, 19)
        Me.btnSelectPenColor.TabIndex = 51
        Me.btnSelectPenColor.Text = "Select Color"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(77, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 13)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "Red"
        '
        'txtGreenPen
        '
        Me.txtGreenPen.Location = New System.Drawing.Point(124, 34)
        Me.txtGreenPen.MaxLength = 3
        Me.txtGreenPen.Name = "txtGreenPen"
        Me.txtGreenPen.Size = New System.Drawing.Size(43, 20)
        Me.txtGreenPen.TabIndex = 56
        Me.txtGreenPen.Text = "0"
        '
        'txtBluePen
        '
        Me.txtBluePen.Location = New System.Drawing.Point(175, 34)
        Me.txtBluePen.MaxLength = 3
        Me.txtBluePen.Name = "txtBluePen"
        Me.txtBluePen.Size = New System.Drawing.Size(41, 20)
        Me.txtBluePen.TabIndex = 55
        Me.txtBluePen.Text = "0"
        '
        'txtRedPen
        '
        Me.txtRedPen.Location = New System.Drawing.Point(79, 34)
        Me.txtRedPen.MaxLength = 3
        Me.txtRedPen.Name = "txtRedPen"
        Me.txtRedPen.Size = New System.Drawing.Size(36, 20)
        Me.txtRedPen.TabIndex = 54
        Me.txtRedPen.Text = "0"
        '
        'cmbGraph
        '
        Me.cmbGraph.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGraph.FormattingEnabled = True
        Me.cmbGraph.Location = New System.Drawing.Point(103, 18)
        Me.cmbGraph.Name = "cmbGraph"
        Me.cmbGraph.Size = New System.Drawing.Size(154, 21)
        Me.cmbGraph.TabIndex = 51
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "New Graph Name"
        '
        'btnAddGraph
        '
        Me.btnAddGraph.Location = New System.Drawing.Point(13, 66)
        Me.btnAddGraph.Name = "btnAddGraph"
        Me.btnAddGraph.Size = New System.Drawing.Size(79, 21)
        Me.btnAddGraph.TabIndex = 68
        Me.btnAddGraph.Text = "New Graph"
        Me.btnAddGraph.UseVisualStyleBackColor = True
        '
        'btnRemoveGraph
        '
        Me.btnRemoveGraph.Location = New System.Drawing.Point(98, 66)
        Me.btnRemoveGraph.Name = "btnRemoveGraph"
        Me.btnRemoveGraph.Size = New System.Drawing.Size(90, 21)
        Me.btnRemoveGraph.TabIndex = 69
        Me.btnRemoveGraph.Text = "Remove Graph"
        Me.btnRemoveGraph.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(453, 373)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(69, 35)
        Me.btnOK.TabIndex = 74
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(565, 373)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(69, 35)
        Me.btnClose.TabIndex = 75
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmbYear
        '
        Me.cmbYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYear.FormattingEnabled = True
        Me.cmbYear.Location = New System.Drawing.Point(126, 131)
        Me.cmbYear.Name = "cmbYear"
        Me.cmbYear.Size = New System.Drawing.Size(79, 21)
        Me.cmbYear.TabIndex = 76
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(27, 131)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 13)
        Me.Label12.TabIndex = 77
        Me.Label12.Text = "Start Year"
        '
        'chkUseAverage
        '
        Me.chkUseAverage.AutoSize = True
        Me.chkUseAverage.Location = New System.Drawing.Point(287, 18)
        Me.chkUseAverage.Name = "chkUseAverage"
        Me.chkUseAverage.Size = New System.Drawing.Size(88, 17)
        Me.chkUseAverage.TabIndex = 82
        Me.chkUseAverage.Text = "Use Average"
        Me.chkUseAverage.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(27, 62)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 13)
        Me.Label13.TabIndex = 84
        Me.Label13.Text = "Type of Graph"
        '
        'chkIsMovingWindowAverage
        '
        Me.chkIsMovingWindowAverage.AutoSize = True
        Me.chkIsMovingWindowAverage.Location = New System.Drawing.Point(6, 19)
        Me.chkIsMovingWindowAverage.Name = "chkIsMovingWindowAverage"
        Me.chkIsMovingWindowAverage.Size = New System.Drawing.Size(146, 17)
        Me.chkIsMovingWindowAverage.TabIndex = 85
        Me.chkIsMovingWindowAverage.Text = "Moving Window Average"
        Me.chkIsMovingWindowAverage.UseVisualStyleBackColor = True
        '
        'txtLengthOfMovingWindow
        '
        Me.txtLengthOfMovingWindow.Location = New System.Drawing.Point(191, 37)
        Me.txtLengthOfMovingWindow.Name = "txtLengthOfMovingWindow"
        Me.txtLengthOfMovingWindow.Size = New System.Drawing.Size(109, 20)
        Me.txtLengthOfMovingWindow.TabIndex = 86
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(190, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(96, 13)
        Me.Label14.TabIndex = 87
        Me.Label14.Text = "Length Of Window"
        '
        'chkUseRightAxis
        '
        Me.chkUseRightAxis.AutoSize = True
        Me.chkUseRightAxis.Location = New System.Drawing.Point(287, 54)
        Me.chkUseRightAxis.Name = "chkUseRightAxis"
        Me.chkUseRightAxis.Size = New System.Drawing.Size(95, 17)
        Me.chkUseRightAxis.TabIndex = 88
        Me.chkUseRightAxis.Text = "Use Right Axis"
        Me.chkUseRightAxis.UseVisualStyleBackColor = True
        '
        'cmbTypeOfGraph
        '
        Me.cmbTypeOfGraph.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTypeOfGraph.FormattingEnabled = True
        Me.cmbTypeOfGraph.Items.AddRange(New Object() {"Line", "Bar", "CumulativeLine", "CumulativeBar", "Scatter"})
        Me.cmbTypeOfGraph.Location = New System.Drawing.Point(126, 54)
        Me.cmbTypeOfGraph.Name = "cmbTypeOfGraph"
        Me.cmbTypeOfGraph.Size = New System.Drawing.Size(131, 21)
        Me.cmbTypeOfGraph.TabIndex = 89
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(27, 96)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(93, 13)
        Me.Label15.TabIndex = 91
        Me.Label15.Text = "Time Series Name"
        '
        'cmbTimeSeriesName
        '
        Me.cmbTimeSeriesName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeSeriesName.FormattingEnabled = True
        Me.cmbTimeSeriesName.Location = New System.Drawing.Point(126, 93)
        Me.cmbTimeSeriesName.Name = "cmbTimeSeriesName"
        Me.cmbTimeSeriesName.Size = New System.Drawing.Size(131, 21)
        Me.cmbTimeSeriesName.TabIndex = 90
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(109, 13)
        Me.Label16.TabIndex = 93
        Me.Label16.Text = "Scatter-Partner Name"
        '
        'cmbScatterPartnerName
        '
        Me.cmbScatterPartnerName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbScatterPartnerName.FormattingEnabled = True
        Me.cmbScatterPartnerName.Location = New System.Drawing.Point(9, 33)
        Me.cmbScatterPartnerName.Name = "cmbScatterPartnerName"
        Me.cmbScatterPartnerName.Size = New System.Drawing.Size(154, 21)
        Me.cmbScatterPartnerName.TabIndex = 92
        '
        'chkScatterOnYaxis
        '
        Me.chkScatterOnYaxis.AutoSize = True
        Me.chkScatterOnYaxis.Location = New System.Drawing.Point(206, 35)
        Me.chkScatterOnYaxis.Name = "chkScatterOnYaxis"
        Me.chkScatterOnYaxis.Size = New System.Drawing.Size(107, 17)
        Me.chkScatterOnYaxis.TabIndex = 94
        Me.chkScatterOnYaxis.Text = "Scatter on Y Axis"
        Me.chkScatterOnYaxis.UseVisualStyleBackColor = True
        '
        'chkUseListFile
        '
        Me.chkUseListFile.AutoSize = True
        Me.chkUseListFile.Location = New System.Drawing.Point(131, 16)
        Me.chkUseListFile.Name = "chkUseListFile"
        Me.chkUseListFile.Size = New System.Drawing.Size(83, 17)
        Me.chkUseListFile.TabIndex = 95
        Me.chkUseListFile.Text = "Use List File"
        Me.chkUseListFile.UseVisualStyleBackColor = True
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(239, 402)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(90, 21)
        Me.btnPrevious.TabIndex = 97
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(52, 402)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(79, 21)
        Me.btnNext.TabIndex = 96
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIsMovingWindowAverage)
        Me.GroupBox1.Controls.Add(Me.txtLengthOfMovingWindow)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Location = New System.Drawing.Point(33, 171)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(337, 63)
        Me.GroupBox1.TabIndex = 98
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtPredntMissFrom)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtPredntMissTo)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(418, 247)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(253, 63)
        Me.GroupBox2.TabIndex = 99
        Me.GroupBox2.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.cmbScatterPartnerName)
        Me.GroupBox3.Controls.Add(Me.chkScatterOnYaxis)
        Me.GroupBox3.Location = New System.Drawing.Point(33, 242)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(337, 63)
        Me.GroupBox3.TabIndex = 100
        Me.GroupBox3.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txtGreenPen)
        Me.GroupBox4.Controls.Add(Me.txtBluePen)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.txtRedPen)
        Me.GroupBox4.Controls.Add(Me.btnSelectPenColor)
        Me.GroupBox4.Controls.Add(Me.Label8)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.txtMapLineWidth)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.txtLineColor)
        Me.GroupBox4.Location = New System.Drawing.Point(418, 116)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(253, 122)
        Me.GroupBox4.TabIndex = 101
        Me.GroupBox4.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.btnAddGraph)
        Me.GroupBox5.Controls.Add(Me.btnRemoveGraph)
        Me.GroupBox5.Controls.Add(Me.txtGraphName)
        Me.GroupBox5.Location = New System.Drawing.Point(418, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(253, 97)
        Me.GroupBox5.TabIndex = 102
        Me.GroupBox5.TabStop = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.txtListFile)
        Me.GroupBox6.Controls.Add(Me.btnBrowseListFile)
        Me.GroupBox6.Controls.Add(Me.chkUseListFile)
        Me.GroupBox6.Location = New System.Drawing.Point(33, 321)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(337, 63)
        Me.GroupBox6.TabIndex = 103
        Me.GroupBox6.TabStop = False
        '
        'frmGraph_SingleGraphSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(683, 442)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cmbTimeSeriesName)
        Me.Controls.Add(Me.cmbTypeOfGraph)
        Me.Controls.Add(Me.chkUseRightAxis)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.chkUseAverage)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.cmbYear)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmbGraph)
        Me.Name = "frmGraph_SingleGraphSettings"
        Me.Text = "Single Graph Settings"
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
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPredntMissTo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPredntMissFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtListFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseListFile As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMapLineWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtGreenPen As System.Windows.Forms.TextBox
    Friend WithEvents txtBluePen As System.Windows.Forms.TextBox
    Friend WithEvents txtRedPen As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtLineColor As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectPenColor As System.Windows.Forms.Button
    Friend WithEvents cmbGraph As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtGraphName As System.Windows.Forms.TextBox
    Friend WithEvents btnAddGraph As System.Windows.Forms.Button
    Friend WithEvents btnRemoveGraph As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmbYear As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkUseAverage As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkIsMovingWindowAverage As System.Windows.Forms.CheckBox
    Friend WithEvents txtLengthOfMovingWindow As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkUseRightAxis As System.Windows.Forms.CheckBox
    Friend WithEvents cmbTypeOfGraph As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbTimeSeriesName As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbScatterPartnerName As System.Windows.Forms.ComboBox
    Friend WithEvents chkScatterOnYaxis As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseListFile As System.Windows.Forms.CheckBox
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox

End Class
