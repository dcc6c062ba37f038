<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZipFiles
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
        Me.rdoUnzip = New System.Windows.Forms.RadioButton()
        Me.rdoZip = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtListFile = New System.Windows.Forms.TextBox()
        Me.lblImageListFile = New System.Windows.Forms.Label()
        Me.cmdLoadImageListFile = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoUnzip)
        Me.GroupBox1.Controls.Add(Me.rdoZip)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(90, 67)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'rdoUnzip
        '
        Me.rdoUnzip.AutoSize = True
        Me.rdoUnzip.Location = New System.Drawing.Point(6, 36)
        Me.rdoUnzip.Name = "rdoUnzip"
        Me.rdoUnzip.Size = New System.Drawing.Size(52, 17)
        Me.rdoUnzip.TabIndex = 1
        Me.rdoUnzip.TabStop = True
        Me.rdoUnzip.Text = "Unzip"
        Me.rdoUnzip.UseVisualStyleBackColor = True
        '
        'rdoZip
        '
        Me.rdoZip.AutoSize = True
        Me.rdoZip.Location = New System.Drawing.Point(6, 13)
        Me.rdoZip.Name = "rdoZip"
        Me.rdoZip.Size = New System.Drawing.Size(40, 17)
        Me.rdoZip.TabIndex = 0
        Me.rdoZip.TabStop = True
        Me.rdoZip.Text = "Zip"
        Me.rdoZip.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Output File"
        '
        'txtZip
        '
        Me.txtZip.Location = New System.Drawing.Point(18, 175)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(397, 20)
        Me.txtZip.TabIndex = 2
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(421, 172)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 3
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtListFile
        '
        Me.txtListFile.Enabled = False
        Me.txtListFile.Location = New System.Drawing.Point(18, 124)
        Me.txtListFile.Name = "txtListFile"
        Me.txtListFile.Size = New System.Drawing.Size(397, 20)
        Me.txtListFile.TabIndex = 48
        '
        'lblImageListFile
        '
        Me.lblImageListFile.AutoSize = True
        Me.lblImageListFile.Location = New System.Drawing.Point(15, 108)
        Me.lblImageListFile.Name = "lblImageListFile"
        Me.lblImageListFile.Size = New System.Drawing.Size(117, 13)
        Me.lblImageListFile.TabIndex = 47
        Me.lblImageListFile.Text = "Select Files For Zipping"
        '
        'cmdLoadImageListFile
        '
        Me.cmdLoadImageListFile.Location = New System.Drawing.Point(421, 124)
        Me.cmdLoadImageListFile.Name = "cmdLoadImageListFile"
        Me.cmdLoadImageListFile.Size = New System.Drawing.Size(75, 21)
        Me.cmdLoadImageListFile.TabIndex = 46
        Me.cmdLoadImageListFile.Text = "Load"
        Me.cmdLoadImageListFile.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(148, 225)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(89, 33)
        Me.btnOK.TabIndex = 49
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(284, 225)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 33)
        Me.btnCancel.TabIndex = 50
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmZipFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 291)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtListFile)
        Me.Controls.Add(Me.lblImageListFile)
        Me.Controls.Add(Me.cmdLoadImageListFile)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtZip)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmZipFiles"
        Me.Text = "Zip/Unzip files"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoZip As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUnzip As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtListFile As System.Windows.Forms.TextBox
    Friend WithEvents lblImageListFile As System.Windows.Forms.Label
    Friend WithEvents cmdLoadImageListFile As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
