<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBil2Ascii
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
        Me.txtBilFile = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cndBrowseBilFile = New System.Windows.Forms.Button()
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdBrowseOutputFile = New System.Windows.Forms.Button()
        Me.cmbDelimiter = New System.Windows.Forms.ComboBox()
        Me.st1Label18 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtBilFile
        '
        Me.txtBilFile.Location = New System.Drawing.Point(12, 44)
        Me.txtBilFile.Name = "txtBilFile"
        Me.txtBilFile.Size = New System.Drawing.Size(397, 20)
        Me.txtBilFile.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Input Bil File"
        '
        'cndBrowseBilFile
        '
        Me.cndBrowseBilFile.Location = New System.Drawing.Point(415, 44)
        Me.cndBrowseBilFile.Name = "cndBrowseBilFile"
        Me.cndBrowseBilFile.Size = New System.Drawing.Size(57, 21)
        Me.cndBrowseBilFile.TabIndex = 6
        Me.cndBrowseBilFile.Text = "Browse"
        Me.cndBrowseBilFile.UseVisualStyleBackColor = True
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(12, 108)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(397, 20)
        Me.txtOutputFile.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Output File"
        '
        'cmdBrowseOutputFile
        '
        Me.cmdBrowseOutputFile.Location = New System.Drawing.Point(415, 108)
        Me.cmdBrowseOutputFile.Name = "cmdBrowseOutputFile"
        Me.cmdBrowseOutputFile.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowseOutputFile.TabIndex = 9
        Me.cmdBrowseOutputFile.Text = "Browse"
        Me.cmdBrowseOutputFile.UseVisualStyleBackColor = True
        '
        'cmbDelimiter
        '
        Me.cmbDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDelimiter.FormattingEnabled = True
        Me.cmbDelimiter.ItemHeight = 13
        Me.cmbDelimiter.Items.AddRange(New Object() {"Comma (,)", "Semi-Colon (;)", "Period (.)", "Space ( )", "Tab"})
        Me.cmbDelimiter.Location = New System.Drawing.Point(12, 172)
        Me.cmbDelimiter.Name = "cmbDelimiter"
        Me.cmbDelimiter.Size = New System.Drawing.Size(95, 21)
        Me.cmbDelimiter.TabIndex = 60
        '
        'st1Label18
        '
        Me.st1Label18.AutoSize = True
        Me.st1Label18.Location = New System.Drawing.Point(9, 156)
        Me.st1Label18.Name = "st1Label18"
        Me.st1Label18.Size = New System.Drawing.Size(47, 13)
        Me.st1Label18.TabIndex = 61
        Me.st1Label18.Text = "Delimiter"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(211, 185)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(85, 39)
        Me.cmdOK.TabIndex = 62
        Me.cmdOK.Text = "Convert"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(324, 185)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 39)
        Me.Button1.TabIndex = 63
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmBil2Ascii
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 266)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmbDelimiter)
        Me.Controls.Add(Me.st1Label18)
        Me.Controls.Add(Me.txtOutputFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdBrowseOutputFile)
        Me.Controls.Add(Me.txtBilFile)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cndBrowseBilFile)
        Me.Name = "frmBil2Ascii"
        Me.Text = "Convert Bil To Ascii"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtBilFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cndBrowseBilFile As System.Windows.Forms.Button
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseOutputFile As System.Windows.Forms.Button
    Friend WithEvents cmbDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents st1Label18 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
