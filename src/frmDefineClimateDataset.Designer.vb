<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefineClimateDataset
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
        Me.txtDatasetName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbDataType = New System.Windows.Forms.ComboBox()
        Me.grpData = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseDataFolder = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDataPrefix = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbDataDateFormat = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtDataSuffix = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDataMissingFrom = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDataMissingTo = New System.Windows.Forms.TextBox()
        Me.grpAvgData = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtAvgDataFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseAvgDataFolder = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAvgDataPrefix = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmbAvgDataDateFormat = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtAvgDataSuffix = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtAvgDataMissingFrom = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtAvgDataMissingTo = New System.Windows.Forms.TextBox()
        Me.chkIsDefault = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpData.SuspendLayout()
        Me.grpAvgData.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Dataset name"
        '
        'txtDatasetName
        '
        Me.txtDatasetName.Location = New System.Drawing.Point(108, 12)
        Me.txtDatasetName.Name = "txtDatasetName"
        Me.txtDatasetName.Size = New System.Drawing.Size(200, 20)
        Me.txtDatasetName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Data type"
        '
        'cmbDataType
        '
        Me.cmbDataType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataType.FormattingEnabled = True
        Me.cmbDataType.Items.AddRange(New Object() {"Rainfall (ppt)", "Average temperature (tav)", "Minimum temperature (tmn)", "Maximum temperature (tmx)", "Evapotranspiration (pet)"})
        Me.cmbDataType.Location = New System.Drawing.Point(108, 40)
        Me.cmbDataType.Name = "cmbDataType"
        Me.cmbDataType.Size = New System.Drawing.Size(200, 21)
        Me.cmbDataType.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Folder"
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(92, 19)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(270, 20)
        Me.txtDataFolder.TabIndex = 5
        '
        'btnBrowseDataFolder
        '
        Me.btnBrowseDataFolder.Location = New System.Drawing.Point(368, 19)
        Me.btnBrowseDataFolder.Name = "btnBrowseDataFolder"
        Me.btnBrowseDataFolder.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseDataFolder.TabIndex = 6
        Me.btnBrowseDataFolder.Text = "..."
        Me.btnBrowseDataFolder.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Prefix"
        '
        'txtDataPrefix
        '
        Me.txtDataPrefix.Location = New System.Drawing.Point(92, 50)
        Me.txtDataPrefix.Name = "txtDataPrefix"
        Me.txtDataPrefix.Size = New System.Drawing.Size(80, 20)
        Me.txtDataPrefix.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(178, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Date format"
        '
        'cmbDataDateFormat
        '
        Me.cmbDataDateFormat.FormattingEnabled = True
        Me.cmbDataDateFormat.Items.AddRange(New Object() {"YYYYEK", "YYYYMMK", "YYEK", "YYMMK", "YYYYPT", "YYYYMMP", "YYYYMMDD", "YYYYJJJ", "YYYYMM", "YYMM"})
        Me.cmbDataDateFormat.Location = New System.Drawing.Point(254, 50)
        Me.cmbDataDateFormat.Name = "cmbDataDateFormat"
        Me.cmbDataDateFormat.Size = New System.Drawing.Size(90, 21)
        Me.cmbDataDateFormat.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 82)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Suffix"
        '
        'txtDataSuffix
        '
        Me.txtDataSuffix.Location = New System.Drawing.Point(92, 79)
        Me.txtDataSuffix.Name = "txtDataSuffix"
        Me.txtDataSuffix.Size = New System.Drawing.Size(80, 20)
        Me.txtDataSuffix.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Missing values"
        '
        'txtDataMissingFrom
        '
        Me.txtDataMissingFrom.Location = New System.Drawing.Point(92, 107)
        Me.txtDataMissingFrom.Name = "txtDataMissingFrom"
        Me.txtDataMissingFrom.Size = New System.Drawing.Size(60, 20)
        Me.txtDataMissingFrom.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(158, 110)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "to"
        '
        'txtDataMissingTo
        '
        Me.txtDataMissingTo.Location = New System.Drawing.Point(180, 107)
        Me.txtDataMissingTo.Name = "txtDataMissingTo"
        Me.txtDataMissingTo.Size = New System.Drawing.Size(60, 20)
        Me.txtDataMissingTo.TabIndex = 16
        '
        'grpData
        '
        Me.grpData.Controls.Add(Me.txtDataMissingTo)
        Me.grpData.Controls.Add(Me.Label8)
        Me.grpData.Controls.Add(Me.txtDataMissingFrom)
        Me.grpData.Controls.Add(Me.Label7)
        Me.grpData.Controls.Add(Me.txtDataSuffix)
        Me.grpData.Controls.Add(Me.Label6)
        Me.grpData.Controls.Add(Me.cmbDataDateFormat)
        Me.grpData.Controls.Add(Me.Label5)
        Me.grpData.Controls.Add(Me.txtDataPrefix)
        Me.grpData.Controls.Add(Me.Label4)
        Me.grpData.Controls.Add(Me.btnBrowseDataFolder)
        Me.grpData.Controls.Add(Me.txtDataFolder)
        Me.grpData.Controls.Add(Me.Label3)
        Me.grpData.Location = New System.Drawing.Point(12, 69)
        Me.grpData.Name = "grpData"
        Me.grpData.Size = New System.Drawing.Size(420, 141)
        Me.grpData.TabIndex = 17
        Me.grpData.TabStop = False
        Me.grpData.Text = "Data grids"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Folder"
        '
        'txtAvgDataFolder
        '
        Me.txtAvgDataFolder.Location = New System.Drawing.Point(92, 19)
        Me.txtAvgDataFolder.Name = "txtAvgDataFolder"
        Me.txtAvgDataFolder.Size = New System.Drawing.Size(270, 20)
        Me.txtAvgDataFolder.TabIndex = 19
        '
        'btnBrowseAvgDataFolder
        '
        Me.btnBrowseAvgDataFolder.Location = New System.Drawing.Point(368, 19)
        Me.btnBrowseAvgDataFolder.Name = "btnBrowseAvgDataFolder"
        Me.btnBrowseAvgDataFolder.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseAvgDataFolder.TabIndex = 20
        Me.btnBrowseAvgDataFolder.Text = "..."
        Me.btnBrowseAvgDataFolder.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 53)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Prefix"
        '
        'txtAvgDataPrefix
        '
        Me.txtAvgDataPrefix.Location = New System.Drawing.Point(92, 50)
        Me.txtAvgDataPrefix.Name = "txtAvgDataPrefix"
        Me.txtAvgDataPrefix.Size = New System.Drawing.Size(80, 20)
        Me.txtAvgDataPrefix.TabIndex = 22
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(178, 53)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(70, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Date format"
        '
        'cmbAvgDataDateFormat
        '
        Me.cmbAvgDataDateFormat.FormattingEnabled = True
        Me.cmbAvgDataDateFormat.Items.AddRange(New Object() {"EK", "MMK", "PT", "MMP", "MMDD", "JJJ", "MM"})
        Me.cmbAvgDataDateFormat.Location = New System.Drawing.Point(254, 50)
        Me.cmbAvgDataDateFormat.Name = "cmbAvgDataDateFormat"
        Me.cmbAvgDataDateFormat.Size = New System.Drawing.Size(90, 21)
        Me.cmbAvgDataDateFormat.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 82)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Suffix"
        '
        'txtAvgDataSuffix
        '
        Me.txtAvgDataSuffix.Location = New System.Drawing.Point(92, 79)
        Me.txtAvgDataSuffix.Name = "txtAvgDataSuffix"
        Me.txtAvgDataSuffix.Size = New System.Drawing.Size(80, 20)
        Me.txtAvgDataSuffix.TabIndex = 26
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 13)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Missing values"
        '
        'txtAvgDataMissingFrom
        '
        Me.txtAvgDataMissingFrom.Location = New System.Drawing.Point(92, 107)
        Me.txtAvgDataMissingFrom.Name = "txtAvgDataMissingFrom"
        Me.txtAvgDataMissingFrom.Size = New System.Drawing.Size(60, 20)
        Me.txtAvgDataMissingFrom.TabIndex = 28
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(158, 110)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(16, 13)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "to"
        '
        'txtAvgDataMissingTo
        '
        Me.txtAvgDataMissingTo.Location = New System.Drawing.Point(180, 107)
        Me.txtAvgDataMissingTo.Name = "txtAvgDataMissingTo"
        Me.txtAvgDataMissingTo.Size = New System.Drawing.Size(60, 20)
        Me.txtAvgDataMissingTo.TabIndex = 30
        '
        'grpAvgData
        '
        Me.grpAvgData.Controls.Add(Me.txtAvgDataMissingTo)
        Me.grpAvgData.Controls.Add(Me.Label14)
        Me.grpAvgData.Controls.Add(Me.txtAvgDataMissingFrom)
        Me.grpAvgData.Controls.Add(Me.Label13)
        Me.grpAvgData.Controls.Add(Me.txtAvgDataSuffix)
        Me.grpAvgData.Controls.Add(Me.Label12)
        Me.grpAvgData.Controls.Add(Me.cmbAvgDataDateFormat)
        Me.grpAvgData.Controls.Add(Me.Label11)
        Me.grpAvgData.Controls.Add(Me.txtAvgDataPrefix)
        Me.grpAvgData.Controls.Add(Me.Label10)
        Me.grpAvgData.Controls.Add(Me.btnBrowseAvgDataFolder)
        Me.grpAvgData.Controls.Add(Me.txtAvgDataFolder)
        Me.grpAvgData.Controls.Add(Me.Label9)
        Me.grpAvgData.Location = New System.Drawing.Point(12, 218)
        Me.grpAvgData.Name = "grpAvgData"
        Me.grpAvgData.Size = New System.Drawing.Size(420, 141)
        Me.grpAvgData.TabIndex = 31
        Me.grpAvgData.TabStop = False
        Me.grpAvgData.Text = "Long-term average grids"
        '
        'chkIsDefault
        '
        Me.chkIsDefault.AutoSize = True
        Me.chkIsDefault.Location = New System.Drawing.Point(12, 370)
        Me.chkIsDefault.Name = "chkIsDefault"
        Me.chkIsDefault.Size = New System.Drawing.Size(250, 17)
        Me.chkIsDefault.TabIndex = 32
        Me.chkIsDefault.Text = "Default dataset for this data type"
        Me.chkIsDefault.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(192, 395)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 33
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(278, 395)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 34
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDefineClimateDataset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 458)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkIsDefault)
        Me.Controls.Add(Me.grpAvgData)
        Me.Controls.Add(Me.grpData)
        Me.Controls.Add(Me.cmbDataType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDatasetName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmDefineClimateDataset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Define Climate Dataset"
        Me.grpData.ResumeLayout(False)
        Me.grpData.PerformLayout()
        Me.grpAvgData.ResumeLayout(False)
        Me.grpAvgData.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDatasetName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDataType As System.Windows.Forms.ComboBox
    Friend WithEvents grpData As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseDataFolder As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDataPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbDataDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtDataSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDataMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtDataMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents grpAvgData As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtAvgDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseAvgDataFolder As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtAvgDataPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmbAvgDataDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtAvgDataSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtAvgDataMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtAvgDataMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents chkIsDefault As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
