<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConvertMonthlyRainRateToRainTotals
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
        Me.GroupBoxOutputs = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtMissingValueOut = New System.Windows.Forms.TextBox
        Me.cmbOutputDateFormat = New System.Windows.Forms.ComboBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtOutputSuffix = New System.Windows.Forms.TextBox
        Me.cmdBrowseOutputFolder = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.txtOutputFolder = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtOutputPrefix = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.GroupBoxGrids = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.txtGridMissingValTo = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtGridMissingValFrom = New System.Windows.Forms.TextBox
        Me.cmbGridDateFormat = New System.Windows.Forms.ComboBox
        Me.txtGridSuffix = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtGridPrefix = New System.Windows.Forms.TextBox
        Me.txtGridFolder = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmdBrowseGridFolder = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblTo = New System.Windows.Forms.Label
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.cmbYearTo = New System.Windows.Forms.ComboBox
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.GroupBoxOutputs.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxGrids.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxOutputs
        '
        Me.GroupBoxOutputs.Controls.Add(Me.GroupBox1)
        Me.GroupBoxOutputs.Controls.Add(Me.cmbOutputDateFormat)
        Me.GroupBoxOutputs.Controls.Add(Me.Label14)
        Me.GroupBoxOutputs.Controls.Add(Me.txtOutputSuffix)
        Me.GroupBoxOutputs.Controls.Add(Me.cmdBrowseOutputFolder)
        Me.GroupBoxOutputs.Controls.Add(Me.Label11)
        Me.GroupBoxOutputs.Controls.Add(Me.txtOutputFolder)
        Me.GroupBoxOutputs.Controls.Add(Me.Label12)
        Me.GroupBoxOutputs.Controls.Add(Me.txtOutputPrefix)
        Me.GroupBoxOutputs.Controls.Add(Me.Label13)
        Me.GroupBoxOutputs.Location = New System.Drawing.Point(15, 170)
        Me.GroupBoxOutputs.Name = "GroupBoxOutputs"
        Me.GroupBoxOutputs.Size = New System.Drawing.Size(408, 153)
        Me.GroupBoxOutputs.TabIndex = 13
        Me.GroupBoxOutputs.TabStop = False
        Me.GroupBoxOutputs.Text = "Outputs"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtMissingValueOut)
        Me.GroupBox1.Location = New System.Drawing.Point(105, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(173, 33)
        Me.GroupBox1.TabIndex = 79
        Me.GroupBox1.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 74
        Me.Label6.Text = "Missing Value out"
        '
        'txtMissingValueOut
        '
        Me.txtMissingValueOut.Location = New System.Drawing.Point(114, 10)
        Me.txtMissingValueOut.Name = "txtMissingValueOut"
        Me.txtMissingValueOut.Size = New System.Drawing.Size(51, 20)
        Me.txtMissingValueOut.TabIndex = 1
        '
        'cmbOutputDateFormat
        '
        Me.cmbOutputDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOutputDateFormat.FormattingEnabled = True
        Me.cmbOutputDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month", "2-digit year; 2-digit month"})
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
        'GroupBoxGrids
        '
        Me.GroupBoxGrids.Controls.Add(Me.GroupBox4)
        Me.GroupBoxGrids.Controls.Add(Me.cmbGridDateFormat)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridSuffix)
        Me.GroupBoxGrids.Controls.Add(Me.Label5)
        Me.GroupBoxGrids.Controls.Add(Me.Label4)
        Me.GroupBoxGrids.Controls.Add(Me.Label3)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridPrefix)
        Me.GroupBoxGrids.Controls.Add(Me.txtGridFolder)
        Me.GroupBoxGrids.Controls.Add(Me.Label9)
        Me.GroupBoxGrids.Controls.Add(Me.cmdBrowseGridFolder)
        Me.GroupBoxGrids.Location = New System.Drawing.Point(15, 12)
        Me.GroupBoxGrids.Name = "GroupBoxGrids"
        Me.GroupBoxGrids.Size = New System.Drawing.Size(408, 143)
        Me.GroupBoxGrids.TabIndex = 12
        Me.GroupBoxGrids.TabStop = False
        Me.GroupBoxGrids.Text = "Grid"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.txtGridMissingValTo)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.txtGridMissingValFrom)
        Me.GroupBox4.Location = New System.Drawing.Point(120, 13)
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
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(85, 13)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 13)
        Me.Label18.TabIndex = 76
        Me.Label18.Text = "FROM"
        '
        'txtGridMissingValTo
        '
        Me.txtGridMissingValTo.Location = New System.Drawing.Point(219, 9)
        Me.txtGridMissingValTo.Name = "txtGridMissingValTo"
        Me.txtGridMissingValTo.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValTo.TabIndex = 2
        Me.txtGridMissingValTo.Text = "-1"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(77, 13)
        Me.Label10.TabIndex = 74
        Me.Label10.Text = "Missing Values"
        '
        'txtGridMissingValFrom
        '
        Me.txtGridMissingValFrom.Location = New System.Drawing.Point(126, 10)
        Me.txtGridMissingValFrom.Name = "txtGridMissingValFrom"
        Me.txtGridMissingValFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtGridMissingValFrom.TabIndex = 1
        Me.txtGridMissingValFrom.Text = "minvalue"
        '
        'cmbGridDateFormat
        '
        Me.cmbGridDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGridDateFormat.FormattingEnabled = True
        Me.cmbGridDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month", "2-digit year; 2-digit month"})
        Me.cmbGridDateFormat.Location = New System.Drawing.Point(83, 94)
        Me.cmbGridDateFormat.Name = "cmbGridDateFormat"
        Me.cmbGridDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbGridDateFormat.TabIndex = 6
        '
        'txtGridSuffix
        '
        Me.txtGridSuffix.Location = New System.Drawing.Point(305, 93)
        Me.txtGridSuffix.Name = "txtGridSuffix"
        Me.txtGridSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridSuffix.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(302, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(33, 13)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Suffix"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(80, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Date Format"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Prefix"
        '
        'txtGridPrefix
        '
        Me.txtGridPrefix.Location = New System.Drawing.Point(8, 93)
        Me.txtGridPrefix.Name = "txtGridPrefix"
        Me.txtGridPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridPrefix.TabIndex = 5
        '
        'txtGridFolder
        '
        Me.txtGridFolder.Location = New System.Drawing.Point(8, 52)
        Me.txtGridFolder.Name = "txtGridFolder"
        Me.txtGridFolder.Size = New System.Drawing.Size(291, 20)
        Me.txtGridFolder.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 36)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(115, 13)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Folder containing Grids"
        '
        'cmdBrowseGridFolder
        '
        Me.cmdBrowseGridFolder.Location = New System.Drawing.Point(305, 53)
        Me.cmdBrowseGridFolder.Name = "cmdBrowseGridFolder"
        Me.cmdBrowseGridFolder.Size = New System.Drawing.Size(69, 19)
        Me.cmdBrowseGridFolder.TabIndex = 4
        Me.cmdBrowseGridFolder.Text = "Browse"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(99, 340)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(69, 36)
        Me.btnOK.TabIndex = 28
        Me.btnOK.Text = "OK"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(279, 340)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(71, 36)
        Me.btnClose.TabIndex = 29
        Me.btnClose.Text = "Close"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(454, 118)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 13)
        Me.lblTo.TabIndex = 78
        Me.lblTo.Text = "To"
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(536, 59)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom.TabIndex = 77
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthFrom.Location = New System.Drawing.Point(482, 59)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthFrom.TabIndex = 76
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(536, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Year"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(482, 45)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 74
        Me.Label7.Text = "Month"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(442, 58)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom.TabIndex = 71
        Me.lblFrom.Text = "From"
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(533, 119)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo.TabIndex = 70
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthTo.Location = New System.Drawing.Point(479, 119)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthTo.TabIndex = 69
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(533, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 65
        Me.Label8.Text = "Year"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(479, 105)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(37, 13)
        Me.Label15.TabIndex = 67
        Me.Label15.Text = "Month"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(442, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(136, 13)
        Me.Label16.TabIndex = 64
        Me.Label16.Text = "Time Period For Processing"
        '
        'frmConvertMonthlyRainRateToRainTotals
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(616, 388)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.cmbYearFrom)
        Me.Controls.Add(Me.cmbMonthFrom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.cmbYearTo)
        Me.Controls.Add(Me.cmbMonthTo)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBoxOutputs)
        Me.Controls.Add(Me.GroupBoxGrids)
        Me.Name = "frmConvertMonthlyRainRateToRainTotals"
        Me.Text = "Convert Monthly Rain Rate (mm/day) to Monthly Totals"
        Me.GroupBoxOutputs.ResumeLayout(False)
        Me.GroupBoxOutputs.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxGrids.ResumeLayout(False)
        Me.GroupBoxGrids.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxOutputs As System.Windows.Forms.GroupBox
    Friend WithEvents cmbOutputDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtOutputSuffix As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtOutputPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxGrids As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtGridMissingValTo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtGridMissingValFrom As System.Windows.Forms.TextBox
    Friend WithEvents cmbGridDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents txtGridSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtGridPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtGridFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseGridFolder As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMissingValueOut As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
End Class
