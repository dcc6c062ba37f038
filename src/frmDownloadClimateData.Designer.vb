<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownloadClimateData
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox()
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox()
        Me.cmbDekadFrom = New System.Windows.Forms.ComboBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.cmbYearTo = New System.Windows.Forms.ComboBox()
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox()
        Me.cmbDekadTo = New System.Windows.Forms.ComboBox()
        Me.lblNumDekads = New System.Windows.Forms.Label()
        Me.txtNumDekads = New System.Windows.Forms.TextBox()
        Me.lblDataParameters = New System.Windows.Forms.Label()
        Me.lstDataParameters = New System.Windows.Forms.CheckedListBox()
        Me.chkOverwrite = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(12, 15)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(350, 13)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Select the dates for which data should be downloaded"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(12, 43)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(70, 13)
        Me.lblFrom.TabIndex = 1
        Me.lblFrom.Text = "From"
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(88, 40)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(60, 21)
        Me.cmbYearFrom.TabIndex = 2
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthFrom.Location = New System.Drawing.Point(154, 40)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(45, 21)
        Me.cmbMonthFrom.TabIndex = 3
        '
        'cmbDekadFrom
        '
        Me.cmbDekadFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadFrom.FormattingEnabled = True
        Me.cmbDekadFrom.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadFrom.Location = New System.Drawing.Point(205, 40)
        Me.cmbDekadFrom.Name = "cmbDekadFrom"
        Me.cmbDekadFrom.Size = New System.Drawing.Size(45, 21)
        Me.cmbDekadFrom.TabIndex = 4
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(12, 72)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(70, 13)
        Me.lblTo.TabIndex = 5
        Me.lblTo.Text = "To"
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(88, 69)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(60, 21)
        Me.cmbYearTo.TabIndex = 6
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Items.AddRange(New Object() {"01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12"})
        Me.cmbMonthTo.Location = New System.Drawing.Point(154, 69)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(45, 21)
        Me.cmbMonthTo.TabIndex = 7
        '
        'cmbDekadTo
        '
        Me.cmbDekadTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadTo.FormattingEnabled = True
        Me.cmbDekadTo.Items.AddRange(New Object() {"1", "2", "3"})
        Me.cmbDekadTo.Location = New System.Drawing.Point(205, 69)
        Me.cmbDekadTo.Name = "cmbDekadTo"
        Me.cmbDekadTo.Size = New System.Drawing.Size(45, 21)
        Me.cmbDekadTo.TabIndex = 8
        '
        'lblNumDekads
        '
        Me.lblNumDekads.AutoSize = True
        Me.lblNumDekads.Location = New System.Drawing.Point(12, 101)
        Me.lblNumDekads.Name = "lblNumDekads"
        Me.lblNumDekads.Size = New System.Drawing.Size(160, 13)
        Me.lblNumDekads.TabIndex = 9
        Me.lblNumDekads.Text = "Dekads before the end dekad"
        '
        'txtNumDekads
        '
        Me.txtNumDekads.ReadOnly = True
        Me.txtNumDekads.Location = New System.Drawing.Point(178, 98)
        Me.txtNumDekads.Name = "txtNumDekads"
        Me.txtNumDekads.Size = New System.Drawing.Size(45, 20)
        Me.txtNumDekads.TabIndex = 10
        '
        'lblDataParameters
        '
        Me.lblDataParameters.AutoSize = True
        Me.lblDataParameters.Location = New System.Drawing.Point(12, 129)
        Me.lblDataParameters.Name = "lblDataParameters"
        Me.lblDataParameters.Size = New System.Drawing.Size(120, 13)
        Me.lblDataParameters.TabIndex = 11
        Me.lblDataParameters.Text = "Data to download"
        '
        'lstDataParameters
        '
        Me.lstDataParameters.FormattingEnabled = True
        Me.lstDataParameters.CheckOnClick = True
        Me.lstDataParameters.Location = New System.Drawing.Point(12, 154)
        Me.lstDataParameters.Name = "lstDataParameters"
        Me.lstDataParameters.Size = New System.Drawing.Size(250, 64)
        Me.lstDataParameters.TabIndex = 12
        '
        'chkOverwrite
        '
        Me.chkOverwrite.AutoSize = True
        Me.chkOverwrite.Location = New System.Drawing.Point(12, 229)
        Me.chkOverwrite.Name = "chkOverwrite"
        Me.chkOverwrite.Size = New System.Drawing.Size(200, 17)
        Me.chkOverwrite.TabIndex = 13
        Me.chkOverwrite.Text = "Overwrite files already downloaded"
        Me.chkOverwrite.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(92, 254)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(178, 254)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDownloadClimateData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 289)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkOverwrite)
        Me.Controls.Add(Me.lstDataParameters)
        Me.Controls.Add(Me.lblDataParameters)
        Me.Controls.Add(Me.txtNumDekads)
        Me.Controls.Add(Me.lblNumDekads)
        Me.Controls.Add(Me.cmbDekadTo)
        Me.Controls.Add(Me.cmbMonthTo)
        Me.Controls.Add(Me.cmbYearTo)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.cmbDekadFrom)
        Me.Controls.Add(Me.cmbMonthFrom)
        Me.Controls.Add(Me.cmbYearFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.lblTitle)
        Me.Name = "frmDownloadClimateData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download selection"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumDekads As System.Windows.Forms.Label
    Friend WithEvents txtNumDekads As System.Windows.Forms.TextBox
    Friend WithEvents lblDataParameters As System.Windows.Forms.Label
    Friend WithEvents lstDataParameters As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
