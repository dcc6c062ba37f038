<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindPredictorRegions_Part2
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
        Me.lstZones = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnAnalyze = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtPredictorRegionsFile = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdBrowseVector = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.btnAnalog = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnRegress = New System.Windows.Forms.Button()
        Me.chkMaskCorrelations = New System.Windows.Forms.CheckBox()
        Me.txtLevelOfSignificance = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtContextMap = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnBrowseContextMap = New System.Windows.Forms.Button()
        Me.chkFillContextMap = New System.Windows.Forms.CheckBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SuspendLayout()
        '
        'lstZones
        '
        Me.lstZones.FormattingEnabled = True
        Me.lstZones.Location = New System.Drawing.Point(12, 28)
        Me.lstZones.Name = "lstZones"
        Me.lstZones.Size = New System.Drawing.Size(117, 121)
        Me.lstZones.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select Zone to Analyze"
        '
        'btnAnalyze
        '
        Me.btnAnalyze.Location = New System.Drawing.Point(254, 28)
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(112, 33)
        Me.btnAnalyze.TabIndex = 2
        Me.btnAnalyze.Text = "Analyze"
        Me.btnAnalyze.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(347, 302)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(66, 33)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtPredictorRegionsFile
        '
        Me.txtPredictorRegionsFile.Location = New System.Drawing.Point(12, 182)
        Me.txtPredictorRegionsFile.Name = "txtPredictorRegionsFile"
        Me.txtPredictorRegionsFile.Size = New System.Drawing.Size(338, 20)
        Me.txtPredictorRegionsFile.TabIndex = 28
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 165)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(211, 13)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Specify Output Predictor Regions Shapefile"
        '
        'cmdBrowseVector
        '
        Me.cmdBrowseVector.Location = New System.Drawing.Point(356, 182)
        Me.cmdBrowseVector.Name = "cmdBrowseVector"
        Me.cmdBrowseVector.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowseVector.TabIndex = 26
        Me.cmdBrowseVector.Text = "Browse"
        Me.cmdBrowseVector.UseVisualStyleBackColor = True
        '
        'btnAnalog
        '
        Me.btnAnalog.Location = New System.Drawing.Point(254, 67)
        Me.btnAnalog.Name = "btnAnalog"
        Me.btnAnalog.Size = New System.Drawing.Size(112, 33)
        Me.btnAnalog.TabIndex = 29
        Me.btnAnalog.Text = "Find Analog Years"
        Me.btnAnalog.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(207, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "Step 1:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(207, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "Step 2:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(207, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Step 3:"
        '
        'btnRegress
        '
        Me.btnRegress.Location = New System.Drawing.Point(254, 106)
        Me.btnRegress.Name = "btnRegress"
        Me.btnRegress.Size = New System.Drawing.Size(112, 33)
        Me.btnRegress.TabIndex = 32
        Me.btnRegress.Text = "Regress"
        Me.btnRegress.UseVisualStyleBackColor = True
        '
        'chkMaskCorrelations
        '
        Me.chkMaskCorrelations.AutoSize = True
        Me.chkMaskCorrelations.Location = New System.Drawing.Point(15, 302)
        Me.chkMaskCorrelations.Name = "chkMaskCorrelations"
        Me.chkMaskCorrelations.Size = New System.Drawing.Size(121, 17)
        Me.chkMaskCorrelations.TabIndex = 34
        Me.chkMaskCorrelations.Text = "Mask correlations at"
        Me.chkMaskCorrelations.UseVisualStyleBackColor = True
        '
        'txtLevelOfSignificance
        '
        Me.txtLevelOfSignificance.Location = New System.Drawing.Point(142, 300)
        Me.txtLevelOfSignificance.Name = "txtLevelOfSignificance"
        Me.txtLevelOfSignificance.Size = New System.Drawing.Size(29, 20)
        Me.txtLevelOfSignificance.TabIndex = 35
        Me.txtLevelOfSignificance.Text = "95"
        Me.txtLevelOfSignificance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(176, 304)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(111, 13)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "% level of significance"
        '
        'txtContextMap
        '
        Me.txtContextMap.Location = New System.Drawing.Point(15, 242)
        Me.txtContextMap.Name = "txtContextMap"
        Me.txtContextMap.Size = New System.Drawing.Size(338, 20)
        Me.txtContextMap.TabIndex = 39
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 225)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(247, 13)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "Contextual Map File (leave blank to use world map)"
        '
        'btnBrowseContextMap
        '
        Me.btnBrowseContextMap.Location = New System.Drawing.Point(359, 242)
        Me.btnBrowseContextMap.Name = "btnBrowseContextMap"
        Me.btnBrowseContextMap.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowseContextMap.TabIndex = 37
        Me.btnBrowseContextMap.Text = "Browse"
        Me.btnBrowseContextMap.UseVisualStyleBackColor = True
        '
        'chkFillContextMap
        '
        Me.chkFillContextMap.AutoSize = True
        Me.chkFillContextMap.Checked = True
        Me.chkFillContextMap.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFillContextMap.Location = New System.Drawing.Point(291, 220)
        Me.chkFillContextMap.Name = "chkFillContextMap"
        Me.chkFillContextMap.Size = New System.Drawing.Size(62, 17)
        Me.chkFillContextMap.TabIndex = 40
        Me.chkFillContextMap.Text = "Fill Map"
        Me.chkFillContextMap.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frmFindPredictorRegions_Part2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(432, 353)
        Me.Controls.Add(Me.chkFillContextMap)
        Me.Controls.Add(Me.txtContextMap)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnBrowseContextMap)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtLevelOfSignificance)
        Me.Controls.Add(Me.chkMaskCorrelations)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnRegress)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnAnalog)
        Me.Controls.Add(Me.txtPredictorRegionsFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdBrowseVector)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnAnalyze)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstZones)
        Me.Name = "frmFindPredictorRegions_Part2"
        Me.Text = "Find Predictor Regions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstZones As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAnalyze As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents txtPredictorRegionsFile As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseVector As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnAnalog As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnRegress As System.Windows.Forms.Button
    Friend WithEvents chkMaskCorrelations As System.Windows.Forms.CheckBox
    Friend WithEvents txtLevelOfSignificance As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtContextMap As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseContextMap As System.Windows.Forms.Button
    Friend WithEvents chkFillContextMap As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
