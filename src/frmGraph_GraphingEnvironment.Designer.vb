<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraph_GraphingEnvironment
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
        Me.btnGraphSettings = New System.Windows.Forms.Button()
        Me.radioGraphByPixel = New System.Windows.Forms.RadioButton()
        Me.radioGraphByPolygon = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbRegionMaps = New System.Windows.Forms.ComboBox()
        Me.lblVectorMap = New System.Windows.Forms.Label()
        Me.chkUseRegionMap = New System.Windows.Forms.CheckBox()
        Me.btnBrowseVectorMap = New System.Windows.Forms.Button()
        Me.txtVectorMap = New System.Windows.Forms.TextBox()
        Me.cmbVectorField = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpVectorMapSettings = New System.Windows.Forms.GroupBox()
        Me.chkUseMask = New System.Windows.Forms.CheckBox()
        Me.btnBrowseMaskFile = New System.Windows.Forms.Button()
        Me.txtMaskFile = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblOutputDir = New System.Windows.Forms.Label()
        Me.btnBrowseOutputDir = New System.Windows.Forms.Button()
        Me.txtOutputDir = New System.Windows.Forms.TextBox()
        Me.chkGraphsAllAtOnce = New System.Windows.Forms.CheckBox()
        Me.btnSaveEnvironment = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnShowMap = New System.Windows.Forms.Button()
        Me.btnLoadEnvironment = New System.Windows.Forms.Button()
        Me.chkUseRegionSettings = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.grpVectorMapSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnGraphSettings
        '
        Me.btnGraphSettings.Location = New System.Drawing.Point(261, 12)
        Me.btnGraphSettings.Name = "btnGraphSettings"
        Me.btnGraphSettings.Size = New System.Drawing.Size(98, 28)
        Me.btnGraphSettings.TabIndex = 0
        Me.btnGraphSettings.Text = "Graph Settings"
        Me.btnGraphSettings.UseVisualStyleBackColor = True
        '
        'radioGraphByPixel
        '
        Me.radioGraphByPixel.AutoSize = True
        Me.radioGraphByPixel.Location = New System.Drawing.Point(6, 44)
        Me.radioGraphByPixel.Name = "radioGraphByPixel"
        Me.radioGraphByPixel.Size = New System.Drawing.Size(93, 17)
        Me.radioGraphByPixel.TabIndex = 1
        Me.radioGraphByPixel.Text = "Graph by Pixel"
        Me.radioGraphByPixel.UseVisualStyleBackColor = True
        '
        'radioGraphByPolygon
        '
        Me.radioGraphByPolygon.AutoSize = True
        Me.radioGraphByPolygon.Checked = True
        Me.radioGraphByPolygon.Location = New System.Drawing.Point(6, 19)
        Me.radioGraphByPolygon.Name = "radioGraphByPolygon"
        Me.radioGraphByPolygon.Size = New System.Drawing.Size(109, 17)
        Me.radioGraphByPolygon.TabIndex = 2
        Me.radioGraphByPolygon.TabStop = True
        Me.radioGraphByPolygon.Text = "Graph by Polygon"
        Me.radioGraphByPolygon.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radioGraphByPixel)
        Me.GroupBox1.Controls.Add(Me.radioGraphByPolygon)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(145, 67)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Graph Summaries"
        '
        'cmbRegionMaps
        '
        Me.cmbRegionMaps.FormattingEnabled = True
        Me.cmbRegionMaps.Location = New System.Drawing.Point(133, 17)
        Me.cmbRegionMaps.Name = "cmbRegionMaps"
        Me.cmbRegionMaps.Size = New System.Drawing.Size(196, 21)
        Me.cmbRegionMaps.TabIndex = 4
        '
        'lblVectorMap
        '
        Me.lblVectorMap.AutoSize = True
        Me.lblVectorMap.Location = New System.Drawing.Point(9, 58)
        Me.lblVectorMap.Name = "lblVectorMap"
        Me.lblVectorMap.Size = New System.Drawing.Size(181, 13)
        Me.lblVectorMap.TabIndex = 5
        Me.lblVectorMap.Text = "Select Vector Map  For  Summarizing"
        '
        'chkUseRegionMap
        '
        Me.chkUseRegionMap.AutoSize = True
        Me.chkUseRegionMap.Location = New System.Drawing.Point(12, 19)
        Me.chkUseRegionMap.Name = "chkUseRegionMap"
        Me.chkUseRegionMap.Size = New System.Drawing.Size(106, 17)
        Me.chkUseRegionMap.TabIndex = 6
        Me.chkUseRegionMap.Text = "Use Region Map"
        Me.chkUseRegionMap.UseVisualStyleBackColor = True
        '
        'btnBrowseVectorMap
        '
        Me.btnBrowseVectorMap.Location = New System.Drawing.Point(277, 78)
        Me.btnBrowseVectorMap.Name = "btnBrowseVectorMap"
        Me.btnBrowseVectorMap.Size = New System.Drawing.Size(68, 20)
        Me.btnBrowseVectorMap.TabIndex = 7
        Me.btnBrowseVectorMap.Text = "Browse"
        Me.btnBrowseVectorMap.UseVisualStyleBackColor = True
        '
        'txtVectorMap
        '
        Me.txtVectorMap.Location = New System.Drawing.Point(12, 78)
        Me.txtVectorMap.Name = "txtVectorMap"
        Me.txtVectorMap.Size = New System.Drawing.Size(259, 20)
        Me.txtVectorMap.TabIndex = 8
        '
        'cmbVectorField
        '
        Me.cmbVectorField.FormattingEnabled = True
        Me.cmbVectorField.Location = New System.Drawing.Point(78, 113)
        Me.cmbVectorField.Name = "cmbVectorField"
        Me.cmbVectorField.Size = New System.Drawing.Size(145, 21)
        Me.cmbVectorField.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Vector Field"
        '
        'grpVectorMapSettings
        '
        Me.grpVectorMapSettings.Controls.Add(Me.lblVectorMap)
        Me.grpVectorMapSettings.Controls.Add(Me.Label2)
        Me.grpVectorMapSettings.Controls.Add(Me.cmbRegionMaps)
        Me.grpVectorMapSettings.Controls.Add(Me.cmbVectorField)
        Me.grpVectorMapSettings.Controls.Add(Me.btnBrowseVectorMap)
        Me.grpVectorMapSettings.Controls.Add(Me.chkUseRegionMap)
        Me.grpVectorMapSettings.Controls.Add(Me.txtVectorMap)
        Me.grpVectorMapSettings.Location = New System.Drawing.Point(12, 122)
        Me.grpVectorMapSettings.Name = "grpVectorMapSettings"
        Me.grpVectorMapSettings.Size = New System.Drawing.Size(357, 147)
        Me.grpVectorMapSettings.TabIndex = 11
        Me.grpVectorMapSettings.TabStop = False
        Me.grpVectorMapSettings.Text = "Vector Map For Summarizing By"
        '
        'chkUseMask
        '
        Me.chkUseMask.AutoSize = True
        Me.chkUseMask.Location = New System.Drawing.Point(148, 294)
        Me.chkUseMask.Name = "chkUseMask"
        Me.chkUseMask.Size = New System.Drawing.Size(74, 17)
        Me.chkUseMask.TabIndex = 12
        Me.chkUseMask.Text = "Use Mask"
        Me.chkUseMask.UseVisualStyleBackColor = True
        '
        'btnBrowseMaskFile
        '
        Me.btnBrowseMaskFile.Location = New System.Drawing.Point(287, 317)
        Me.btnBrowseMaskFile.Name = "btnBrowseMaskFile"
        Me.btnBrowseMaskFile.Size = New System.Drawing.Size(68, 20)
        Me.btnBrowseMaskFile.TabIndex = 11
        Me.btnBrowseMaskFile.Text = "Browse"
        Me.btnBrowseMaskFile.UseVisualStyleBackColor = True
        '
        'txtMaskFile
        '
        Me.txtMaskFile.Location = New System.Drawing.Point(22, 317)
        Me.txtMaskFile.Name = "txtMaskFile"
        Me.txtMaskFile.Size = New System.Drawing.Size(259, 20)
        Me.txtMaskFile.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 298)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Select Mask File"
        '
        'lblOutputDir
        '
        Me.lblOutputDir.AutoSize = True
        Me.lblOutputDir.Location = New System.Drawing.Point(21, 362)
        Me.lblOutputDir.Name = "lblOutputDir"
        Me.lblOutputDir.Size = New System.Drawing.Size(84, 13)
        Me.lblOutputDir.TabIndex = 14
        Me.lblOutputDir.Text = "Output Directory"
        '
        'btnBrowseOutputDir
        '
        Me.btnBrowseOutputDir.Location = New System.Drawing.Point(287, 381)
        Me.btnBrowseOutputDir.Name = "btnBrowseOutputDir"
        Me.btnBrowseOutputDir.Size = New System.Drawing.Size(68, 20)
        Me.btnBrowseOutputDir.TabIndex = 13
        Me.btnBrowseOutputDir.Text = "Browse"
        Me.btnBrowseOutputDir.UseVisualStyleBackColor = True
        '
        'txtOutputDir
        '
        Me.txtOutputDir.Location = New System.Drawing.Point(22, 381)
        Me.txtOutputDir.Name = "txtOutputDir"
        Me.txtOutputDir.Size = New System.Drawing.Size(259, 20)
        Me.txtOutputDir.TabIndex = 15
        '
        'chkGraphsAllAtOnce
        '
        Me.chkGraphsAllAtOnce.AutoSize = True
        Me.chkGraphsAllAtOnce.Location = New System.Drawing.Point(22, 418)
        Me.chkGraphsAllAtOnce.Name = "chkGraphsAllAtOnce"
        Me.chkGraphsAllAtOnce.Size = New System.Drawing.Size(163, 17)
        Me.chkGraphsAllAtOnce.TabIndex = 16
        Me.chkGraphsAllAtOnce.Text = "Generate All Graphs At Once"
        Me.chkGraphsAllAtOnce.UseVisualStyleBackColor = True
        '
        'btnSaveEnvironment
        '
        Me.btnSaveEnvironment.Location = New System.Drawing.Point(89, 456)
        Me.btnSaveEnvironment.Name = "btnSaveEnvironment"
        Me.btnSaveEnvironment.Size = New System.Drawing.Size(66, 27)
        Me.btnSaveEnvironment.TabIndex = 17
        Me.btnSaveEnvironment.Text = "Save"
        Me.btnSaveEnvironment.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(169, 456)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(66, 27)
        Me.btnClose.TabIndex = 18
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnShowMap
        '
        Me.btnShowMap.Location = New System.Drawing.Point(261, 56)
        Me.btnShowMap.Name = "btnShowMap"
        Me.btnShowMap.Size = New System.Drawing.Size(98, 28)
        Me.btnShowMap.TabIndex = 19
        Me.btnShowMap.Text = "Show Map"
        Me.btnShowMap.UseVisualStyleBackColor = True
        '
        'btnLoadEnvironment
        '
        Me.btnLoadEnvironment.Location = New System.Drawing.Point(287, 456)
        Me.btnLoadEnvironment.Name = "btnLoadEnvironment"
        Me.btnLoadEnvironment.Size = New System.Drawing.Size(66, 27)
        Me.btnLoadEnvironment.TabIndex = 20
        Me.btnLoadEnvironment.Text = "Load"
        Me.btnLoadEnvironment.UseVisualStyleBackColor = True
        '
        'chkUseRegionSettings
        '
        Me.chkUseRegionSettings.AutoSize = True
        Me.chkUseRegionSettings.Location = New System.Drawing.Point(22, 89)
        Me.chkUseRegionSettings.Name = "chkUseRegionSettings"
        Me.chkUseRegionSettings.Size = New System.Drawing.Size(194, 17)
        Me.chkUseRegionSettings.TabIndex = 21
        Me.chkUseRegionSettings.Text = "Use Settings From Selected Region"
        Me.chkUseRegionSettings.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmGraph_GraphingEnvironment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 507)
        Me.Controls.Add(Me.chkUseRegionSettings)
        Me.Controls.Add(Me.btnLoadEnvironment)
        Me.Controls.Add(Me.btnShowMap)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSaveEnvironment)
        Me.Controls.Add(Me.chkGraphsAllAtOnce)
        Me.Controls.Add(Me.lblOutputDir)
        Me.Controls.Add(Me.btnBrowseOutputDir)
        Me.Controls.Add(Me.txtOutputDir)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnBrowseMaskFile)
        Me.Controls.Add(Me.chkUseMask)
        Me.Controls.Add(Me.txtMaskFile)
        Me.Controls.Add(Me.grpVectorMapSettings)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnGraphSettings)
        Me.Name = "frmGraph_GraphingEnvironment"
        Me.Text = "Set Graphing Environment"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpVectorMapSettings.ResumeLayout(False)
        Me.grpVectorMapSettings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnGraphSettings As System.Windows.Forms.Button
    Friend WithEvents radioGraphByPixel As System.Windows.Forms.RadioButton
    Friend WithEvents radioGraphByPolygon As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbRegionMaps As System.Windows.Forms.ComboBox
    Friend WithEvents lblVectorMap As System.Windows.Forms.Label
    Friend WithEvents chkUseRegionMap As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowseVectorMap As System.Windows.Forms.Button
    Friend WithEvents txtVectorMap As System.Windows.Forms.TextBox
    Friend WithEvents cmbVectorField As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpVectorMapSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseMask As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowseMaskFile As System.Windows.Forms.Button
    Friend WithEvents txtMaskFile As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblOutputDir As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutputDir As System.Windows.Forms.Button
    Friend WithEvents txtOutputDir As System.Windows.Forms.TextBox
    Friend WithEvents chkGraphsAllAtOnce As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveEnvironment As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnShowMap As System.Windows.Forms.Button
    Friend WithEvents btnLoadEnvironment As System.Windows.Forms.Button
    Friend WithEvents chkUseRegionSettings As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
