<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingsForSaving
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkShowFullTitle = New System.Windows.Forms.CheckBox()
        Me.chkShowTitle = New System.Windows.Forms.CheckBox()
        Me.cmbFontName = New System.Windows.Forms.ComboBox()
        Me.cmbFontStyle = New System.Windows.Forms.ComboBox()
        Me.cmbFontSize = New System.Windows.Forms.ComboBox()
        Me.txtStartUpWidth = New System.Windows.Forms.TextBox()
        Me.txtStartUpHeight = New System.Windows.Forms.TextBox()
        Me.lblStartUpWidth = New System.Windows.Forms.Label()
        Me.lblStartUpHeight = New System.Windows.Forms.Label()
        Me.grpTitles = New System.Windows.Forms.GroupBox()
        Me.lblFontStyle = New System.Windows.Forms.Label()
        Me.lblFontSize = New System.Windows.Forms.Label()
        Me.lblFontName = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnSetToCurrentSize = New System.Windows.Forms.Button()
        Me.chkStartUpMaximized = New System.Windows.Forms.CheckBox()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutputDir = New System.Windows.Forms.Button()
        Me.txtOutputPrefix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.chkArcGISOutputFormat = New System.Windows.Forms.CheckBox()
        Me.chkTempFileSizeLimit = New System.Windows.Forms.CheckBox()
        Me.txtTempFileSizeLimit = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpTitles.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(179, 250)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(87, 30)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(305, 250)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(87, 30)
        Me.btnClose.TabIndex = 16
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkShowFullTitle
        '
        Me.chkShowFullTitle.AutoSize = True
        Me.chkShowFullTitle.Location = New System.Drawing.Point(117, 19)
        Me.chkShowFullTitle.Name = "chkShowFullTitle"
        Me.chkShowFullTitle.Size = New System.Drawing.Size(95, 17)
        Me.chkShowFullTitle.TabIndex = 17
        Me.chkShowFullTitle.Text = "Show Full Title"
        Me.chkShowFullTitle.UseVisualStyleBackColor = True
        '
        'chkShowTitle
        '
        Me.chkShowTitle.AutoSize = True
        Me.chkShowTitle.Location = New System.Drawing.Point(6, 19)
        Me.chkShowTitle.Name = "chkShowTitle"
        Me.chkShowTitle.Size = New System.Drawing.Size(76, 17)
        Me.chkShowTitle.TabIndex = 18
        Me.chkShowTitle.Text = "Show Title"
        Me.chkShowTitle.UseVisualStyleBackColor = True
        '
        'cmbFontName
        '
        Me.cmbFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontName.FormattingEnabled = True
        Me.cmbFontName.Location = New System.Drawing.Point(18, 65)
        Me.cmbFontName.Name = "cmbFontName"
        Me.cmbFontName.Size = New System.Drawing.Size(174, 21)
        Me.cmbFontName.TabIndex = 19
        '
        'cmbFontStyle
        '
        Me.cmbFontStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontStyle.FormattingEnabled = True
        Me.cmbFontStyle.Items.AddRange(New Object() {"Bold", "Italic", "Regular", "Strikeout", "Underline"})
        Me.cmbFontStyle.Location = New System.Drawing.Point(98, 115)
        Me.cmbFontStyle.Name = "cmbFontStyle"
        Me.cmbFontStyle.Size = New System.Drawing.Size(94, 21)
        Me.cmbFontStyle.TabIndex = 20
        '
        'cmbFontSize
        '
        Me.cmbFontSize.FormattingEnabled = True
        Me.cmbFontSize.Location = New System.Drawing.Point(18, 115)
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(58, 21)
        Me.cmbFontSize.TabIndex = 21
        '
        'txtStartUpWidth
        '
        Me.txtStartUpWidth.Location = New System.Drawing.Point(47, 23)
        Me.txtStartUpWidth.Name = "txtStartUpWidth"
        Me.txtStartUpWidth.Size = New System.Drawing.Size(52, 20)
        Me.txtStartUpWidth.TabIndex = 22
        '
        'txtStartUpHeight
        '
        Me.txtStartUpHeight.Location = New System.Drawing.Point(191, 23)
        Me.txtStartUpHeight.Name = "txtStartUpHeight"
        Me.txtStartUpHeight.Size = New System.Drawing.Size(52, 20)
        Me.txtStartUpHeight.TabIndex = 24
        '
        'lblStartUpWidth
        '
        Me.lblStartUpWidth.AutoSize = True
        Me.lblStartUpWidth.Location = New System.Drawing.Point(6, 26)
        Me.lblStartUpWidth.Name = "lblStartUpWidth"
        Me.lblStartUpWidth.Size = New System.Drawing.Size(35, 13)
        Me.lblStartUpWidth.TabIndex = 25
        Me.lblStartUpWidth.Text = "Width"
        '
        'lblStartUpHeight
        '
        Me.lblStartUpHeight.AutoSize = True
        Me.lblStartUpHeight.Location = New System.Drawing.Point(150, 26)
        Me.lblStartUpHeight.Name = "lblStartUpHeight"
        Me.lblStartUpHeight.Size = New System.Drawing.Size(38, 13)
        Me.lblStartUpHeight.TabIndex = 26
        Me.lblStartUpHeight.Text = "Height"
        '
        'grpTitles
        '
        Me.grpTitles.Controls.Add(Me.lblFontStyle)
        Me.grpTitles.Controls.Add(Me.lblFontSize)
        Me.grpTitles.Controls.Add(Me.lblFontName)
        Me.grpTitles.Controls.Add(Me.cmbFontSize)
        Me.grpTitles.Controls.Add(Me.chkShowFullTitle)
        Me.grpTitles.Controls.Add(Me.chkShowTitle)
        Me.grpTitles.Controls.Add(Me.cmbFontName)
        Me.grpTitles.Controls.Add(Me.cmbFontStyle)
        Me.grpTitles.Location = New System.Drawing.Point(365, 12)
        Me.grpTitles.Name = "grpTitles"
        Me.grpTitles.Size = New System.Drawing.Size(232, 156)
        Me.grpTitles.TabIndex = 27
        Me.grpTitles.TabStop = False
        Me.grpTitles.Text = "Titles for Graphics"
        '
        'lblFontStyle
        '
        Me.lblFontStyle.AutoSize = True
        Me.lblFontStyle.Location = New System.Drawing.Point(95, 98)
        Me.lblFontStyle.Name = "lblFontStyle"
        Me.lblFontStyle.Size = New System.Drawing.Size(30, 13)
        Me.lblFontStyle.TabIndex = 29
        Me.lblFontStyle.Text = "Style"
        '
        'lblFontSize
        '
        Me.lblFontSize.AutoSize = True
        Me.lblFontSize.Location = New System.Drawing.Point(16, 97)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.Size = New System.Drawing.Size(27, 13)
        Me.lblFontSize.TabIndex = 28
        Me.lblFontSize.Text = "Size"
        '
        'lblFontName
        '
        Me.lblFontName.AutoSize = True
        Me.lblFontName.Location = New System.Drawing.Point(15, 47)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.Size = New System.Drawing.Size(59, 13)
        Me.lblFontName.TabIndex = 27
        Me.lblFontName.Text = "Font Name"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnSetToCurrentSize)
        Me.GroupBox5.Controls.Add(Me.chkStartUpMaximized)
        Me.GroupBox5.Controls.Add(Me.txtStartUpWidth)
        Me.GroupBox5.Controls.Add(Me.lblStartUpHeight)
        Me.GroupBox5.Controls.Add(Me.txtStartUpHeight)
        Me.GroupBox5.Controls.Add(Me.lblStartUpWidth)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(318, 80)
        Me.GroupBox5.TabIndex = 28
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "StartUp Program Size"
        '
        'btnSetToCurrentSize
        '
        Me.btnSetToCurrentSize.Location = New System.Drawing.Point(153, 49)
        Me.btnSetToCurrentSize.Name = "btnSetToCurrentSize"
        Me.btnSetToCurrentSize.Size = New System.Drawing.Size(103, 25)
        Me.btnSetToCurrentSize.TabIndex = 18
        Me.btnSetToCurrentSize.Text = "Set to current size"
        Me.btnSetToCurrentSize.UseVisualStyleBackColor = True
        '
        'chkStartUpMaximized
        '
        Me.chkStartUpMaximized.AutoSize = True
        Me.chkStartUpMaximized.Location = New System.Drawing.Point(30, 57)
        Me.chkStartUpMaximized.Name = "chkStartUpMaximized"
        Me.chkStartUpMaximized.Size = New System.Drawing.Size(69, 17)
        Me.chkStartUpMaximized.TabIndex = 19
        Me.chkStartUpMaximized.Text = "Maximize"
        Me.chkStartUpMaximized.UseVisualStyleBackColor = True
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(15, 202)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(343, 20)
        Me.txtOutputFolder.TabIndex = 29
        '
        'btnBrowseOutputDir
        '
        Me.btnBrowseOutputDir.Location = New System.Drawing.Point(364, 202)
        Me.btnBrowseOutputDir.Name = "btnBrowseOutputDir"
        Me.btnBrowseOutputDir.Size = New System.Drawing.Size(87, 24)
        Me.btnBrowseOutputDir.TabIndex = 30
        Me.btnBrowseOutputDir.Text = "Browse"
        Me.btnBrowseOutputDir.UseVisualStyleBackColor = True
        '
        'txtOutputPrefix
        '
        Me.txtOutputPrefix.Location = New System.Drawing.Point(500, 202)
        Me.txtOutputPrefix.Name = "txtOutputPrefix"
        Me.txtOutputPrefix.Size = New System.Drawing.Size(97, 20)
        Me.txtOutputPrefix.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "Output Directory"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(497, 184)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Output Prefix"
        '
        'chkArcGISOutputFormat
        '
        Me.chkArcGISOutputFormat.AutoSize = True
        Me.chkArcGISOutputFormat.Location = New System.Drawing.Point(12, 120)
        Me.chkArcGISOutputFormat.Name = "chkArcGISOutputFormat"
        Me.chkArcGISOutputFormat.Size = New System.Drawing.Size(150, 17)
        Me.chkArcGISOutputFormat.TabIndex = 33
        Me.chkArcGISOutputFormat.Text = "Format Outputs for ArcGIS"
        Me.chkArcGISOutputFormat.UseVisualStyleBackColor = True
        '
        'chkTempFileSizeLimit
        '
        Me.chkTempFileSizeLimit.AutoSize = True
        Me.chkTempFileSizeLimit.Location = New System.Drawing.Point(12, 143)
        Me.chkTempFileSizeLimit.Name = "chkTempFileSizeLimit"
        Me.chkTempFileSizeLimit.Size = New System.Drawing.Size(173, 17)
        Me.chkTempFileSizeLimit.TabIndex = 19
        Me.chkTempFileSizeLimit.Text = "Keep temp files until they reach"
        Me.chkTempFileSizeLimit.UseVisualStyleBackColor = True
        '
        'txtTempFileSizeLimit
        '
        Me.txtTempFileSizeLimit.Location = New System.Drawing.Point(212, 141)
        Me.txtTempFileSizeLimit.Name = "txtTempFileSizeLimit"
        Me.txtTempFileSizeLimit.Size = New System.Drawing.Size(46, 20)
        Me.txtTempFileSizeLimit.TabIndex = 34
        Me.txtTempFileSizeLimit.Text = "5000"
        Me.txtTempFileSizeLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(264, 144)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "MB"
        '
        'frmSettingsForSaving
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 298)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtTempFileSizeLimit)
        Me.Controls.Add(Me.chkTempFileSizeLimit)
        Me.Controls.Add(Me.chkArcGISOutputFormat)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtOutputPrefix)
        Me.Controls.Add(Me.btnBrowseOutputDir)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.grpTitles)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "frmSettingsForSaving"
        Me.Text = "Define Output Options"
        Me.grpTitles.ResumeLayout(False)
        Me.grpTitles.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkShowFullTitle As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowTitle As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFontName As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFontStyle As System.Windows.Forms.ComboBox
    Friend WithEvents cmbFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents txtStartUpWidth As System.Windows.Forms.TextBox
    Friend WithEvents txtStartUpHeight As System.Windows.Forms.TextBox
    Friend WithEvents lblStartUpWidth As System.Windows.Forms.Label
    Friend WithEvents lblStartUpHeight As System.Windows.Forms.Label
    Friend WithEvents grpTitles As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents chkStartUpMaximized As System.Windows.Forms.CheckBox
    Friend WithEvents lblFontStyle As System.Windows.Forms.Label
    Friend WithEvents lblFontSize As System.Windows.Forms.Label
    Friend WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents btnSetToCurrentSize As System.Windows.Forms.Button
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutputDir As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtOutputPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkArcGISOutputFormat As System.Windows.Forms.CheckBox
    Friend WithEvents chkTempFileSizeLimit As System.Windows.Forms.CheckBox
    Friend WithEvents txtTempFileSizeLimit As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
