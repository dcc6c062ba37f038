<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlternativeStnDataFormats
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
        Me.rdoStnsInCols_DMY = New System.Windows.Forms.RadioButton
        Me.rdoStnsInCols2_comboDMY = New System.Windows.Forms.RadioButton
        Me.rdoStnsInCols_jday = New System.Windows.Forms.RadioButton
        Me.rdoDaysInCols = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoStnsInCols_DMY)
        Me.GroupBox1.Controls.Add(Me.rdoStnsInCols2_comboDMY)
        Me.GroupBox1.Controls.Add(Me.rdoStnsInCols_jday)
        Me.GroupBox1.Controls.Add(Me.rdoDaysInCols)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(400, 142)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the way in which the station data is arranged"
        '
        'rdoStnsInCols_DMY
        '
        Me.rdoStnsInCols_DMY.AutoSize = True
        Me.rdoStnsInCols_DMY.Enabled = False
        Me.rdoStnsInCols_DMY.Location = New System.Drawing.Point(6, 88)
        Me.rdoStnsInCols_DMY.Name = "rdoStnsInCols_DMY"
        Me.rdoStnsInCols_DMY.Size = New System.Drawing.Size(238, 17)
        Me.rdoStnsInCols_DMY.TabIndex = 3
        Me.rdoStnsInCols_DMY.TabStop = True
        Me.rdoStnsInCols_DMY.Text = "Day, Month, Year, Stn1, Stn2, Stn3, ... Stn_n"
        Me.rdoStnsInCols_DMY.UseVisualStyleBackColor = True
        '
        'rdoStnsInCols2_comboDMY
        '
        Me.rdoStnsInCols2_comboDMY.AutoSize = True
        Me.rdoStnsInCols2_comboDMY.Location = New System.Drawing.Point(6, 65)
        Me.rdoStnsInCols2_comboDMY.Name = "rdoStnsInCols2_comboDMY"
        Me.rdoStnsInCols2_comboDMY.Size = New System.Drawing.Size(210, 17)
        Me.rdoStnsInCols2_comboDMY.TabIndex = 2
        Me.rdoStnsInCols2_comboDMY.TabStop = True
        Me.rdoStnsInCols2_comboDMY.Text = "D/M/YYYY, Stn1, Stn2, Stn3, ... Stn_n"
        Me.rdoStnsInCols2_comboDMY.UseVisualStyleBackColor = True
        '
        'rdoStnsInCols_jday
        '
        Me.rdoStnsInCols_jday.AutoSize = True
        Me.rdoStnsInCols_jday.Location = New System.Drawing.Point(6, 42)
        Me.rdoStnsInCols_jday.Name = "rdoStnsInCols_jday"
        Me.rdoStnsInCols_jday.Size = New System.Drawing.Size(235, 17)
        Me.rdoStnsInCols_jday.TabIndex = 1
        Me.rdoStnsInCols_jday.TabStop = True
        Me.rdoStnsInCols_jday.Text = "Year, Julian_Day, Stn1, Stn2, Stn3, ... Stn_n"
        Me.rdoStnsInCols_jday.UseVisualStyleBackColor = True
        '
        'rdoDaysInCols
        '
        Me.rdoDaysInCols.AutoSize = True
        Me.rdoDaysInCols.Location = New System.Drawing.Point(6, 19)
        Me.rdoDaysInCols.Name = "rdoDaysInCols"
        Me.rdoDaysInCols.Size = New System.Drawing.Size(280, 17)
        Me.rdoDaysInCols.TabIndex = 0
        Me.rdoDaysInCols.TabStop = True
        Me.rdoDaysInCols.Text = "StationName/ID, Year, Month, Day1, Day2, ... Day 31"
        Me.rdoDaysInCols.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(80, 181)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(66, 27)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(232, 181)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(66, 27)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmAlternativeStnDataFormats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 218)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmAlternativeStnDataFormats"
        Me.Text = "Select Alternative Station Data Arrangements"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoDaysInCols As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStnsInCols_DMY As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStnsInCols2_comboDMY As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStnsInCols_jday As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
