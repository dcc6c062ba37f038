<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSaveMapAsGraphic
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
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoInches = New System.Windows.Forms.RadioButton()
        Me.rdoCM = New System.Windows.Forms.RadioButton()
        Me.rdoPixels = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.chkPreserveAspect = New System.Windows.Forms.CheckBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(12, 35)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(267, 20)
        Me.txtOutputFile.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Specify Output File"
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(285, 36)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseOutput.TabIndex = 10
        Me.btnBrowseOutput.Text = "Browse"
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(195, 210)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(87, 25)
        Me.BtnCancel.TabIndex = 25
        Me.BtnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(93, 210)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 25)
        Me.btnOK.TabIndex = 24
        Me.btnOK.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoInches)
        Me.GroupBox1.Controls.Add(Me.rdoCM)
        Me.GroupBox1.Controls.Add(Me.rdoPixels)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtHeight)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtWidth)
        Me.GroupBox1.Controls.Add(Me.chkPreserveAspect)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(12, 61)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 99)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Output Size"
        '
        'rdoInches
        '
        Me.rdoInches.AutoSize = True
        Me.rdoInches.Location = New System.Drawing.Point(153, 49)
        Me.rdoInches.Name = "rdoInches"
        Me.rdoInches.Size = New System.Drawing.Size(56, 17)
        Me.rdoInches.TabIndex = 33
        Me.rdoInches.Text = "inches"
        Me.rdoInches.UseVisualStyleBackColor = True
        '
        'rdoCM
        '
        Me.rdoCM.AutoSize = True
        Me.rdoCM.Location = New System.Drawing.Point(108, 49)
        Me.rdoCM.Name = "rdoCM"
        Me.rdoCM.Size = New System.Drawing.Size(39, 17)
        Me.rdoCM.TabIndex = 32
        Me.rdoCM.Text = "cm"
        Me.rdoCM.UseVisualStyleBackColor = True
        '
        'rdoPixels
        '
        Me.rdoPixels.AutoSize = True
        Me.rdoPixels.Checked = True
        Me.rdoPixels.Location = New System.Drawing.Point(50, 49)
        Me.rdoPixels.Name = "rdoPixels"
        Me.rdoPixels.Size = New System.Drawing.Size(52, 17)
        Me.rdoPixels.TabIndex = 31
        Me.rdoPixels.TabStop = True
        Me.rdoPixels.Text = "Pixels"
        Me.rdoPixels.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Units:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(139, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "Height:"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(183, 19)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(44, 20)
        Me.txtHeight.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Width:"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(50, 19)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(44, 20)
        Me.txtWidth.TabIndex = 1
        '
        'chkPreserveAspect
        '
        Me.chkPreserveAspect.AutoSize = True
        Me.chkPreserveAspect.Checked = True
        Me.chkPreserveAspect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPreserveAspect.Location = New System.Drawing.Point(6, 76)
        Me.chkPreserveAspect.Name = "chkPreserveAspect"
        Me.chkPreserveAspect.Size = New System.Drawing.Size(132, 17)
        Me.chkPreserveAspect.TabIndex = 0
        Me.chkPreserveAspect.Text = "Preserve Aspect Ratio"
        Me.chkPreserveAspect.UseVisualStyleBackColor = True
        '
        'frmSaveMapAsGraphic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(507, 266)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtOutputFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Name = "frmSaveMapAsGraphic"
        Me.Text = "Export Map to Graphic"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPreserveAspect As System.Windows.Forms.CheckBox
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdoInches As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCM As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPixels As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
