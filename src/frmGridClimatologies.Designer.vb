<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridClimatologies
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
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseDataFolder = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtGridPrefix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtGridSuffix = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbGridDateFormat = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMissingValue = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbAnalysisMethod = New System.Windows.Forms.ComboBox()
        Me.chkSeasonalTotals = New System.Windows.Forms.CheckBox()
        Me.cmbSeasonStart = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowseOutputFolder = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtListName = New System.Windows.Forms.TextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Data folder"
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(98, 12)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(270, 20)
        Me.txtDataFolder.TabIndex = 1
        '
        'btnBrowseDataFolder
        '
        Me.btnBrowseDataFolder.Location = New System.Drawing.Point(374, 12)
        Me.btnBrowseDataFolder.Name = "btnBrowseDataFolder"
        Me.btnBrowseDataFolder.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseDataFolder.TabIndex = 2
        Me.btnBrowseDataFolder.Text = "..."
        Me.btnBrowseDataFolder.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Grid prefix"
        '
        'txtGridPrefix
        '
        Me.txtGridPrefix.Location = New System.Drawing.Point(98, 43)
        Me.txtGridPrefix.Name = "txtGridPrefix"
        Me.txtGridPrefix.Size = New System.Drawing.Size(80, 20)
        Me.txtGridPrefix.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(184, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Suffix"
        '
        'txtGridSuffix
        '
        Me.txtGridSuffix.Text = ".bil"
        Me.txtGridSuffix.Location = New System.Drawing.Point(230, 43)
        Me.txtGridSuffix.Name = "txtGridSuffix"
        Me.txtGridSuffix.Size = New System.Drawing.Size(60, 20)
        Me.txtGridSuffix.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Date format"
        '
        'cmbGridDateFormat
        '
        Me.cmbGridDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGridDateFormat.FormattingEnabled = True
        Me.cmbGridDateFormat.Location = New System.Drawing.Point(98, 71)
        Me.cmbGridDateFormat.Name = "cmbGridDateFormat"
        Me.cmbGridDateFormat.Size = New System.Drawing.Size(270, 21)
        Me.cmbGridDateFormat.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Missing value"
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Text = "-9999"
        Me.txtMissingValue.Location = New System.Drawing.Point(98, 100)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(60, 20)
        Me.txtMissingValue.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 131)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Analysis"
        '
        'cmbAnalysisMethod
        '
        Me.cmbAnalysisMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnalysisMethod.FormattingEnabled = True
        Me.cmbAnalysisMethod.Items.AddRange(New Object() {"Annual averages", "Annual totals", "Annual medians", "Long-term monthly averages", "Long-term monthly medians", "Long-term monthly standard deviations", "Monthly averages", "Monthly medians", "Monthly totals"})
        Me.cmbAnalysisMethod.Location = New System.Drawing.Point(98, 128)
        Me.cmbAnalysisMethod.Name = "cmbAnalysisMethod"
        Me.cmbAnalysisMethod.Size = New System.Drawing.Size(270, 21)
        Me.cmbAnalysisMethod.TabIndex = 12
        '
        'chkSeasonalTotals
        '
        Me.chkSeasonalTotals.AutoSize = True
        Me.chkSeasonalTotals.Location = New System.Drawing.Point(12, 160)
        Me.chkSeasonalTotals.Name = "chkSeasonalTotals"
        Me.chkSeasonalTotals.Size = New System.Drawing.Size(180, 17)
        Me.chkSeasonalTotals.TabIndex = 13
        Me.chkSeasonalTotals.Text = "Years start in the season month"
        Me.chkSeasonalTotals.UseVisualStyleBackColor = True
        '
        'cmbSeasonStart
        '
        Me.cmbSeasonStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSeasonStart.FormattingEnabled = True
        Me.cmbSeasonStart.Items.AddRange(New Object() {"January", "February", "March", "April", "May", "June", "July", "August", "September", "October", "November", "December"})
        Me.cmbSeasonStart.Location = New System.Drawing.Point(198, 157)
        Me.cmbSeasonStart.Name = "cmbSeasonStart"
        Me.cmbSeasonStart.Size = New System.Drawing.Size(100, 21)
        Me.cmbSeasonStart.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 189)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Output folder"
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Location = New System.Drawing.Point(98, 186)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(270, 20)
        Me.txtOutputFolder.TabIndex = 16
        '
        'btnBrowseOutputFolder
        '
        Me.btnBrowseOutputFolder.Location = New System.Drawing.Point(374, 186)
        Me.btnBrowseOutputFolder.Name = "btnBrowseOutputFolder"
        Me.btnBrowseOutputFolder.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseOutputFolder.TabIndex = 17
        Me.btnBrowseOutputFolder.Text = "..."
        Me.btnBrowseOutputFolder.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 220)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "List file name"
        '
        'txtListName
        '
        Me.txtListName.Text = "climatologies.lst"
        Me.txtListName.Location = New System.Drawing.Point(98, 217)
        Me.txtListName.Name = "txtListName"
        Me.txtListName.Size = New System.Drawing.Size(150, 20)
        Me.txtListName.TabIndex = 19
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 248)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(380, 13)
        Me.lblStatus.TabIndex = 20
        Me.lblStatus.Text = ""
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 273)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 21
        Me.btnOK.Text = "Calculate"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 273)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 23)
        Me.btnClose.TabIndex = 22
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmGridClimatologies
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 336)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtListName)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnBrowseOutputFolder)
        Me.Controls.Add(Me.txtOutputFolder)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbSeasonStart)
        Me.Controls.Add(Me.chkSeasonalTotals)
        Me.Controls.Add(Me.cmbAnalysisMethod)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtMissingValue)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cmbGridDateFormat)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtGridSuffix)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtGridPrefix)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseDataFolder)
        Me.Controls.Add(Me.txtDataFolder)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmGridClimatologies"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Grid Time-Series Climatologies"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseDataFolder As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGridPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtGridSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbGridDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMissingValue As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbAnalysisMethod As System.Windows.Forms.ComboBox
    Friend WithEvents chkSeasonalTotals As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSeasonStart As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtListName As System.Windows.Forms.TextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
