<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractStats
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtVectorFile = New System.Windows.Forms.TextBox
        Me.lblVectorFile = New System.Windows.Forms.Label
        Me.cmdBrowseVector = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblListView1 = New System.Windows.Forms.Label
        Me.btnbrowseRaster = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.cmdDeleteFiles = New System.Windows.Forms.Button
        Me.cmdListItemUp = New System.Windows.Forms.Button
        Me.cmdListItemDown = New System.Windows.Forms.Button
        Me.cmbField = New System.Windows.Forms.ComboBox
        Me.lblField = New System.Windows.Forms.Label
        Me.txtImageListFile = New System.Windows.Forms.TextBox
        Me.lblImageListFile = New System.Windows.Forms.Label
        Me.cmdLoadImageListFile = New System.Windows.Forms.Button
        Me.cmdSaveImageListFile = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.cmbFixRowNames = New System.Windows.Forms.ComboBox
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.lblOutput = New System.Windows.Forms.Label
        Me.cmdBrowseOutput = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.txtMissingFrom = New System.Windows.Forms.TextBox
        Me.txtMissingTo = New System.Windows.Forms.TextBox
        Me.lblMissing = New System.Windows.Forms.Label
        Me.lblMissingFrom = New System.Windows.Forms.Label
        Me.lblMissingTo = New System.Windows.Forms.Label
        Me.lblStatistic = New System.Windows.Forms.Label
        Me.cmbStatistic = New System.Windows.Forms.ComboBox
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.lblListView2 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnRemoveClass = New System.Windows.Forms.Button
        Me.btnAddClass = New System.Windows.Forms.Button
        Me.txtPrefix = New System.Windows.Forms.TextBox
        Me.lblPrefix = New System.Windows.Forms.Label
        Me.lblNumRecursions = New System.Windows.Forms.Label
        Me.txtNumRecursions = New System.Windows.Forms.TextBox
        Me.btnPercentilesMore = New System.Windows.Forms.Button
        Me.cmdTimeSeries = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtVectorFile
        '
        Me.txtVectorFile.Enabled = False
        Me.txtVectorFile.Location = New System.Drawing.Point(26, 23)
        Me.txtVectorFile.Name = "txtVectorFile"
        Me.txtVectorFile.Size = New System.Drawing.Size(397, 20)
        Me.txtVectorFile.TabIndex = 5
        '
        'lblVectorFile
        '
        Me.lblVectorFile.AutoSize = True
        Me.lblVectorFile.Location = New System.Drawing.Point(23, 7)
        Me.lblVectorFile.Name = "lblVectorFile"
        Me.lblVectorFile.Size = New System.Drawing.Size(155, 13)
        Me.lblVectorFile.TabIndex = 4
        Me.lblVectorFile.Text = "Select Vector File for Extracting"
        '
        'cmdBrowseVector
        '
        Me.cmdBrowseVector.Location = New System.Drawing.Point(429, 23)
        Me.cmdBrowseVector.Name = "cmdBrowseVector"
        Me.cmdBrowseVector.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowseVector.TabIndex = 3
        Me.cmdBrowseVector.Text = "Browse"
        Me.cmdBrowseVector.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(239, 415)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 40)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Close"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(106, 415)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 40)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        '
        'lblListView1
        '
        Me.lblListView1.AutoSize = True
        Me.lblListView1.Location = New System.Drawing.Point(23, 115)
        Me.lblListView1.Name = "lblListView1"
        Me.lblListView1.Size = New System.Drawing.Size(163, 13)
        Me.lblListView1.TabIndex = 21
        Me.lblListView1.Text = "Select Raster Files For Extracting"
        '
        'btnbrowseRaster
        '
        Me.btnbrowseRaster.Location = New System.Drawing.Point(429, 145)
        Me.btnbrowseRaster.Name = "btnbrowseRaster"
        Me.btnbrowseRaster.Size = New System.Drawing.Size(57, 19)
        Me.btnbrowseRaster.TabIndex = 22
        Me.btnbrowseRaster.Text = "Add"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ListView1
        '
        Me.ListView1.Location = New System.Drawing.Point(26, 131)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(397, 167)
        Me.ListView1.TabIndex = 25
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'cmdDeleteFiles
        '
        Me.cmdDeleteFiles.Location = New System.Drawing.Point(429, 241)
        Me.cmdDeleteFiles.Name = "cmdDeleteFiles"
        Me.cmdDeleteFiles.Size = New System.Drawing.Size(57, 19)
        Me.cmdDeleteFiles.TabIndex = 26
        Me.cmdDeleteFiles.Text = "Remove"
        '
        'cmdListItemUp
        '
        Me.cmdListItemUp.Location = New System.Drawing.Point(429, 180)
        Me.cmdListItemUp.Name = "cmdListItemUp"
        Me.cmdListItemUp.Size = New System.Drawing.Size(23, 19)
        Me.cmdListItemUp.TabIndex = 27
        Me.cmdListItemUp.Text = "^"
        '
        'cmdListItemDown
        '
        Me.cmdListItemDown.Location = New System.Drawing.Point(429, 205)
        Me.cmdListItemDown.Name = "cmdListItemDown"
        Me.cmdListItemDown.Size = New System.Drawing.Size(23, 19)
        Me.cmdListItemDown.TabIndex = 28
        Me.cmdListItemDown.Text = "v"
        Me.cmdListItemDown.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmbField
        '
        Me.cmbField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbField.FormattingEnabled = True
        Me.cmbField.Location = New System.Drawing.Point(26, 66)
        Me.cmbField.Name = "cmbField"
        Me.cmbField.Size = New System.Drawing.Size(191, 21)
        Me.cmbField.TabIndex = 29
        '
        'lblField
        '
        Me.lblField.AutoSize = True
        Me.lblField.Location = New System.Drawing.Point(23, 48)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(145, 13)
        Me.lblField.TabIndex = 30
        Me.lblField.Text = "Unique ID Field for Extraction"
        '
        'txtImageListFile
        '
        Me.txtImageListFile.Enabled = False
        Me.txtImageListFile.Location = New System.Drawing.Point(26, 317)
        Me.txtImageListFile.Name = "txtImageListFile"
        Me.txtImageListFile.Size = New System.Drawing.Size(397, 20)
        Me.txtImageListFile.TabIndex = 33
        '
        'lblImageListFile
        '
        Me.lblImageListFile.AutoSize = True
        Me.lblImageListFile.Location = New System.Drawing.Point(23, 301)
        Me.lblImageListFile.Name = "lblImageListFile"
        Me.lblImageListFile.Size = New System.Drawing.Size(108, 13)
        Me.lblImageListFile.TabIndex = 32
        Me.lblImageListFile.Text = "Raster Image List File"
        '
        'cmdLoadImageListFile
        '
        Me.cmdLoadImageListFile.Location = New System.Drawing.Point(429, 317)
        Me.cmdLoadImageListFile.Name = "cmdLoadImageListFile"
        Me.cmdLoadImageListFile.Size = New System.Drawing.Size(57, 21)
        Me.cmdLoadImageListFile.TabIndex = 31
        Me.cmdLoadImageListFile.Text = "Load"
        Me.cmdLoadImageListFile.UseVisualStyleBackColor = True
        '
        'cmdSaveImageListFile
        '
        Me.cmdSaveImageListFile.Location = New System.Drawing.Point(429, 277)
        Me.cmdSaveImageListFile.Name = "cmdSaveImageListFile"
        Me.cmdSaveImageListFile.Size = New System.Drawing.Size(57, 21)
        Me.cmdSaveImageListFile.TabIndex = 34
        Me.cmdSaveImageListFile.Text = "Save"
        Me.cmdSaveImageListFile.UseVisualStyleBackColor = True
        '
        'cmbFixRowNames
        '
        Me.cmbFixRowNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFixRowNames.FormattingEnabled = True
        Me.cmbFixRowNames.Items.AddRange(New Object() {"Auto-number Rows", "Auto-Label Rows with File Names"})
        Me.cmbFixRowNames.Location = New System.Drawing.Point(237, 104)
        Me.cmbFixRowNames.Name = "cmbFixRowNames"
        Me.cmbFixRowNames.Size = New System.Drawing.Size(186, 21)
        Me.cmbFixRowNames.TabIndex = 36
        '
        'txtOutput
        '
        Me.txtOutput.Enabled = False
        Me.txtOutput.Location = New System.Drawing.Point(26, 379)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(397, 20)
        Me.txtOutput.TabIndex = 39
        '
        'lblOutput
        '
        Me.lblOutput.AutoSize = True
        Me.lblOutput.Location = New System.Drawing.Point(23, 363)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(138, 13)
        Me.lblOutput.TabIndex = 38
        Me.lblOutput.Text = "Specify Output File for Stats"
        '
        'cmdBrowseOutput
        '
        Me.cmdBrowseOutput.Location = New System.Drawing.Point(429, 379)
        Me.cmdBrowseOutput.Name = "cmdBrowseOutput"
        Me.cmdBrowseOutput.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowseOutput.TabIndex = 37
        Me.cmdBrowseOutput.Text = "Browse"
        Me.cmdBrowseOutput.UseVisualStyleBackColor = True
        '
        'txtMissingFrom
        '
        Me.txtMissingFrom.Location = New System.Drawing.Point(558, 190)
        Me.txtMissingFrom.Name = "txtMissingFrom"
        Me.txtMissingFrom.Size = New System.Drawing.Size(45, 20)
        Me.txtMissingFrom.TabIndex = 40
        Me.txtMissingFrom.Text = "-9999"
        '
        'txtMissingTo
        '
        Me.txtMissingTo.Location = New System.Drawing.Point(558, 217)
        Me.txtMissingTo.Name = "txtMissingTo"
        Me.txtMissingTo.Size = New System.Drawing.Size(45, 20)
        Me.txtMissingTo.TabIndex = 41
        Me.txtMissingTo.Text = "-9999"
        Me.txtMissingTo.Visible = False
        '
        'lblMissing
        '
        Me.lblMissing.AutoSize = True
        Me.lblMissing.Location = New System.Drawing.Point(526, 174)
        Me.lblMissing.Name = "lblMissing"
        Me.lblMissing.Size = New System.Drawing.Size(72, 13)
        Me.lblMissing.TabIndex = 42
        Me.lblMissing.Text = "Missing Value"
        '
        'lblMissingFrom
        '
        Me.lblMissingFrom.AutoSize = True
        Me.lblMissingFrom.Location = New System.Drawing.Point(524, 194)
        Me.lblMissingFrom.Name = "lblMissingFrom"
        Me.lblMissingFrom.Size = New System.Drawing.Size(30, 13)
        Me.lblMissingFrom.TabIndex = 43
        Me.lblMissingFrom.Text = "From"
        Me.lblMissingFrom.Visible = False
        '
        'lblMissingTo
        '
        Me.lblMissingTo.AutoSize = True
        Me.lblMissingTo.Location = New System.Drawing.Point(524, 222)
        Me.lblMissingTo.Name = "lblMissingTo"
        Me.lblMissingTo.Size = New System.Drawing.Size(20, 13)
        Me.lblMissingTo.TabIndex = 44
        Me.lblMissingTo.Text = "To"
        Me.lblMissingTo.Visible = False
        '
        'lblStatistic
        '
        Me.lblStatistic.AutoSize = True
        Me.lblStatistic.Location = New System.Drawing.Point(526, 49)
        Me.lblStatistic.Name = "lblStatistic"
        Me.lblStatistic.Size = New System.Drawing.Size(50, 13)
        Me.lblStatistic.TabIndex = 46
        Me.lblStatistic.Text = "Summary"
        '
        'cmbStatistic
        '
        Me.cmbStatistic.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStatistic.FormattingEnabled = True
        Me.cmbStatistic.Items.AddRange(New Object() {"Average", "Count", "Maximum", "Minimum", "Median", "Range", "StdDev", "Sum"})
        Me.cmbStatistic.Location = New System.Drawing.Point(527, 66)
        Me.cmbStatistic.Name = "cmbStatistic"
        Me.cmbStatistic.Size = New System.Drawing.Size(76, 21)
        Me.cmbStatistic.TabIndex = 45
        '
        'ListView2
        '
        Me.ListView2.Location = New System.Drawing.Point(527, 263)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(48, 54)
        Me.ListView2.TabIndex = 47
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.Visible = False
        '
        'lblListView2
        '
        Me.lblListView2.AutoSize = True
        Me.lblListView2.Location = New System.Drawing.Point(527, 334)
        Me.lblListView2.Name = "lblListView2"
        Me.lblListView2.Size = New System.Drawing.Size(39, 13)
        Me.lblListView2.TabIndex = 48
        Me.lblListView2.Text = "Label1"
        Me.lblListView2.Visible = False
        '
        'btnRemoveClass
        '
        Me.btnRemoveClass.Location = New System.Drawing.Point(546, 436)
        Me.btnRemoveClass.Name = "btnRemoveClass"
        Me.btnRemoveClass.Size = New System.Drawing.Size(57, 19)
        Me.btnRemoveClass.TabIndex = 50
        Me.btnRemoveClass.Text = "Remove"
        Me.btnRemoveClass.Visible = False
        '
        'btnAddClass
        '
        Me.btnAddClass.Location = New System.Drawing.Point(546, 411)
        Me.btnAddClass.Name = "btnAddClass"
        Me.btnAddClass.Size = New System.Drawing.Size(57, 19)
        Me.btnAddClass.TabIndex = 49
        Me.btnAddClass.Text = "Add"
        Me.btnAddClass.Visible = False
        '
        'txtPrefix
        '
        Me.txtPrefix.Location = New System.Drawing.Point(531, 380)
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(71, 20)
        Me.txtPrefix.TabIndex = 52
        Me.txtPrefix.Visible = False
        '
        'lblPrefix
        '
        Me.lblPrefix.AutoSize = True
        Me.lblPrefix.Location = New System.Drawing.Point(528, 363)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(33, 13)
        Me.lblPrefix.TabIndex = 53
        Me.lblPrefix.Text = "Prefix"
        Me.lblPrefix.Visible = False
        '
        'lblNumRecursions
        '
        Me.lblNumRecursions.AutoSize = True
        Me.lblNumRecursions.Location = New System.Drawing.Point(524, 127)
        Me.lblNumRecursions.Name = "lblNumRecursions"
        Me.lblNumRecursions.Size = New System.Drawing.Size(88, 13)
        Me.lblNumRecursions.TabIndex = 55
        Me.lblNumRecursions.Text = "Num. Recursions"
        Me.lblNumRecursions.Visible = False
        '
        'txtNumRecursions
        '
        Me.txtNumRecursions.Location = New System.Drawing.Point(527, 144)
        Me.txtNumRecursions.Name = "txtNumRecursions"
        Me.txtNumRecursions.Size = New System.Drawing.Size(71, 20)
        Me.txtNumRecursions.TabIndex = 54
        Me.txtNumRecursions.Visible = False
        '
        'btnPercentilesMore
        '
        Me.btnPercentilesMore.Location = New System.Drawing.Point(371, 424)
        Me.btnPercentilesMore.Name = "btnPercentilesMore"
        Me.btnPercentilesMore.Size = New System.Drawing.Size(64, 27)
        Me.btnPercentilesMore.TabIndex = 56
        Me.btnPercentilesMore.Text = "More..."
        Me.btnPercentilesMore.UseVisualStyleBackColor = True
        Me.btnPercentilesMore.Visible = False
        '
        'cmdTimeSeries
        '
        Me.cmdTimeSeries.Location = New System.Drawing.Point(429, 91)
        Me.cmdTimeSeries.Name = "cmdTimeSeries"
        Me.cmdTimeSeries.Size = New System.Drawing.Size(57, 23)
        Me.cmdTimeSeries.TabIndex = 57
        Me.cmdTimeSeries.Text = "T.Series"
        '
        'frmExtractStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(615, 463)
        Me.Controls.Add(Me.cmdTimeSeries)
        Me.Controls.Add(Me.btnPercentilesMore)
        Me.Controls.Add(Me.lblNumRecursions)
        Me.Controls.Add(Me.txtNumRecursions)
        Me.Controls.Add(Me.lblPrefix)
        Me.Controls.Add(Me.txtPrefix)
        Me.Controls.Add(Me.btnRemoveClass)
        Me.Controls.Add(Me.btnAddClass)
        Me.Controls.Add(Me.lblListView2)
        Me.Controls.Add(Me.ListView2)
        Me.Controls.Add(Me.lblStatistic)
        Me.Controls.Add(Me.cmbStatistic)
        Me.Controls.Add(Me.lblMissingTo)
        Me.Controls.Add(Me.lblMissingFrom)
        Me.Controls.Add(Me.lblMissing)
        Me.Controls.Add(Me.txtMissingTo)
        Me.Controls.Add(Me.txtMissingFrom)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.lblOutput)
        Me.Controls.Add(Me.cmdBrowseOutput)
        Me.Controls.Add(Me.cmbFixRowNames)
        Me.Controls.Add(Me.cmdSaveImageListFile)
        Me.Controls.Add(Me.txtImageListFile)
        Me.Controls.Add(Me.lblImageListFile)
        Me.Controls.Add(Me.cmdLoadImageListFile)
        Me.Controls.Add(Me.lblField)
        Me.Controls.Add(Me.cmbField)
        Me.Controls.Add(Me.cmdListItemDown)
        Me.Controls.Add(Me.cmdListItemUp)
        Me.Controls.Add(Me.cmdDeleteFiles)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblListView1)
        Me.Controls.Add(Me.btnbrowseRaster)
        Me.Controls.Add(Me.txtVectorFile)
        Me.Controls.Add(Me.lblVectorFile)
        Me.Controls.Add(Me.cmdBrowseVector)
        Me.Name = "frmExtractStats"
        Me.Text = "Extract Grid Statistics"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtVectorFile As System.Windows.Forms.TextBox
    Friend WithEvents lblVectorFile As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseVector As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblListView1 As System.Windows.Forms.Label
    Friend WithEvents btnbrowseRaster As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents cmdDeleteFiles As System.Windows.Forms.Button
    Friend WithEvents cmdListItemUp As System.Windows.Forms.Button
    Friend WithEvents cmdListItemDown As System.Windows.Forms.Button
    Friend WithEvents cmbField As System.Windows.Forms.ComboBox
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents txtImageListFile As System.Windows.Forms.TextBox
    Friend WithEvents lblImageListFile As System.Windows.Forms.Label
    Friend WithEvents cmdLoadImageListFile As System.Windows.Forms.Button
    Friend WithEvents cmdSaveImageListFile As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmbFixRowNames As System.Windows.Forms.ComboBox
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseOutput As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents txtMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents lblMissing As System.Windows.Forms.Label
    Friend WithEvents lblMissingFrom As System.Windows.Forms.Label
    Friend WithEvents lblMissingTo As System.Windows.Forms.Label
    Friend WithEvents lblStatistic As System.Windows.Forms.Label
    Friend WithEvents cmbStatistic As System.Windows.Forms.ComboBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents lblListView2 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnRemoveClass As System.Windows.Forms.Button
    Friend WithEvents btnAddClass As System.Windows.Forms.Button
    Friend WithEvents txtPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    Friend WithEvents lblNumRecursions As System.Windows.Forms.Label
    Friend WithEvents txtNumRecursions As System.Windows.Forms.TextBox
    Friend WithEvents btnPercentilesMore As System.Windows.Forms.Button
    Friend WithEvents cmdTimeSeries As System.Windows.Forms.Button

End Class
