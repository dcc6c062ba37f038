<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmResampleGrids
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
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnResample = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.txtListFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseList = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBrowseSample = New System.Windows.Forms.Button()
        Me.txtSampleOutput = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.txtPixelSize = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMissingFrom = New System.Windows.Forms.TextBox()
        Me.txtMissingTo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbResamplingTechnique = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(215, 281)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(73, 27)
        Me.btnClose.TabIndex = 70
        Me.btnClose.Text = "Close"
        '
        'btnResample
        '
        Me.btnResample.Location = New System.Drawing.Point(99, 281)
        Me.btnResample.Name = "btnResample"
        Me.btnResample.Size = New System.Drawing.Size(73, 27)
        Me.btnResample.TabIndex = 69
        Me.btnResample.Text = "Resample"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 74)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(175, 13)
        Me.Label14.TabIndex = 68
        Me.Label14.Text = "Folder where Outputs will be placed"
        '
        'cmdBrowseOutputFolder
        '
        Me.cmdBrowseOutputFolder.Location = New System.Drawing.Point(381, 91)
        Me.cmdBrowseOutputFolder.Name = "cmdBrowseOutputFolder"
        Me.cmdBrowseOutputFolder.Size = New System.Drawing.Size(57, 19)
        Me.cmdBrowseOutputFolder.TabIndex = 67
        Me.cmdBrowseOutputFolder.Text = "Browse"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(15, 91)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(355, 20)
        Me.txtOutputFolder.TabIndex = 66
        '
        'txtListFile
        '
        Me.txtListFile.Location = New System.Drawing.Point(15, 35)
        Me.txtListFile.Name = "txtListFile"
        Me.txtListFile.Size = New System.Drawing.Size(355, 20)
        Me.txtListFile.TabIndex = 65
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 13)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "List of Images To Be Resampled"
        '
        'btnBrowseList
        '
        Me.btnBrowseList.Location = New System.Drawing.Point(381, 35)
        Me.btnBrowseList.Name = "btnBrowseList"
        Me.btnBrowseList.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowseList.TabIndex = 63
        Me.btnBrowseList.Text = "Browse"
        Me.btnBrowseList.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 131)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "Sample Output"
        '
        'btnBrowseSample
        '
        Me.btnBrowseSample.Location = New System.Drawing.Point(381, 148)
        Me.btnBrowseSample.Name = "btnBrowseSample"
        Me.btnBrowseSample.Size = New System.Drawing.Size(57, 19)
        Me.btnBrowseSample.TabIndex = 72
        Me.btnBrowseSample.Text = "Browse"
        '
        'txtSampleOutput
        '
        Me.txtSampleOutput.Location = New System.Drawing.Point(15, 148)
        Me.txtSampleOutput.Name = "txtSampleOutput"
        Me.txtSampleOutput.Size = New System.Drawing.Size(355, 20)
        Me.txtSampleOutput.TabIndex = 71
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'txtPixelSize
        '
        Me.txtPixelSize.Location = New System.Drawing.Point(98, 178)
        Me.txtPixelSize.Name = "txtPixelSize"
        Me.txtPixelSize.Size = New System.Drawing.Size(60, 20)
        Me.txtPixelSize.TabIndex = 74
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 181)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 75
        Me.Label3.Text = "New Pixel Size"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(187, 181)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 77
        Me.Label4.Text = "Missing Values:"
        '
        'txtMissingFrom
        '
        Me.txtMissingFrom.Location = New System.Drawing.Point(306, 178)
        Me.txtMissingFrom.Name = "txtMissingFrom"
        Me.txtMissingFrom.Size = New System.Drawing.Size(64, 20)
        Me.txtMissingFrom.TabIndex = 76
        '
        'txtMissingTo
        '
        Me.txtMissingTo.Location = New System.Drawing.Point(306, 204)
        Me.txtMissingTo.Name = "txtMissingTo"
        Me.txtMissingTo.Size = New System.Drawing.Size(64, 20)
        Me.txtMissingTo.TabIndex = 78
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(270, 181)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 79
        Me.Label5.Text = "From"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(270, 207)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(20, 13)
        Me.Label6.TabIndex = 80
        Me.Label6.Text = "To"
        '
        'cmbResamplingTechnique
        '
        Me.cmbResamplingTechnique.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbResamplingTechnique.FormattingEnabled = True
        Me.cmbResamplingTechnique.Items.AddRange(New Object() {"Nearest Neighbour", "Bilinear Interpolation"})
        Me.cmbResamplingTechnique.Location = New System.Drawing.Point(18, 233)
        Me.cmbResamplingTechnique.Name = "cmbResamplingTechnique"
        Me.cmbResamplingTechnique.Size = New System.Drawing.Size(154, 21)
        Me.cmbResamplingTechnique.TabIndex = 81
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 213)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 13)
        Me.Label7.TabIndex = 82
        Me.Label7.Text = "Resampling Technique"
        '
        'frmResampleGrids
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 320)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbResamplingTechnique)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMissingTo)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMissingFrom)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtPixelSize)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBrowseSample)
        Me.Controls.Add(Me.txtSampleOutput)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnResample)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdBrowseOutputFolder)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.txtListFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseList)
        Me.Name = "frmResampleGrids"
        Me.Text = "Resample Grids using Bilinear"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnResample As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtListFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseList As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseSample As System.Windows.Forms.Button
    Friend WithEvents txtSampleOutput As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtPixelSize As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbResamplingTechnique As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
