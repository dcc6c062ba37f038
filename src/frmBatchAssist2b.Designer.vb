<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBatchAssist2b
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTimeInterval = New System.Windows.Forms.Label()
        Me.cmbTimeInterval = New System.Windows.Forms.ComboBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.cmbYearFrom = New System.Windows.Forms.ComboBox()
        Me.cmbMonthFrom = New System.Windows.Forms.ComboBox()
        Me.cmbDekadFrom = New System.Windows.Forms.ComboBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.cmbYearTo = New System.Windows.Forms.ComboBox()
        Me.cmbMonthTo = New System.Windows.Forms.ComboBox()
        Me.cmbDekadTo = New System.Windows.Forms.ComboBox()
        Me.lblDateOrder = New System.Windows.Forms.Label()
        Me.chkHighRes = New System.Windows.Forms.CheckBox()
        Me.cmdPrevious = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(142, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Step 2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Select the time period you want to run the IRE for:"
        '
        'lblTimeInterval
        '
        Me.lblTimeInterval.AutoSize = True
        Me.lblTimeInterval.Location = New System.Drawing.Point(12, 71)
        Me.lblTimeInterval.Name = "lblTimeInterval"
        Me.lblTimeInterval.Size = New System.Drawing.Size(70, 13)
        Me.lblTimeInterval.TabIndex = 2
        Me.lblTimeInterval.Text = "Time interval"
        '
        'cmbTimeInterval
        '
        Me.cmbTimeInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTimeInterval.FormattingEnabled = True
        Me.cmbTimeInterval.Items.AddRange(New Object() {"Daily", "Pentadal", "Dekadal", "Monthly", "Monthly to dekadal"})
        Me.cmbTimeInterval.Location = New System.Drawing.Point(88, 68)
        Me.cmbTimeInterval.Name = "cmbTimeInterval"
        Me.cmbTimeInterval.Size = New System.Drawing.Size(150, 21)
        Me.cmbTimeInterval.TabIndex = 3
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(12, 100)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(70, 13)
        Me.lblFrom.TabIndex = 4
        Me.lblFrom.Text = "From"
        '
        'cmbYearFrom
        '
        Me.cmbYearFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearFrom.FormattingEnabled = True
        Me.cmbYearFrom.Location = New System.Drawing.Point(88, 97)
        Me.cmbYearFrom.Name = "cmbYearFrom"
        Me.cmbYearFrom.Size = New System.Drawing.Size(60, 21)
        Me.cmbYearFrom.TabIndex = 5
        '
        'cmbMonthFrom
        '
        Me.cmbMonthFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthFrom.FormattingEnabled = True
        Me.cmbMonthFrom.Location = New System.Drawing.Point(154, 97)
        Me.cmbMonthFrom.Name = "cmbMonthFrom"
        Me.cmbMonthFrom.Size = New System.Drawing.Size(45, 21)
        Me.cmbMonthFrom.TabIndex = 6
        '
        'cmbDekadFrom
        '
        Me.cmbDekadFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadFrom.FormattingEnabled = True
        Me.cmbDekadFrom.Location = New System.Drawing.Point(205, 97)
        Me.cmbDekadFrom.Name = "cmbDekadFrom"
        Me.cmbDekadFrom.Size = New System.Drawing.Size(45, 21)
        Me.cmbDekadFrom.TabIndex = 7
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(12, 129)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(70, 13)
        Me.lblTo.TabIndex = 8
        Me.lblTo.Text = "To"
        '
        'cmbYearTo
        '
        Me.cmbYearTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbYearTo.FormattingEnabled = True
        Me.cmbYearTo.Location = New System.Drawing.Point(88, 126)
        Me.cmbYearTo.Name = "cmbYearTo"
        Me.cmbYearTo.Size = New System.Drawing.Size(60, 21)
        Me.cmbYearTo.TabIndex = 9
        '
        'cmbMonthTo
        '
        Me.cmbMonthTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonthTo.FormattingEnabled = True
        Me.cmbMonthTo.Location = New System.Drawing.Point(154, 126)
        Me.cmbMonthTo.Name = "cmbMonthTo"
        Me.cmbMonthTo.Size = New System.Drawing.Size(45, 21)
        Me.cmbMonthTo.TabIndex = 10
        '
        'cmbDekadTo
        '
        Me.cmbDekadTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDekadTo.FormattingEnabled = True
        Me.cmbDekadTo.Location = New System.Drawing.Point(205, 126)
        Me.cmbDekadTo.Name = "cmbDekadTo"
        Me.cmbDekadTo.Size = New System.Drawing.Size(45, 21)
        Me.cmbDekadTo.TabIndex = 11
        '
        'lblDateOrder
        '
        Me.lblDateOrder.AutoSize = True
        Me.lblDateOrder.Location = New System.Drawing.Point(12, 158)
        Me.lblDateOrder.Name = "lblDateOrder"
        Me.lblDateOrder.Size = New System.Drawing.Size(300, 13)
        Me.lblDateOrder.TabIndex = 12
        Me.lblDateOrder.Text = "(year / month / day, pentad or dekad of the month)"
        '
        'chkHighRes
        '
        Me.chkHighRes.AutoSize = True
        Me.chkHighRes.Visible = False
        Me.chkHighRes.Location = New System.Drawing.Point(12, 186)
        Me.chkHighRes.Name = "chkHighRes"
        Me.chkHighRes.Size = New System.Drawing.Size(200, 17)
        Me.chkHighRes.TabIndex = 13
        Me.chkHighRes.Text = "Work at high resolution"
        Me.chkHighRes.UseVisualStyleBackColor = True
        '
        'cmdPrevious
        '
        Me.cmdPrevious.Location = New System.Drawing.Point(12, 211)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.Size = New System.Drawing.Size(80, 23)
        Me.cmdPrevious.TabIndex = 14
        Me.cmdPrevious.Text = "< Previous"
        Me.cmdPrevious.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(98, 211)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(184, 211)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(80, 23)
        Me.cmdNext.TabIndex = 16
        Me.cmdNext.Text = "> Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'frmBatchAssist2b
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 246)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.chkHighRes)
        Me.Controls.Add(Me.lblDateOrder)
        Me.Controls.Add(Me.cmbDekadTo)
        Me.Controls.Add(Me.cmbMonthTo)
        Me.Controls.Add(Me.cmbYearTo)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.cmbDekadFrom)
        Me.Controls.Add(Me.cmbMonthFrom)
        Me.Controls.Add(Me.cmbYearFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.cmbTimeInterval)
        Me.Controls.Add(Me.lblTimeInterval)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmBatchAssist2b"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Step 2: Batch Assistant"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblTimeInterval As System.Windows.Forms.Label
    Friend WithEvents cmbTimeInterval As System.Windows.Forms.ComboBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDateOrder As System.Windows.Forms.Label
    Friend WithEvents chkHighRes As System.Windows.Forms.CheckBox
    Friend WithEvents cmdPrevious As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
End Class
