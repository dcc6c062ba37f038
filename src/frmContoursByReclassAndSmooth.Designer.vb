<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContoursByReclassAndSmooth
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
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtMissingValue = New System.Windows.Forms.TextBox
        Me.txtWindowSizeY = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtWindowSizeX = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtOutputFile = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdBrowseOutput = New System.Windows.Forms.Button
        Me.txtInputFile = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtContourInterval = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(161, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 13)
        Me.Label6.TabIndex = 34
        Me.Label6.Text = "Missing Value"
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Location = New System.Drawing.Point(164, 200)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(36, 20)
        Me.txtMissingValue.TabIndex = 33
        Me.txtMissingValue.Text = "-9999"
        Me.txtMissingValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtWindowSizeY
        '
        Me.txtWindowSizeY.Enabled = False
        Me.txtWindowSizeY.Location = New System.Drawing.Point(69, 200)
        Me.txtWindowSizeY.Name = "txtWindowSizeY"
        Me.txtWindowSizeY.Size = New System.Drawing.Size(29, 20)
        Me.txtWindowSizeY.TabIndex = 30
        Me.txtWindowSizeY.Text = "5"
        Me.txtWindowSizeY.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(52, 203)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 13)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "x"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 183)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Window Size"
        '
        'txtWindowSizeX
        '
        Me.txtWindowSizeX.Location = New System.Drawing.Point(18, 200)
        Me.txtWindowSizeX.Name = "txtWindowSizeX"
        Me.txtWindowSizeX.Size = New System.Drawing.Size(29, 20)
        Me.txtWindowSizeX.TabIndex = 27
        Me.txtWindowSizeX.Text = "5"
        Me.txtWindowSizeX.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(211, 254)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(57, 31)
        Me.cmdCancel.TabIndex = 26
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(108, 254)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(57, 31)
        Me.cmdOK.TabIndex = 25
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(15, 93)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(338, 20)
        Me.txtOutputFile.TabIndex = 24
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "Specify Output File"
        '
        'cmdBrowseOutput
        '
        Me.cmdBrowseOutput.Location = New System.Drawing.Point(359, 93)
        Me.cmdBrowseOutput.Name = "cmdBrowseOutput"
        Me.cmdBrowseOutput.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowseOutput.TabIndex = 22
        Me.cmdBrowseOutput.Text = "Browse"
        Me.cmdBrowseOutput.UseVisualStyleBackColor = True
        '
        'txtInputFile
        '
        Me.txtInputFile.Location = New System.Drawing.Point(15, 38)
        Me.txtInputFile.Name = "txtInputFile"
        Me.txtInputFile.Size = New System.Drawing.Size(338, 20)
        Me.txtInputFile.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Select Bil File to Contour"
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(359, 38)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowse.TabIndex = 19
        Me.cmdBrowse.Text = "Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 132)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 13)
        Me.Label7.TabIndex = 36
        Me.Label7.Text = "Contour Interval"
        '
        'txtContourInterval
        '
        Me.txtContourInterval.Location = New System.Drawing.Point(103, 129)
        Me.txtContourInterval.Name = "txtContourInterval"
        Me.txtContourInterval.Size = New System.Drawing.Size(52, 20)
        Me.txtContourInterval.TabIndex = 35
        Me.txtContourInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmContoursByReclassAndSmooth
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(428, 292)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtContourInterval)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMissingValue)
        Me.Controls.Add(Me.txtWindowSizeY)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtWindowSizeX)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtOutputFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdBrowseOutput)
        Me.Controls.Add(Me.txtInputFile)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Name = "frmContoursByReclassAndSmooth"
        Me.Text = "Make Gridded Contours"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMissingValue As System.Windows.Forms.TextBox
    Friend WithEvents txtWindowSizeY As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWindowSizeX As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents txtInputFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtContourInterval As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

End Class
