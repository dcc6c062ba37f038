<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhotoPoint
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPhotoFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowsePhotoFolder = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtTrackFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseTrackFile = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbTrackFileType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTrackDefFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseTrackDefFile = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtSecondsOffset = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtGMTHoursOffset = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMaxSecondsDiff = New System.Windows.Forms.TextBox()
        Me.chkInterpolate = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtOutputFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutput = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Photo folder"
        '
        'txtPhotoFolder
        '
        Me.txtPhotoFolder.Location = New System.Drawing.Point(128, 12)
        Me.txtPhotoFolder.Name = "txtPhotoFolder"
        Me.txtPhotoFolder.Size = New System.Drawing.Size(250, 20)
        Me.txtPhotoFolder.TabIndex = 1
        '
        'btnBrowsePhotoFolder
        '
        Me.btnBrowsePhotoFolder.Location = New System.Drawing.Point(384, 12)
        Me.btnBrowsePhotoFolder.Name = "btnBrowsePhotoFolder"
        Me.btnBrowsePhotoFolder.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowsePhotoFolder.TabIndex = 2
        Me.btnBrowsePhotoFolder.Text = "..."
        Me.btnBrowsePhotoFolder.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "GPS track file"
        '
        'txtTrackFile
        '
        Me.txtTrackFile.Location = New System.Drawing.Point(128, 43)
        Me.txtTrackFile.Name = "txtTrackFile"
        Me.txtTrackFile.Size = New System.Drawing.Size(250, 20)
        Me.txtTrackFile.TabIndex = 4
        '
        'btnBrowseTrackFile
        '
        Me.btnBrowseTrackFile.Location = New System.Drawing.Point(384, 43)
        Me.btnBrowseTrackFile.Name = "btnBrowseTrackFile"
        Me.btnBrowseTrackFile.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseTrackFile.TabIndex = 5
        Me.btnBrowseTrackFile.Text = "..."
        Me.btnBrowseTrackFile.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Track file type"
        '
        'cmbTrackFileType
        '
        Me.cmbTrackFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrackFileType.FormattingEnabled = True
        Me.cmbTrackFileType.Items.AddRange(New Object() {"dnrgarmin", "photolink", "custom"})
        Me.cmbTrackFileType.Location = New System.Drawing.Point(128, 74)
        Me.cmbTrackFileType.Name = "cmbTrackFileType"
        Me.cmbTrackFileType.Size = New System.Drawing.Size(120, 21)
        Me.cmbTrackFileType.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Custom type definition"
        '
        'txtTrackDefFile
        '
        Me.txtTrackDefFile.Location = New System.Drawing.Point(128, 103)
        Me.txtTrackDefFile.Name = "txtTrackDefFile"
        Me.txtTrackDefFile.Size = New System.Drawing.Size(250, 20)
        Me.txtTrackDefFile.TabIndex = 9
        '
        'btnBrowseTrackDefFile
        '
        Me.btnBrowseTrackDefFile.Location = New System.Drawing.Point(384, 103)
        Me.btnBrowseTrackDefFile.Name = "btnBrowseTrackDefFile"
        Me.btnBrowseTrackDefFile.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseTrackDefFile.TabIndex = 10
        Me.btnBrowseTrackDefFile.Text = "..."
        Me.btnBrowseTrackDefFile.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Camera minus GPS time (seconds)"
        '
        'txtSecondsOffset
        '
        Me.txtSecondsOffset.Text = "0"
        Me.txtSecondsOffset.Location = New System.Drawing.Point(198, 134)
        Me.txtSecondsOffset.Name = "txtSecondsOffset"
        Me.txtSecondsOffset.Size = New System.Drawing.Size(60, 20)
        Me.txtSecondsOffset.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(180, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Camera minus GMT time (hours)"
        '
        'txtGMTHoursOffset
        '
        Me.txtGMTHoursOffset.Text = "0"
        Me.txtGMTHoursOffset.Location = New System.Drawing.Point(198, 162)
        Me.txtGMTHoursOffset.Name = "txtGMTHoursOffset"
        Me.txtGMTHoursOffset.Size = New System.Drawing.Size(60, 20)
        Me.txtGMTHoursOffset.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 193)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(180, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Largest photo-track gap (seconds)"
        '
        'txtMaxSecondsDiff
        '
        Me.txtMaxSecondsDiff.Text = "60"
        Me.txtMaxSecondsDiff.Location = New System.Drawing.Point(198, 190)
        Me.txtMaxSecondsDiff.Name = "txtMaxSecondsDiff"
        Me.txtMaxSecondsDiff.Size = New System.Drawing.Size(60, 20)
        Me.txtMaxSecondsDiff.TabIndex = 16
        '
        'chkInterpolate
        '
        Me.chkInterpolate.AutoSize = True
        Me.chkInterpolate.Location = New System.Drawing.Point(12, 221)
        Me.chkInterpolate.Name = "chkInterpolate"
        Me.chkInterpolate.Size = New System.Drawing.Size(300, 17)
        Me.chkInterpolate.TabIndex = 17
        Me.chkInterpolate.Text = "Interpolate the position between track points"
        Me.chkInterpolate.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 249)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Output text file"
        '
        'txtOutputFile
        '
        Me.txtOutputFile.Location = New System.Drawing.Point(128, 246)
        Me.txtOutputFile.Name = "txtOutputFile"
        Me.txtOutputFile.Size = New System.Drawing.Size(250, 20)
        Me.txtOutputFile.TabIndex = 19
        '
        'btnBrowseOutput
        '
        Me.btnBrowseOutput.Location = New System.Drawing.Point(384, 246)
        Me.btnBrowseOutput.Name = "btnBrowseOutput"
        Me.btnBrowseOutput.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseOutput.TabIndex = 20
        Me.btnBrowseOutput.Text = "..."
        Me.btnBrowseOutput.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 280)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(390, 13)
        Me.lblStatus.TabIndex = 21
        Me.lblStatus.Text = ""
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(172, 305)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(80, 23)
        Me.btnRun.TabIndex = 22
        Me.btnRun.Text = "Run"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 305)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 23)
        Me.btnClose.TabIndex = 23
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'PhotoPoint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 368)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnBrowseOutput)
        Me.Controls.Add(Me.txtOutputFile)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.chkInterpolate)
        Me.Controls.Add(Me.txtMaxSecondsDiff)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtGMTHoursOffset)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtSecondsOffset)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnBrowseTrackDefFile)
        Me.Controls.Add(Me.txtTrackDefFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbTrackFileType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnBrowseTrackFile)
        Me.Controls.Add(Me.txtTrackFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowsePhotoFolder)
        Me.Controls.Add(Me.txtPhotoFolder)
        Me.Controls.Add(Me.Label1)
        Me.Name = "PhotoPoint"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "PhotoPoint"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPhotoFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowsePhotoFolder As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTrackFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseTrackFile As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbTrackFileType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTrackDefFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseTrackDefFile As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtSecondsOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtGMTHoursOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtMaxSecondsDiff As System.Windows.Forms.TextBox
    Friend WithEvents chkInterpolate As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
