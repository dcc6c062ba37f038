<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataTextFileDefiner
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
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbDelimiter = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtHeaderRow = New System.Windows.Forms.TextBox()
        Me.btnSelectHeaderRow = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFirstDataRow = New System.Windows.Forms.TextBox()
        Me.btnSelectFirstDataRow = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.HorizontalScrollbar = True
        Me.ListBox1.Location = New System.Drawing.Point(24, 15)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(443, 121)
        Me.ListBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 152)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Delimiter"
        '
        'cmbDelimiter
        '
        Me.cmbDelimiter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDelimiter.FormattingEnabled = True
        Me.cmbDelimiter.Items.AddRange(New Object() {"Comma (,)", "Semi-Colon (;)", "Period (.)", "Space ( )", "Tab"})
        Me.cmbDelimiter.Location = New System.Drawing.Point(150, 149)
        Me.cmbDelimiter.Name = "cmbDelimiter"
        Me.cmbDelimiter.Size = New System.Drawing.Size(120, 21)
        Me.cmbDelimiter.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(24, 186)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Row with column names"
        '
        'txtHeaderRow
        '
        Me.txtHeaderRow.Location = New System.Drawing.Point(150, 183)
        Me.txtHeaderRow.Name = "txtHeaderRow"
        Me.txtHeaderRow.Size = New System.Drawing.Size(60, 20)
        Me.txtHeaderRow.TabIndex = 4
        '
        'btnSelectHeaderRow
        '
        Me.btnSelectHeaderRow.Location = New System.Drawing.Point(220, 181)
        Me.btnSelectHeaderRow.Name = "btnSelectHeaderRow"
        Me.btnSelectHeaderRow.Size = New System.Drawing.Size(90, 23)
        Me.btnSelectHeaderRow.TabIndex = 5
        Me.btnSelectHeaderRow.Text = "Select Row..."
        Me.btnSelectHeaderRow.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 220)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "First data row"
        '
        'txtFirstDataRow
        '
        Me.txtFirstDataRow.Location = New System.Drawing.Point(150, 217)
        Me.txtFirstDataRow.Name = "txtFirstDataRow"
        Me.txtFirstDataRow.Size = New System.Drawing.Size(60, 20)
        Me.txtFirstDataRow.TabIndex = 7
        '
        'btnSelectFirstDataRow
        '
        Me.btnSelectFirstDataRow.Location = New System.Drawing.Point(220, 215)
        Me.btnSelectFirstDataRow.Name = "btnSelectFirstDataRow"
        Me.btnSelectFirstDataRow.Size = New System.Drawing.Size(90, 23)
        Me.btnSelectFirstDataRow.TabIndex = 8
        Me.btnSelectFirstDataRow.Text = "Select Row..."
        Me.btnSelectFirstDataRow.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(150, 255)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 28)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(260, 255)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 28)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDataTextFileDefiner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(495, 293)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnSelectFirstDataRow)
        Me.Controls.Add(Me.txtFirstDataRow)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSelectHeaderRow)
        Me.Controls.Add(Me.txtHeaderRow)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbDelimiter)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListBox1)
        Me.Name = "frmDataTextFileDefiner"
        Me.Text = "Define Data Text File"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtHeaderRow As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectHeaderRow As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFirstDataRow As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectFirstDataRow As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
