<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPercentiles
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoCalcPercentiles = New System.Windows.Forms.RadioButton
        Me.rdoCalcQuantities = New System.Windows.Forms.RadioButton
        Me.chkUseGrid = New System.Windows.Forms.CheckBox
        Me.lblInput = New System.Windows.Forms.Label
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoCalcPercentiles)
        Me.GroupBox1.Controls.Add(Me.rdoCalcQuantities)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(362, 77)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "What do you want to do?"
        '
        'rdoCalcPercentiles
        '
        Me.rdoCalcPercentiles.AutoSize = True
        Me.rdoCalcPercentiles.Location = New System.Drawing.Point(6, 42)
        Me.rdoCalcPercentiles.Name = "rdoCalcPercentiles"
        Me.rdoCalcPercentiles.Size = New System.Drawing.Size(334, 17)
        Me.rdoCalcPercentiles.TabIndex = 1
        Me.rdoCalcPercentiles.TabStop = True
        Me.rdoCalcPercentiles.Text = "Calculate the percentiles represented by a  by a specified quantity"
        Me.rdoCalcPercentiles.UseVisualStyleBackColor = True
        '
        'rdoCalcQuantities
        '
        Me.rdoCalcQuantities.AutoSize = True
        Me.rdoCalcQuantities.Checked = True
        Me.rdoCalcQuantities.Location = New System.Drawing.Point(6, 19)
        Me.rdoCalcQuantities.Name = "rdoCalcQuantities"
        Me.rdoCalcQuantities.Size = New System.Drawing.Size(311, 17)
        Me.rdoCalcQuantities.TabIndex = 0
        Me.rdoCalcQuantities.TabStop = True
        Me.rdoCalcQuantities.Text = "Calculate the quantities represented by a specified percentile"
        Me.rdoCalcQuantities.UseVisualStyleBackColor = True
        '
        'chkUseGrid
        '
        Me.chkUseGrid.AutoSize = True
        Me.chkUseGrid.Location = New System.Drawing.Point(18, 107)
        Me.chkUseGrid.Name = "chkUseGrid"
        Me.chkUseGrid.Size = New System.Drawing.Size(118, 17)
        Me.chkUseGrid.TabIndex = 1
        Me.chkUseGrid.Text = "Use a Grid As Input"
        Me.chkUseGrid.UseVisualStyleBackColor = True
        '
        'lblInput
        '
        Me.lblInput.AutoSize = True
        Me.lblInput.Location = New System.Drawing.Point(15, 145)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(39, 13)
        Me.lblInput.TabIndex = 2
        Me.lblInput.Text = "Label1"
        '
        'txtInput
        '
        Me.txtInput.Location = New System.Drawing.Point(18, 163)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(100, 20)
        Me.txtInput.TabIndex = 3
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(297, 163)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(77, 22)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(97, 201)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(71, 31)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(214, 201)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(71, 31)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmPercentiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(411, 262)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.lblInput)
        Me.Controls.Add(Me.chkUseGrid)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmPercentiles"
        Me.Text = "Percentiles - Advanced Input"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoCalcQuantities As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCalcPercentiles As System.Windows.Forms.RadioButton
    Friend WithEvents chkUseGrid As System.Windows.Forms.CheckBox
    Friend WithEvents lblInput As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
