<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRename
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
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseFolder = New System.Windows.Forms.Button()
        Me.grpFrom = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtInPrefix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbInDateFormat = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtInSuffix = New System.Windows.Forms.TextBox()
        Me.grpTo = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtOutPrefix = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbOutDateFormat = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtOutSuffix = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpFrom.SuspendLayout()
        Me.grpTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Folder"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(78, 12)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(290, 20)
        Me.txtFolder.TabIndex = 1
        '
        'btnBrowseFolder
        '
        Me.btnBrowseFolder.Location = New System.Drawing.Point(374, 12)
        Me.btnBrowseFolder.Name = "btnBrowseFolder"
        Me.btnBrowseFolder.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseFolder.TabIndex = 2
        Me.btnBrowseFolder.Text = "..."
        Me.btnBrowseFolder.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Prefix"
        '
        'txtInPrefix
        '
        Me.txtInPrefix.Location = New System.Drawing.Point(82, 19)
        Me.txtInPrefix.Name = "txtInPrefix"
        Me.txtInPrefix.Size = New System.Drawing.Size(90, 20)
        Me.txtInPrefix.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Date format"
        '
        'cmbInDateFormat
        '
        Me.cmbInDateFormat.FormattingEnabled = True
        Me.cmbInDateFormat.Items.AddRange(New Object() {"YYYYEK", "YYYYMMK", "YYEK", "YYMMK"})
        Me.cmbInDateFormat.Location = New System.Drawing.Point(82, 47)
        Me.cmbInDateFormat.Name = "cmbInDateFormat"
        Me.cmbInDateFormat.Size = New System.Drawing.Size(90, 21)
        Me.cmbInDateFormat.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Suffix"
        '
        'txtInSuffix
        '
        Me.txtInSuffix.Text = ".bil"
        Me.txtInSuffix.Location = New System.Drawing.Point(82, 76)
        Me.txtInSuffix.Name = "txtInSuffix"
        Me.txtInSuffix.Size = New System.Drawing.Size(90, 20)
        Me.txtInSuffix.TabIndex = 8
        '
        'grpFrom
        '
        Me.grpFrom.Controls.Add(Me.txtInSuffix)
        Me.grpFrom.Controls.Add(Me.Label4)
        Me.grpFrom.Controls.Add(Me.cmbInDateFormat)
        Me.grpFrom.Controls.Add(Me.Label3)
        Me.grpFrom.Controls.Add(Me.txtInPrefix)
        Me.grpFrom.Controls.Add(Me.Label2)
        Me.grpFrom.Location = New System.Drawing.Point(12, 43)
        Me.grpFrom.Name = "grpFrom"
        Me.grpFrom.Size = New System.Drawing.Size(190, 110)
        Me.grpFrom.TabIndex = 9
        Me.grpFrom.TabStop = False
        Me.grpFrom.Text = "Current names"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Prefix"
        '
        'txtOutPrefix
        '
        Me.txtOutPrefix.Location = New System.Drawing.Point(82, 19)
        Me.txtOutPrefix.Name = "txtOutPrefix"
        Me.txtOutPrefix.Size = New System.Drawing.Size(90, 20)
        Me.txtOutPrefix.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(70, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Date format"
        '
        'cmbOutDateFormat
        '
        Me.cmbOutDateFormat.FormattingEnabled = True
        Me.cmbOutDateFormat.Items.AddRange(New Object() {"YYYYEK", "YYYYMMK", "YYEK", "YYMMK"})
        Me.cmbOutDateFormat.Location = New System.Drawing.Point(82, 47)
        Me.cmbOutDateFormat.Name = "cmbOutDateFormat"
        Me.cmbOutDateFormat.Size = New System.Drawing.Size(90, 21)
        Me.cmbOutDateFormat.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 79)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(70, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Suffix"
        '
        'txtOutSuffix
        '
        Me.txtOutSuffix.Text = ".bil"
        Me.txtOutSuffix.Location = New System.Drawing.Point(82, 76)
        Me.txtOutSuffix.Name = "txtOutSuffix"
        Me.txtOutSuffix.Size = New System.Drawing.Size(90, 20)
        Me.txtOutSuffix.TabIndex = 15
        '
        'grpTo
        '
        Me.grpTo.Controls.Add(Me.txtOutSuffix)
        Me.grpTo.Controls.Add(Me.Label7)
        Me.grpTo.Controls.Add(Me.cmbOutDateFormat)
        Me.grpTo.Controls.Add(Me.Label6)
        Me.grpTo.Controls.Add(Me.txtOutPrefix)
        Me.grpTo.Controls.Add(Me.Label5)
        Me.grpTo.Location = New System.Drawing.Point(208, 43)
        Me.grpTo.Name = "grpTo"
        Me.grpTo.Size = New System.Drawing.Size(190, 110)
        Me.grpTo.TabIndex = 16
        Me.grpTo.TabStop = False
        Me.grpTo.Text = "New names"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 164)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(380, 13)
        Me.lblStatus.TabIndex = 17
        Me.lblStatus.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 189)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 18
        Me.btnOK.Text = "Rename"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 189)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 23)
        Me.btnClose.TabIndex = 19
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmRename
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 252)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.grpTo)
        Me.Controls.Add(Me.grpFrom)
        Me.Controls.Add(Me.btnBrowseFolder)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmRename"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Rename Files"
        Me.grpFrom.ResumeLayout(False)
        Me.grpFrom.PerformLayout()
        Me.grpTo.ResumeLayout(False)
        Me.grpTo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseFolder As System.Windows.Forms.Button
    Friend WithEvents grpFrom As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtInPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbInDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtInSuffix As System.Windows.Forms.TextBox
    Friend WithEvents grpTo As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtOutPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbOutDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtOutSuffix As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
