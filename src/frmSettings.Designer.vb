<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.TabPageMisc = New System.Windows.Forms.TabPage
        Me.btnDataset = New System.Windows.Forms.Button
        Me.chkUserDefinedPPTPETdata = New System.Windows.Forms.CheckBox
        Me.TabPageMask = New System.Windows.Forms.TabPage
        Me.btnEditMaskFileManually = New System.Windows.Forms.Button
        Me.btnImportMaskFromVector = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtMaskFile = New System.Windows.Forms.TextBox
        Me.btnBrowseMaskFile = New System.Windows.Forms.Button
        Me.radioMaskFile = New System.Windows.Forms.RadioButton
        Me.radioDefaultMask = New System.Windows.Forms.RadioButton
        Me.TabPageRegionAndCrop = New System.Windows.Forms.TabPage
        Me.btnDefineOtherRegions = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbRegion = New System.Windows.Forms.ComboBox
        Me.TabWBsettings = New System.Windows.Forms.TabControl
        Me.TabPageMisc.SuspendLayout()
        Me.TabPageMask.SuspendLayout()
        Me.TabPageRegionAndCrop.SuspendLayout()
        Me.TabWBsettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(6, 42)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton3.TabIndex = 10
        Me.RadioButton3.Text = "Pentad"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(57, 17)
        Me.RadioButton4.TabIndex = 9
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Dekad"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(102, 315)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 33)
        Me.btnOK.TabIndex = 42
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(256, 315)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(81, 33)
        Me.btnCancel.TabIndex = 43
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TabPageMisc
        '
        Me.TabPageMisc.Controls.Add(Me.btnDataset)
        Me.TabPageMisc.Controls.Add(Me.chkUserDefinedPPTPETdata)
        Me.TabPageMisc.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMisc.Name = "TabPageMisc"
        Me.TabPageMisc.Size = New System.Drawing.Size(463, 268)
        Me.TabPageMisc.TabIndex = 6
        Me.TabPageMisc.Text = "Data"
        Me.TabPageMisc.UseVisualStyleBackColor = True
        '
        'btnDataset
        '
        Me.btnDataset.Location = New System.Drawing.Point(24, 28)
        Me.btnDataset.Name = "btnDataset"
        Me.btnDataset.Size = New System.Drawing.Size(131, 33)
        Me.btnDataset.TabIndex = 44
        Me.btnDataset.Text = "Select Dataset"
        Me.btnDataset.UseVisualStyleBackColor = True
        '
        'chkUserDefinedPPTPETdata
        '
        Me.chkUserDefinedPPTPETdata.AutoSize = True
        Me.chkUserDefinedPPTPETdata.Enabled = False
        Me.chkUserDefinedPPTPETdata.Location = New System.Drawing.Point(235, 44)
        Me.chkUserDefinedPPTPETdata.Name = "chkUserDefinedPPTPETdata"
        Me.chkUserDefinedPPTPETdata.Size = New System.Drawing.Size(180, 17)
        Me.chkUserDefinedPPTPETdata.TabIndex = 25
        Me.chkUserDefinedPPTPETdata.Text = "Use user-defined PPT/PET data"
        Me.chkUserDefinedPPTPETdata.UseVisualStyleBackColor = True
        Me.chkUserDefinedPPTPETdata.Visible = False
        '
        'TabPageMask
        '
        Me.TabPageMask.Controls.Add(Me.btnEditMaskFileManually)
        Me.TabPageMask.Controls.Add(Me.btnImportMaskFromVector)
        Me.TabPageMask.Controls.Add(Me.Label5)
        Me.TabPageMask.Controls.Add(Me.txtMaskFile)
        Me.TabPageMask.Controls.Add(Me.btnBrowseMaskFile)
        Me.TabPageMask.Controls.Add(Me.radioMaskFile)
        Me.TabPageMask.Controls.Add(Me.radioDefaultMask)
        Me.TabPageMask.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMask.Name = "TabPageMask"
        Me.TabPageMask.Size = New System.Drawing.Size(463, 268)
        Me.TabPageMask.TabIndex = 4
        Me.TabPageMask.Text = "Mask"
        Me.TabPageMask.UseVisualStyleBackColor = True
        '
        'btnEditMaskFileManually
        '
        Me.btnEditMaskFileManually.Location = New System.Drawing.Point(17, 175)
        Me.btnEditMaskFileManually.Name = "btnEditMaskFileManually"
        Me.btnEditMaskFileManually.Size = New System.Drawing.Size(211, 24)
        Me.btnEditMaskFileManually.TabIndex = 46
        Me.btnEditMaskFileManually.Text = "Manually Edit Mask"
        Me.btnEditMaskFileManually.UseVisualStyleBackColor = True
        '
        'btnImportMaskFromVector
        '
        Me.btnImportMaskFromVector.Location = New System.Drawing.Point(14, 134)
        Me.btnImportMaskFromVector.Name = "btnImportMaskFromVector"
        Me.btnImportMaskFromVector.Size = New System.Drawing.Size(211, 24)
        Me.btnImportMaskFromVector.TabIndex = 45
        Me.btnImportMaskFromVector.Text = "Import Mask from Vector"
        Me.btnImportMaskFromVector.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 13)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "Select Mask file"
        '
        'txtMaskFile
        '
        Me.txtMaskFile.Location = New System.Drawing.Point(14, 93)
        Me.txtMaskFile.Name = "txtMaskFile"
        Me.txtMaskFile.Size = New System.Drawing.Size(336, 20)
        Me.txtMaskFile.TabIndex = 43
        '
        'btnBrowseMaskFile
        '
        Me.btnBrowseMaskFile.Location = New System.Drawing.Point(356, 89)
        Me.btnBrowseMaskFile.Name = "btnBrowseMaskFile"
        Me.btnBrowseMaskFile.Size = New System.Drawing.Size(69, 24)
        Me.btnBrowseMaskFile.TabIndex = 42
        Me.btnBrowseMaskFile.Text = "Browse"
        Me.btnBrowseMaskFile.UseVisualStyleBackColor = True
        '
        'radioMaskFile
        '
        Me.radioMaskFile.AutoSize = True
        Me.radioMaskFile.Location = New System.Drawing.Point(14, 38)
        Me.radioMaskFile.Name = "radioMaskFile"
        Me.radioMaskFile.Size = New System.Drawing.Size(115, 17)
        Me.radioMaskFile.TabIndex = 41
        Me.radioMaskFile.TabStop = True
        Me.radioMaskFile.Text = "Selected Mask File"
        Me.radioMaskFile.UseVisualStyleBackColor = True
        '
        'radioDefaultMask
        '
        Me.radioDefaultMask.AutoSize = True
        Me.radioDefaultMask.Location = New System.Drawing.Point(15, 14)
        Me.radioDefaultMask.Name = "radioDefaultMask"
        Me.radioDefaultMask.Size = New System.Drawing.Size(88, 17)
        Me.radioDefaultMask.TabIndex = 40
        Me.radioDefaultMask.TabStop = True
        Me.radioDefaultMask.Text = "Default Mask"
        Me.radioDefaultMask.UseVisualStyleBackColor = True
        '
        'TabPageRegionAndCrop
        '
        Me.TabPageRegionAndCrop.Controls.Add(Me.btnDefineOtherRegions)
        Me.TabPageRegionAndCrop.Controls.Add(Me.Label1)
        Me.TabPageRegionAndCrop.Controls.Add(Me.cmbRegion)
        Me.TabPageRegionAndCrop.Location = New System.Drawing.Point(4, 22)
        Me.TabPageRegionAndCrop.Name = "TabPageRegionAndCrop"
        Me.TabPageRegionAndCrop.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageRegionAndCrop.Size = New System.Drawing.Size(463, 268)
        Me.TabPageRegionAndCrop.TabIndex = 0
        Me.TabPageRegionAndCrop.Text = "Region"
        Me.TabPageRegionAndCrop.UseVisualStyleBackColor = True
        '
        'btnDefineOtherRegions
        '
        Me.btnDefineOtherRegions.Location = New System.Drawing.Point(17, 155)
        Me.btnDefineOtherRegions.Name = "btnDefineOtherRegions"
        Me.btnDefineOtherRegions.Size = New System.Drawing.Size(138, 37)
        Me.btnDefineOtherRegions.TabIndex = 3
        Me.btnDefineOtherRegions.Text = "Define Other Regions"
        Me.btnDefineOtherRegions.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select Region"
        '
        'cmbRegion
        '
        Me.cmbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegion.FormattingEnabled = True
        Me.cmbRegion.Location = New System.Drawing.Point(17, 62)
        Me.cmbRegion.Name = "cmbRegion"
        Me.cmbRegion.Size = New System.Drawing.Size(197, 21)
        Me.cmbRegion.TabIndex = 0
        '
        'TabWBsettings
        '
        Me.TabWBsettings.Controls.Add(Me.TabPageRegionAndCrop)
        Me.TabWBsettings.Controls.Add(Me.TabPageMask)
        Me.TabWBsettings.Controls.Add(Me.TabPageMisc)
        Me.TabWBsettings.Location = New System.Drawing.Point(3, 5)
        Me.TabWBsettings.Name = "TabWBsettings"
        Me.TabWBsettings.SelectedIndex = 0
        Me.TabWBsettings.Size = New System.Drawing.Size(471, 294)
        Me.TabWBsettings.TabIndex = 0
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(478, 358)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabWBsettings)
        Me.Name = "frmSettings"
        Me.Text = "GeoCLIM Settings"
        Me.TabPageMisc.ResumeLayout(False)
        Me.TabPageMisc.PerformLayout()
        Me.TabPageMask.ResumeLayout(False)
        Me.TabPageMask.PerformLayout()
        Me.TabPageRegionAndCrop.ResumeLayout(False)
        Me.TabPageRegionAndCrop.PerformLayout()
        Me.TabWBsettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TabPageMisc As System.Windows.Forms.TabPage
    Friend WithEvents chkUserDefinedPPTPETdata As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageMask As System.Windows.Forms.TabPage
    Friend WithEvents btnEditMaskFileManually As System.Windows.Forms.Button
    Friend WithEvents btnImportMaskFromVector As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMaskFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseMaskFile As System.Windows.Forms.Button
    Friend WithEvents radioMaskFile As System.Windows.Forms.RadioButton
    Friend WithEvents radioDefaultMask As System.Windows.Forms.RadioButton
    Friend WithEvents TabPageRegionAndCrop As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbRegion As System.Windows.Forms.ComboBox
    Friend WithEvents TabWBsettings As System.Windows.Forms.TabControl
    Friend WithEvents btnDataset As System.Windows.Forms.Button
    Friend WithEvents btnDefineOtherRegions As System.Windows.Forms.Button
End Class
