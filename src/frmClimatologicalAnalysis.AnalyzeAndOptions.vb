' Validates the form's analysis choices, starts the rainfall analysis on a background thread, and
' keeps the dialog's captions, visibility and proposed output file name in step with the user's
' selections. btnAnalyze_Click checks the periods, years, method inputs and region before it
' starts Analyze_RainfallSeasonals or Analyze_RainfallDekadsOrPentads on an STA thread. Progress
' flows one way. The worker writes progRainfallAnalysisProgress_Value, and Timer1_Tick copies it
' into the progress bar on the UI thread, closing the progress form once it reaches 100.
' updateoutputfilename is called from the seasonal and year handlers, builds a name from the data
' type, method, selected periods and years, and also resets that shared progress value to 0.
Imports gisfunctions
Partial Public Class frmClimatologicalAnalysis

    ''' <summary>
    ''' Runs its checks in a fixed order and stops at the first failure, so the user sees one
    ''' message at a time: periods selected, at least two years, Frequency bounds, SPI year, then a
    ''' valid region. Only Rainfall data leads to an analysis; for any other DataType the click ends
    ''' after validation.
    ''' </summary>
    Private Sub btnAnalyze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalyze.Click

        If ListBox1.SelectedItems.Count = 0 Then
            MsgBox("Please select the dekads you wish to analyze. The data cannot be analyzed before selecting dekads", MsgBoxStyle.Exclamation, "Select analysis dekads")
            Exit Sub
        End If


        If lstYears.SelectedItems.Count < 2 Then
            MsgBox("Please select a range of 2 or more years.", MsgBoxStyle.Exclamation, "Select Year Range")
            Exit Sub
        End If

        ' Frequency needs both bounds. They are only checked for empty text here, not parsed, so
        ' text that is not a number gets past this point and later becomes 0 in
        ' updateoutputfilename.
        If cmbAnalysisMethod.Text = "Frequency" Then
            If txtMinR2.Text = "" Then
                MsgBox("Please enter the minimum value")
                txtMinR2.Focus()
                Exit Sub
            End If
            If txtMaxSlope.Text = "" Then
                MsgBox("Please enter the maximum value")
                txtMaxSlope.Focus()
                Exit Sub
            End If
        End If

        ' SPI needs a target year; the drop-down is opened so the user lands directly on the
        ' missing choice.
        If cmbAnalysisMethod.Text = "SPI" Then
            If cmb_spiyear.SelectedIndex = -1 Then
                MsgBox("Please select a year to calculate SPI for")
                cmb_spiyear.Focus()
                cmb_spiyear.DroppedDown = True
                Exit Sub
            End If
        End If

        ' ReadARegion reports problems by filling RegionErrors and leaves it Nothing when the
        ' region is valid, which is what the test below relies on.
        Dim RegionErrors() As String = Nothing
        Dim RegionSettings As RegionSet = WRSI.ReadARegion(cmbRegion.Text, RegionErrors)
        If IsNothing(RegionErrors) = False Then
            MsgBox(WRSI.FormatRegionErrorsForDisplay(cmbRegion.Text, RegionErrors), MsgBoxStyle.Critical, "Error: The Selected region is not valid. Select different region")
            cmbRegion.DroppedDown = True
            Exit Sub
        End If


        If DataType = ClimDataType.Rainfall Then

            UpdateThreadControls()

            ' Timer1 copies progRainfallAnalysisProgress_Value into this bar on each tick and
            ' closes apgform only when it reads 100, so the worker has to drive that field to 100
            ' when it ends.
            progRainfallAnalysisProgress.Value = 0
            showprogressbar(progRainfallAnalysisProgress, apgform, "Rainfall analysis")
            Timer1.Start()


            If chkSeasonalTotals.Checked = True Then
                ' The worker is given a single-threaded apartment, the model WinForms and COM
                ' dialogs require on a thread. The click handler returns at once and the run
                ' continues in the background.
                Dim Seas As New System.Threading.Thread(AddressOf Analyze_RainfallSeasonals)
                Seas.SetApartmentState(Threading.ApartmentState.STA)
                Seas.Start()

            ElseIf cmbAnalysisMethod.SelectedItem = "SPI" Then

                ' SPI is offered only through the seasonal path. Setting the shared progress value
                ' to 100 lets the next Timer1 tick stop the timer and close the progress form that
                ' was already opened above.
                MsgBox("The SPI analysis can only work on the seasonal totals (even 1-month totals can work). Please check the 'Add up seasonal totals' option.")
                progRainfallAnalysisProgress_Value = 100
                Exit Sub

            Else

                ' Any method other than SPI without seasonal totals goes to
                ' Analyze_RainfallDekadsOrPentads, started the same way.
                Dim Norms As New System.Threading.Thread(AddressOf Analyze_RainfallDekadsOrPentads)
                Norms.SetApartmentState(Threading.ApartmentState.STA)
                Norms.Start()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Only the minimum-value box follows this check box; txtMaxSlope's visibility is left as it
    ''' is.
    ''' </summary>
    Private Sub chkSmartTrend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSmartTrend.CheckedChanged
        If chkSmartTrend.Checked = True Then
            lblMinR2.Visible = True
            txtMinR2.Visible = True
        Else
            lblMinR2.Visible = False
            txtMinR2.Visible = False
        End If


    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The button's caption is the toggle state. The expected caption is rebuilt from the current
    ''' time interval, so if the interval changed after the caption was written, the comparison
    ''' fails and the click deselects instead.
    ''' </summary>
    Private Sub btnSelectAllDekads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAllDekads.Click
        Dim TimeInt As TimeInterval
        Dim chosenDataType As ClimateDataType
        ' Combo index 0 maps to enum value 1, so the enum has to list data types in the combo's
        ' order starting at 1; with nothing selected the value is 0.
        chosenDataType = cmbAnalysisParameter.SelectedIndex + 1
        TimeInt = GetTimeInterval(chosenDataType)

        If btnSelectAllDekads.Text = "Select All " & TimeInt.ToString & "s" Then
            ' In a multi-select ListBox, assigning SelectedIndex adds that item to the current
            ' selection, so the loop ends with every item selected.
            For i As Integer = 0 To ListBox1.Items.Count - 1
                ListBox1.SelectedIndex = i
            Next
            btnSelectAllDekads.Text = "Deselect All " & TimeInt.ToString & "s"
        Else
            ListBox1.ClearSelected()
            btnSelectAllDekads.Text = "Select All " & TimeInt.ToString & "s"
        End If
    End Sub

    ''' <summary>
    ''' The name is refreshed first so it reflects the new mode. The select-all caption is reset
    ''' because the list's meaning changes: with seasonal totals the selected periods form one
    ''' season, otherwise each is processed separately.
    ''' </summary>
    Private Sub chkSeasonalTotals_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSeasonalTotals.CheckedChanged

        updateoutputfilename()
        Dim TimeInt As TimeInterval
        Dim chosenDataType As ClimateDataType
        chosenDataType = cmbAnalysisParameter.SelectedIndex + 1
        TimeInt = GetTimeInterval(chosenDataType)
        btnSelectAllDekads.Text = "Select All " & TimeInt.ToString & "s"
        If chkSeasonalTotals.Checked = True Then
            lblListBox1.Text = "Select " & TimeInt.ToString & "s Comprising Season"

            chkUpdateRegion.Visible = False

            chkJulyToJune.Visible = True


        Else
            lblListBox1.Text = "Select " & TimeInt.ToString & "s To Process"

            ' The update-region option appears only for Average or Median without seasonal totals
            ' and is hidden in the seasonal case.
            If cmbAnalysisMethod.Text = "Average" Or cmbAnalysisMethod.Text = "Median" Then
                chkUpdateRegion.Visible = True
            End If

            ' The July-to-June option is tied to seasonal totals and hidden otherwise.
            chkJulyToJune.Visible = False

        End If


    End Sub

    Private Sub chkJulyToJune_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkJulyToJune.CheckedChanged
        UpdateBaseParameters()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread, so this is the one place the bar is written from the worker's
    ''' progress field. Polling avoids touching the control from the worker thread.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        progRainfallAnalysisProgress.Value = progRainfallAnalysisProgress_Value
        If progRainfallAnalysisProgress.Value = 100 Then
            Timer1.Stop()
            apgform.Close()
        End If
    End Sub

    ''' <summary>
    ''' When every year is selected the caption is left unchanged; any partial selection resets it
    ''' to "Select All Years".
    ''' </summary>
    Private Sub lstYears_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstYears.SelectedIndexChanged

        updateoutputfilename()
        If lstYears.Items.Count = lstYears.SelectedItems.Count Then
        Else
            btnListAvailableYears.Text = "Select All Years"
        End If

    End Sub


    ''' <summary>
    ''' Applies the same caption reset as the seasonal handler, then calls UpdateBaseParameters.
    ''' </summary>
    Private Sub cmbTimeInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim TimeInt As TimeInterval
        Dim chosenDataType As ClimateDataType
        chosenDataType = cmbAnalysisParameter.SelectedIndex + 1
        TimeInt = GetTimeInterval(chosenDataType)
        btnSelectAllDekads.Text = "Select All " & TimeInt.ToString & "s"

        UpdateBaseParameters()
    End Sub

    ''' <summary>
    ''' Proposes an output name and writes only its file-name part to txtOutputFileNameOrPrefix.
    ''' Without seasonal totals, a name is built only for exactly one selected period and two or
    ''' more years. With seasonal totals, any non-empty selection in both lists is enough. Otherwise
    ''' the box is cleared.
    ''' </summary>
    Public Sub updateoutputfilename()
        If chkSeasonalTotals.Checked = False Then
            If ListBox1.SelectedItems.Count = 1 Then
                If lstYears.SelectedItems.Count >= 2 And ListBox1.SelectedItems.Count > 0 Then
                    Dim OutputFileName, outputfolder, ActiveDataPath, aggregatefile As String
                    Dim RegionSettings As RegionSet
                    Dim ActiveDataset As ClimateDataset
                    Dim ActiveTimeInterval As TimeInterval
                    Dim SelectedFiles() As String = Nothing, SelectedFiles_Timestamps() As Integer = Nothing
                    Dim SelectedSpecificFiles() As String = Nothing
                    Dim SelectedYears() As Integer = Nothing
                    OutputFileName = ""
                    RegionSettings = ReadARegion(cmbRegion.Text)
                    outputfolder = txtOutputFolder.Text
                    ' A trailing backslash is added so that names can be appended to the folder
                    ' directly.
                    If outputfolder.EndsWith("\") <> True Then outputfolder = outputfolder & "\"
                    Dim chosenDataType As ClimateDataType
                    chosenDataType = cmbAnalysisParameter.SelectedIndex + 1
                    ActiveDataPath = GetDataFolder(chosenDataType)
                    ActiveDataset = GetSelectedDataset(chosenDataType)
                    ActiveTimeInterval = GetTimeInterval(chosenDataType)

                    ' Years are read back from the list text with CInt, so a non-numeric item
                    ' throws here.
                    ReDim SelectedYears(lstYears.SelectedItems.Count - 1)
                    For i As Integer = 0 To lstYears.SelectedItems.Count - 1
                        SelectedYears(i) = CInt(lstYears.SelectedItems.Item(i).ToString)
                    Next

                    ' When the data folder or the output folder does not exist, the proposed name
                    ' is left unchanged.
                    If System.IO.Directory.Exists(ActiveDataPath) = True AndAlso System.IO.Directory.Exists(txtOutputFolder.Text) Then
                        Dim infodata As String
                        ' Each call creates an empty text file in the output folder. Its number is
                        ' the count of files already matching *output_info*: with none present the
                        ' file is output_info0.txt, with one present output_info1.txt.
                        ' FileMode.Create overwrites any existing file of that name.
                        infodata = txtOutputFolder.Text & "\" & "output_info"

                        Dim writetextfiles() As String
                        writetextfiles = System.IO.Directory.GetFiles(txtOutputFolder.Text, "*output_info*")
                        If IsNothing(writetextfiles) = False Then
                            infodata = infodata & (writetextfiles.GetUpperBound(0) + 1) & ".txt"
                        Else
                            infodata = infodata & "1.txt"
                        End If
                        Dim fileStreamDescription As New System.IO.FileStream(infodata, IO.FileMode.Create)
                        Dim fserror As New System.IO.StreamWriter(fileStreamDescription)
                        fserror.Close()

                        Dim OutputBilHdr As gisfunctions.gisTypes.BilHeader = GetHeaderFromRegionSet(RegionSettings)
                        Dim TotalNumFiles As Integer
                        Dim filecounter As Integer
                        filecounter = 0
                        TotalNumFiles = ListBox1.SelectedItems.Count
                        ' Resets the progress value that Timer1_Tick and btnAnalyze_Click also
                        ' use.
                        progRainfallAnalysisProgress_Value = 0

                        If chkUpdateRegionChecked Then

                            ' The warning appears when any one of the four average settings is
                            ' empty. The same four-way test decides below whether aggregatefile is
                            ' set.
                            If ActiveDataset.AvgDataDateFormat = "" Or ActiveDataset.AvgDataFolder = "" Or ActiveDataset.AvgDataPrefix = "" Or ActiveDataset.AvgDataSuffix = "" Then

                                MsgBox("The active " & cmbAnalysisParameter.Text & " dataset does not have any Data Settings for averages, so GeoCLIM averages will not be updated. " & vbCrLf & vbCrLf & "Please adjust the dataset settings from the Setup > Data module, and re-run the analysis in order to update GeoCLIM averages", MsgBoxStyle.Information, "Incomplete Data Settings")
                            End If
                        End If

                        Dim datasetAvgDataFolder As String
                        datasetAvgDataFolder = ActiveDataset.AvgDataFolder
                        ' IsNothing guards the EndsWith call when the folder setting is Nothing.
                        If IsNothing(datasetAvgDataFolder) = False AndAlso datasetAvgDataFolder.EndsWith("\") <> True Then datasetAvgDataFolder = datasetAvgDataFolder & "\"


                        ' Each branch turns the one selected item into a date with the fixed year
                        ' 2000, looks up matching files for the chosen years, and uses the item
                        ' text as the base of the name. For example, an item of the form X_Dek2
                        ' splits on "_Dek" into X and 2; X goes through MMM2MM, and 2 is passed as
                        ' the first argument.
                        If ActiveTimeInterval = TimeInterval.Dekad Then

                            Dim daterange() As String
                            daterange = ListBox1.SelectedItems(0).ToString.Split(New String() {"_Dek"}, StringSplitOptions.RemoveEmptyEntries)

                            Dim DekTimstamp As DekDate = MakeDekDate(daterange(1), MMM2MM(daterange(0)), 2000)
                            SelectedFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ActiveDataset, DekTimstamp, SelectedYears, cmbRegion.Text, SelectedFiles_Timestamps)
                            OutputFileName = ListBox1.SelectedItems(0)
                            If Not (ActiveDataset.AvgDataDateFormat = "" Or ActiveDataset.AvgDataFolder = "" Or ActiveDataset.AvgDataPrefix = "" Or ActiveDataset.AvgDataSuffix = "") Then aggregatefile = datasetAvgDataFolder & MakeAvgDekadDateFileName(ActiveDataset.AvgDataDateFormat, DekTimstamp, ActiveDataset.AvgDataPrefix, ActiveDataset.AvgDataSuffix)

                        ElseIf ActiveTimeInterval = TimeInterval.Pentad Then

                            Dim daterange() As String
                            daterange = ListBox1.SelectedItems(0).ToString.Split(New String() {"_Pen"}, StringSplitOptions.RemoveEmptyEntries)

                            Dim PenTimstamp As PentadDate = MakePentadDate(daterange(1), MMM2MM(daterange(0)), 2000)
                            SelectedFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ActiveDataset, PenTimstamp, SelectedYears, cmbRegion.Text, SelectedFiles_Timestamps)
                            OutputFileName = ListBox1.SelectedItems(0)
                            If Not (ActiveDataset.AvgDataDateFormat = "" Or ActiveDataset.AvgDataFolder = "" Or ActiveDataset.AvgDataPrefix = "" Or ActiveDataset.AvgDataSuffix = "") Then aggregatefile = datasetAvgDataFolder & MakeAvgPentadDateFileName(ActiveDataset.AvgDataDateFormat, PenTimstamp, ActiveDataset.AvgDataPrefix, ActiveDataset.AvgDataSuffix)
                        ElseIf ActiveTimeInterval = TimeInterval.Day Then
                            Dim daterange() As String
                            daterange = ListBox1.SelectedItems(0).ToString.Split(New String() {"_Day"}, StringSplitOptions.RemoveEmptyEntries)

                            Dim AnDate As ADate = MakeDayDate(daterange(1), MMM2MM(daterange(0)), 2000)
                            SelectedFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ActiveDataset, AnDate, SelectedYears, cmbRegion.Text, SelectedFiles_Timestamps)

                            OutputFileName = ListBox1.SelectedItems(0)
                            If Not (ActiveDataset.AvgDataDateFormat = "" Or ActiveDataset.AvgDataFolder = "" Or ActiveDataset.AvgDataPrefix = "" Or ActiveDataset.AvgDataSuffix = "") Then aggregatefile = datasetAvgDataFolder & MakeDateFileName(ActiveDataset.AvgDataDateFormat, AnDate, ActiveDataset.AvgDataPrefix, ActiveDataset.AvgDataSuffix)
                        ElseIf ActiveTimeInterval = TimeInterval.Month Then

                            ' Month items carry no separator, so the whole text goes through
                            ' MMM2MM. Only the Month part of the MonthDate is passed to the file
                            ' lookup.
                            Dim AMonth As MonthDate = MakeMonthDate(MMM2MM(ListBox1.SelectedItems(0).ToString), 2000)
                            SelectedFiles = GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ActiveDataset, AMonth.Month, SelectedYears, cmbRegion.Text, SelectedFiles_Timestamps)

                            OutputFileName = ListBox1.SelectedItems(0)
                            If Not (ActiveDataset.AvgDataDateFormat = "" Or ActiveDataset.AvgDataFolder = "" Or ActiveDataset.AvgDataPrefix = "" Or ActiveDataset.AvgDataSuffix = "") Then aggregatefile = datasetAvgDataFolder & MakeMonthDateFileName(ActiveDataset.AvgDataDateFormat, AMonth, ActiveDataset.AvgDataPrefix, ActiveDataset.AvgDataSuffix)

                        End If

                        ' Checks that the selected years have no gaps by comparing the span with
                        ' the count. Selected items come in list order, so with 2001, 2002 and
                        ' 2003 selected, 2003 - 2001 + 1 = 3 equals the count and "_2001to2003" is
                        ' appended. With only 2001 and 2003, 3 differs from 2 and no year suffix
                        ' is added.
                        Dim selectedrangeconsecutive As Boolean = False
                        If (lstYears.SelectedItems(lstYears.SelectedItems.Count - 1) - lstYears.SelectedItems(0)) + 1 = lstYears.SelectedItems.Count Then selectedrangeconsecutive = True


                        If selectedrangeconsecutive Then OutputFileName = OutputFileName & "_" & lstYears.SelectedItems(0) & "to" & lstYears.SelectedItems.Item(lstYears.SelectedItems.Count - 1)

                        ' Each method adds its own tag after the data type name; Average adds none
                        ' here, unlike the seasonal branch's "_avg". Trend omits the folder and
                        ' ".bil", which leaves a bare prefix. For the other methods, the folder
                        ' added here is stripped again when only the file name is shown.
                        Select Case cmbAnalysisMethod.Text
                            Case "Average"
                                OutputFileName = outputfolder & chosenDataType.ToString & OutputFileName & ".bil"
                            Case "Median"
                                OutputFileName = outputfolder & chosenDataType.ToString & "_medn" & OutputFileName & ".bil"

                            Case "Standard Deviation"
                                OutputFileName = outputfolder & chosenDataType.ToString & "_stddev" & OutputFileName & ".bil"

                            Case "Range"
                                OutputFileName = outputfolder & chosenDataType.ToString & "_range" & OutputFileName & ".bil"
                            Case "Count"
                                OutputFileName = outputfolder & chosenDataType.ToString & "_count" & OutputFileName & ".bil"
                            Case "Coefficient of Variation"
                                OutputFileName = outputfolder & chosenDataType.ToString & "_cv" & OutputFileName & ".bil"

                            Case "Trend"
                                OutputFileName = chosenDataType.ToString & OutputFileName
                            Case "Percentiles"
                                Dim pctlVal As Double
                                ' An empty or non-numeric percentile is swallowed and leaves
                                ' pctlVal at 0, giving "_pctl0". CInt rounds, so 90.4 gives
                                ' "_pctl90".
                                Try
                                    pctlVal = CDbl(txtPercentile.Text)
                                Catch ex As Exception

                                End Try
                                OutputFileName = outputfolder & chosenDataType.ToString & "_pctl" & CInt(pctlVal) & OutputFileName & ".bil"
                            Case "Frequency"
                                Dim minval, maxval As Double
                                ' If the first value parses and the second does not, minval keeps
                                ' its value and maxval stays 0. With 5 and 20 the tag is
                                ' "_freq5-20".
                                Try
                                    minval = CDbl(txtMinR2.Text)
                                    maxval = CDbl(txtMaxSlope.Text)
                                Catch ex As Exception

                                End Try
                                OutputFileName = outputfolder & chosenDataType.ToString & "_freq" & CInt(minval) & "-" & CInt(maxval) & OutputFileName & ".bil"
                        End Select
                        txtOutputFileNameOrPrefix.Text = System.IO.Path.GetFileName(OutputFileName)

                    End If

                Else

                    txtOutputFileNameOrPrefix.Text = ""
                End If
            Else

                txtOutputFileNameOrPrefix.Text = ""
            End If

        Else 'seasonals are checked

            ' In seasonal mode the name spans the first and last selected periods: items A and B
            ' give "A_to_B", and a single selection gives "A_to_A".
            If lstYears.SelectedItems.Count > 0 And ListBox1.SelectedItems.Count > 0 Then

                Dim OutputFileName, outputfolder As String
                outputfolder = txtOutputFolder.Text
                If outputfolder.EndsWith("\") <> True Then outputfolder = outputfolder & "\"

                Dim chosenDataType As ClimateDataType
                chosenDataType = cmbAnalysisParameter.SelectedIndex + 1
                OutputFileName = ""
                Dim intervalRange As String
                intervalRange = ListBox1.SelectedItems(0) & "_to_" & ListBox1.SelectedItems(ListBox1.SelectedItems.Count - 1)
                Dim selectedrangeconsecutive As Boolean = False
                ' Uses the same gap test as above, but this branch also accepts a single year.
                ' There the span of 1 equals the count of 1, so 2005 alone appends "_2005to2005".
                If (lstYears.SelectedItems(lstYears.SelectedItems.Count - 1) - lstYears.SelectedItems(0)) + 1 = lstYears.SelectedItems.Count Then selectedrangeconsecutive = True

                If selectedrangeconsecutive Then intervalRange = intervalRange & "_" & lstYears.SelectedItems(0) & "to" & lstYears.SelectedItems.Item(lstYears.SelectedItems.Count - 1)

                ' Uses the same tags as the single-period branch, except that Average adds "_avg"
                ' here. For example, Standard Deviation with periods A to B and years 2001 to 2003
                ' shows "<type>_stddevA_to_B_2001to2003.bil".
                Select Case cmbAnalysisMethod.Text
                    Case "Average"
                        OutputFileName = outputfolder & chosenDataType.ToString & "_avg" & intervalRange & ".bil"
                    Case "Median"

                        OutputFileName = outputfolder & chosenDataType.ToString & "_medn" & intervalRange & ".bil"

                    Case "Standard Deviation"
                        OutputFileName = outputfolder & chosenDataType.ToString & "_stddev" & intervalRange & ".bil"
                    Case "Range"
                        OutputFileName = outputfolder & chosenDataType.ToString & "_range" & intervalRange & ".bil"
                    Case "Count"
                        OutputFileName = outputfolder & chosenDataType.ToString & "_count" & intervalRange & ".bil"

                    Case "Coefficient of Variation"
                        OutputFileName = outputfolder & chosenDataType.ToString & "_cv" & intervalRange & ".bil"

                    Case "Trend"
                        OutputFileName = chosenDataType.ToString & intervalRange
                    Case "Percentiles"
                        Dim pctlVal As Double
                        Try
                            pctlVal = CDbl(txtPercentile.Text)
                        Catch ex As Exception

                        End Try
                        OutputFileName = outputfolder & chosenDataType.ToString & "_pctl" & CInt(pctlVal) & intervalRange & ".bil"
                    Case "Frequency"
                        Dim minval, maxval As Double
                        Try
                            minval = CDbl(txtMinR2.Text)
                            maxval = CDbl(txtMaxSlope.Text)
                        Catch ex As Exception

                        End Try
                        OutputFileName = outputfolder & chosenDataType.ToString & "_freq" & CInt(minval) & "-" & CInt(maxval) & intervalRange & ".bil"

                End Select
                txtOutputFileNameOrPrefix.Text = System.IO.Path.GetFileName(OutputFileName)
            Else
                txtOutputFileNameOrPrefix.Text = ""
            End If
        End If


    End Sub

End Class
