<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChangeFont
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
        Me.cmbFontName = New System.Windows.Forms.ComboBox
        Me.cmbSize = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblSample = New System.Windows.Forms.Label
        Me.btnBold = New System.Windows.Forms.CheckBox
        Me.btnItalic = New System.Windows.Forms.CheckBox
        Me.btnUnderline = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'cmbFontName
        '
        Me.cmbFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontName.FormattingEnabled = True
        Me.cmbFontName.Location = New System.Drawing.Point(12, 24)
        Me.cmbFontName.Name = "cmbFontName"
        Me.cmbFontName.Size = New System.Drawing.Size(205, 21)
        Me.cmbFontName.TabIndex = 0
        '
        'cmbSize
        '
        Me.cmbSize.FormattingEnabled = True
        Me.cmbSize.Location = New System.Drawing.Point(233, 24)
        Me.cmbSize.Name = "cmbSize"
        Me.cmbSize.Size = New System.Drawing.Size(62, 21)
        Me.cmbSize.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Font Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(230, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Size"
        '
        'lblSample
        '
        Me.lblSample.AutoSize = True
        Me.lblSample.Location = New System.Drawing.Point(158, 69)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(82, 13)
        Me.lblSample.TabIndex = 4
        Me.lblSample.Text = "This is a sample"
        '
        'btnBold
        '
        Me.btnBold.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnBold.AutoSize = True
        Me.btnBold.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBold.Location = New System.Drawing.Point(15, 58)
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(33, 32)
        Me.btnBold.TabIndex = 6
        Me.btnBold.Text = "B"
        Me.btnBold.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnBold.UseVisualStyleBackColor = True
        '
        'btnItalic
        '
        Me.btnItalic.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnItalic.AutoSize = True
        Me.btnItalic.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnItalic.Location = New System.Drawing.Point(53, 59)
        Me.btnItalic.Name = "btnItalic"
        Me.btnItalic.Size = New System.Drawing.Size(31, 31)
        Me.btnItalic.TabIndex = 7
        Me.btnItalic.Text = "I "
        Me.btnItalic.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnItalic.UseVisualStyleBackColor = True
        '
        'btnUnderline
        '
        Me.btnUnderline.Appearance = System.Windows.Forms.Appearance.Button
        Me.btnUnderline.AutoSize = True
        Me.btnUnderline.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnderline.Location = New System.Drawing.Point(89, 59)
        Me.btnUnderline.Name = "btnUnderline"
        Me.btnUnderline.Size = New System.Drawing.Size(33, 31)
        Me.btnUnderline.TabIndex = 8
        Me.btnUnderline.Text = "U"
        Me.btnUnderline.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.btnUnderline.UseVisualStyleBackColor = True
        '
        'frmChangeFont
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(303, 97)
        Me.Controls.Add(Me.btnUnderline)
        Me.Controls.Add(Me.btnItalic)
        Me.Controls.Add(Me.btnBold)
        Me.Controls.Add(Me.lblSample)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbSize)
        Me.Controls.Add(Me.cmbFontName)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChangeFont"
        Me.Text = "Font"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbFontName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents btnBold As System.Windows.Forms.CheckBox
    Friend WithEvents btnItalic As System.Windows.Forms.CheckBox
    Friend WithEvents btnUnderline As System.Windows.Forms.CheckBox
End Class
