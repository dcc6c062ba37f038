<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewVectorFile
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
        Me.rdbPolygon = New System.Windows.Forms.RadioButton
        Me.rdbLine = New System.Windows.Forms.RadioButton
        Me.rdbPoint = New System.Windows.Forms.RadioButton
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtOutputFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtTransparencyPen = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtGreenPen = New System.Windows.Forms.TextBox
        Me.txtBluePen = New System.Windows.Forms.TextBox
        Me.txtRedPen = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMapLineColor = New System.Windows.Forms.TextBox
        Me.btnSelectPenColor = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtMapLineWidth = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbPolygon)
        Me.GroupBox1.Controls.Add(Me.rdbLine)
        Me.GroupBox1.Controls.Add(Me.rdbPoint)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 68)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 51)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Specify Type of Vector"
        '
        'rdbPolygon
        '
        Me.rdbPolygon.AutoSize = True
        Me.rdbPolygon.Checked = True
        Me.rdbPolygon.Location = New System.Drawing.Point(274, 19)
        Me.rdbPolygon.Name = "rdbPolygon"
        Me.rdbPolygon.Size = New System.Drawing.Size(63, 17)
        Me.rdbPolygon.TabIndex = 3
        Me.rdbPolygon.TabStop = True
        Me.rdbPolygon.Text = "Polygon"
        Me.rdbPolygon.UseVisualStyleBackColor = True
        '
        'rdbLine
        '
        Me.rdbLine.AutoSize = True
        Me.rdbLine.Enabled = False
        Me.rdbLine.Location = New System.Drawing.Point(148, 19)
        Me.rdbLine.Name = "rdbLine"
        Me.rdbLine.Size = New System.Drawing.Size(45, 17)
        Me.rdbLine.TabIndex = 2
        Me.rdbLine.Text = "Line"
        Me.rdbLine.UseVisualStyleBackColor = True
        '
        'rdbPoint
        '
        Me.rdbPoint.AutoSize = True
        Me.rdbPoint.Enabled = False
        Me.rdbPoint.Location = New System.Drawing.Point(16, 19)
        Me.rdbPoint.Name = "rdbPoint"
        Me.rdbPoint.Size = New System.Drawing.Size(49, 17)
        Me.rdbPoint.TabIndex = 1
        Me.rdbPoint.Text = "Point"
        Me.rdbPoint.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(309, 27)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(76, 22)
        Me.btnBrowse.TabIndex = 1
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtOutputFileName
        '
        Me.txtOutputFileName.Location = New System.Drawing.Point(9, 27)
        Me.txtOutputFileName.Name = "txtOutputFileName"
        Me.txtOutputFileName.Size = New System.Drawing.Size(294, 20)
        Me.txtOutputFileName.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(151, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Specify New Vector File Name"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(87, 230)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(76, 22)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(227, 230)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(76, 22)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(260, 136)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 13)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "Transparency"
        '
        'txtTransparencyPen
        '
        Me.txtTransparencyPen.Location = New System.Drawing.Point(263, 154)
        Me.txtTransparencyPen.MaxLength = 3
        Me.txtTransparencyPen.Name = "txtTransparencyPen"
        Me.txtTransparencyPen.Size = New System.Drawing.Size(40, 20)
        Me.txtTransparencyPen.TabIndex = 35
        Me.txtTransparencyPen.Text = "255"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(211, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 13)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "Blue"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(164, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(36, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Green"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(114, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Red"
        '
        'txtGreenPen
        '
        Me.txtGreenPen.Location = New System.Drawing.Point(162, 155)
        Me.txtGreenPen.MaxLength = 3
        Me.txtGreenPen.Name = "txtGreenPen"
        Me.txtGreenPen.Size = New System.Drawing.Size(43, 20)
        Me.txtGreenPen.TabIndex = 31
        Me.txtGreenPen.Text = "0"
        '
        'txtBluePen
        '
        Me.txtBluePen.Location = New System.Drawing.Point(213, 155)
        Me.txtBluePen.MaxLength = 3
        Me.txtBluePen.Name = "txtBluePen"
        Me.txtBluePen.Size = New System.Drawing.Size(41, 20)
        Me.txtBluePen.TabIndex = 30
        Me.txtBluePen.Text = "0"
        '
        'txtRedPen
        '
        Me.txtRedPen.Location = New System.Drawing.Point(117, 154)
        Me.txtRedPen.MaxLength = 3
        Me.txtRedPen.Name = "txtRedPen"
        Me.txtRedPen.Size = New System.Drawing.Size(36, 20)
        Me.txtRedPen.TabIndex = 29
        Me.txtRedPen.Text = "0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(-1, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Map Line Color"
        '
        'txtMapLineColor
        '
        Me.txtMapLineColor.Location = New System.Drawing.Point(2, 154)
        Me.txtMapLineColor.Name = "txtMapLineColor"
        Me.txtMapLineColor.Size = New System.Drawing.Size(79, 20)
        Me.txtMapLineColor.TabIndex = 27
        '
        'btnSelectPenColor
        '
        Me.btnSelectPenColor.Location = New System.Drawing.Point(318, 156)
        Me.btnSelectPenColor.Name = "btnSelectPenColor"
        Me.btnSelectPenColor.Size = New System.Drawing.Size(78, 19)
        Me.btnSelectPenColor.TabIndex = 26
        Me.btnSelectPenColor.Text = "Select Color"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 193)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Map Line Width:"
        '
        'txtMapLineWidth
        '
        Me.txtMapLineWidth.Location = New System.Drawing.Point(94, 190)
        Me.txtMapLineWidth.Name = "txtMapLineWidth"
        Me.txtMapLineWidth.Size = New System.Drawing.Size(36, 20)
        Me.txtMapLineWidth.TabIndex = 37
        Me.txtMapLineWidth.Text = "1"
        '
        'frmNewVectorFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 264)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMapLineWidth)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtTransparencyPen)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtGreenPen)
        Me.Controls.Add(Me.txtBluePen)
        Me.Controls.Add(Me.txtRedPen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtMapLineColor)
        Me.Controls.Add(Me.btnSelectPenColor)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOutputFileName)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmNewVectorFile"
        Me.Text = "New Vector File"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbLine As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPoint As System.Windows.Forms.RadioButton
    Friend WithEvents rdbPolygon As System.Windows.Forms.RadioButton
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtOutputFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtTransparencyPen As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtGreenPen As System.Windows.Forms.TextBox
    Friend WithEvents txtBluePen As System.Windows.Forms.TextBox
    Friend WithEvents txtRedPen As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMapLineColor As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectPenColor As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMapLineWidth As System.Windows.Forms.TextBox
End Class
