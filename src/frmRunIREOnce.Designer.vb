<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRunIREOnce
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtStationFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseStations = New System.Windows.Forms.Button()
        Me.chkUseBackgroundGrid = New System.Windows.Forms.CheckBox()
        Me.chkSampleGrid = New System.Windows.Forms.CheckBox()
        Me.lblBackgroundOrPixelsize = New System.Windows.Forms.Label()
        Me.txtBackgroundOrPixelsize = New System.Windows.Forms.TextBox()
        Me.btnbrowsebil = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMissingValue = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Station file (x, y, value)"
        '
        'txtStationFile
        '
        Me.txtStationFile.Location = New System.Drawing.Point(12, 40)
        Me.txtStationFile.Name = "txtStationFile"
        Me.txtStationFile.Size = New System.Drawing.Size(330, 20)
        Me.txtStationFile.TabIndex = 1
        '
        'btnBrowseStations
        '
        Me.btnBrowseStations.Location = New System.Drawing.Point(348, 40)
        Me.btnBrowseStations.Name = "btnBrowseStations"
        Me.btnBrowseStations.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseStations.TabIndex = 2
        Me.btnBrowseStations.Text = "..."
        Me.btnBrowseStations.UseVisualStyleBackColor = True
        '
        'chkUseBackgroundGrid
        '
        Me.chkUseBackgroundGrid.AutoSize = True
        Me.chkUseBackgroundGrid.Location = New System.Drawing.Point(12, 74)
        Me.chkUseBackgroundGrid.Name = "chkUseBackgroundGrid"
        Me.chkUseBackgroundGrid.Size = New System.Drawing.Size(250, 17)
        Me.chkUseBackgroundGrid.TabIndex = 3
        Me.chkUseBackgroundGrid.Text = "Merge the stations with a background grid"
        Me.chkUseBackgroundGrid.UseVisualStyleBackColor = True
        '
        'chkSampleGrid
        '
        Me.chkSampleGrid.AutoSize = True
        Me.chkSampleGrid.Location = New System.Drawing.Point(12, 102)
        Me.chkSampleGrid.Name = "chkSampleGrid"
        Me.chkSampleGrid.Size = New System.Drawing.Size(250, 17)
        Me.chkSampleGrid.TabIndex = 4
        Me.chkSampleGrid.Text = "Use a sample grid for the output"
        Me.chkSampleGrid.UseVisualStyleBackColor = True
        '
        'lblBackgroundOrPixelsize
        '
        Me.lblBackgroundOrPixelsize.AutoSize = True
        Me.lblBackgroundOrPixelsize.Location = New System.Drawing.Point(12, 130)
        Me.lblBackgroundOrPixelsize.Name = "lblBackgroundOrPixelsize"
        Me.lblBackgroundOrPixelsize.Size = New System.Drawing.Size(300, 13)
        Me.lblBackgroundOrPixelsize.TabIndex = 5
        Me.lblBackgroundOrPixelsize.Text = "Pixel Size of output file (in degrees)"
        '
        'txtBackgroundOrPixelsize
        '
        Me.txtBackgroundOrPixelsize.Location = New System.Drawing.Point(12, 155)
        Me.txtBackgroundOrPixelsize.Name = "txtBackgroundOrPixelsize"
        Me.txtBackgroundOrPixelsize.Size = New System.Drawing.Size(330, 20)
        Me.txtBackgroundOrPixelsize.TabIndex = 6
        '
        'btnbrowsebil
        '
        Me.btnbrowsebil.Visible = False
        Me.btnbrowsebil.Location = New System.Drawing.Point(348, 155)
        Me.btnbrowsebil.Name = "btnbrowsebil"
        Me.btnbrowsebil.Size = New System.Drawing.Size(30, 23)
        Me.btnbrowsebil.TabIndex = 7
        Me.btnbrowsebil.Text = "..."
        Me.btnbrowsebil.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Missing value"
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Text = "-9999"
        Me.txtMissingValue.Location = New System.Drawing.Point(108, 186)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(60, 20)
        Me.txtMissingValue.TabIndex = 9
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 217)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(200, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Output grid"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(12, 242)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(330, 20)
        Me.txtOutput.TabIndex = 11
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(348, 242)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseOutput.TabIndex = 12
        Me.btnBrowseOutput.Text = "..."
        Me.btnBrowseOutput.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 276)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(360, 13)
        Me.lblStatus.TabIndex = 13
        Me.lblStatus.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 301)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Run"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 301)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 23)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmRunIREOnce
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 364)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtMissingValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnbrowsebil)
        Me.Controls.Add(Me.txtBackgroundOrPixelsize)
        Me.Controls.Add(Me.lblBackgroundOrPixelsize)
        Me.Controls.Add(Me.chkSampleGrid)
        Me.Controls.Add(Me.chkUseBackgroundGrid)
        Me.Controls.Add(Me.btnBrowseStations)
        Me.Controls.Add(Me.txtStationFile)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmRunIREOnce"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Station Interpolation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStationFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseStations As System.Windows.Forms.Button
    Friend WithEvents chkUseBackgroundGrid As System.Windows.Forms.CheckBox
    Friend WithEvents chkSampleGrid As System.Windows.Forms.CheckBox
    Friend WithEvents lblBackgroundOrPixelsize As System.Windows.Forms.Label
    Friend WithEvents txtBackgroundOrPixelsize As System.Windows.Forms.TextBox
    Friend WithEvents btnbrowsebil As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMissingValue As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
