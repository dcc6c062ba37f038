<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportVectortoRaster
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
        Me.txtVectorFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseVector = New System.Windows.Forms.Button()
        Me.lblSampleBil = New System.Windows.Forms.Label()
        Me.txtSampleBil = New System.Windows.Forms.TextBox()
        Me.btnBrowseSampleBil = New System.Windows.Forms.Button()
        Me.lblField = New System.Windows.Forms.Label()
        Me.cmbField = New System.Windows.Forms.ComboBox()
        Me.chkJoin = New System.Windows.Forms.CheckBox()
        Me.grpInsideOutside = New System.Windows.Forms.GroupBox()
        Me.optOutside = New System.Windows.Forms.RadioButton()
        Me.optInside = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.chkApplyChanges = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.grpInsideOutside.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select Vector File to convert into Raster"
        '
        'txtVectorFile
        '
        Me.txtVectorFile.Location = New System.Drawing.Point(12, 40)
        Me.txtVectorFile.Name = "txtVectorFile"
        Me.txtVectorFile.Size = New System.Drawing.Size(330, 20)
        Me.txtVectorFile.TabIndex = 1
        '
        'btnBrowseVector
        '
        Me.btnBrowseVector.Location = New System.Drawing.Point(348, 40)
        Me.btnBrowseVector.Name = "btnBrowseVector"
        Me.btnBrowseVector.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseVector.TabIndex = 2
        Me.btnBrowseVector.Text = "..."
        Me.btnBrowseVector.UseVisualStyleBackColor = True
        '
        'lblSampleBil
        '
        Me.lblSampleBil.AutoSize = True
        Me.lblSampleBil.Location = New System.Drawing.Point(12, 74)
        Me.lblSampleBil.Name = "lblSampleBil"
        Me.lblSampleBil.Size = New System.Drawing.Size(90, 13)
        Me.lblSampleBil.TabIndex = 3
        Me.lblSampleBil.Text = "Sample grid"
        '
        'txtSampleBil
        '
        Me.txtSampleBil.Location = New System.Drawing.Point(108, 71)
        Me.txtSampleBil.Name = "txtSampleBil"
        Me.txtSampleBil.Size = New System.Drawing.Size(234, 20)
        Me.txtSampleBil.TabIndex = 4
        '
        'btnBrowseSampleBil
        '
        Me.btnBrowseSampleBil.Location = New System.Drawing.Point(348, 71)
        Me.btnBrowseSampleBil.Name = "btnBrowseSampleBil"
        Me.btnBrowseSampleBil.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseSampleBil.TabIndex = 5
        Me.btnBrowseSampleBil.Text = "..."
        Me.btnBrowseSampleBil.UseVisualStyleBackColor = True
        '
        'lblField
        '
        Me.lblField.AutoSize = True
        Me.lblField.Location = New System.Drawing.Point(12, 105)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(90, 13)
        Me.lblField.TabIndex = 6
        Me.lblField.Text = "Data field"
        '
        'cmbField
        '
        Me.cmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField.FormattingEnabled = True
        Me.cmbField.Items.AddRange(New Object() {"N/A"})
        Me.cmbField.Location = New System.Drawing.Point(108, 102)
        Me.cmbField.Name = "cmbField"
        Me.cmbField.Size = New System.Drawing.Size(160, 21)
        Me.cmbField.TabIndex = 7
        '
        'chkJoin
        '
        Me.chkJoin.AutoSize = True
        Me.chkJoin.Location = New System.Drawing.Point(12, 134)
        Me.chkJoin.Name = "chkJoin"
        Me.chkJoin.Size = New System.Drawing.Size(300, 17)
        Me.chkJoin.TabIndex = 8
        Me.chkJoin.Text = "Join into the existing output grid"
        Me.chkJoin.UseVisualStyleBackColor = True
        '
        'optOutside
        '
        Me.optOutside.AutoSize = True
        Me.optOutside.Location = New System.Drawing.Point(6, 22)
        Me.optOutside.Name = "optOutside"
        Me.optOutside.Size = New System.Drawing.Size(150, 17)
        Me.optOutside.TabIndex = 9
        Me.optOutside.Text = "Outside the shapes"
        Me.optOutside.UseVisualStyleBackColor = True
        '
        'optInside
        '
        Me.optInside.AutoSize = True
        Me.optInside.Location = New System.Drawing.Point(162, 22)
        Me.optInside.Name = "optInside"
        Me.optInside.Size = New System.Drawing.Size(150, 17)
        Me.optInside.TabIndex = 10
        Me.optInside.Text = "Inside the shapes"
        Me.optInside.UseVisualStyleBackColor = True
        '
        'grpInsideOutside
        '
        Me.grpInsideOutside.Controls.Add(Me.optInside)
        Me.grpInsideOutside.Controls.Add(Me.optOutside)
        Me.grpInsideOutside.Visible = False
        Me.grpInsideOutside.Location = New System.Drawing.Point(12, 159)
        Me.grpInsideOutside.Name = "grpInsideOutside"
        Me.grpInsideOutside.Size = New System.Drawing.Size(366, 53)
        Me.grpInsideOutside.TabIndex = 11
        Me.grpInsideOutside.TabStop = False
        Me.grpInsideOutside.Text = "Mask out the cells"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 223)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Output grid"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(108, 220)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(234, 20)
        Me.txtOutput.TabIndex = 13
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(348, 220)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseOutput.TabIndex = 14
        Me.btnBrowseOutput.Text = "..."
        Me.btnBrowseOutput.UseVisualStyleBackColor = True
        '
        'chkApplyChanges
        '
        Me.chkApplyChanges.AutoSize = True
        Me.chkApplyChanges.Location = New System.Drawing.Point(12, 254)
        Me.chkApplyChanges.Name = "chkApplyChanges"
        Me.chkApplyChanges.Size = New System.Drawing.Size(300, 17)
        Me.chkApplyChanges.TabIndex = 15
        Me.chkApplyChanges.Text = "Use the new grid in the current settings"
        Me.chkApplyChanges.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 279)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 16
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(258, 279)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmImportVectortoRaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(390, 342)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkApplyChanges)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpInsideOutside)
        Me.Controls.Add(Me.chkJoin)
        Me.Controls.Add(Me.cmbField)
        Me.Controls.Add(Me.lblField)
        Me.Controls.Add(Me.btnBrowseSampleBil)
        Me.Controls.Add(Me.txtSampleBil)
        Me.Controls.Add(Me.lblSampleBil)
        Me.Controls.Add(Me.btnBrowseVector)
        Me.Controls.Add(Me.txtVectorFile)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmImportVectortoRaster"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vector to Raster"
        Me.grpInsideOutside.ResumeLayout(False)
        Me.grpInsideOutside.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVectorFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseVector As System.Windows.Forms.Button
    Friend WithEvents lblSampleBil As System.Windows.Forms.Label
    Friend WithEvents txtSampleBil As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseSampleBil As System.Windows.Forms.Button
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents cmbField As System.Windows.Forms.ComboBox
    Friend WithEvents chkJoin As System.Windows.Forms.CheckBox
    Friend WithEvents grpInsideOutside As System.Windows.Forms.GroupBox
    Friend WithEvents optOutside As System.Windows.Forms.RadioButton
    Friend WithEvents optInside As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents chkApplyChanges As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
