<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZipUp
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
        Me.txtFolderName = New System.Windows.Forms.TextBox()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtZipFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseZip = New System.Windows.Forms.Button()
        Me.btnZip = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Folder to zip"
        '
        'txtFolderName
        '
        Me.txtFolderName.Location = New System.Drawing.Point(12, 32)
        Me.txtFolderName.Name = "txtFolderName"
        Me.txtFolderName.Size = New System.Drawing.Size(360, 20)
        Me.txtFolderName.TabIndex = 1
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.Location = New System.Drawing.Point(380, 30)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseFolder.TabIndex = 2
        Me.btnBrowseFolder.Text = "Browse..."
        Me.btnBrowseFolder.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Zip file"
        '
        'txtZipFile
        '
        Me.txtZipFile.Location = New System.Drawing.Point(12, 79)
        Me.txtZipFile.Name = "txtZipFile"
        Me.txtZipFile.Size = New System.Drawing.Size(360, 20)
        Me.txtZipFile.TabIndex = 4
        '
        'btnBrowseZip
        '
        Me.btnBrowseZip.Location = New System.Drawing.Point(380, 77)
        Me.btnBrowseZip.Name = "btnBrowseZip"
        Me.btnBrowseZip.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseZip.TabIndex = 5
        Me.btnBrowseZip.Text = "Browse..."
        Me.btnBrowseZip.UseVisualStyleBackColor = True
        '
        'btnZip
        '
        Me.btnZip.Location = New System.Drawing.Point(140, 112)
        Me.btnZip.Name = "btnZip"
        Me.btnZip.Size = New System.Drawing.Size(84, 28)
        Me.btnZip.TabIndex = 6
        Me.btnZip.Text = "Zip"
        Me.btnZip.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(250, 112)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(84, 28)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'FolderBrowserDialog1
        '
        '
        'SaveFileDialog1
        '
        '
        'frmZipUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(470, 150)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnZip)
        Me.Controls.Add(Me.btnBrowseZip)
        Me.Controls.Add(Me.txtZipFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseFolder)
        Me.Controls.Add(Me.txtFolderName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmZipUp"
        Me.Text = "Zip Folder"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolderName As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtZipFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseZip As System.Windows.Forms.Button
    Friend WithEvents btnZip As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
