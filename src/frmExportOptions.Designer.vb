<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportOptions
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.rbtnBil = New System.Windows.Forms.RadioButton
        Me.rbtnZip = New System.Windows.Forms.RadioButton
        Me.rbtnNetCDF = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Export data as:"
        '
        'rbtnBil
        '
        Me.rbtnBil.AutoSize = True
        Me.rbtnBil.Checked = True
        Me.rbtnBil.Location = New System.Drawing.Point(10, 36)
        Me.rbtnBil.Name = "rbtnBil"
        Me.rbtnBil.Size = New System.Drawing.Size(60, 17)
        Me.rbtnBil.TabIndex = 1
        Me.rbtnBil.TabStop = True
        Me.rbtnBil.Text = "Bil Files"
        Me.rbtnBil.UseVisualStyleBackColor = True
        '
        'rbtnZip
        '
        Me.rbtnZip.AutoSize = True
        Me.rbtnZip.Location = New System.Drawing.Point(10, 86)
        Me.rbtnZip.Name = "rbtnZip"
        Me.rbtnZip.Size = New System.Drawing.Size(79, 17)
        Me.rbtnZip.TabIndex = 2
        Me.rbtnZip.Text = "Zip Archive"
        Me.rbtnZip.UseVisualStyleBackColor = True
        '
        'rbtnNetCDF
        '
        Me.rbtnNetCDF.AutoSize = True
        Me.rbtnNetCDF.Location = New System.Drawing.Point(10, 61)
        Me.rbtnNetCDF.Name = "rbtnNetCDF"
        Me.rbtnNetCDF.Size = New System.Drawing.Size(87, 17)
        Me.rbtnNetCDF.TabIndex = 3
        Me.rbtnNetCDF.Text = "NetCDF Files"
        Me.rbtnNetCDF.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(36, 130)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(82, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(138, 130)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(82, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmExportOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(258, 169)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.rbtnNetCDF)
        Me.Controls.Add(Me.rbtnZip)
        Me.Controls.Add(Me.rbtnBil)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmExportOptions"
        Me.Text = "Export Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbtnBil As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnZip As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNetCDF As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
