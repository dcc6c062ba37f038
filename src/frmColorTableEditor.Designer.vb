<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorTableEditor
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
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnColorRamp = New System.Windows.Forms.Button
        Me.btnSaveAs = New System.Windows.Forms.Button
        Me.cmdListItemDown = New System.Windows.Forms.Button
        Me.cmdListItemUp = New System.Windows.Forms.Button
        Me.txtColorTable = New System.Windows.Forms.TextBox
        Me.lblImageListFile = New System.Windows.Forms.Label
        Me.cmdBrowseColorTable = New System.Windows.Forms.Button
        Me.btnClassifyRange = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbClassification = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbSelectColorRamp = New System.Windows.Forms.ComboBox
        Me.btnDeselect = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.chkFromImage = New System.Windows.Forms.CheckBox
        Me.chkAutoLabel = New System.Windows.Forms.CheckBox
        Me.btnInvertColors = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(12, 12)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(445, 224)
        Me.ListView1.TabIndex = 40
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(453, 328)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(68, 25)
        Me.btnOK.TabIndex = 42
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(453, 297)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 25)
        Me.btnCancel.TabIndex = 43
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(463, 12)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(58, 21)
        Me.btnAdd.TabIndex = 44
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(463, 39)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(58, 21)
        Me.btnRemove.TabIndex = 45
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnColorRamp
        '
        Me.btnColorRamp.Location = New System.Drawing.Point(196, 307)
        Me.btnColorRamp.Name = "btnColorRamp"
        Me.btnColorRamp.Size = New System.Drawing.Size(40, 21)
        Me.btnColorRamp.TabIndex = 46
        Me.btnColorRamp.Text = "Go"
        Me.btnColorRamp.UseVisualStyleBackColor = True
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Location = New System.Drawing.Point(463, 146)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(58, 21)
        Me.btnSaveAs.TabIndex = 47
        Me.btnSaveAs.Text = "Save"
        Me.btnSaveAs.UseVisualStyleBackColor = True
        '
        'cmdListItemDown
        '
        Me.cmdListItemDown.Location = New System.Drawing.Point(476, 103)
        Me.cmdListItemDown.Name = "cmdListItemDown"
        Me.cmdListItemDown.Size = New System.Drawing.Size(23, 19)
        Me.cmdListItemDown.TabIndex = 49
        Me.cmdListItemDown.Text = "v"
        Me.cmdListItemDown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdListItemUp
        '
        Me.cmdListItemUp.Location = New System.Drawing.Point(476, 78)
        Me.cmdListItemUp.Name = "cmdListItemUp"
        Me.cmdListItemUp.Size = New System.Drawing.Size(23, 19)
        Me.cmdListItemUp.TabIndex = 48
        Me.cmdListItemUp.Text = "^"
        '
        'txtColorTable
        '
        Me.txtColorTable.Location = New System.Drawing.Point(12, 258)
        Me.txtColorTable.Name = "txtColorTable"
        Me.txtColorTable.Size = New System.Drawing.Size(445, 20)
        Me.txtColorTable.TabIndex = 52
        '
        'lblImageListFile
        '
        Me.lblImageListFile.AutoSize = True
        Me.lblImageListFile.Location = New System.Drawing.Point(9, 241)
        Me.lblImageListFile.Name = "lblImageListFile"
        Me.lblImageListFile.Size = New System.Drawing.Size(83, 13)
        Me.lblImageListFile.TabIndex = 51
        Me.lblImageListFile.Text = "Select Color File"
        '
        'cmdBrowseColorTable
        '
        Me.cmdBrowseColorTable.Location = New System.Drawing.Point(463, 258)
        Me.cmdBrowseColorTable.Name = "cmdBrowseColorTable"
        Me.cmdBrowseColorTable.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowseColorTable.TabIndex = 50
        Me.cmdBrowseColorTable.Text = "Load"
        Me.cmdBrowseColorTable.UseVisualStyleBackColor = True
        '
        'btnClassifyRange
        '
        Me.btnClassifyRange.Location = New System.Drawing.Point(393, 311)
        Me.btnClassifyRange.Name = "btnClassifyRange"
        Me.btnClassifyRange.Size = New System.Drawing.Size(40, 21)
        Me.btnClassifyRange.TabIndex = 53
        Me.btnClassifyRange.Text = "Go"
        Me.btnClassifyRange.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(266, 293)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 13)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "Classify Range"
        '
        'cmbClassification
        '
        Me.cmbClassification.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassification.FormattingEnabled = True
        Me.cmbClassification.Items.AddRange(New Object() {"Equal Intervals", "Percentiles"})
        Me.cmbClassification.Location = New System.Drawing.Point(268, 311)
        Me.cmbClassification.Name = "cmbClassification"
        Me.cmbClassification.Size = New System.Drawing.Size(119, 21)
        Me.cmbClassification.TabIndex = 56
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 290)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "Color Ramp"
        '
        'cmbSelectColorRamp
        '
        Me.cmbSelectColorRamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelectColorRamp.FormattingEnabled = True
        Me.cmbSelectColorRamp.Items.AddRange(New Object() {"Red", "Green", "Blue", "Black to White", "White to Black", "Red to Blue", "Red to Green", "Green to Red", "Green to Blue", "Green to Brown", "Green to Yellow to Brown", "Brown to Yellow to Green", "Random Unique"})
        Me.cmbSelectColorRamp.Location = New System.Drawing.Point(12, 308)
        Me.cmbSelectColorRamp.Name = "cmbSelectColorRamp"
        Me.cmbSelectColorRamp.Size = New System.Drawing.Size(178, 21)
        Me.cmbSelectColorRamp.TabIndex = 54
        '
        'btnDeselect
        '
        Me.btnDeselect.Location = New System.Drawing.Point(462, 173)
        Me.btnDeselect.Name = "btnDeselect"
        Me.btnDeselect.Size = New System.Drawing.Size(58, 21)
        Me.btnDeselect.TabIndex = 58
        Me.btnDeselect.Text = "Deselect"
        Me.btnDeselect.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'chkFromImage
        '
        Me.chkFromImage.AutoSize = True
        Me.chkFromImage.Location = New System.Drawing.Point(351, 289)
        Me.chkFromImage.Name = "chkFromImage"
        Me.chkFromImage.Size = New System.Drawing.Size(81, 17)
        Me.chkFromImage.TabIndex = 59
        Me.chkFromImage.Text = "From Image"
        Me.chkFromImage.UseVisualStyleBackColor = True
        '
        'chkAutoLabel
        '
        Me.chkAutoLabel.AutoSize = True
        Me.chkAutoLabel.Checked = True
        Me.chkAutoLabel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoLabel.Location = New System.Drawing.Point(268, 338)
        Me.chkAutoLabel.Name = "chkAutoLabel"
        Me.chkAutoLabel.Size = New System.Drawing.Size(126, 17)
        Me.chkAutoLabel.TabIndex = 60
        Me.chkAutoLabel.Text = "Auto-label new range"
        Me.chkAutoLabel.UseVisualStyleBackColor = True
        '
        'btnInvertColors
        '
        Me.btnInvertColors.Location = New System.Drawing.Point(13, 338)
        Me.btnInvertColors.Name = "btnInvertColors"
        Me.btnInvertColors.Size = New System.Drawing.Size(79, 21)
        Me.btnInvertColors.TabIndex = 61
        Me.btnInvertColors.Text = "Invert Colors"
        Me.btnInvertColors.UseVisualStyleBackColor = True
        '
        'frmColorTableEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 365)
        Me.Controls.Add(Me.btnInvertColors)
        Me.Controls.Add(Me.chkAutoLabel)
        Me.Controls.Add(Me.chkFromImage)
        Me.Controls.Add(Me.btnDeselect)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbClassification)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbSelectColorRamp)
        Me.Controls.Add(Me.btnClassifyRange)
        Me.Controls.Add(Me.txtColorTable)
        Me.Controls.Add(Me.lblImageListFile)
        Me.Controls.Add(Me.cmdBrowseColorTable)
        Me.Controls.Add(Me.cmdListItemDown)
        Me.Controls.Add(Me.cmdListItemUp)
        Me.Controls.Add(Me.btnSaveAs)
        Me.Controls.Add(Me.btnColorRamp)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.ListView1)
        Me.MaximizeBox = False
        Me.Name = "frmColorTableEditor"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Color Table Editor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnColorRamp As System.Windows.Forms.Button
    Friend WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents cmdListItemDown As System.Windows.Forms.Button
    Friend WithEvents cmdListItemUp As System.Windows.Forms.Button
    Friend WithEvents txtColorTable As System.Windows.Forms.TextBox
    Friend WithEvents lblImageListFile As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseColorTable As System.Windows.Forms.Button
    Friend WithEvents btnClassifyRange As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbClassification As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbSelectColorRamp As System.Windows.Forms.ComboBox
    Friend WithEvents btnDeselect As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkFromImage As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoLabel As System.Windows.Forms.CheckBox
    Friend WithEvents btnInvertColors As System.Windows.Forms.Button
End Class
