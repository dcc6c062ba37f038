<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditSOSLGPWHC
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
        Me.radioCalculatedSOS = New System.Windows.Forms.RadioButton()
        Me.radioClimSOS = New System.Windows.Forms.RadioButton()
        Me.radioSOSfile = New System.Windows.Forms.RadioButton()
        Me.radioSOSdekad = New System.Windows.Forms.RadioButton()
        Me.btnBrowseSOSfile = New System.Windows.Forms.Button()
        Me.txtSOSfile = New System.Windows.Forms.TextBox()
        Me.lblSOSfile = New System.Windows.Forms.Label()
        Me.txtSOSdekad = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radioPentad = New System.Windows.Forms.RadioButton()
        Me.radioDekad = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lblYear = New System.Windows.Forms.Label()
        Me.cmbYear = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'radioCalculatedSOS
        '
        Me.radioCalculatedSOS.AutoSize = True
        Me.radioCalculatedSOS.Location = New System.Drawing.Point(13, 11)
        Me.radioCalculatedSOS.Name = "radioCalculatedSOS"
        Me.radioCalculatedSOS.Size = New System.Drawing.Size(100, 17)
        Me.radioCalculatedSOS.TabIndex = 0
        Me.radioCalculatedSOS.TabStop = True
        Me.radioCalculatedSOS.Text = "Calculated SOS"
        Me.radioCalculatedSOS.UseVisualStyleBackColor = True
        '
        'radioClimSOS
        '
        Me.radioClimSOS.AutoSize = True
        Me.radioClimSOS.Location = New System.Drawing.Point(12, 84)
        Me.radioClimSOS.Name = "radioClimSOS"
        Me.radioClimSOS.Size = New System.Drawing.Size(114, 17)
        Me.radioClimSOS.TabIndex = 1
        Me.radioClimSOS.TabStop = True
        Me.radioClimSOS.Text = "Climatological SOS"
        Me.radioClimSOS.UseVisualStyleBackColor = True
        '
        'radioSOSfile
        '
        Me.radioSOSfile.AutoSize = True
        Me.radioSOSfile.Location = New System.Drawing.Point(12, 35)
        Me.radioSOSfile.Name = "radioSOSfile"
        Me.radioSOSfile.Size = New System.Drawing.Size(111, 17)
        Me.radioSOSfile.TabIndex = 2
        Me.radioSOSfile.TabStop = True
        Me.radioSOSfile.Text = "Selected SOS File"
        Me.radioSOSfile.UseVisualStyleBackColor = True
        '
        'radioSOSdekad
        '
        Me.radioSOSdekad.AutoSize = True
        Me.radioSOSdekad.Location = New System.Drawing.Point(12, 58)
        Me.radioSOSdekad.Name = "radioSOSdekad"
        Me.radioSOSdekad.Size = New System.Drawing.Size(127, 17)
        Me.radioSOSdekad.TabIndex = 3
        Me.radioSOSdekad.TabStop = True
        Me.radioSOSdekad.Text = "Selected SOS Dekad"
        Me.radioSOSdekad.UseVisualStyleBackColor = True
        '
        'btnBrowseSOSfile
        '
        Me.btnBrowseSOSfile.Location = New System.Drawing.Point(354, 127)
        Me.btnBrowseSOSfile.Name = "btnBrowseSOSfile"
        Me.btnBrowseSOSfile.Size = New System.Drawing.Size(69, 24)
        Me.btnBrowseSOSfile.TabIndex = 4
        Me.btnBrowseSOSfile.Text = "Browse"
        Me.btnBrowseSOSfile.UseVisualStyleBackColor = True
        '
        'txtSOSfile
        '
        Me.txtSOSfile.Location = New System.Drawing.Point(12, 131)
        Me.txtSOSfile.Name = "txtSOSfile"
        Me.txtSOSfile.Size = New System.Drawing.Size(336, 20)
        Me.txtSOSfile.TabIndex = 5
        '
        'lblSOSfile
        '
        Me.lblSOSfile.AutoSize = True
        Me.lblSOSfile.Location = New System.Drawing.Point(12, 113)
        Me.lblSOSfile.Name = "lblSOSfile"
        Me.lblSOSfile.Size = New System.Drawing.Size(78, 13)
        Me.lblSOSfile.TabIndex = 6
        Me.lblSOSfile.Text = "Select SOS file"
        '
        'txtSOSdekad
        '
        Me.txtSOSdekad.Location = New System.Drawing.Point(145, 58)
        Me.txtSOSdekad.Name = "txtSOSdekad"
        Me.txtSOSdekad.Size = New System.Drawing.Size(65, 20)
        Me.txtSOSdekad.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radioPentad)
        Me.GroupBox1.Controls.Add(Me.radioDekad)
        Me.GroupBox1.Location = New System.Drawing.Point(290, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(133, 72)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time Interval"
        '
        'radioPentad
        '
        Me.radioPentad.AutoSize = True
        Me.radioPentad.Location = New System.Drawing.Point(6, 42)
        Me.radioPentad.Name = "radioPentad"
        Me.radioPentad.Size = New System.Drawing.Size(59, 17)
        Me.radioPentad.TabIndex = 10
        Me.radioPentad.Text = "Pentad"
        Me.radioPentad.UseVisualStyleBackColor = True
        '
        'radioDekad
        '
        Me.radioDekad.AutoSize = True
        Me.radioDekad.Checked = True
        Me.radioDekad.Location = New System.Drawing.Point(6, 19)
        Me.radioDekad.Name = "radioDekad"
        Me.radioDekad.Size = New System.Drawing.Size(57, 17)
        Me.radioDekad.TabIndex = 9
        Me.radioDekad.TabStop = True
        Me.radioDekad.Text = "Dekad"
        Me.radioDekad.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(102, 237)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(78, 32)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "Save"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(253, 237)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 32)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(145, 170)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(133, 40)
        Me.btnEdit.TabIndex = 11
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.Location = New System.Drawing.Point(128, 12)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.Size = New System.Drawing.Size(29, 13)
        Me.lblYear.TabIndex = 13
        Me.lblYear.Text = "Year"
        '
        'cmbYear
        '
        Me.cmbYear.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYear.FormattingEnabled = True
        Me.cmbYear.Location = New System.Drawing.Point(164, 10)
        Me.cmbYear.Name = "cmbYear"
        Me.cmbYear.Size = New System.Drawing.Size(75, 21)
        Me.cmbYear.TabIndex = 12
        '
        'frmEditSOSLGPWHC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 292)
        Me.Controls.Add(Me.lblYear)
        Me.Controls.Add(Me.cmbYear)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtSOSdekad)
        Me.Controls.Add(Me.lblSOSfile)
        Me.Controls.Add(Me.txtSOSfile)
        Me.Controls.Add(Me.btnBrowseSOSfile)
        Me.Controls.Add(Me.radioSOSdekad)
        Me.Controls.Add(Me.radioSOSfile)
        Me.Controls.Add(Me.radioClimSOS)
        Me.Controls.Add(Me.radioCalculatedSOS)
        Me.Name = "frmEditSOSLGPWHC"
        Me.Text = "Select SOS method to Edit"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents radioCalculatedSOS As System.Windows.Forms.RadioButton
    Friend WithEvents radioClimSOS As System.Windows.Forms.RadioButton
    Friend WithEvents radioSOSfile As System.Windows.Forms.RadioButton
    Friend WithEvents radioSOSdekad As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowseSOSfile As System.Windows.Forms.Button
    Friend WithEvents txtSOSfile As System.Windows.Forms.TextBox
    Friend WithEvents lblSOSfile As System.Windows.Forms.Label
    Friend WithEvents txtSOSdekad As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radioPentad As System.Windows.Forms.RadioButton
    Friend WithEvents radioDekad As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblYear As System.Windows.Forms.Label
    Friend WithEvents cmbYear As System.Windows.Forms.ComboBox
End Class
