<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPercentOfOther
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
        Me.txtDenominator = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnDenominator = New System.Windows.Forms.Button()
        Me.txtNumerator = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnNumerator = New System.Windows.Forms.Button()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOutput = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtEpsilon = New System.Windows.Forms.TextBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMissingValue = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtDenominator
        '
        Me.txtDenominator.Location = New System.Drawing.Point(15, 110)
        Me.txtDenominator.Name = "txtDenominator"
        Me.txtDenominator.Size = New System.Drawing.Size(338, 20)
        Me.txtDenominator.TabIndex = 72
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 93)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 13)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Denominator Image"
        '
        'btnDenominator
        '
        Me.btnDenominator.Location = New System.Drawing.Point(359, 110)
        Me.btnDenominator.Name = "btnDenominator"
        Me.btnDenominator.Size = New System.Drawing.Size(69, 19)
        Me.btnDenominator.TabIndex = 74
        Me.btnDenominator.Text = "Browse"
        '
        'txtNumerator
        '
        Me.txtNumerator.Location = New System.Drawing.Point(15, 40)
        Me.txtNumerator.Name = "txtNumerator"
        Me.txtNumerator.Size = New System.Drawing.Size(338, 20)
        Me.txtNumerator.TabIndex = 75
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "Numerator Image"
        '
        'btnNumerator
        '
        Me.btnNumerator.Location = New System.Drawing.Point(359, 41)
        Me.btnNumerator.Name = "btnNumerator"
        Me.btnNumerator.Size = New System.Drawing.Size(69, 19)
        Me.btnNumerator.TabIndex = 77
        Me.btnNumerator.Text = "Browse"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(15, 231)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(338, 20)
        Me.txtOutput.TabIndex = 78
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 214)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 79
        Me.Label3.Text = "Output Image"
        '
        'btnOutput
        '
        Me.btnOutput.Location = New System.Drawing.Point(359, 231)
        Me.btnOutput.Name = "btnOutput"
        Me.btnOutput.Size = New System.Drawing.Size(69, 19)
        Me.btnOutput.TabIndex = 80
        Me.btnOutput.Text = "Browse"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(111, 269)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(78, 30)
        Me.btnOK.TabIndex = 81
        Me.btnOK.Text = "OK"
        '
        'txtEpsilon
        '
        Me.txtEpsilon.Location = New System.Drawing.Point(12, 168)
        Me.txtEpsilon.Name = "txtEpsilon"
        Me.txtEpsilon.Size = New System.Drawing.Size(73, 20)
        Me.txtEpsilon.TabIndex = 82
        Me.txtEpsilon.Text = "1"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(227, 269)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(78, 30)
        Me.btnClose.TabIndex = 83
        Me.btnClose.Text = "Close"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 149)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 13)
        Me.Label4.TabIndex = 84
        Me.Label4.Text = "Epsilon Value"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(147, 149)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 13)
        Me.Label5.TabIndex = 86
        Me.Label5.Text = "Missing Value"
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Location = New System.Drawing.Point(147, 168)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(73, 20)
        Me.txtMissingValue.TabIndex = 85
        Me.txtMissingValue.Text = "-9999"
        '
        'frmPercentOfOther
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(511, 317)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMissingValue)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.txtEpsilon)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnOutput)
        Me.Controls.Add(Me.txtNumerator)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnNumerator)
        Me.Controls.Add(Me.txtDenominator)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnDenominator)
        Me.Name = "frmPercentOfOther"
        Me.Text = "Calculate 1 Image As a Percent of Another"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtDenominator As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnDenominator As System.Windows.Forms.Button
    Friend WithEvents txtNumerator As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnNumerator As System.Windows.Forms.Button
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOutput As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtEpsilon As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMissingValue As System.Windows.Forms.TextBox
End Class
