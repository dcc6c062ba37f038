<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClimSOSEOSLGP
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
        Me.cmbRegion = New System.Windows.Forms.ComboBox()
        Me.chkUserDefinedData = New System.Windows.Forms.CheckBox()
        Me.grpPPT = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPPTFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowsePPT = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPPTPrefix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPPTDateFormat = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPPTSuffix = New System.Windows.Forms.TextBox()
        Me.grpPET = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPETFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowsePET = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPETPrefix = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPETDateFormat = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPETSuffix = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtSmoothingWindow = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPETfactor = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpPPT.SuspendLayout()
        Me.grpPET.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Region"
        '
        'cmbRegion
        '
        Me.cmbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegion.FormattingEnabled = True
        Me.cmbRegion.Location = New System.Drawing.Point(98, 12)
        Me.cmbRegion.Name = "cmbRegion"
        Me.cmbRegion.Size = New System.Drawing.Size(200, 21)
        Me.cmbRegion.TabIndex = 1
        '
        'chkUserDefinedData
        '
        Me.chkUserDefinedData.AutoSize = True
        Me.chkUserDefinedData.Location = New System.Drawing.Point(12, 44)
        Me.chkUserDefinedData.Name = "chkUserDefinedData"
        Me.chkUserDefinedData.Size = New System.Drawing.Size(350, 17)
        Me.chkUserDefinedData.TabIndex = 2
        Me.chkUserDefinedData.Text = "Use these long-term average grids instead of the default datasets"
        Me.chkUserDefinedData.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Folder"
        '
        'txtPPTFolder
        '
        Me.txtPPTFolder.Location = New System.Drawing.Point(72, 19)
        Me.txtPPTFolder.Name = "txtPPTFolder"
        Me.txtPPTFolder.Size = New System.Drawing.Size(270, 20)
        Me.txtPPTFolder.TabIndex = 4
        '
        'btnBrowsePPT
        '
        Me.btnBrowsePPT.Location = New System.Drawing.Point(348, 19)
        Me.btnBrowsePPT.Name = "btnBrowsePPT"
        Me.btnBrowsePPT.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowsePPT.TabIndex = 5
        Me.btnBrowsePPT.Text = "..."
        Me.btnBrowsePPT.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Prefix"
        '
        'txtPPTPrefix
        '
        Me.txtPPTPrefix.Text = "ppt"
        Me.txtPPTPrefix.Location = New System.Drawing.Point(72, 50)
        Me.txtPPTPrefix.Name = "txtPPTPrefix"
        Me.txtPPTPrefix.Size = New System.Drawing.Size(60, 20)
        Me.txtPPTPrefix.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(138, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Date format"
        '
        'txtPPTDateFormat
        '
        Me.txtPPTDateFormat.Text = "EK"
        Me.txtPPTDateFormat.Location = New System.Drawing.Point(214, 50)
        Me.txtPPTDateFormat.Name = "txtPPTDateFormat"
        Me.txtPPTDateFormat.Size = New System.Drawing.Size(50, 20)
        Me.txtPPTDateFormat.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(270, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Suffix"
        '
        'txtPPTSuffix
        '
        Me.txtPPTSuffix.Text = ".bil"
        Me.txtPPTSuffix.Location = New System.Drawing.Point(316, 50)
        Me.txtPPTSuffix.Name = "txtPPTSuffix"
        Me.txtPPTSuffix.Size = New System.Drawing.Size(50, 20)
        Me.txtPPTSuffix.TabIndex = 11
        '
        'grpPPT
        '
        Me.grpPPT.Controls.Add(Me.txtPPTSuffix)
        Me.grpPPT.Controls.Add(Me.Label5)
        Me.grpPPT.Controls.Add(Me.txtPPTDateFormat)
        Me.grpPPT.Controls.Add(Me.Label4)
        Me.grpPPT.Controls.Add(Me.txtPPTPrefix)
        Me.grpPPT.Controls.Add(Me.Label3)
        Me.grpPPT.Controls.Add(Me.btnBrowsePPT)
        Me.grpPPT.Controls.Add(Me.txtPPTFolder)
        Me.grpPPT.Controls.Add(Me.Label2)
        Me.grpPPT.Location = New System.Drawing.Point(12, 69)
        Me.grpPPT.Name = "grpPPT"
        Me.grpPPT.Size = New System.Drawing.Size(400, 84)
        Me.grpPPT.TabIndex = 12
        Me.grpPPT.TabStop = False
        Me.grpPPT.Text = "Average rainfall"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Folder"
        '
        'txtPETFolder
        '
        Me.txtPETFolder.Location = New System.Drawing.Point(72, 19)
        Me.txtPETFolder.Name = "txtPETFolder"
        Me.txtPETFolder.Size = New System.Drawing.Size(270, 20)
        Me.txtPETFolder.TabIndex = 14
        '
        'btnBrowsePET
        '
        Me.btnBrowsePET.Location = New System.Drawing.Point(348, 19)
        Me.btnBrowsePET.Name = "btnBrowsePET"
        Me.btnBrowsePET.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowsePET.TabIndex = 15
        Me.btnBrowsePET.Text = "..."
        Me.btnBrowsePET.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(60, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Prefix"
        '
        'txtPETPrefix
        '
        Me.txtPETPrefix.Text = "pet"
        Me.txtPETPrefix.Location = New System.Drawing.Point(72, 50)
        Me.txtPETPrefix.Name = "txtPETPrefix"
        Me.txtPETPrefix.Size = New System.Drawing.Size(60, 20)
        Me.txtPETPrefix.TabIndex = 17
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(138, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Date format"
        '
        'txtPETDateFormat
        '
        Me.txtPETDateFormat.Text = "EK"
        Me.txtPETDateFormat.Location = New System.Drawing.Point(214, 50)
        Me.txtPETDateFormat.Name = "txtPETDateFormat"
        Me.txtPETDateFormat.Size = New System.Drawing.Size(50, 20)
        Me.txtPETDateFormat.TabIndex = 19
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(270, 53)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(40, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Suffix"
        '
        'txtPETSuffix
        '
        Me.txtPETSuffix.Text = ".bil"
        Me.txtPETSuffix.Location = New System.Drawing.Point(316, 50)
        Me.txtPETSuffix.Name = "txtPETSuffix"
        Me.txtPETSuffix.Size = New System.Drawing.Size(50, 20)
        Me.txtPETSuffix.TabIndex = 21
        '
        'grpPET
        '
        Me.grpPET.Controls.Add(Me.txtPETSuffix)
        Me.grpPET.Controls.Add(Me.Label9)
        Me.grpPET.Controls.Add(Me.txtPETDateFormat)
        Me.grpPET.Controls.Add(Me.Label8)
        Me.grpPET.Controls.Add(Me.txtPETPrefix)
        Me.grpPET.Controls.Add(Me.Label7)
        Me.grpPET.Controls.Add(Me.btnBrowsePET)
        Me.grpPET.Controls.Add(Me.txtPETFolder)
        Me.grpPET.Controls.Add(Me.Label6)
        Me.grpPET.Location = New System.Drawing.Point(12, 161)
        Me.grpPET.Name = "grpPET"
        Me.grpPET.Size = New System.Drawing.Size(400, 84)
        Me.grpPET.TabIndex = 22
        Me.grpPET.TabStop = False
        Me.grpPET.Text = "Average PET"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 256)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(150, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "Smoothing window (dekads)"
        '
        'txtSmoothingWindow
        '
        Me.txtSmoothingWindow.Text = "0"
        Me.txtSmoothingWindow.Location = New System.Drawing.Point(168, 253)
        Me.txtSmoothingWindow.Name = "txtSmoothingWindow"
        Me.txtSmoothingWindow.Size = New System.Drawing.Size(50, 20)
        Me.txtSmoothingWindow.TabIndex = 24
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(224, 256)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 13)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "PET factor"
        '
        'txtPETfactor
        '
        Me.txtPETfactor.Text = "0.5"
        Me.txtPETfactor.Location = New System.Drawing.Point(300, 253)
        Me.txtPETfactor.Name = "txtPETfactor"
        Me.txtPETfactor.Size = New System.Drawing.Size(50, 20)
        Me.txtPETfactor.TabIndex = 26
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 284)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Output folder"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(98, 281)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(270, 20)
        Me.txtOutputFolder.TabIndex = 28
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(374, 281)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseOutput.TabIndex = 29
        Me.btnBrowseOutput.Text = "..."
        Me.btnBrowseOutput.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 312)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 30
        Me.btnOK.Text = "Calculate"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 312)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 23)
        Me.btnClose.TabIndex = 31
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmClimSOSEOSLGP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 375)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtPETfactor)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.txtSmoothingWindow)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.grpPET)
        Me.Controls.Add(Me.grpPPT)
        Me.Controls.Add(Me.chkUserDefinedData)
        Me.Controls.Add(Me.cmbRegion)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmClimSOSEOSLGP"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Climatological SOS, EOS and LGP"
        Me.grpPPT.ResumeLayout(False)
        Me.grpPPT.PerformLayout()
        Me.grpPET.ResumeLayout(False)
        Me.grpPET.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbRegion As System.Windows.Forms.ComboBox
    Friend WithEvents chkUserDefinedData As System.Windows.Forms.CheckBox
    Friend WithEvents grpPPT As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPPTFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowsePPT As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtPPTPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPPTDateFormat As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPPTSuffix As System.Windows.Forms.TextBox
    Friend WithEvents grpPET As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtPETFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowsePET As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPETPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPETDateFormat As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPETSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtSmoothingWindow As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPETfactor As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
