<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchAssist1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.cmdNext = New System.Windows.Forms.Button()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.optIDWinterpolation = New System.Windows.Forms.RadioButton()
    Me.optValidateRFE = New System.Windows.Forms.RadioButton()
    Me.optCalcIRE = New System.Windows.Forms.RadioButton()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.btnHelp = New System.Windows.Forms.Button()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(167, 22)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(62, 20)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Step 1"
    '
    'cmdNext
    '
    Me.cmdNext.Location = New System.Drawing.Point(340, 262)
    Me.cmdNext.Name = "cmdNext"
    Me.cmdNext.Size = New System.Drawing.Size(80, 24)
    Me.cmdNext.TabIndex = 1
    Me.cmdNext.Text = "> Next"
    Me.cmdNext.UseVisualStyleBackColor = True
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(58, 59)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(287, 13)
    Me.Label2.TabIndex = 2
    Me.Label2.Text = "Select the type of batch operation you would like to perform"
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.optIDWinterpolation)
    Me.GroupBox1.Controls.Add(Me.optValidateRFE)
    Me.GroupBox1.Controls.Add(Me.optCalcIRE)
    Me.GroupBox1.Location = New System.Drawing.Point(143, 85)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(189, 99)
    Me.GroupBox1.TabIndex = 3
    Me.GroupBox1.TabStop = False
    '
    'optIDWinterpolation
    '
    Me.optIDWinterpolation.AutoSize = True
    Me.optIDWinterpolation.Location = New System.Drawing.Point(6, 62)
    Me.optIDWinterpolation.Name = "optIDWinterpolation"
    Me.optIDWinterpolation.Size = New System.Drawing.Size(133, 17)
    Me.optIDWinterpolation.TabIndex = 5
    Me.optIDWinterpolation.TabStop = True
    Me.optIDWinterpolation.Text = "Interpolate just stations"
    Me.optIDWinterpolation.UseVisualStyleBackColor = True
    '
    'optValidateRFE
    '
    Me.optValidateRFE.AutoSize = True
    Me.optValidateRFE.Location = New System.Drawing.Point(6, 39)
    Me.optValidateRFE.Name = "optValidateRFE"
    Me.optValidateRFE.Size = New System.Drawing.Size(99, 17)
    Me.optValidateRFE.TabIndex = 3
    Me.optValidateRFE.TabStop = True
    Me.optValidateRFE.Text = "Validate CHIRP"
    Me.optValidateRFE.UseVisualStyleBackColor = True
    '
    'optCalcIRE
    '
    Me.optCalcIRE.AutoSize = True
    Me.optCalcIRE.Location = New System.Drawing.Point(6, 16)
    Me.optCalcIRE.Name = "optCalcIRE"
    Me.optCalcIRE.Size = New System.Drawing.Size(174, 17)
    Me.optCalcIRE.TabIndex = 2
    Me.optCalcIRE.TabStop = True
    Me.optCalcIRE.Text = "Blend rasters/grids with stations"
    Me.optCalcIRE.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.Location = New System.Drawing.Point(176, 262)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(80, 24)
    Me.btnCancel.TabIndex = 4
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnHelp
    '
    Me.btnHelp.Location = New System.Drawing.Point(12, 262)
    Me.btnHelp.Name = "btnHelp"
    Me.btnHelp.Size = New System.Drawing.Size(80, 24)
    Me.btnHelp.TabIndex = 5
    Me.btnHelp.Text = "Help"
    Me.btnHelp.UseVisualStyleBackColor = True
    '
    'frmBatchAssist1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(434, 298)
    Me.Controls.Add(Me.btnHelp)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.cmdNext)
    Me.Controls.Add(Me.Label1)
    Me.Name = "frmBatchAssist1"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Step 1: Batch Assistant"
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents cmdNext As System.Windows.Forms.Button
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
  Friend WithEvents optCalcIRE As System.Windows.Forms.RadioButton
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents optValidateRFE As System.Windows.Forms.RadioButton
  Friend WithEvents btnHelp As System.Windows.Forms.Button
  Friend WithEvents optIDWinterpolation As System.Windows.Forms.RadioButton
End Class
