<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditRegion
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
        Me.txtRegionName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPixelWidth = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSeasonInitDekad = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSeasonEndDekad = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtDefaultMask = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtDataDirectory = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtDefaultMapFile = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPixelHeight = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnBrowseDefaultMask = New System.Windows.Forms.Button()
        Me.btnBrowseDataDir = New System.Windows.Forms.Button()
        Me.btnDefineMapFiles = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnGetMapExtent = New System.Windows.Forms.Button()
        Me.txtMaxLongitude = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtMinLongitude = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtMaxLatitude = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtMinLatitude = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtRegionDescription = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSaveAs = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(26, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Name of Region"
        '
        'txtRegionName
        '
        Me.txtRegionName.Location = New System.Drawing.Point(204, 21)
        Me.txtRegionName.Name = "txtRegionName"
        Me.txtRegionName.Size = New System.Drawing.Size(305, 20)
        Me.txtRegionName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Comments of Region File"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 204)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(132, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Height of pixel (in degrees)"
        '
        'txtPixelWidth
        '
        Me.txtPixelWidth.Location = New System.Drawing.Point(204, 232)
        Me.txtPixelWidth.Name = "txtPixelWidth"
        Me.txtPixelWidth.Size = New System.Drawing.Size(65, 20)
        Me.txtPixelWidth.TabIndex = 15
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 234)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(129, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Width of pixel (in degrees)"
        '
        'txtSeasonInitDekad
        '
        Me.txtSeasonInitDekad.Location = New System.Drawing.Point(204, 259)
        Me.txtSeasonInitDekad.Name = "txtSeasonInitDekad"
        Me.txtSeasonInitDekad.Size = New System.Drawing.Size(65, 20)
        Me.txtSeasonInitDekad.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 261)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(153, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Initial Dekad of Season (1 - 36)"
        '
        'txtSeasonEndDekad
        '
        Me.txtSeasonEndDekad.Location = New System.Drawing.Point(204, 285)
        Me.txtSeasonEndDekad.Name = "txtSeasonEndDekad"
        Me.txtSeasonEndDekad.Size = New System.Drawing.Size(65, 20)
        Me.txtSeasonEndDekad.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(26, 287)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(151, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Final Dekad of Season (1 - 36)"
        '
        'txtDefaultMask
        '
        Me.txtDefaultMask.Location = New System.Drawing.Point(204, 311)
        Me.txtDefaultMask.Name = "txtDefaultMask"
        Me.txtDefaultMask.Size = New System.Drawing.Size(305, 20)
        Me.txtDefaultMask.TabIndex = 21
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(26, 313)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(89, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Default Mask File"
        '
        'txtDataDirectory
        '
        Me.txtDataDirectory.Location = New System.Drawing.Point(204, 337)
        Me.txtDataDirectory.Name = "txtDataDirectory"
        Me.txtDataDirectory.Size = New System.Drawing.Size(305, 20)
        Me.txtDataDirectory.TabIndex = 23
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(26, 339)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(172, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Data Directory (with PPT and PET)"
        '
        'txtDefaultMapFile
        '
        Me.txtDefaultMapFile.Location = New System.Drawing.Point(204, 363)
        Me.txtDefaultMapFile.Name = "txtDefaultMapFile"
        Me.txtDefaultMapFile.Size = New System.Drawing.Size(305, 20)
        Me.txtDefaultMapFile.TabIndex = 25
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(26, 365)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 13)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Default Map File"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(529, 311)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(66, 20)
        Me.Button2.TabIndex = 27
        Me.Button2.Text = "Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(529, 337)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(66, 20)
        Me.Button3.TabIndex = 28
        Me.Button3.Text = "Browse"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(529, 365)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(66, 20)
        Me.Button4.TabIndex = 29
        Me.Button4.Text = "Define"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(26, 204)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(132, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Height of pixel (in degrees)"
        '
        'txtPixelHeight
        '
        Me.txtPixelHeight.Location = New System.Drawing.Point(204, 202)
        Me.txtPixelHeight.Name = "txtPixelHeight"
        Me.txtPixelHeight.Size = New System.Drawing.Size(65, 20)
        Me.txtPixelHeight.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(26, 234)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(129, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Width of pixel (in degrees)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(26, 261)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(153, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Initial Dekad of Season (1 - 36)"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(26, 287)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(151, 13)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Final Dekad of Season (1 - 36)"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(26, 313)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 13)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "Default Mask File"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(26, 339)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(172, 13)
        Me.Label19.TabIndex = 22
        Me.Label19.Text = "Data Directory (with PPT and PET)"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(26, 365)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(84, 13)
        Me.Label20.TabIndex = 24
        Me.Label20.Text = "Default Map File"
        '
        'btnBrowseDefaultMask
        '
        Me.btnBrowseDefaultMask.Location = New System.Drawing.Point(529, 311)
        Me.btnBrowseDefaultMask.Name = "btnBrowseDefaultMask"
        Me.btnBrowseDefaultMask.Size = New System.Drawing.Size(66, 20)
        Me.btnBrowseDefaultMask.TabIndex = 27
        Me.btnBrowseDefaultMask.Text = "Browse"
        Me.btnBrowseDefaultMask.UseVisualStyleBackColor = True
        '
        'btnBrowseDataDir
        '
        Me.btnBrowseDataDir.Location = New System.Drawing.Point(529, 337)
        Me.btnBrowseDataDir.Name = "btnBrowseDataDir"
        Me.btnBrowseDataDir.Size = New System.Drawing.Size(66, 20)
        Me.btnBrowseDataDir.TabIndex = 28
        Me.btnBrowseDataDir.Text = "Browse"
        Me.btnBrowseDataDir.UseVisualStyleBackColor = True
        '
        'btnDefineMapFiles
        '
        Me.btnDefineMapFiles.Location = New System.Drawing.Point(529, 365)
        Me.btnDefineMapFiles.Name = "btnDefineMapFiles"
        Me.btnDefineMapFiles.Size = New System.Drawing.Size(66, 20)
        Me.btnDefineMapFiles.TabIndex = 29
        Me.btnDefineMapFiles.Text = "Define"
        Me.btnDefineMapFiles.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnGetMapExtent)
        Me.GroupBox4.Controls.Add(Me.txtMaxLongitude)
        Me.GroupBox4.Controls.Add(Me.Label43)
        Me.GroupBox4.Controls.Add(Me.txtMinLongitude)
        Me.GroupBox4.Controls.Add(Me.Label44)
        Me.GroupBox4.Controls.Add(Me.txtMaxLatitude)
        Me.GroupBox4.Controls.Add(Me.Label45)
        Me.GroupBox4.Controls.Add(Me.txtMinLatitude)
        Me.GroupBox4.Controls.Add(Me.Label46)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 70)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(364, 127)
        Me.GroupBox4.TabIndex = 30
        Me.GroupBox4.TabStop = False
        '
        'btnGetMapExtent
        '
        Me.btnGetMapExtent.Location = New System.Drawing.Point(289, 17)
        Me.btnGetMapExtent.Name = "btnGetMapExtent"
        Me.btnGetMapExtent.Size = New System.Drawing.Size(66, 40)
        Me.btnGetMapExtent.TabIndex = 26
        Me.btnGetMapExtent.Text = "Get Extent From Map"
        Me.btnGetMapExtent.UseVisualStyleBackColor = True
        '
        'txtMaxLongitude
        '
        Me.txtMaxLongitude.Location = New System.Drawing.Point(192, 95)
        Me.txtMaxLongitude.Name = "txtMaxLongitude"
        Me.txtMaxLongitude.Size = New System.Drawing.Size(91, 20)
        Me.txtMaxLongitude.TabIndex = 11
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(14, 97)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(101, 13)
        Me.Label43.TabIndex = 10
        Me.Label43.Text = "Maximum Longitude"
        '
        'txtMinLongitude
        '
        Me.txtMinLongitude.Location = New System.Drawing.Point(192, 69)
        Me.txtMinLongitude.Name = "txtMinLongitude"
        Me.txtMinLongitude.Size = New System.Drawing.Size(91, 20)
        Me.txtMinLongitude.TabIndex = 9
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(14, 71)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(98, 13)
        Me.Label44.TabIndex = 8
        Me.Label44.Text = "Minimum Longitude"
        '
        'txtMaxLatitude
        '
        Me.txtMaxLatitude.Location = New System.Drawing.Point(192, 43)
        Me.txtMaxLatitude.Name = "txtMaxLatitude"
        Me.txtMaxLatitude.Size = New System.Drawing.Size(91, 20)
        Me.txtMaxLatitude.TabIndex = 7
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(14, 45)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(92, 13)
        Me.Label45.TabIndex = 6
        Me.Label45.Text = "Maximum Latitude"
        '
        'txtMinLatitude
        '
        Me.txtMinLatitude.Location = New System.Drawing.Point(192, 17)
        Me.txtMinLatitude.Name = "txtMinLatitude"
        Me.txtMinLatitude.Size = New System.Drawing.Size(91, 20)
        Me.txtMinLatitude.TabIndex = 5
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(14, 19)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(89, 13)
        Me.Label46.TabIndex = 4
        Me.Label46.Text = "Minimum Latitude"
        '
        'txtRegionDescription
        '
        Me.txtRegionDescription.Location = New System.Drawing.Point(204, 47)
        Me.txtRegionDescription.Name = "txtRegionDescription"
        Me.txtRegionDescription.Size = New System.Drawing.Size(305, 20)
        Me.txtRegionDescription.TabIndex = 3
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(115, 403)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(89, 26)
        Me.btnSave.TabIndex = 31
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(420, 403)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(89, 26)
        Me.btnCancel.TabIndex = 32
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSaveAs
        '
        Me.btnSaveAs.Location = New System.Drawing.Point(263, 403)
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(89, 26)
        Me.btnSaveAs.TabIndex = 33
        Me.btnSaveAs.Text = "Save As"
        Me.btnSaveAs.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmEditRegion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 453)
        Me.Controls.Add(Me.btnSaveAs)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.btnDefineMapFiles)
        Me.Controls.Add(Me.btnBrowseDataDir)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.btnBrowseDefaultMask)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtDefaultMapFile)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.txtDataDirectory)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.txtDefaultMask)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.txtSeasonEndDekad)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.txtSeasonInitDekad)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txtPixelWidth)
        Me.Controls.Add(Me.txtPixelHeight)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtRegionDescription)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtRegionName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmEditRegion"
        Me.Text = "Edit Region"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtRegionName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPixelWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSeasonInitDekad As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSeasonEndDekad As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultMask As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtDataDirectory As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtDefaultMapFile As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtPixelHeight As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseDefaultMask As System.Windows.Forms.Button
    Friend WithEvents btnBrowseDataDir As System.Windows.Forms.Button
    Friend WithEvents btnDefineMapFiles As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnGetMapExtent As System.Windows.Forms.Button
    Friend WithEvents txtMaxLongitude As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents txtMinLongitude As System.Windows.Forms.TextBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents txtMaxLatitude As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents txtMinLatitude As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents txtRegionDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSaveAs As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
