<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValidateRFE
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
        Me.cmbDelimiter = New System.Windows.Forms.ComboBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.lblBackgroundOrPixelsize = New System.Windows.Forms.Label()
        Me.txtstnfile = New System.Windows.Forms.TextBox()
        Me.txtBgFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnbrowsecsv = New System.Windows.Forms.Button()
        Me.btnbrowsebil = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.txtMissingTo = New System.Windows.Forms.TextBox()
        Me.txtMissingFrom = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 58)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 13)
        Me.Label10.TabIndex = 40
        Me.Label10.Text = "Station File Delimiter"
        '
        'cmbDelimiter
        '
        Me.cmbDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDelimiter.FormattingEnabled = True
        Me.cmbDelimiter.Items.AddRange(New Object() {"Comma (,)", "Semi-Colon (;)", "Space", "TAB"})
        Me.cmbDelimiter.Location = New System.Drawing.Point(119, 55)
        Me.cmbDelimiter.Name = "cmbDelimiter"
        Me.cmbDelimiter.Size = New System.Drawing.Size(82, 21)
        Me.cmbDelimiter.TabIndex = 39
        '
        'BtnClose
        '
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(182, 279)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(87, 25)
        Me.BtnClose.TabIndex = 38
        Me.BtnClose.Text = "Close"
        '
        'lblBackgroundOrPixelsize
        '
        Me.lblBackgroundOrPixelsize.AutoSize = True
        Me.lblBackgroundOrPixelsize.Location = New System.Drawing.Point(11, 103)
        Me.lblBackgroundOrPixelsize.Name = "lblBackgroundOrPixelsize"
        Me.lblBackgroundOrPixelsize.Size = New System.Drawing.Size(138, 13)
        Me.lblBackgroundOrPixelsize.TabIndex = 35
        Me.lblBackgroundOrPixelsize.Text = "Rainfall Estimate Raster File"
        '
        'txtstnfile
        '
        Me.txtstnfile.Location = New System.Drawing.Point(14, 29)
        Me.txtstnfile.Name = "txtstnfile"
        Me.txtstnfile.Size = New System.Drawing.Size(267, 20)
        Me.txtstnfile.TabIndex = 32
        '
        'txtBgFile
        '
        Me.txtBgFile.Location = New System.Drawing.Point(14, 120)
        Me.txtBgFile.Name = "txtBgFile"
        Me.txtBgFile.Size = New System.Drawing.Size(267, 20)
        Me.txtBgFile.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Rainfall Station File"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(80, 279)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 25)
        Me.btnOK.TabIndex = 31
        Me.btnOK.Text = "OK"
        '
        'btnbrowsecsv
        '
        Me.btnbrowsecsv.Location = New System.Drawing.Point(287, 30)
        Me.btnbrowsecsv.Name = "btnbrowsecsv"
        Me.btnbrowsecsv.Size = New System.Drawing.Size(69, 19)
        Me.btnbrowsecsv.TabIndex = 36
        Me.btnbrowsecsv.Text = "Browse"
        '
        'btnbrowsebil
        '
        Me.btnbrowsebil.Location = New System.Drawing.Point(287, 121)
        Me.btnbrowsebil.Name = "btnbrowsebil"
        Me.btnbrowsebil.Size = New System.Drawing.Size(69, 19)
        Me.btnbrowsebil.TabIndex = 37
        Me.btnbrowsebil.Text = "Browse"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 217)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 42
        Me.Label9.Text = "Output File"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(14, 234)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(267, 20)
        Me.txtOutput.TabIndex = 41
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(287, 235)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseOutput.TabIndex = 43
        Me.btnBrowseOutput.Text = "Browse"
        '
        'txtMissingTo
        '
        Me.txtMissingTo.Location = New System.Drawing.Point(188, 175)
        Me.txtMissingTo.Name = "txtMissingTo"
        Me.txtMissingTo.Size = New System.Drawing.Size(44, 20)
        Me.txtMissingTo.TabIndex = 46
        Me.txtMissingTo.Text = "-9999"
        '
        'txtMissingFrom
        '
        Me.txtMissingFrom.Location = New System.Drawing.Point(124, 175)
        Me.txtMissingFrom.Name = "txtMissingFrom"
        Me.txtMissingFrom.Size = New System.Drawing.Size(44, 20)
        Me.txtMissingFrom.TabIndex = 45
        Me.txtMissingFrom.Text = "-9999"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 157)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(197, 13)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Missing value range:      From             To"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(295, 282)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(69, 23)
        Me.Button1.TabIndex = 47
        Me.Button1.Text = "Help"
        '
        'frmValidateRFE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(376, 317)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.txtMissingTo)
        Me.Controls.Add(Me.txtMissingFrom)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cmbDelimiter)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.lblBackgroundOrPixelsize)
        Me.Controls.Add(Me.txtstnfile)
        Me.Controls.Add(Me.txtBgFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnbrowsecsv)
        Me.Controls.Add(Me.btnbrowsebil)
        Me.Name = "frmValidateRFE"
        Me.Text = "Validate RFE"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents lblBackgroundOrPixelsize As System.Windows.Forms.Label
    Friend WithEvents txtstnfile As System.Windows.Forms.TextBox
    Friend WithEvents txtBgFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnbrowsecsv As System.Windows.Forms.Button
    Friend WithEvents btnbrowsebil As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents txtMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents txtMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
