<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractADDSdailyData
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
        Me.chkDataInCompressedFile = New System.Windows.Forms.RadioButton()
        Me.chkDataInFolder = New System.Windows.Forms.RadioButton()
        Me.btnBrowseDataSource = New System.Windows.Forms.Button()
        Me.txtDataSource = New System.Windows.Forms.TextBox()
        Me.lblDataSource = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkPPT = New System.Windows.Forms.RadioButton()
        Me.chkPET = New System.Windows.Forms.RadioButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDataInCompressedFile)
        Me.GroupBox1.Controls.Add(Me.chkDataInFolder)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(145, 78)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Data Source"
        '
        'chkDataInCompressedFile
        '
        Me.chkDataInCompressedFile.AutoSize = True
        Me.chkDataInCompressedFile.Checked = True
        Me.chkDataInCompressedFile.Location = New System.Drawing.Point(6, 19)
        Me.chkDataInCompressedFile.Name = "chkDataInCompressedFile"
        Me.chkDataInCompressedFile.Size = New System.Drawing.Size(102, 17)
        Me.chkDataInCompressedFile.TabIndex = 1
        Me.chkDataInCompressedFile.TabStop = True
        Me.chkDataInCompressedFile.Text = "Compressed File"
        Me.chkDataInCompressedFile.UseVisualStyleBackColor = True
        '
        'chkDataInFolder
        '
        Me.chkDataInFolder.AutoSize = True
        Me.chkDataInFolder.Enabled = False
        Me.chkDataInFolder.Location = New System.Drawing.Point(6, 45)
        Me.chkDataInFolder.Name = "chkDataInFolder"
        Me.chkDataInFolder.Size = New System.Drawing.Size(54, 17)
        Me.chkDataInFolder.TabIndex = 0
        Me.chkDataInFolder.Text = "Folder"
        Me.chkDataInFolder.UseVisualStyleBackColor = True
        '
        'btnBrowseDataSource
        '
        Me.btnBrowseDataSource.Location = New System.Drawing.Point(374, 121)
        Me.btnBrowseDataSource.Name = "btnBrowseDataSource"
        Me.btnBrowseDataSource.Size = New System.Drawing.Size(77, 23)
        Me.btnBrowseDataSource.TabIndex = 1
        Me.btnBrowseDataSource.Text = "Browse"
        Me.btnBrowseDataSource.UseVisualStyleBackColor = True
        '
        'txtDataSource
        '
        Me.txtDataSource.Location = New System.Drawing.Point(15, 121)
        Me.txtDataSource.Name = "txtDataSource"
        Me.txtDataSource.Size = New System.Drawing.Size(343, 20)
        Me.txtDataSource.TabIndex = 2
        '
        'lblDataSource
        '
        Me.lblDataSource.AutoSize = True
        Me.lblDataSource.Location = New System.Drawing.Point(12, 105)
        Me.lblDataSource.Name = "lblDataSource"
        Me.lblDataSource.Size = New System.Drawing.Size(194, 13)
        Me.lblDataSource.TabIndex = 3
        Me.lblDataSource.Text = "Select Compressed File With Daily Data"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(124, 188)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 35)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Import"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(223, 188)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 35)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkPPT)
        Me.GroupBox2.Controls.Add(Me.chkPET)
        Me.GroupBox2.Location = New System.Drawing.Point(323, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(145, 78)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Data Type"
        '
        'chkPPT
        '
        Me.chkPPT.AutoSize = True
        Me.chkPPT.Checked = True
        Me.chkPPT.Location = New System.Drawing.Point(6, 19)
        Me.chkPPT.Name = "chkPPT"
        Me.chkPPT.Size = New System.Drawing.Size(60, 17)
        Me.chkPPT.TabIndex = 1
        Me.chkPPT.TabStop = True
        Me.chkPPT.Text = "Rainfall"
        Me.chkPPT.UseVisualStyleBackColor = True
        '
        'chkPET
        '
        Me.chkPET.AutoSize = True
        Me.chkPET.Location = New System.Drawing.Point(6, 45)
        Me.chkPET.Name = "chkPET"
        Me.chkPET.Size = New System.Drawing.Size(113, 17)
        Me.chkPET.TabIndex = 0
        Me.chkPET.Text = "Evapotranspiration"
        Me.chkPET.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmExtractADDSdailyData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 247)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblDataSource)
        Me.Controls.Add(Me.txtDataSource)
        Me.Controls.Add(Me.btnBrowseDataSource)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmExtractADDSdailyData"
        Me.Text = "Import ADDS Daily Data"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDataInFolder As System.Windows.Forms.RadioButton
    Friend WithEvents chkDataInCompressedFile As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowseDataSource As System.Windows.Forms.Button
    Friend WithEvents txtDataSource As System.Windows.Forms.TextBox
    Friend WithEvents lblDataSource As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPPT As System.Windows.Forms.RadioButton
    Friend WithEvents chkPET As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
