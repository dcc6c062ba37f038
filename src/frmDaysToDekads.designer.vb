<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDaysToDekads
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
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox
        Me.cmbDayFrom = New System.Windows.Forms.ComboBox
        Me.lblDekadFrom = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.cmbYearTo = New System.Windows.Forms.ComboBox
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox
        Me.cmbDayTo = New System.Windows.Forms.ComboBox
        Me.lblDekadTo = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtStationsFile = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnBrowseStationsFile = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(172, 94)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(68, 21)
        Me.cmbYearFrom.TabIndex = 67
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthFrom.Location = New System.Drawing.Point(118, 94)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthFrom.TabIndex = 66
        '
        'cmbDayFrom
        '
        Me.cmbDayFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayFrom.FormattingEnabled = True
        Me.cmbDayFrom.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.cmbDayFrom.Location = New System.Drawing.Point(62, 94)
        Me.cmbDayFrom.Name = "cmbDayFrom"
        Me.cmbDayFrom.Size = New System.Drawing.Size(48, 21)
        Me.cmbDayFrom.TabIndex = 65
        '
        'lblDekadFrom
        '
        Me.lblDekadFrom.AutoSize = True
        Me.lblDekadFrom.Location = New System.Drawing.Point(59, 80)
        Me.lblDekadFrom.Name = "lblDekadFrom"
        Me.lblDekadFrom.Size = New System.Drawing.Size(26, 13)
        Me.lblDekadFrom.TabIndex = 63
        Me.lblDekadFrom.Text = "Day"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(172, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Year"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(118, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 64
        Me.Label4.Text = "Month"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrom.Location = New System.Drawing.Point(22, 97)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(34, 13)
        Me.lblFrom.TabIndex = 61
        Me.lblFrom.Text = "From"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(34, 167)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(22, 13)
        Me.lblTo.TabIndex = 74
        Me.lblTo.Text = "To"
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(172, 164)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(70, 21)
        Me.cmbYearTo.TabIndex = 73
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthTo.Location = New System.Drawing.Point(118, 164)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbMonthTo.TabIndex = 72
        '
        'cmbDayTo
        '
        Me.cmbDayTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayTo.FormattingEnabled = True
        Me.cmbDayTo.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31"})
        Me.cmbDayTo.Location = New System.Drawing.Point(64, 164)
        Me.cmbDayTo.Name = "cmbDayTo"
        Me.cmbDayTo.Size = New System.Drawing.Size(48, 21)
        Me.cmbDayTo.TabIndex = 71
        '
        'lblDekadTo
        '
        Me.lblDekadTo.AutoSize = True
        Me.lblDekadTo.Location = New System.Drawing.Point(61, 150)
        Me.lblDekadTo.Name = "lblDekadTo"
        Me.lblDekadTo.Size = New System.Drawing.Size(26, 13)
        Me.lblDekadTo.TabIndex = 69
        Me.lblDekadTo.Text = "Day"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(172, 151)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(29, 13)
        Me.Label5.TabIndex = 68
        Me.Label5.Text = "Year"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(118, 150)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 70
        Me.Label7.Text = "Month"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(57, 219)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(65, 27)
        Me.cmdOK.TabIndex = 76
        Me.cmdOK.Text = "Convert"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(177, 219)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 27)
        Me.cmdCancel.TabIndex = 75
        Me.cmdCancel.Text = "Close"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'txtStationsFile
        '
        Me.txtStationsFile.Location = New System.Drawing.Point(18, 31)
        Me.txtStationsFile.Name = "txtStationsFile"
        Me.txtStationsFile.Size = New System.Drawing.Size(267, 20)
        Me.txtStationsFile.TabIndex = 77
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Stations File"
        '
        'btnBrowseStationsFile
        '
        Me.btnBrowseStationsFile.Location = New System.Drawing.Point(291, 32)
        Me.btnBrowseStationsFile.Name = "btnBrowseStationsFile"
        Me.btnBrowseStationsFile.Size = New System.Drawing.Size(69, 19)
        Me.btnBrowseStationsFile.TabIndex = 79
        Me.btnBrowseStationsFile.Text = "Browse"
        '
        'frmDaysToDekads
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(459, 288)
        Me.Controls.Add(Me.txtStationsFile)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseStationsFile)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.cmbYearTo)
        Me.Controls.Add(Me.cmbMonthTo)
        Me.Controls.Add(Me.cmbDayTo)
        Me.Controls.Add(Me.lblDekadTo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmbYearFrom)
        Me.Controls.Add(Me.cmbMonthFrom)
        Me.Controls.Add(Me.cmbDayFrom)
        Me.Controls.Add(Me.lblDekadFrom)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblFrom)
        Me.Name = "frmDaysToDekads"
        Me.Text = "Convert Daily to Dekadal Rainfall Summations"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDayFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadFrom As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDayTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadTo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents txtStationsFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseStationsFile As System.Windows.Forms.Button
End Class
