<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImageCalculator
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
        Me.txtGridA = New System.Windows.Forms.TextBox()
        Me.btnBrowseGridA = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtGridB = New System.Windows.Forms.TextBox()
        Me.btnBrowseGridB = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtExpression = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtMissingValue = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtOutput = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Grid a"
        '
        'txtGridA
        '
        Me.txtGridA.Location = New System.Drawing.Point(68, 12)
        Me.txtGridA.Name = "txtGridA"
        Me.txtGridA.Size = New System.Drawing.Size(300, 20)
        Me.txtGridA.TabIndex = 1
        '
        'btnBrowseGridA
        '
        Me.btnBrowseGridA.Location = New System.Drawing.Point(374, 12)
        Me.btnBrowseGridA.Name = "btnBrowseGridA"
        Me.btnBrowseGridA.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseGridA.TabIndex = 2
        Me.btnBrowseGridA.Text = "..."
        Me.btnBrowseGridA.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Grid b"
        '
        'txtGridB
        '
        Me.txtGridB.Location = New System.Drawing.Point(68, 43)
        Me.txtGridB.Name = "txtGridB"
        Me.txtGridB.Size = New System.Drawing.Size(300, 20)
        Me.txtGridB.TabIndex = 4
        '
        'btnBrowseGridB
        '
        Me.btnBrowseGridB.Location = New System.Drawing.Point(374, 43)
        Me.btnBrowseGridB.Name = "btnBrowseGridB"
        Me.btnBrowseGridB.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseGridB.TabIndex = 5
        Me.btnBrowseGridB.Text = "..."
        Me.btnBrowseGridB.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Result ="
        '
        'txtExpression
        '
        Me.txtExpression.Text = "a + b"
        Me.txtExpression.Location = New System.Drawing.Point(68, 74)
        Me.txtExpression.Name = "txtExpression"
        Me.txtExpression.Size = New System.Drawing.Size(300, 20)
        Me.txtExpression.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Missing value"
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Text = "-9999"
        Me.txtMissingValue.Location = New System.Drawing.Point(98, 102)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(60, 20)
        Me.txtMissingValue.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Output"
        '
        'txtOutput
        '
        Me.txtOutput.Location = New System.Drawing.Point(68, 130)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(300, 20)
        Me.txtOutput.TabIndex = 11
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(374, 130)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseOutput.TabIndex = 12
        Me.btnBrowseOutput.Text = "..."
        Me.btnBrowseOutput.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(12, 164)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(390, 40)
        Me.lblStatus.TabIndex = 13
        Me.lblStatus.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 209)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "Calculate"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 209)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 23)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmImageCalculator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 272)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtMissingValue)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtExpression)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnBrowseGridB)
        Me.Controls.Add(Me.txtGridB)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseGridA)
        Me.Controls.Add(Me.txtGridA)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmImageCalculator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Image Calculator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGridA As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseGridA As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGridB As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseGridB As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtExpression As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMissingValue As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
