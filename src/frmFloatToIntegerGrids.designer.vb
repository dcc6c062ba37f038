<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFloatToIntegerGrids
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
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmdBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.txtListFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowseList = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkForceTo16Bit = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(199, 143)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(73, 27)
        Me.btnClose.TabIndex = 61
        Me.btnClose.Text = "Close"
        '
        'btnConvert
        '
        Me.btnConvert.Location = New System.Drawing.Point(83, 143)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(73, 27)
        Me.btnConvert.TabIndex = 60
        Me.btnConvert.Text = "Convert"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(9, 70)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(175, 13)
        Me.Label14.TabIndex = 59
        Me.Label14.Text = "Folder where Outputs will be placed"
        '
        'cmdBrowseOutputFolder
        '
        Me.cmdBrowseOutputFolder.Location = New System.Drawing.Point(356, 87)
        Me.cmdBrowseOutputFolder.Name = "cmdBrowseOutputFolder"
        Me.cmdBrowseOutputFolder.Size = New System.Drawing.Size(57, 19)
        Me.cmdBrowseOutputFolder.TabIndex = 58
        Me.cmdBrowseOutputFolder.Text = "Browse"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(12, 87)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(338, 20)
        Me.txtOutputFolder.TabIndex = 57
        '
        'txtListFile
        '
        Me.txtListFile.Location = New System.Drawing.Point(12, 31)
        Me.txtListFile.Name = "txtListFile"
        Me.txtListFile.Size = New System.Drawing.Size(338, 20)
        Me.txtListFile.TabIndex = 56
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 13)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "List of Images To Be Converted"
        '
        'btnBrowseList
        '
        Me.btnBrowseList.Location = New System.Drawing.Point(356, 31)
        Me.btnBrowseList.Name = "btnBrowseList"
        Me.btnBrowseList.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowseList.TabIndex = 54
        Me.btnBrowseList.Text = "Browse"
        Me.btnBrowseList.UseVisualStyleBackColor = True
        '
        'chkForceTo16Bit
        '
        Me.chkForceTo16Bit.AutoSize = True
        Me.chkForceTo16Bit.Checked = True
        Me.chkForceTo16Bit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkForceTo16Bit.Location = New System.Drawing.Point(314, 124)
        Me.chkForceTo16Bit.Name = "chkForceTo16Bit"
        Me.chkForceTo16Bit.Size = New System.Drawing.Size(99, 17)
        Me.chkForceTo16Bit.TabIndex = 62
        Me.chkForceTo16Bit.Text = "Force To 16-Bit"
        Me.chkForceTo16Bit.UseVisualStyleBackColor = True
        '
        'frmFloatToIntegerGrids
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(431, 195)
        Me.Controls.Add(Me.chkForceTo16Bit)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.cmdBrowseOutputFolder)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.txtListFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseList)
        Me.Name = "frmFloatToIntegerGrids"
        Me.Text = "Convert Floating Point To Integer Grids"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtListFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseList As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkForceTo16Bit As System.Windows.Forms.CheckBox
End Class
