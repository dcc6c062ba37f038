<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVariogramBuilder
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
        Me.txtStationFile = New System.Windows.Forms.TextBox()
        Me.btnBrowseStations = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDelimiter = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMissingValue = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLagWidth = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtNumLags = New System.Windows.Forms.TextBox()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Station file"
        '
        'txtStationFile
        '
        Me.txtStationFile.Location = New System.Drawing.Point(98, 12)
        Me.txtStationFile.Name = "txtStationFile"
        Me.txtStationFile.Size = New System.Drawing.Size(270, 20)
        Me.txtStationFile.TabIndex = 1
        '
        'btnBrowseStations
        '
        Me.btnBrowseStations.Location = New System.Drawing.Point(374, 12)
        Me.btnBrowseStations.Name = "btnBrowseStations"
        Me.btnBrowseStations.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowseStations.TabIndex = 2
        Me.btnBrowseStations.Text = "..."
        Me.btnBrowseStations.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Delimiter"
        '
        'txtDelimiter
        '
        Me.txtDelimiter.Text = ","
        Me.txtDelimiter.Location = New System.Drawing.Point(98, 43)
        Me.txtDelimiter.Name = "txtDelimiter"
        Me.txtDelimiter.Size = New System.Drawing.Size(30, 20)
        Me.txtDelimiter.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(134, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Missing value"
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Text = "-9999"
        Me.txtMissingValue.Location = New System.Drawing.Point(220, 43)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(60, 20)
        Me.txtMissingValue.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Lag width"
        '
        'txtLagWidth
        '
        Me.txtLagWidth.Text = "1"
        Me.txtLagWidth.Location = New System.Drawing.Point(98, 71)
        Me.txtLagWidth.Name = "txtLagWidth"
        Me.txtLagWidth.Size = New System.Drawing.Size(60, 20)
        Me.txtLagWidth.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(164, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Number of lags"
        '
        'txtNumLags
        '
        Me.txtNumLags.Text = "10"
        Me.txtNumLags.Location = New System.Drawing.Point(250, 71)
        Me.txtNumLags.Name = "txtNumLags"
        Me.txtNumLags.Size = New System.Drawing.Size(60, 20)
        Me.txtNumLags.TabIndex = 10
        '
        'txtResults
        '
        Me.txtResults.Multiline = True
        Me.txtResults.ReadOnly = True
        Me.txtResults.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResults.Location = New System.Drawing.Point(12, 99)
        Me.txtResults.Name = "txtResults"
        Me.txtResults.Size = New System.Drawing.Size(390, 150)
        Me.txtResults.TabIndex = 11
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(172, 257)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "Calculate"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(258, 257)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'frmVariogramBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 320)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.txtResults)
        Me.Controls.Add(Me.txtNumLags)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtLagWidth)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtMissingValue)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtDelimiter)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowseStations)
        Me.Controls.Add(Me.txtStationFile)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmVariogramBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calculate Variogram"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStationFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseStations As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMissingValue As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtLagWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtNumLags As System.Windows.Forms.TextBox
    Friend WithEvents txtResults As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
