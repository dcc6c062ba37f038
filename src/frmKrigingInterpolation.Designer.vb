<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKrigingInterpolation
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
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbVariogramModel = New System.Windows.Forms.ComboBox()
        Me.txtstnfile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnbrowsestn = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbKrigingMethod = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbPointOrBlock = New System.Windows.Forms.ComboBox()
        Me.grpBlockKrigingOptions = New System.Windows.Forms.GroupBox()
        Me.txtNumYdirSamples = New System.Windows.Forms.TextBox()
        Me.txtNumXdirSamples = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtBlockSize = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtRange = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSill = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtNugget = New System.Windows.Forms.TextBox()
        Me.txtSearchRadius = New System.Windows.Forms.TextBox()
        Me.txtMaxStations = New System.Windows.Forms.TextBox()
        Me.txtMinStations = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.txtSampleFile = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnBrowseSampleHdr = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.txtMissingValue_to = New System.Windows.Forms.TextBox()
        Me.txtMissingValue_from = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtMaxValue = New System.Windows.Forms.TextBox()
        Me.txtMinValue = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.grpBlockKrigingOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(249, 212)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(86, 13)
        Me.Label10.TabIndex = 35
        Me.Label10.Text = "Variogram Model"
        '
        'cmbVariogramModel
        '
        Me.cmbVariogramModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVariogramModel.FormattingEnabled = True
        Me.cmbVariogramModel.Items.AddRange(New Object() {"Nugget", "Spherical", "Exponential", "Linear", "LinearWithSill", "Circular", "Pentaspherical", "Gaussian", "Bessel", "Logarithmic", "Power", "Periodic"})
        Me.cmbVariogramModel.Location = New System.Drawing.Point(357, 209)
        Me.cmbVariogramModel.Name = "cmbVariogramModel"
        Me.cmbVariogramModel.Size = New System.Drawing.Size(82, 21)
        Me.cmbVariogramModel.TabIndex = 34
        '
        'txtstnfile
        '
        Me.txtstnfile.Location = New System.Drawing.Point(12, 34)
        Me.txtstnfile.Name = "txtstnfile"
        Me.txtstnfile.Size = New System.Drawing.Size(377, 20)
        Me.txtstnfile.TabIndex = 31
        Me.txtstnfile.Text = "C:\GeoWRSI\Samples\ire\stations\raingauge2008062.csv"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Rainfall Station File"
        '
        'btnbrowsestn
        '
        Me.btnbrowsestn.Location = New System.Drawing.Point(407, 35)
        Me.btnbrowsestn.Name = "btnbrowsestn"
        Me.btnbrowsestn.Size = New System.Drawing.Size(69, 19)
        Me.btnbrowsestn.TabIndex = 33
        Me.btnbrowsestn.Text = "Browse"
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(121, 388)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(87, 25)
        Me.BtnCancel.TabIndex = 37
        Me.BtnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(19, 388)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 25)
        Me.btnOK.TabIndex = 36
        Me.btnOK.Text = "OK"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(249, 187)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "Kriging Method"
        '
        'cmbKrigingMethod
        '
        Me.cmbKrigingMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKrigingMethod.FormattingEnabled = True
        Me.cmbKrigingMethod.Items.AddRange(New Object() {"Ordinary Kriging", "Simple Kriging", "Indicator Kriging"})
        Me.cmbKrigingMethod.Location = New System.Drawing.Point(357, 184)
        Me.cmbKrigingMethod.Name = "cmbKrigingMethod"
        Me.cmbKrigingMethod.Size = New System.Drawing.Size(82, 21)
        Me.cmbKrigingMethod.TabIndex = 38
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(249, 237)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Point or Block"
        '
        'cmbPointOrBlock
        '
        Me.cmbPointOrBlock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointOrBlock.FormattingEnabled = True
        Me.cmbPointOrBlock.Items.AddRange(New Object() {"Point Kriging", "Block Kriging"})
        Me.cmbPointOrBlock.Location = New System.Drawing.Point(357, 234)
        Me.cmbPointOrBlock.Name = "cmbPointOrBlock"
        Me.cmbPointOrBlock.Size = New System.Drawing.Size(82, 21)
        Me.cmbPointOrBlock.TabIndex = 40
        '
        'grpBlockKrigingOptions
        '
        Me.grpBlockKrigingOptions.Controls.Add(Me.txtNumYdirSamples)
        Me.grpBlockKrigingOptions.Controls.Add(Me.txtNumXdirSamples)
        Me.grpBlockKrigingOptions.Controls.Add(Me.Label13)
        Me.grpBlockKrigingOptions.Controls.Add(Me.Label12)
        Me.grpBlockKrigingOptions.Controls.Add(Me.Label11)
        Me.grpBlockKrigingOptions.Controls.Add(Me.txtBlockSize)
        Me.grpBlockKrigingOptions.Location = New System.Drawing.Point(252, 322)
        Me.grpBlockKrigingOptions.Name = "grpBlockKrigingOptions"
        Me.grpBlockKrigingOptions.Size = New System.Drawing.Size(190, 91)
        Me.grpBlockKrigingOptions.TabIndex = 51
        Me.grpBlockKrigingOptions.TabStop = False
        '
        'txtNumYdirSamples
        '
        Me.txtNumYdirSamples.Location = New System.Drawing.Point(126, 62)
        Me.txtNumYdirSamples.Name = "txtNumYdirSamples"
        Me.txtNumYdirSamples.Size = New System.Drawing.Size(51, 20)
        Me.txtNumYdirSamples.TabIndex = 41
        Me.txtNumYdirSamples.Text = "4"
        '
        'txtNumXdirSamples
        '
        Me.txtNumXdirSamples.Location = New System.Drawing.Point(126, 39)
        Me.txtNumXdirSamples.Name = "txtNumXdirSamples"
        Me.txtNumXdirSamples.Size = New System.Drawing.Size(51, 20)
        Me.txtNumXdirSamples.TabIndex = 40
        Me.txtNumXdirSamples.Text = "4"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(94, 13)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Num Y dir samples"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(24, 42)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(94, 13)
        Me.Label12.TabIndex = 36
        Me.Label12.Text = "Num X dir samples"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(24, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Block Size"
        '
        'txtBlockSize
        '
        Me.txtBlockSize.Location = New System.Drawing.Point(126, 16)
        Me.txtBlockSize.Name = "txtBlockSize"
        Me.txtBlockSize.Size = New System.Drawing.Size(51, 20)
        Me.txtBlockSize.TabIndex = 34
        Me.txtBlockSize.Text = "0.1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 172)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 13)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Range"
        '
        'txtRange
        '
        Me.txtRange.Location = New System.Drawing.Point(111, 169)
        Me.txtRange.Name = "txtRange"
        Me.txtRange.Size = New System.Drawing.Size(51, 20)
        Me.txtRange.TabIndex = 52
        Me.txtRange.Text = "370"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 195)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 13)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "Sill"
        '
        'txtSill
        '
        Me.txtSill.Location = New System.Drawing.Point(111, 192)
        Me.txtSill.Name = "txtSill"
        Me.txtSill.Size = New System.Drawing.Size(51, 20)
        Me.txtSill.TabIndex = 54
        Me.txtSill.Text = "1250"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 219)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 13)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "Nugget"
        '
        'txtNugget
        '
        Me.txtNugget.Location = New System.Drawing.Point(111, 216)
        Me.txtNugget.Name = "txtNugget"
        Me.txtNugget.Size = New System.Drawing.Size(51, 20)
        Me.txtNugget.TabIndex = 56
        Me.txtNugget.Text = "50"
        '
        'txtSearchRadius
        '
        Me.txtSearchRadius.Location = New System.Drawing.Point(111, 285)
        Me.txtSearchRadius.Name = "txtSearchRadius"
        Me.txtSearchRadius.Size = New System.Drawing.Size(51, 20)
        Me.txtSearchRadius.TabIndex = 63
        Me.txtSearchRadius.Text = "1000"
        '
        'txtMaxStations
        '
        Me.txtMaxStations.Location = New System.Drawing.Point(111, 262)
        Me.txtMaxStations.Name = "txtMaxStations"
        Me.txtMaxStations.Size = New System.Drawing.Size(51, 20)
        Me.txtMaxStations.TabIndex = 62
        Me.txtMaxStations.Text = "10"
        '
        'txtMinStations
        '
        Me.txtMinStations.Location = New System.Drawing.Point(111, 239)
        Me.txtMinStations.Name = "txtMinStations"
        Me.txtMinStations.Size = New System.Drawing.Size(51, 20)
        Me.txtMinStations.TabIndex = 61
        Me.txtMinStations.Text = "3"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 288)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 13)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Search Radius"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 266)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 13)
        Me.Label9.TabIndex = 59
        Me.Label9.Text = "Max Stations"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(9, 242)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 13)
        Me.Label19.TabIndex = 58
        Me.Label19.Text = "Min Stations"
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(12, 81)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(377, 20)
        Me.txtOutputFile.TabIndex = 64
        Me.txtOutputFile.Text = "C:\GeoWRSI\Samples\ire\testkrig.bil"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 64)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(58, 13)
        Me.Label20.TabIndex = 65
        Me.Label20.Text = "Output File"
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(407, 82)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseOutput.TabIndex = 66
        Me.btnBrowseOutput.Text = "Browse"
        '
        'txtSampleFile
        '
        Me.txtSampleFile.Location = New System.Drawing.Point(12, 131)
        Me.txtSampleFile.Name = "txtSampleFile"
        Me.txtSampleFile.Size = New System.Drawing.Size(377, 20)
        Me.txtSampleFile.TabIndex = 67
        Me.txtSampleFile.Text = "C:\GeoWRSI\Samples\ire\grids\ppt200817.bil"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 68
        Me.Label4.Text = "Sample Header or Bil File"
        '
        'btnBrowseSampleHdr
        '
        Me.btnBrowseSampleHdr.Location = New System.Drawing.Point(407, 132)
        Me.btnBrowseSampleHdr.Name = "btnBrowseSampleHdr"
        Me.btnBrowseSampleHdr.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseSampleHdr.TabIndex = 69
        Me.btnBrowseSampleHdr.Text = "Browse"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtMissingValue_to
        '
        Me.txtMissingValue_to.Location = New System.Drawing.Point(356, 282)
        Me.txtMissingValue_to.Name = "txtMissingValue_to"
        Me.txtMissingValue_to.Size = New System.Drawing.Size(51, 20)
        Me.txtMissingValue_to.TabIndex = 73
        Me.txtMissingValue_to.Text = "-9999"
        '
        'txtMissingValue_from
        '
        Me.txtMissingValue_from.Location = New System.Drawing.Point(356, 259)
        Me.txtMissingValue_from.Name = "txtMissingValue_from"
        Me.txtMissingValue_from.Size = New System.Drawing.Size(51, 20)
        Me.txtMissingValue_from.TabIndex = 72
        Me.txtMissingValue_from.Text = "-9999"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(249, 285)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(94, 13)
        Me.Label14.TabIndex = 71
        Me.Label14.Text = "Missing Value (To)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(249, 263)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(104, 13)
        Me.Label15.TabIndex = 70
        Me.Label15.Text = "Missing Value (From)"
        '
        'txtMaxValue
        '
        Me.txtMaxValue.Location = New System.Drawing.Point(113, 346)
        Me.txtMaxValue.Name = "txtMaxValue"
        Me.txtMaxValue.Size = New System.Drawing.Size(51, 20)
        Me.txtMaxValue.TabIndex = 77
        Me.txtMaxValue.Text = "1000"
        '
        'txtMinValue
        '
        Me.txtMinValue.Location = New System.Drawing.Point(113, 323)
        Me.txtMinValue.Name = "txtMinValue"
        Me.txtMinValue.Size = New System.Drawing.Size(51, 20)
        Me.txtMinValue.TabIndex = 76
        Me.txtMinValue.Text = "0"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(4, 349)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(105, 13)
        Me.Label16.TabIndex = 75
        Me.Label16.Text = "Max Allowable Value"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(5, 327)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 13)
        Me.Label17.TabIndex = 74
        Me.Label17.Text = "Min Allowable Value"
        '
        'frmKrigingInterpolation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 425)
        Me.Controls.Add(Me.txtMaxValue)
        Me.Controls.Add(Me.txtMinValue)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtMissingValue_to)
        Me.Controls.Add(Me.txtMissingValue_from)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtSampleFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnBrowseSampleHdr)
        Me.Controls.Add(Me.txtOutputFile)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.txtSearchRadius)
        Me.Controls.Add(Me.txtMaxStations)
        Me.Controls.Add(Me.txtMinStations)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtNugget)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSill)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtRange)
        Me.Controls.Add(Me.grpBlockKrigingOptions)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbPointOrBlock)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbKrigingMethod)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbVariogramModel)
        Me.Controls.Add(Me.txtstnfile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnbrowsestn)
        Me.Name = "frmKrigingInterpolation"
        Me.Text = "Interpolation by Kriging"
        Me.grpBlockKrigingOptions.ResumeLayout(False)
        Me.grpBlockKrigingOptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbVariogramModel As System.Windows.Forms.ComboBox
    Friend WithEvents txtstnfile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnbrowsestn As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbKrigingMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbPointOrBlock As System.Windows.Forms.ComboBox
    Friend WithEvents grpBlockKrigingOptions As System.Windows.Forms.GroupBox
    Friend WithEvents txtNumYdirSamples As System.Windows.Forms.TextBox
    Friend WithEvents txtNumXdirSamples As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtBlockSize As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRange As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSill As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtNugget As System.Windows.Forms.TextBox
    Friend WithEvents txtSearchRadius As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxStations As System.Windows.Forms.TextBox
    Friend WithEvents txtMinStations As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents txtSampleFile As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseSampleHdr As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtMissingValue_to As System.Windows.Forms.TextBox
    Friend WithEvents txtMissingValue_from As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtMaxValue As System.Windows.Forms.TextBox
    Friend WithEvents txtMinValue As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
End Class
