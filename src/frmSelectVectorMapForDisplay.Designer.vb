<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectVectorMapForDisplay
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
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPenColor = New System.Windows.Forms.Button()
        Me.picPenColor = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numPenWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numPenTransparency = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnBrushColor = New System.Windows.Forms.Button()
        Me.picBrushColor = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numBrushTransparency = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbPointSymbolType = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPointSymbolSize = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClasses = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        CType(Me.picPenColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPenWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPenTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBrushColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numBrushTransparency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Vector file"
        '
        'txtVectorFile
        '
        Me.txtVectorFile.Location = New System.Drawing.Point(12, 32)
        Me.txtVectorFile.Name = "txtVectorFile"
        Me.txtVectorFile.Size = New System.Drawing.Size(360, 20)
        Me.txtVectorFile.TabIndex = 1
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(380, 30)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Line colour"
        '
        'btnPenColor
        '
        Me.btnPenColor.Location = New System.Drawing.Point(100, 63)
        Me.btnPenColor.Name = "btnPenColor"
        Me.btnPenColor.Size = New System.Drawing.Size(75, 23)
        Me.btnPenColor.TabIndex = 4
        Me.btnPenColor.Text = "Colour..."
        Me.btnPenColor.UseVisualStyleBackColor = True
        '
        'picPenColor
        '
        Me.picPenColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPenColor.TabStop = False
        Me.picPenColor.BackColor = System.Drawing.Color.Black
        Me.picPenColor.Location = New System.Drawing.Point(185, 63)
        Me.picPenColor.Name = "picPenColor"
        Me.picPenColor.Size = New System.Drawing.Size(40, 23)
        Me.picPenColor.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(240, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Line width"
        '
        'numPenWidth
        '
        Me.numPenWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPenWidth.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numPenWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPenWidth.Location = New System.Drawing.Point(320, 65)
        Me.numPenWidth.Name = "numPenWidth"
        Me.numPenWidth.Size = New System.Drawing.Size(50, 20)
        Me.numPenWidth.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(240, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Line opacity"
        '
        'numPenTransparency
        '
        Me.numPenTransparency.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numPenTransparency.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numPenTransparency.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numPenTransparency.Location = New System.Drawing.Point(320, 95)
        Me.numPenTransparency.Name = "numPenTransparency"
        Me.numPenTransparency.Size = New System.Drawing.Size(50, 20)
        Me.numPenTransparency.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Fill colour"
        '
        'btnBrushColor
        '
        Me.btnBrushColor.Location = New System.Drawing.Point(100, 123)
        Me.btnBrushColor.Name = "btnBrushColor"
        Me.btnBrushColor.Size = New System.Drawing.Size(75, 23)
        Me.btnBrushColor.TabIndex = 11
        Me.btnBrushColor.Text = "Colour..."
        Me.btnBrushColor.UseVisualStyleBackColor = True
        '
        'picBrushColor
        '
        Me.picBrushColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picBrushColor.TabStop = False
        Me.picBrushColor.BackColor = System.Drawing.Color.White
        Me.picBrushColor.Location = New System.Drawing.Point(185, 123)
        Me.picBrushColor.Name = "picBrushColor"
        Me.picBrushColor.Size = New System.Drawing.Size(40, 23)
        Me.picBrushColor.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(240, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Fill opacity"
        '
        'numBrushTransparency
        '
        Me.numBrushTransparency.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numBrushTransparency.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.numBrushTransparency.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.numBrushTransparency.Location = New System.Drawing.Point(320, 125)
        Me.numBrushTransparency.Name = "numBrushTransparency"
        Me.numBrushTransparency.Size = New System.Drawing.Size(50, 20)
        Me.numBrushTransparency.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 165)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Point symbol"
        '
        'cmbPointSymbolType
        '
        Me.cmbPointSymbolType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointSymbolType.FormattingEnabled = True
        Me.cmbPointSymbolType.Items.AddRange(New Object() {"Square", "Circle"})
        Me.cmbPointSymbolType.Location = New System.Drawing.Point(100, 162)
        Me.cmbPointSymbolType.Name = "cmbPointSymbolType"
        Me.cmbPointSymbolType.Size = New System.Drawing.Size(100, 21)
        Me.cmbPointSymbolType.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(240, 165)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(54, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Point size"
        '
        'txtPointSymbolSize
        '
        Me.txtPointSymbolSize.Location = New System.Drawing.Point(320, 162)
        Me.txtPointSymbolSize.Name = "txtPointSymbolSize"
        Me.txtPointSymbolSize.Size = New System.Drawing.Size(50, 20)
        Me.txtPointSymbolSize.TabIndex = 18
        Me.txtPointSymbolSize.Text = "5"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(60, 225)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(95, 28)
        Me.btnOK.TabIndex = 19
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClasses
        '
        Me.btnClasses.Location = New System.Drawing.Point(185, 225)
        Me.btnClasses.Name = "btnClasses"
        Me.btnClasses.Size = New System.Drawing.Size(95, 28)
        Me.btnClasses.TabIndex = 20
        Me.btnClasses.Text = "By Classes..."
        Me.btnClasses.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(310, 225)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(95, 28)
        Me.btnCancel.TabIndex = 21
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = ""
        '
        'ColorDialog1
        '
        '
        'frmSelectVectorMapForDisplay
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(470, 270)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnClasses)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtPointSymbolSize)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbPointSymbolType)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.numBrushTransparency)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.picBrushColor)
        Me.Controls.Add(Me.btnBrushColor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.numPenTransparency)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.numPenWidth)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.picPenColor)
        Me.Controls.Add(Me.btnPenColor)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtVectorFile)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmSelectVectorMapForDisplay"
        Me.Text = "Display Vector Map"
        CType(Me.picPenColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPenWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPenTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBrushColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numBrushTransparency, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVectorFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPenColor As System.Windows.Forms.Button
    Friend WithEvents picPenColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numPenWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numPenTransparency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnBrushColor As System.Windows.Forms.Button
    Friend WithEvents picBrushColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numBrushTransparency As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmbPointSymbolType As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPointSymbolSize As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClasses As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
