' Event handlers for the climatological analysis form that set up its inputs and keep them
' consistent. Load fills the region and parameter lists from WRSI settings, sets default captions
' and visibility, and sets FullyLoaded last. Changing the analysis method shows or hides the
' controls that method needs, decides whether chkUpdateRegion is offered, and then calls
' updateoutputfilename. Changing the parameter applies the same chkUpdateRegion rule, relabels the
' seasonal checkbox and resets the Frequency bounds. That handler, and the region, prefix and data
' folder changes, all end in UpdateBaseParameters.
Option Explicit On

Imports System.IO

Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    Private Sub frmWRSIclimatologicalAnalysis_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' regionList is read from 1 to Count, so it is indexed one-based, and only each entry's
        ' Key is shown in the combo.
        For i = 1 To WRSI.regionList.Count Step 1
            cmbRegion.Items.Add(WRSI.regionList(i).Key)
        Next i

        ' The saved region is selected, and GeoCLIMregionName set, only when a "regions" folder
        ' exists under the application data directory; otherwise no region is selected.
        If (Directory.Exists(WRSI.ProgramApplicationDataDirectory & "regions")) Then
            cmbRegion.SelectedItem = WRSI.UserModelSettings.AnalysisRegion
            'Set GeoCLIMregionName
            GeoCLIMregionName = WRSI.UserModelSettings.AnalysisRegion
        End If

        Text = "Climatological Analysis of Climatic Variables"
        lbl_spiyear.Visible = False
        cmb_spiyear.Visible = False
        chkSeasonalTotals.Visible = True

        ' chkJulyToJune follows the seasonal checkbox's state as it is at load time.
        If chkSeasonalTotals.Checked Then
            chkJulyToJune.Visible = True
        Else
            chkJulyToJune.Visible = False
        End If

        cmbAnalysisParameter.Items.Add("Rainfall")
        cmbAnalysisParameter.Items.Add("Avg Temperature")
        cmbAnalysisParameter.Items.Add("Min Temperature")
        cmbAnalysisParameter.Items.Add("Max Temperature")
        cmbAnalysisParameter.Items.Add("Evapotranspiration")
        ' Moving from no selection to index 0 raises cmbAnalysisParameter_SelectedIndexChanged
        ' here, during load, while FullyLoaded is still False.
        cmbAnalysisParameter.SelectedIndex = 0
        txtDataFolder.Visible = False
        lblDataFolder.Visible = False
        btnBrowseDataFolder.Visible = False

        btnSelectAllDekads.Visible = True
        txtOutputPrefix.Visible = False
        lblOutputPrefix.Visible = False
        ' This likewise raises cmbAnalysisMethod_SelectedIndexChanged during load.
        cmbAnalysisMethod.SelectedIndex = 0

        txtOutputFolder.Text = WRSI.Settings4Outputs.OutputFolder

        ' The time interval's enum name is turned into captions by appending "s". With a seasonal
        ' total it reads "Select <name>s Comprising Season", otherwise "Select <name>s To
        ' Process".
        Dim AnalysisParameterType As ClimateDataType = CType(cmbAnalysisParameter.SelectedIndex + 1, ClimateDataType)
        Dim AnalysisParameterTimeInterval As TimeInterval = GetTimeInterval(AnalysisParameterType)

        If chkSeasonalTotals.Checked Then
            lblListBox1.Text = "Select " & AnalysisParameterTimeInterval.ToString & "s Comprising Season"
        Else
            lblListBox1.Text = "Select " & AnalysisParameterTimeInterval.ToString & "s To Process"
        End If

        btnSelectAllDekads.Text = "Select All " & AnalysisParameterTimeInterval.ToString & "s"

        ' MultiExtended lets the user pick ranges of periods with Shift and Ctrl.
        ListBox1.SelectionMode = SelectionMode.MultiExtended
        chkUpdateRegion.Text = "Update GeoCLIM Averages"
        ' This is set last, so any handler that tests the flag sees False while the defaults above
        ' are still being applied.
        FullyLoaded = True
    End Sub

    Private Sub cmbAnalysisMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnalysisMethod.SelectedIndexChanged
        ' Every branch compares the displayed text, so it depends on the exact item strings in
        ' cmbAnalysisMethod.
        If (cmbAnalysisMethod.Text = "SPI") Then
            lbl_spiyear.Visible = True
            cmb_spiyear.Visible = True
            ' The SPI year list is copied from lstYears only the first time SPI is chosen. Later
            ' changes to lstYears are not copied again.
            If cmb_spiyear.Items.Count = 0 Then

                For i As Integer = 0 To lstYears.Items.Count - 1 Step 1
                    cmb_spiyear.Items.Add(lstYears.Items(i))
                Next i
            End If
        Else
            lbl_spiyear.Visible = False
            cmb_spiyear.Visible = False
        End If


        If (cmbAnalysisMethod.Text = "Percentiles") Then
            txtPercentile.Visible = True
            lblPercentile.Visible = True
        Else
            txtPercentile.Visible = False
            lblPercentile.Visible = False
        End If

        ' Frequency reuses the Min R2 and Max Slope boxes as a "Between … and" range. The defaults
        ' are Rainfall 0–300, Evapotranspiration 0–100, and 30–50 for the temperature parameters.
        If (cmbAnalysisMethod.Text = "Frequency") Then
            txtMinR2.Visible = True
            lblMinR2.Visible = True
            lblMinR2.Text = "Between"
            lblMaxSlope.Visible = True
            txtMaxSlope.Visible = True
            lblMaxSlope.Text = "and"

            If (cmbAnalysisParameter.Text = "Rainfall") Then
                txtMinR2.Text = "0"
                txtMaxSlope.Text = "300"
            Else
                If (cmbAnalysisParameter.Text = "Evapotranspiration") Then
                    txtMinR2.Text = "0"
                    txtMaxSlope.Text = "100"
                Else
                    txtMinR2.Text = "30"
                    txtMaxSlope.Text = "50"
                End If
            End If
        Else
            ' Leaving Frequency restores the "Min. R2" caption and the value 0.1, because Trend
            ' reuses the same box for its R2 threshold.
            txtMinR2.Visible = False
            lblMinR2.Visible = False
            lblMinR2.Text = "Min. R2"
            txtMinR2.Text = "0.1"
            lblMaxSlope.Visible = False
            txtMaxSlope.Visible = False
            lblMaxSlope.Text = "and"
        End If

        ' This block runs after the Frequency block and overrides its visibility. For Trend, the
        ' R2 box shows only when smart trend is checked. For any method other than Trend or
        ' Frequency, the R2 box is hidden again.
        If (cmbAnalysisMethod.Text = "Trend") Then
            chkSmartTrend.Visible = True

            If (chkSmartTrend.Checked = True) Then
                lblMinR2.Visible = True
                txtMinR2.Visible = True
            Else
                lblMinR2.Visible = False
                txtMinR2.Visible = False
            End If
        Else
            chkSmartTrend.Visible = False
            ' chkShowUnitPerDecade is hidden outside Trend, but choosing Trend does not show it
            ' here.
            chkShowUnitPerDecade.Visible = False

            If (cmbAnalysisMethod.Text <> "Frequency") Then
                lblMinR2.Visible = False
                txtMinR2.Visible = False
            End If
        End If

        If DataType = frmClimatologicalAnalysis.ClimDataType.WaterBalance Then
            If (cmbAnalysisMethod.Text = "Average") Or (cmbAnalysisMethod.Text = "Median") Then
                If (cmbAnalysisParameter.Text = "WRSI") Or (cmbAnalysisParameter.Text = "Start of Season") Then
                    chkUpdateRegion.Visible = True
                Else
                    chkUpdateRegion.Visible = False
                End If
            Else
                chkUpdateRegion.Visible = False
            End If
        Else
            If DataType = frmClimatologicalAnalysis.ClimDataType.Rainfall And chkSeasonalTotals.Checked = False Then
                If (cmbAnalysisMethod.Text = "Average") Then
                    If (cmbAnalysisParameter.Text = "Evapotranspiration" Or cmbAnalysisParameter.Text = "Rainfall") Then
                        chkUpdateRegion.Visible = True
                    Else
                        chkUpdateRegion.Visible = False
                    End If
                Else
                    chkUpdateRegion.Visible = False
                End If
            Else
                chkUpdateRegion.Visible = False
            End If
        End If
        updateoutputfilename()
    End Sub

    Private Sub btnBrowseDataFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDataFolder.Click
        ' The data-folder dialog does not allow creating folders, unlike the output-folder dialog.
        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.SelectedPath = txtDataFolder.Text
        FolderBrowserDialog1.Description = "Select folder containing WRSI data"
        If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtDataFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
        ' This runs even when the dialog is cancelled. On OK, the TextChanged handler for
        ' txtDataFolder calls it as well, so it runs twice.
        UpdateBaseParameters()
    End Sub

    Private Sub btnBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        FolderBrowserDialog1.Description = "Select folder that will contain output analysis"
        If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnListAvailableFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim FilesList() As String
        ListBox1.Items.Clear()

        If Directory.Exists(txtDataFolder.Text) Then
            ' "*do_?.bil" matches names ending in "do_" plus exactly one character, and "*dt.bil"
            ' matches names ending in "dt". The list shows these names without their extension.
            If cmbAnalysisParameter.Text = "WRSI" Then
                FilesList = Directory.GetFiles(txtDataFolder.Text, "*do_?.bil")
            ElseIf cmbAnalysisParameter.Text = "Start of Season" Then
                FilesList = Directory.GetFiles(txtDataFolder.Text, "*dt.bil")
            End If

            For i As Integer = 0 To FilesList.GetUpperBound(0) Step 1
                ListBox1.Items.Add(System.IO.Path.GetFileNameWithoutExtension(FilesList(i)))
            Next i
            lblListBox1.Text = "Files Available"
        End If
    End Sub

    Private Sub btnListAvailableYears_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListAvailableYears.Click
        ' The button's own caption tracks whether the next click selects or clears. Setting
        ' SelectedIndex for every item selects all of them only in a multi-select mode; in single
        ' mode just the last year stays selected.
        If (btnListAvailableYears.Text = "Select All Years") Then

            For i As Integer = 0 To (lstYears.Items.Count) - 1 Step 1
                lstYears.SelectedIndex = i
            Next

            btnListAvailableYears.Text = "Deselect All Years"
        Else
            lstYears.ClearSelected()
            btnListAvailableYears.Text = "Select All Years"
        End If
    End Sub

    Private Sub cmbAnalysisParameter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAnalysisParameter.SelectedIndexChanged
        updateoutputfilename()
        ' This is the same visibility rule as in the method handler, written as one combined
        ' condition.
        If (DataType = frmClimatologicalAnalysis.ClimDataType.WaterBalance AndAlso ((cmbAnalysisMethod.Text = "Average") Or (cmbAnalysisMethod.Text = "Median")) AndAlso ((cmbAnalysisParameter.Text = "WRSI") Or (cmbAnalysisParameter.Text = "Start of Season"))) OrElse
           (DataType = frmClimatologicalAnalysis.ClimDataType.Rainfall AndAlso chkSeasonalTotals.Checked = False AndAlso (cmbAnalysisMethod.Text = "Average") AndAlso (cmbAnalysisParameter.Text = "Evapotranspiration" Or cmbAnalysisParameter.Text = "Rainfall")) Then
            chkUpdateRegion.Visible = True

        Else
            chkUpdateRegion.Visible = False
        End If

        ' Parameters outside these five cases leave the checkbox caption as it was.
        Select Case cmbAnalysisParameter.Text
            Case "Rainfall", "Evapotranspiration"
                chkSeasonalTotals.Text = "Add up seasonal totals"
            Case "Avg Temperature", "Min Temperature", "Max Temperature"
                chkSeasonalTotals.Text = "Calculate seasonal averages"
        End Select

        ' While Frequency is selected, changing the parameter overwrites any bounds the user typed
        ' with that parameter's defaults.
        If (cmbAnalysisMethod.Text = "Frequency") Then
            If (cmbAnalysisParameter.Text = "Rainfall") Then
                txtMinR2.Text = "0"
                txtMaxSlope.Text = "300"
            Else
                If (cmbAnalysisParameter.Text = "Evapotranspiration") Then
                    txtMinR2.Text = "0"
                    txtMaxSlope.Text = "100"
                Else
                    txtMinR2.Text = "30"
                    txtMaxSlope.Text = "50"
                End If
            End If
        End If

        UpdateBaseParameters()
    End Sub

    ''' <summary>
    ''' This fires on every keystroke in the prefix box.
    ''' </summary>
    Private Sub txtOutputPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutputPrefix.TextChanged
        UpdateBaseParameters()
    End Sub

    Private Sub txtDataFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDataFolder.TextChanged
        UpdateBaseParameters()
    End Sub

    Private Sub cmbRegion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegion.SelectedIndexChanged
        UpdateBaseParameters()
    End Sub
End Class
