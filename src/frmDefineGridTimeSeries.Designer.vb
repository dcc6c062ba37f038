<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefineGridTimeSeries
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkIsAverage = New System.Windows.Forms.CheckBox()
        Me.chkAverageOfName = New System.Windows.Forms.ComboBox()
        Me.lblAverageOfName = New System.Windows.Forms.Label()
        Me.txtTimeSeriesName = New System.Windows.Forms.TextBox()
        Me.txtMissingTo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtMissingFrom = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblDataFolder = New System.Windows.Forms.Label()
        Me.cmbGridDateFormat = New System.Windows.Forms.ComboBox()
        Me.btnBrowseDataFolder = New System.Windows.Forms.Button()
        Me.txtGridSuffix = New System.Windows.Forms.TextBox()
        Me.txtDataFolder = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtGridPrefix = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkIsAverage)
        Me.GroupBox1.Controls.Add(Me.chkAverageOfName)
        Me.GroupBox1.Controls.Add(Me.lblAverageOfName)
        Me.GroupBox1.Controls.Add(Me.txtTimeSeriesName)
        Me.GroupBox1.Controls.Add(Me.txtMissingTo)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtMissingFrom)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.lblDataFolder)
        Me.GroupBox1.Controls.Add(Me.cmbGridDateFormat)
        Me.GroupBox1.Controls.Add(Me.btnBrowseDataFolder)
        Me.GroupBox1.Controls.Add(Me.txtGridSuffix)
        Me.GroupBox1.Controls.Add(Me.txtDataFolder)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtGridPrefix)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 245)
        Me.GroupBox1.TabIndex = 151
        Me.GroupBox1.TabStop = False
        '
        'chkIsAverage
        '
        Me.chkIsAverage.AutoSize = True
        Me.chkIsAverage.Location = New System.Drawing.Point(17, 191)
        Me.chkIsAverage.Name = "chkIsAverage"
        Me.chkIsAverage.Size = New System.Drawing.Size(77, 17)
        Me.chkIsAverage.TabIndex = 156
        Me.chkIsAverage.Text = "Is Average"
        Me.chkIsAverage.UseVisualStyleBackColor = True
        '
        'chkAverageOfName
        '
        Me.chkAverageOfName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.chkAverageOfName.FormattingEnabled = True
        Me.chkAverageOfName.Items.AddRange(New Object() {"2-digit month", "1-or-2 digit month"})
        Me.chkAverageOfName.Location = New System.Drawing.Point(112, 213)
        Me.chkAverageOfName.Name = "chkAverageOfName"
        Me.chkAverageOfName.Size = New System.Drawing.Size(157, 21)
        Me.chkAverageOfName.TabIndex = 154
        '
        'lblAverageOfName
        '
        Me.lblAverageOfName.AutoSize = True
        Me.lblAverageOfName.Location = New System.Drawing.Point(14, 216)
        Me.lblAverageOfName.Name = "lblAverageOfName"
        Me.lblAverageOfName.Size = New System.Drawing.Size(92, 13)
        Me.lblAverageOfName.TabIndex = 155
        Me.lblAverageOfName.Text = "Average-Of Name"
        '
        'txtTimeSeriesName
        '
        Me.txtTimeSeriesName.Location = New System.Drawing.Point(119, 13)
        Me.txtTimeSeriesName.Name = "txtTimeSeriesName"
        Me.txtTimeSeriesName.Size = New System.Drawing.Size(108, 20)
        Me.txtTimeSeriesName.TabIndex = 152
        '
        'txtMissingTo
        '
        Me.txtMissingTo.Enabled = False
        Me.txtMissingTo.Location = New System.Drawing.Point(229, 143)
        Me.txtMissingTo.Name = "txtMissingTo"
        Me.txtMissingTo.Size = New System.Drawing.Size(51, 20)
        Me.txtMissingTo.TabIndex = 139
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 153
        Me.Label1.Text = "Name of Time Series"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(204, 146)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(23, 13)
        Me.Label16.TabIndex = 140
        Me.Label16.Text = "To:"
        '
        'txtMissingFrom
        '
        Me.txtMissingFrom.Location = New System.Drawing.Point(133, 143)
        Me.txtMissingFrom.Name = "txtMissingFrom"
        Me.txtMissingFrom.Size = New System.Drawing.Size(51, 20)
        Me.txtMissingFrom.TabIndex = 137
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(24, 146)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(109, 13)
        Me.Label15.TabIndex = 138
        Me.Label15.Text = "Missing Values: From:"
        '
        'lblDataFolder
        '
        Me.lblDataFolder.AutoSize = True
        Me.lblDataFolder.Location = New System.Drawing.Point(6, 43)
        Me.lblDataFolder.Name = "lblDataFolder"
        Me.lblDataFolder.Size = New System.Drawing.Size(153, 13)
        Me.lblDataFolder.TabIndex = 129
        Me.lblDataFolder.Text = "Specify folder with current data"
        '
        'cmbGridDateFormat
        '
        Me.cmbGridDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGridDateFormat.FormattingEnabled = True
        Me.cmbGridDateFormat.Items.AddRange(New Object() {"2-digit month", "1-or-2 digit month"})
        Me.cmbGridDateFormat.Location = New System.Drawing.Point(81, 109)
        Me.cmbGridDateFormat.Name = "cmbGridDateFormat"
        Me.cmbGridDateFormat.Size = New System.Drawing.Size(205, 21)
        Me.cmbGridDateFormat.TabIndex = 131
        '
        'btnBrowseDataFolder
        '
        Me.btnBrowseDataFolder.Location = New System.Drawing.Point(312, 60)
        Me.btnBrowseDataFolder.Name = "btnBrowseDataFolder"
        Me.btnBrowseDataFolder.Size = New System.Drawing.Size(58, 24)
        Me.btnBrowseDataFolder.TabIndex = 127
        Me.btnBrowseDataFolder.Text = "Browse"
        Me.btnBrowseDataFolder.UseVisualStyleBackColor = True
        '
        'txtGridSuffix
        '
        Me.txtGridSuffix.Location = New System.Drawing.Point(303, 110)
        Me.txtGridSuffix.Name = "txtGridSuffix"
        Me.txtGridSuffix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridSuffix.TabIndex = 132
        '
        'txtDataFolder
        '
        Me.txtDataFolder.Location = New System.Drawing.Point(6, 60)
        Me.txtDataFolder.Name = "txtDataFolder"
        Me.txtDataFolder.Size = New System.Drawing.Size(300, 20)
        Me.txtDataFolder.TabIndex = 128
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(300, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 135
        Me.Label2.Text = "Suffix"
        '
        'txtGridPrefix
        '
        Me.txtGridPrefix.Location = New System.Drawing.Point(6, 110)
        Me.txtGridPrefix.Name = "txtGridPrefix"
        Me.txtGridPrefix.Size = New System.Drawing.Size(51, 20)
        Me.txtGridPrefix.TabIndex = 130
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(78, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 13)
        Me.Label8.TabIndex = 134
        Me.Label8.Text = "Date Format"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 133
        Me.Label9.Text = "Prefix"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(96, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 157
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(243, 272)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 24)
        Me.btnClose.TabIndex = 158
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmDefineGridTimeSeries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 318)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmDefineGridTimeSeries"
        Me.Text = "Define Grid TimeSeries"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMissingTo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtMissingFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblDataFolder As System.Windows.Forms.Label
    Friend WithEvents cmbGridDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents btnBrowseDataFolder As System.Windows.Forms.Button
    Friend WithEvents txtGridSuffix As System.Windows.Forms.TextBox
    Friend WithEvents txtDataFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtGridPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtTimeSeriesName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkIsAverage As System.Windows.Forms.CheckBox
    Friend WithEvents chkAverageOfName As System.Windows.Forms.ComboBox
    Friend WithEvents lblAverageOfName As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
