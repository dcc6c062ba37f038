<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFindPredictorRegions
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
        Me.txtClimateZonesFile = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdBrowseRaster = New System.Windows.Forms.Button()
        Me.txtMissingValue = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPredictant = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowsePredictantList = New System.Windows.Forms.Button()
        Me.txtPredictor = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnBrowsePredictorList = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnFindRegions = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnDisplayZones = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPredntMissFrom = New System.Windows.Forms.TextBox()
        Me.txtPredntMissTo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPredctrMissTo = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPredctrMissFrom = New System.Windows.Forms.TextBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCurrPredictorMissTo = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCurrPredictorMissFrom = New System.Windows.Forms.TextBox()
        Me.txtCurrentPredictor = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnBrowseCurrentPredictor = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtClimateZonesFile
        '
        Me.txtClimateZonesFile.Location = New System.Drawing.Point(12, 31)
        Me.txtClimateZonesFile.Name = "txtClimateZonesFile"
        Me.txtClimateZonesFile.Size = New System.Drawing.Size(338, 20)
        Me.txtClimateZonesFile.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(228, 13)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Climate Zones Map File OR Predictants csv file"
        '
        'cmdBrowseRaster
        '
        Me.cmdBrowseRaster.Location = New System.Drawing.Point(356, 31)
        Me.cmdBrowseRaster.Name = "cmdBrowseRaster"
        Me.cmdBrowseRaster.Size = New System.Drawing.Size(57, 21)
        Me.cmdBrowseRaster.TabIndex = 23
        Me.cmdBrowseRaster.Text = "Browse"
        Me.cmdBrowseRaster.UseVisualStyleBackColor = True
        '
        'txtMissingValue
        '
        Me.txtMissingValue.Location = New System.Drawing.Point(206, 60)
        Me.txtMissingValue.Name = "txtMissingValue"
        Me.txtMissingValue.Size = New System.Drawing.Size(60, 20)
        Me.txtMissingValue.TabIndex = 26
        Me.txtMissingValue.Text = "0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(177, 13)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Missing Value in Climate Zones Map"
        '
        'txtPredictant
        '
        Me.txtPredictant.Location = New System.Drawing.Point(15, 122)
        Me.txtPredictant.Name = "txtPredictant"
        Me.txtPredictant.Size = New System.Drawing.Size(338, 20)
        Me.txtPredictant.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 105)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(201, 13)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "List File of Predictants (eg Rainfall Totals)"
        '
        'btnBrowsePredictantList
        '
        Me.btnBrowsePredictantList.Location = New System.Drawing.Point(359, 122)
        Me.btnBrowsePredictantList.Name = "btnBrowsePredictantList"
        Me.btnBrowsePredictantList.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowsePredictantList.TabIndex = 28
        Me.btnBrowsePredictantList.Text = "Browse"
        Me.btnBrowsePredictantList.UseVisualStyleBackColor = True
        '
        'txtPredictor
        '
        Me.txtPredictor.Location = New System.Drawing.Point(15, 211)
        Me.txtPredictor.Name = "txtPredictor"
        Me.txtPredictor.Size = New System.Drawing.Size(338, 20)
        Me.txtPredictor.TabIndex = 33
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 194)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(225, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Corresponding List File of Predictors (eg SSTs)"
        '
        'btnBrowsePredictorList
        '
        Me.btnBrowsePredictorList.Location = New System.Drawing.Point(359, 211)
        Me.btnBrowsePredictorList.Name = "btnBrowsePredictorList"
        Me.btnBrowsePredictorList.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowsePredictorList.TabIndex = 31
        Me.btnBrowsePredictorList.Text = "Browse"
        Me.btnBrowsePredictorList.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnFindRegions
        '
        Me.btnFindRegions.Location = New System.Drawing.Point(226, 379)
        Me.btnFindRegions.Name = "btnFindRegions"
        Me.btnFindRegions.Size = New System.Drawing.Size(78, 32)
        Me.btnFindRegions.TabIndex = 34
        Me.btnFindRegions.Text = "Find"
        Me.btnFindRegions.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(338, 379)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(78, 32)
        Me.btnClose.TabIndex = 35
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnDisplayZones
        '
        Me.btnDisplayZones.Location = New System.Drawing.Point(313, 60)
        Me.btnDisplayZones.Name = "btnDisplayZones"
        Me.btnDisplayZones.Size = New System.Drawing.Size(100, 23)
        Me.btnDisplayZones.TabIndex = 36
        Me.btnDisplayZones.Text = "Display Zones"
        Me.btnDisplayZones.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 153)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(166, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Missing Values in Predictant Files:"
        '
        'txtPredntMissFrom
        '
        Me.txtPredntMissFrom.Location = New System.Drawing.Point(226, 150)
        Me.txtPredntMissFrom.Name = "txtPredntMissFrom"
        Me.txtPredntMissFrom.Size = New System.Drawing.Size(60, 20)
        Me.txtPredntMissFrom.TabIndex = 37
        Me.txtPredntMissFrom.Text = "-9999"
        '
        'txtPredntMissTo
        '
        Me.txtPredntMissTo.Location = New System.Drawing.Point(353, 150)
        Me.txtPredntMissTo.Name = "txtPredntMissTo"
        Me.txtPredntMissTo.Size = New System.Drawing.Size(60, 20)
        Me.txtPredntMissTo.TabIndex = 39
        Me.txtPredntMissTo.Text = "-179"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(190, 153)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "From"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(327, 153)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 13)
        Me.Label7.TabIndex = 41
        Me.Label7.Text = "To"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(327, 243)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(20, 13)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "To"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(190, 243)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "From"
        '
        'txtPredctrMissTo
        '
        Me.txtPredctrMissTo.Location = New System.Drawing.Point(353, 240)
        Me.txtPredctrMissTo.Name = "txtPredctrMissTo"
        Me.txtPredctrMissTo.Size = New System.Drawing.Size(60, 20)
        Me.txtPredctrMissTo.TabIndex = 44
        Me.txtPredctrMissTo.Text = "-179"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 243)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(160, 13)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "Missing Values in Predictor Files:"
        '
        'txtPredctrMissFrom
        '
        Me.txtPredctrMissFrom.Location = New System.Drawing.Point(226, 240)
        Me.txtPredctrMissFrom.Name = "txtPredctrMissFrom"
        Me.txtPredctrMissFrom.Size = New System.Drawing.Size(60, 20)
        Me.txtPredctrMissFrom.TabIndex = 42
        Me.txtPredctrMissFrom.Text = "-9999"
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(15, 388)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(66, 23)
        Me.btnLoad.TabIndex = 47
        Me.btnLoad.Text = "Load"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(94, 388)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(66, 23)
        Me.btnSave.TabIndex = 48
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(327, 331)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(20, 13)
        Me.Label11.TabIndex = 56
        Me.Label11.Text = "To"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(203, 331)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 55
        Me.Label12.Text = "From"
        '
        'txtCurrPredictorMissTo
        '
        Me.txtCurrPredictorMissTo.Location = New System.Drawing.Point(353, 328)
        Me.txtCurrPredictorMissTo.Name = "txtCurrPredictorMissTo"
        Me.txtCurrPredictorMissTo.Size = New System.Drawing.Size(60, 20)
        Me.txtCurrPredictorMissTo.TabIndex = 54
        Me.txtCurrPredictorMissTo.Text = "-179"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 331)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(177, 13)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "Missing Values in Curr Predictor File:"
        '
        'txtCurrPredictorMissFrom
        '
        Me.txtCurrPredictorMissFrom.Location = New System.Drawing.Point(239, 328)
        Me.txtCurrPredictorMissFrom.Name = "txtCurrPredictorMissFrom"
        Me.txtCurrPredictorMissFrom.Size = New System.Drawing.Size(60, 20)
        Me.txtCurrPredictorMissFrom.TabIndex = 52
        Me.txtCurrPredictorMissFrom.Text = "-9999"
        '
        'txtCurrentPredictor
        '
        Me.txtCurrentPredictor.Location = New System.Drawing.Point(15, 300)
        Me.txtCurrentPredictor.Name = "txtCurrentPredictor"
        Me.txtCurrentPredictor.Size = New System.Drawing.Size(338, 20)
        Me.txtCurrentPredictor.TabIndex = 51
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 283)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(207, 13)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "Current Predictor Raster File (For Forecast)"
        '
        'btnBrowseCurrentPredictor
        '
        Me.btnBrowseCurrentPredictor.Location = New System.Drawing.Point(359, 300)
        Me.btnBrowseCurrentPredictor.Name = "btnBrowseCurrentPredictor"
        Me.btnBrowseCurrentPredictor.Size = New System.Drawing.Size(57, 21)
        Me.btnBrowseCurrentPredictor.TabIndex = 49
        Me.btnBrowseCurrentPredictor.Text = "Browse"
        Me.btnBrowseCurrentPredictor.UseVisualStyleBackColor = True
        '
        'frmFindPredictorRegions
        '
        Me.AcceptButton = Me.btnFindRegions
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 420)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.txtCurrPredictorMissTo)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtCurrPredictorMissFrom)
        Me.Controls.Add(Me.txtCurrentPredictor)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.btnBrowseCurrentPredictor)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtPredctrMissTo)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtPredctrMissFrom)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtPredntMissTo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtPredntMissFrom)
        Me.Controls.Add(Me.btnDisplayZones)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnFindRegions)
        Me.Controls.Add(Me.txtPredictor)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnBrowsePredictorList)
        Me.Controls.Add(Me.txtPredictant)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBrowsePredictantList)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtMissingValue)
        Me.Controls.Add(Me.txtClimateZonesFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmdBrowseRaster)
        Me.Name = "frmFindPredictorRegions"
        Me.Text = "Find Predictor Regions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtClimateZonesFile As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseRaster As System.Windows.Forms.Button
    Friend WithEvents txtMissingValue As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPredictant As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowsePredictantList As System.Windows.Forms.Button
    Friend WithEvents txtPredictor As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowsePredictorList As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnFindRegions As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDisplayZones As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtPredntMissFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtPredntMissTo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPredctrMissTo As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtPredctrMissFrom As System.Windows.Forms.TextBox
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCurrPredictorMissTo As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtCurrPredictorMissFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrentPredictor As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseCurrentPredictor As System.Windows.Forms.Button
End Class
