<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewVectorClassesMap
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
        Me.cmbField = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtColorTable = New System.Windows.Forms.TextBox()
        Me.btnBrowseColorTable = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbColorRamp = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbClassification = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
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
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Value field"
        '
        'cmbField
        '
        Me.cmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField.FormattingEnabled = True
        Me.cmbField.Location = New System.Drawing.Point(150, 65)
        Me.cmbField.Name = "cmbField"
        Me.cmbField.Size = New System.Drawing.Size(180, 21)
        Me.cmbField.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Colour table file (optional)"
        '
        'txtColorTable
        '
        Me.txtColorTable.Location = New System.Drawing.Point(12, 115)
        Me.txtColorTable.Name = "txtColorTable"
        Me.txtColorTable.Size = New System.Drawing.Size(360, 20)
        Me.txtColorTable.TabIndex = 6
        '
        'btnBrowseColorTable
        '
        Me.btnBrowseColorTable.Location = New System.Drawing.Point(380, 113)
        Me.btnBrowseColorTable.Name = "btnBrowseColorTable"
        Me.btnBrowseColorTable.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowseColorTable.TabIndex = 7
        Me.btnBrowseColorTable.Text = "Browse..."
        Me.btnBrowseColorTable.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 150)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "or colour ramp"
        '
        'cmbColorRamp
        '
        Me.cmbColorRamp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColorRamp.FormattingEnabled = True
        Me.cmbColorRamp.Items.AddRange(New Object() {"Red", "Green", "Blue", "Black to White", "White to Black", "Red to Green", "Green to Red", "Red to Blue", "Blue to Red", "Green to Brown", "Green to Yellow to Brown", "Brown to Yellow to Green"})
        Me.cmbColorRamp.Location = New System.Drawing.Point(150, 147)
        Me.cmbColorRamp.Name = "cmbColorRamp"
        Me.cmbColorRamp.Size = New System.Drawing.Size(180, 21)
        Me.cmbColorRamp.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 180)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Classification"
        '
        'cmbClassification
        '
        Me.cmbClassification.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbClassification.FormattingEnabled = True
        Me.cmbClassification.Items.AddRange(New Object() {"Equal Intervals", "Percentiles"})
        Me.cmbClassification.Location = New System.Drawing.Point(150, 177)
        Me.cmbClassification.Name = "cmbClassification"
        Me.cmbClassification.Size = New System.Drawing.Size(180, 21)
        Me.cmbClassification.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 210)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Number of classes"
        '
        'numClasses
        '
        Me.numClasses.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.numClasses.Maximum = New Decimal(New Integer() {32, 0, 0, 0})
        Me.numClasses.Value = New Decimal(New Integer() {8, 0, 0, 0})
        Me.numClasses.Location = New System.Drawing.Point(150, 207)
        Me.numClasses.Name = "numClasses"
        Me.numClasses.Size = New System.Drawing.Size(60, 20)
        Me.numClasses.TabIndex = 13
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(140, 250)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 28)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(250, 250)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 28)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = ""
        '
        'frmViewVectorClassesMap
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(470, 290)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.numClasses)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbClassification)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbColorRamp)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnBrowseColorTable)
        Me.Controls.Add(Me.txtColorTable)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbField)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.txtVectorFile)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmViewVectorClassesMap"
        Me.Text = "Display Vector Map by Classes"
        CType(Me.numClasses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtVectorFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbField As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtColorTable As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseColorTable As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbColorRamp As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbClassification As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents numClasses As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
