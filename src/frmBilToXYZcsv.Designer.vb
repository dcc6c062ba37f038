<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBilToXYZcsv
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
        Me.txtListFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseList = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtListFile
        '
        Me.txtListFile.Location = New System.Drawing.Point(15, 48)
        Me.txtListFile.Name = "txtListFile"
        Me.txtListFile.Size = New System.Drawing.Size(338, 20)
        Me.txtListFile.TabIndex = 33
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(170, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "List of Bil Images To Be Converted"
        '
        'btnBrowseList
        '
        Me.btnBrowseList.Location = New System.Drawing.Point(359, 48)
        Me.btnBrowseList.Name = "btnBrowseList"
        Me.btnBrowseList.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowseList.TabIndex = 31
        Me.btnBrowseList.Text = "Browse"
        Me.btnBrowseList.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 87)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(175, 13)
        Me.Label14.TabIndex = 51
        Me.Label14.Text = "Folder where Outputs will be placed"
        '
        'cmdBrowseOutputFolder
        '
        Me.cmdBrowseOutputFolder.Location = New System.Drawing.Point(359, 104)
        Me.cmdBrowseOutputFolder.Name = "cmdBrowseOutputFolder"
        Me.cmdBrowseOutputFolder.Size = New System.Drawing.Size(57, 19)
        Me.cmdBrowseOutputFolder.TabIndex = 50
        Me.cmdBrowseOutputFolder.Text = "Browse"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(15, 104)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(338, 20)
        Me.txtOutputFolder.TabIndex = 49
        '
        'btnConvert
        '
        Me.btnConvert.Location = New System.Drawing.Point(109, 160)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(73, 27)
        Me.btnConvert.TabIndex = 52
        Me.btnConvert.Text = "Convert"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(225, 160)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(73, 27)
        Me.btnClose.TabIndex = 53
        Me.btnClose.Text = "Close"
        '
        'frmBilToXYZcsv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 202)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdBrowseOutputFolder)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.txtListFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseList)
        Me.Name = "frmBilToXYZcsv"
        Me.Text = "Convert Bil Files to XYZ csv files"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents txtListFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseList As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
