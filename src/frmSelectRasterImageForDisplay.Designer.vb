<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectRasterImageForDisplay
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
        Me.txtRasterFile = New System.Windows.Forms.TextBox()
        Me.btnbrowseRaster = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtColorTable = New System.Windows.Forms.TextBox()
        Me.btnBrowseColorTable = New System.Windows.Forms.Button()
        Me.btnEditColorTable = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbColorRamp = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbClassification = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numClasses = New System.Windows.Forms.NumericUpDown()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.numClasses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Raster file"
        '
        'txtRasterFile
        '
        Me.txtRasterFile.Location = New System.Drawing.Point(12, 32)
        Me.txtRasterFile.Name = "txtRasterFile"
        Me.txtRasterFile.Size = New System.Drawing.Size(360, 20)
        Me.txtRasterFile.TabIndex = 1
        '
        'btnbrowseRaster
        '
        Me.btnbrowseRaster.Location = New System.Drawing.Point(380, 30)
        Me.btnbrowseRaster.Name = "btnbrowseRaster"
        Me.btnbrowseRaster.Size = New System.Drawing.Size(75, 23)
        Me.btnbrowseRaster.TabIndex = 2
        Me.btnbrowseRaster.Text = "Browse..."
        Me.btnbrowseRaster.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Colour table file (optional)"
        '
        'txtColorTable
        '
        Me.txtColorTable.Location = New System.Drawing.Point(12, 79)
        Me.txtColorTable.Name = "txtColorTable"
        Me.txtColorTable.Size = New System.Drawing.Size(280, 20)
        Me.txtColorTable.TabIndex = 4
        '
        'btnBrowseColorTable
        '
        Me.btnBrowseColorTable.Location = New System.Drawing.Point(300, 77)
        Me.btnBrowseColorTable.Name = "btnBrowseColorTable"
        Me.btnBrowseColorTable.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseColorTable.TabIndex = 5
        Me.btnBrowseColorTable.Text = "Browse..."
        Me.btnBrowseColorTable.UseVisualStyleBackColor = True
        '
        'btnEditColorTable
        '
        Me.btnEditColorTable.Visible = False
        Me.btnEditColorTable.Location = New System.Drawing.Point(380, 77)
        Me.btnEditColorTable.Name = "btnEditColorTable"
        Me.btnEditColorTable.Size = New System.Drawing.Size(75, 23)
        Me.btnEditColorTable.TabIndex = 6
        Me.btnEditColorTable.Text = "Edit..."
        Me.btnEditColorTable.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "or colour ramp"
        '
        'cmbColorRamp
        '
        Me.cmbColorRamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColorRamp.FormattingEnabled = True
        Me.cmbColorRamp.Items.AddRange(New Object() {"Red", "Green", "Blue", "Black to White", "White to Black", "Red to Green", "Green to Red", "Red to Blue", "Blue to Red", "Green to Brown", "Green to Yellow to Brown", "Brown to Yellow to Green"})
        Me.cmbColorRamp.Location = New System.Drawing.Point(150, 112)
        Me.cmbColorRamp.Name = "cmbColorRamp"
        Me.cmbColorRamp.Size = New System.Drawing.Size(180, 21)
        Me.cmbColorRamp.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 145)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(68, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Classification"
        '
        'cmbClassification
        '
        Me.cmbClassification.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassification.FormattingEnabled = True
        Me.cmbClassification.Items.AddRange(New Object() {"Equal Intervals", "Percentiles"})
        Me.cmbClassification.Location = New System.Drawing.Point(150, 142)
        Me.cmbClassification.Name = "cmbClassification"
        Me.cmbClassification.Size = New System.Drawing.Size(180, 21)
        Me.cmbClassification.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Number of classes"
        '
        'numClasses
        '
        Me.numClasses.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numClasses.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numClasses.Value = New Decimal(New Integer() {8, 0, 0, 0})
        Me.numClasses.Location = New System.Drawing.Point(150, 172)
        Me.numClasses.Name = "numClasses"
        Me.numClasses.Size = New System.Drawing.Size(60, 20)
        Me.numClasses.TabIndex = 12
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(140, 210)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 28)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(250, 210)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 28)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = ""
        '
        'frmSelectRasterImageForDisplay
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(470, 250)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.numClasses)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbClassification)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbColorRamp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnEditColorTable)
        Me.Controls.Add(Me.btnBrowseColorTable)
        Me.Controls.Add(Me.txtColorTable)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnbrowseRaster)
        Me.Controls.Add(Me.txtRasterFile)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmSelectRasterImageForDisplay"
        Me.Text = "Display Raster Image"
        CType(Me.numClasses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRasterFile As System.Windows.Forms.TextBox
    Friend WithEvents btnbrowseRaster As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtColorTable As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseColorTable As System.Windows.Forms.Button
    Friend WithEvents btnEditColorTable As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbColorRamp As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbClassification As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numClasses As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
