' Maps rainfall for one chosen period (day, pentad, dekad or month) against its long-term average
' over a chosen region. The period combos and the dataset's naming settings give the paths of the
' data grid and the average grid. The region is checked, and so is each grid's coverage of it,
' before both grids are read clipped to the region header. From these the code derives
' percent-of-average and difference grids and applies optional low-rain and region masks. It
' writes all four grids to the temporary folder, then shows each ticked one in the shared
' RainfallDisplayer form.
Imports gisfunctions

Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    Private Sub btnShow1dekad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow1dekad.Click
        ' A viewer the user closed is disposed, so the next map opens in a new one.
        If RainfallDisplayer.IsDisposed Then RainfallDisplayer = New frmSpatialDataViewer
        ' In NDVI mode the whole rainfall path is skipped: Show1Dekad_NDVI does its own work and
        ' nothing below runs.
        If ViewingNDVI Then Show1Dekad_NDVI() : Exit Sub

        Dim g As New GridAlgebra()
        Dim dtDay As ADate
        Dim dtPentad As PentadDate
        Dim dtDekad As DekDate
        Dim dtMonth As MonthDate

        ' All work needs at least one of the four output boxes ticked; otherwise only the message
        ' in the final Else is shown.
        If chkTotal.Checked Or chkPctAvg.Checked Or chkDiffAvg.Checked Or chkAverage.Checked Then
            ' The four output grids are written to this temporary folder, and a later click for
            ' the same period writes to the same names.
            Dim itemp As String = WRSI.WRSITempDir
            ' A trailing backslash is added so that names concatenated below land inside the
            ' folder and not beside it as a longer folder name.
            If Not itemp.EndsWith("\") Then itemp = itemp & "\"
            ' Without an average file name format no AvgFile can be built, and every output except
            ' the total needs the average grid, so the method stops here.
            If adataset.AvgDataDateFormat = "" Then
                MsgBox("This dataset does not have long-term averages defined. Please calculate the long-term averages before running this module.", MsgBoxStyle.Information, "GeoCLIM Error")
                Exit Sub
            End If
            ' Each interval fills its own date structure from the period, month and year combos,
            ' with VB converting the text to numbers. CurrentFile and AvgFile then come from the
            ' dataset's separate prefix, suffix and date format for data and for averages.
            If atimeinterval = TimeInterval.Day Then
                dtDay.Day = cmbDekadFrom.Text
                dtDay.Month = cmbMonthFrom.Text
                dtDay.Year = cmbYearFrom.Text

                ' For daily data the day is also turned into a day of year and then into the dekad
                ' that holds it, so dtDekad is filled and can later turn a dekad average into a
                ' daily one.
                Dim jd As Integer = DMY2JulianDate(dtDay)
                Dim DekadHere As Integer = Jdaytodekad(jd, IsLeapYear(dtDay.Year))
                dtDekad = EK2YMK(DekadHere, dtDay.Year)
                CurrentFile = DataFolder & MakeDateFileName(adataset.DataDateFormat, dtDay, adataset.DataPrefix, adataset.DataSuffix)
                AvgFile = DataFolder & MakeDateFileName(adataset.AvgDataDateFormat, dtDay, adataset.AvgDataPrefix, adataset.AvgDataSuffix)


            ElseIf atimeinterval = TimeInterval.Pentad Then
                dtPentad.Pentad = cmbDekadFrom.Text
                dtPentad.Month = cmbMonthFrom.Text
                dtPentad.Year = cmbYearFrom.Text
                CurrentFile = DataFolder & MakePentadDateFileName(adataset.DataDateFormat, dtPentad, adataset.DataPrefix, adataset.DataSuffix)
                AvgFile = DataFolder & MakePentadDateFileName(adataset.AvgDataDateFormat, dtPentad, adataset.AvgDataPrefix, adataset.AvgDataSuffix)

            ElseIf atimeinterval = TimeInterval.Dekad Then
                dtDekad.Dekad = cmbDekadFrom.Text
                dtDekad.Month = cmbMonthFrom.Text
                dtDekad.Year = cmbYearFrom.Text
                CurrentFile = DataFolder & MakeDekadDateFileName(adataset.DataDateFormat, dtDekad, adataset.DataPrefix, adataset.DataSuffix)
                AvgFile = DataFolder & MakeDekadDateFileName(adataset.AvgDataDateFormat, dtDekad, adataset.AvgDataPrefix, adataset.AvgDataSuffix)

            ElseIf atimeinterval = TimeInterval.Month Then
                dtMonth.Month = cmbMonthFrom.Text
                dtMonth.Year = cmbYearFrom.Text
                CurrentFile = DataFolder & MakeMonthDateFileName(adataset.DataDateFormat, dtMonth, adataset.DataPrefix, adataset.DataSuffix)
                AvgFile = DataFolder & MakeMonthDateFileName(adataset.AvgDataDateFormat, dtMonth, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            End If

            ' A region must be chosen; its header sets the extent and cell size that every read
            ' below is clipped and resampled to, so all arrays come back on the same grid.
            If cmbRegion.SelectedIndex <> -1 Then
                Dim problems() As String = Nothing
                selectedRegion = ReadARegion(cmbRegion.Text, problems)
                ' Any reported problem rejects the region, clears selectedRegion and opens the
                ' drop-down so the user can pick another.
                If Not IsNothing(problems) Then MsgBox(FormatRegionErrorsForDisplay(cmbRegion.Text, problems), vbCritical, "Error: The Selected region is not valid. Select different region") : cmbRegion.DroppedDown = True : selectedRegion = Nothing : Exit Sub
                RainfallAnalysisHeader = GetHeaderFromRegionSet(selectedRegion)
            Else
                MsgBox("Select a region first", vbCritical) : cmbRegion.DroppedDown = True : Exit Sub
            End If

            ' The data grid and the average grid for the period must both exist; otherwise the
            ' missing-data message is shown.
            If IO.File.Exists(CurrentFile) And IO.File.Exists(AvgFile) = True Then

                Dim currentBilCorrectSize, AvgBilCorrectSize As Boolean
                ' Each grid is checked against the region, and if either fails nothing is read or
                ' drawn.
                currentBilCorrectSize = GISfuncs.IsBilInRegion(CurrentFile, selectedRegion)
                AvgBilCorrectSize = GISfuncs.IsBilInRegion(AvgFile, selectedRegion)
                If (currentBilCorrectSize And AvgBilCorrectSize) = False Then
                    MsgBox("The data specified does not cover the region for " & selectedRegion.RegionName & " and cannot be displayed." & vbCrLf & "Please select a different region, or different time period, or get the correct data for this region", vbExclamation, "Incorrect data") : Exit Sub
                End If

                Dim CurrentImage, AvgImage, PctImage, DifImage As String


                ' Output names are picked by position in cmbTimeInterval, while the paths above
                ' were picked by atimeinterval. Positions 0 to 3 are read as day, pentad, dekad
                ' and month, so the names match the period read only when the two agree.
                If cmbTimeInterval.SelectedIndex = 0 Then
                    CurrentImage = itemp & "rain" & dtDay.Year & justify2digitstr(dtDay.Month) & justify2digitstr(dtDay.Day) & ".bil"
                    AvgImage = itemp & "avg" & dtDay.Year & justify2digitstr(dtDay.Month) & justify2digitstr(dtDay.Day) & ".bil"
                    PctImage = itemp & "pct" & dtDay.Year & justify2digitstr(dtDay.Month) & justify2digitstr(dtDay.Day) & ".bil"
                    DifImage = itemp & "dif" & dtDay.Year & justify2digitstr(dtDay.Month) & justify2digitstr(dtDay.Day) & ".bil"

                ElseIf cmbTimeInterval.SelectedIndex = 1 Then
                    CurrentImage = itemp & "rain" & dtPentad.Year & justify2digitstr(dtPentad.Month) & dtPentad.Pentad & ".bil"
                    AvgImage = itemp & "avg" & dtPentad.Year & justify2digitstr(dtPentad.Month) & dtPentad.Pentad & ".bil"
                    PctImage = itemp & "pct" & dtPentad.Year & justify2digitstr(dtPentad.Month) & dtPentad.Pentad & ".bil"
                    DifImage = itemp & "dif" & dtPentad.Year & justify2digitstr(dtPentad.Month) & dtPentad.Pentad & ".bil"
                ElseIf cmbTimeInterval.SelectedIndex = 2 Then
                    CurrentImage = itemp & "rain" & dtDekad.Year & justify2digitstr(dtDekad.Month) & dtDekad.Dekad & ".bil"
                    AvgImage = itemp & "avg" & dtDekad.Year & justify2digitstr(dtDekad.Month) & dtDekad.Dekad & ".bil"
                    PctImage = itemp & "pct" & dtDekad.Year & justify2digitstr(dtDekad.Month) & dtDekad.Dekad & ".bil"
                    DifImage = itemp & "dif" & dtDekad.Year & justify2digitstr(dtDekad.Month) & dtDekad.Dekad & ".bil"
                ElseIf cmbTimeInterval.SelectedIndex = 3 Then
                    CurrentImage = itemp & "rain" & dtMonth.Year & justify2digitstr(dtMonth.Month) & ".bil"
                    AvgImage = itemp & "avg" & dtMonth.Year & justify2digitstr(dtMonth.Month) & ".bil"
                    PctImage = itemp & "pct" & dtMonth.Year & justify2digitstr(dtMonth.Month) & ".bil"
                    DifImage = itemp & "dif" & dtMonth.Year & justify2digitstr(dtMonth.Month) & ".bil"
                End If

                ' Both grids are read into flat Single arrays, clipped and resampled to the region
                ' header.
                Dim CurrIslar() As Single = Nothing, AvgIsFewdek() As Single = Nothing
                Try
                    MapIO.ReadClipResampleAnyBilImageTo1DArray(CurrentFile, RainfallAnalysisHeader, CurrIslar, 255, 255, 0)
                    ' Every interval but day reads the average grid as it is. For days, AvgDayFile
                    ' is used when it exists. Otherwise each cell of the average grid is divided
                    ' by the count from GetAvgNumDaysInDekad for the dekad found above, so with a
                    ' count of 10 a cell average of 50 becomes 5.
                    If cmbTimeInterval.SelectedIndex <> 0 Then
                        MapIO.ReadClipResampleAnyBilImageTo1DArray(AvgFile, RainfallAnalysisHeader, AvgIsFewdek, 255, 255, 0)
                    Else
                        'displaying daily data
                        If System.IO.File.Exists(AvgDayFile) = True Then
                            MapIO.ReadClipResampleAnyBilImageTo1DArray(AvgDayFile, RainfallAnalysisHeader, AvgIsFewdek, 255, 255, 0)
                        Else
                            Dim AvgIsFewD() As Single = Nothing
                            MapIO.ReadClipResampleAnyBilImageTo1DArray(AvgFile, RainfallAnalysisHeader, AvgIsFewD, 255, 255, 0)
                            Dim Ind As Integer = GetAvgNumDaysInDekad(dtDekad)
                            ' The daily average array gets the same size as the grid it is derived
                            ' from.
                            ReDim AvgIsFewdek(AvgIsFewD.GetUpperBound(0))
                            For iNdx As Integer = 0 To AvgIsFewD.GetUpperBound(0)
                                AvgIsFewdek(iNdx) = AvgIsFewD(iNdx) / Ind
                            Next

                        End If
                    End If

                Catch ex As Exception
                    ' Any failure while reading, of whatever kind, is reported as incomplete
                    ' coverage and ends the click.
                    MsgBox("The data used does not completely cover the selected region. Please reimport rainfall data or select different region", vbCritical + vbOKOnly, "Error") : Exit Sub
                End Try

                ' A read can also end without filling an array, and that case is treated the same
                ' way.
                If IsNothing(CurrIslar) Or IsNothing(AvgIsFewdek) Then
                    MsgBox("The data used does not completely cover the selected region. Please reimport rainfall data or select different region", vbCritical + vbOKOnly, "Error") : Exit Sub
                End If
                ' AvgIsMin and CurIsMin are adjusted copies used only for the ratio. Where the
                ' average is 0 the divisor becomes 1, and a current value of 0 there also becomes
                ' 1, so a dry cell over a dry average reads as 100 percent. A cell with average 0
                ' and current 12 gives 100 * 12 / 1 = 1200 percent.
                Dim AvgIsMin(AvgIsFewdek.GetUpperBound(0)) As Single, CurIsMin(CurrIslar.GetUpperBound(0)) As Single
                For iNdx As Integer = 0 To AvgIsFewdek.GetUpperBound(0)
                    If AvgIsFewdek(iNdx) = 0 Then
                        If CurrIslar(iNdx) = 0 Then
                            CurIsMin(iNdx) = 1
                        Else
                            CurIsMin(iNdx) = CurrIslar(iNdx)
                        End If
                        AvgIsMin(iNdx) = 1
                    Else
                        AvgIsMin(iNdx) = AvgIsFewdek(iNdx)
                        CurIsMin(iNdx) = CurrIslar(iNdx)
                    End If
                Next

                ' Both derived grids get one cell per cell of the average grid, and the loop below
                ' also indexes CurrIslar with that range.
                Dim pctAvgIsFewDek(AvgIsMin.GetUpperBound(0)) As Single, DifAvgIsFewDek(AvgIsMin.GetUpperBound(0)) As Single

                For iNdx As Integer = 0 To AvgIsMin.GetUpperBound(0)
                    ' Percent of average is capped at 10000, so current 150 over a zero average
                    ' (100 * 150 / 1 = 15000) is stored as 10000.
                    pctAvgIsFewDek(iNdx) = 100 * CurIsMin(iNdx) / AvgIsMin(iNdx)
                    If pctAvgIsFewDek(iNdx) > 10000 Then pctAvgIsFewDek(iNdx) = 10000
                    ' The difference uses the unadjusted arrays, so a zero average just gives the
                    ' current rainfall.
                    DifAvgIsFewDek(iNdx) = CurrIslar(iNdx) - AvgIsFewdek(iNdx)
                    ' With low-rain masking on, a cell whose adjusted average and adjusted current
                    ' are both below the two thresholds is set to exactly 100 percent. With
                    ' thresholds 10 and 5, a cell with average 8 and current 3 becomes 100
                    ' whatever its true ratio. A cell with average 8 and current 6 keeps its ratio
                    ' of 75.
                    If chkMaskPct.Checked = True Then
                        Dim minAvgmasked As Single = txtMaskAvgRain.Text
                        Dim minCurrMasked As Single = txtUnlessCurrRain.Text
                        If (AvgIsMin(iNdx) < minAvgmasked And CurIsMin(iNdx) < minCurrMasked) Then pctAvgIsFewDek(iNdx) = 100
                    End If
                Next

                ' With the default mask box ticked, the user's own mask is used when this region
                ' is the configured analysis region and default masks are off; any other case
                ' takes the region's default mask.
                If chkMaskDefault.Checked = True Then
                    If cmbRegion.Text = WRSI.UserModelSettings.AnalysisRegion And Not WRSI.UserModelSettings.UseDefaultMask Then
                        txtMaskFile.Text = WRSI.UserModelSettings.MaskName
                    Else
                        txtMaskFile.Text = selectedRegion.defaultMaskName
                    End If
                End If
                If txtMaxPct.Text = "" Then txtMaxPct.Text = 5000
                ' A ticked defaults box copies the configured output folder into the text box.
                If chkOutputDefaults.Checked = True Then txtOutputFolder.Text = WRSI.Settings4Outputs.OutputFolder
                If chkVectorDefaults.Checked = True Then
                    ' The first user map is taken from index 1, and only when the upper bound is
                    ' above 0.
                    If GISfuncs.userMaps.GetUpperBound(0) > 0 Then txtVectorFile.Text = GISfuncs.userMaps(1).MapFileName
                End If
                Dim Mask() As Byte = Nothing
                ' The mask is read only if its file exists, clipped to the same header as the
                ' data; with no mask file no cell is masked.
                If IO.File.Exists(txtMaskFile.Text) = True Then

                    MapIO.ReadClipResampleAnyBilImageTo1DArray(txtMaskFile.Text, RainfallAnalysisHeader, Mask, 255, 255, 0)
                End If
                ' Cells where the mask is 0 get neutral values (no rain, no difference, exactly
                ' 100 percent of average), so they show as normal and not as anomalies. The mask
                ' array's length drives the loop, and the mask must be on the same grid as the
                ' data arrays.
                If Not IsNothing(Mask) Then
                    For iNdx As Integer = 0 To Mask.GetUpperBound(0)
                        If Mask(iNdx) = 0 Then
                            CurrIslar(iNdx) = 0
                            AvgIsFewdek(iNdx) = 0
                            pctAvgIsFewDek(iNdx) = 100
                            DifAvgIsFewDek(iNdx) = 0
                        End If
                    Next
                End If


                ' All four grids are written even when only some are shown, and the display calls
                ' below load them from these paths.
                MapIO.WriteArrayToOptimumIntBilFile(PctImage, pctAvgIsFewDek, RainfallAnalysisHeader)
                MapIO.WriteArrayToOptimumIntBilFile(DifImage, DifAvgIsFewDek, RainfallAnalysisHeader)
                MapIO.WriteArrayToOptimumIntBilFile(CurrentImage, CurrIslar, RainfallAnalysisHeader)
                MapIO.WriteArrayToOptimumIntBilFile(AvgImage, AvgIsFewdek, RainfallAnalysisHeader)


                Dim basedir As String = WRSI.ProgramSettingsFilesDirectory
                ' The batch wrapper supplies three colour tables: one for percent of average, one
                ' shared by the total and average maps, and one for differences.
                Dim OutCTPCTAVG As String = processBatch.wrapper.PctAvgColorTable
                Dim OutCTF2TOT As String = processBatch.wrapper.FewNumDekadsTotalColorTable
                Dim OutCTF2DIF As String = processBatch.wrapper.FewNumDekadsDiffColorTable
                ' The viewer's map lists are cut back on every click so maps from an earlier click
                ' are not drawn again. The lists are filled from index 1, so an upper bound of 0
                ' leaves them empty.
                ReDim RainfallDisplayer.VectorMaps(0)
                ReDim RainfallDisplayer.RasterMaps(0)
                ReDim RainfallDisplayer.MapDisplayIndex(0)
                RainfallDisplayer.NumberOfImageMaps = 0
                RainfallDisplayer.NumberOfVectorMaps = 0
                RainfallDisplayer.TotalNumberOfMaps = 0


                RainfallDisplayer.ShowMapTitle = True

                ' A user vector file is used only when the defaults box is off. With defaults on,
                ' every default map of the region, from index 1 to its upper bound, is copied. If
                ' neither case applies, no vector layer is set.
                If IO.File.Exists(txtVectorFile.Text) And chkVectorDefaults.Checked = False Then
                    ReDim RainfallDisplayer.VectorMaps(1)
                    RainfallDisplayer.VectorMaps(1).MapFileName = txtVectorFile.Text

                ElseIf chkVectorDefaults.Checked = True Then
                    Dim nummaps As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                    ReDim RainfallDisplayer.VectorMaps(nummaps)
                    For x As Integer = 1 To nummaps
                        RainfallDisplayer.VectorMaps(x) = selectedRegion.defaultMapFile(x)
                    Next
                End If

                ' Each ticked output sets its own title and then draws into the same viewer, in
                ' the order total, average, percent, difference. Total and average share one
                ' colour table and the "Rainfall (mm)" legend.
                If chkTotal.Checked = True Then
                    If cmbTimeInterval.SelectedIndex = 0 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Rainfall for " & dtDay.Day & " " & MM2MMMMM(dtDay.Month) & ", " & dtDay.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 1 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Total Rainfall for " & GetFirstDayInPentad(dtPentad) & "-" & GetLastDayInPentad(dtPentad) & " " & MM2MMMMM(dtPentad.Month) & " " & dtPentad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 2 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Total Rainfall for " & GetFirstDayInDekad(dtDekad) & "-" & GetLastDayInDekad(dtDekad) & " " & MM2MMMMM(dtDekad.Month) & " " & dtDekad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 3 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Total Rainfall for " & MM2MMMMM(dtMonth.Month) & " " & dtMonth.Year
                    End If

                    DisplayFreeMapGraphic(RainfallDisplayer, CurrentImage, OutCTF2TOT, True, False, txtMaskFile.Text, False, "Rainfall (mm)", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                End If

                If chkAverage.Checked = True Then
                    If cmbTimeInterval.SelectedIndex = 0 Then
                        ' The daily average title leaves out the year, while the pentad, dekad and
                        ' month average titles include it.
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Average Rainfall for " & dtDay.Day & " " & MM2MMMMM(dtDay.Month)
                    ElseIf cmbTimeInterval.SelectedIndex = 1 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Average Rainfall for " & GetFirstDayInPentad(dtPentad) & "-" & GetLastDayInPentad(dtPentad) & " " & MM2MMMMM(dtPentad.Month) & " " & dtPentad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 2 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Average Rainfall for " & GetFirstDayInDekad(dtDekad) & "-" & GetLastDayInDekad(dtDekad) & " " & MM2MMMMM(dtDekad.Month) & " " & dtDekad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 3 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Average Rainfall for " & MM2MMMMM(dtMonth.Month) & " " & dtMonth.Year
                    End If
                    DisplayFreeMapGraphic(RainfallDisplayer, AvgImage, OutCTF2TOT, True, False, txtMaskFile.Text, False, "Rainfall (mm)", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                End If

                If chkPctAvg.Checked = True Then
                    If cmbTimeInterval.SelectedIndex = 0 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Percentage of Average Rainfall for " & dtDay.Day & " " & MM2MMMMM(dtDay.Month) & " " & dtDay.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 1 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Percentage of Average Rainfall for " & GetFirstDayInPentad(dtPentad) & "-" & GetLastDayInPentad(dtPentad) & " " & MM2MMMMM(dtPentad.Month) & " " & dtPentad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 2 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Percentage of Average Rainfall for " & GetFirstDayInDekad(dtDekad) & "-" & GetLastDayInDekad(dtDekad) & " " & MM2MMMMM(dtDekad.Month) & " " & dtDekad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 3 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Percentage of Average Rainfall for " & MM2MMMMM(dtMonth.Month) & " " & dtMonth.Year
                    End If
                    ' Percent maps use their own colour table, and after the masking above, 100
                    ' marks both normal and masked cells.
                    DisplayFreeMapGraphic(RainfallDisplayer, PctImage, OutCTPCTAVG, True, False, txtMaskFile.Text, False, "Rainfall Percentage", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                End If

                If chkDiffAvg.Checked = True Then
                    If cmbTimeInterval.SelectedIndex = 0 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Difference from Average Rainfall for " & dtDay.Day & " " & MM2MMMMM(dtDay.Month) & " " & dtDay.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 1 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Difference from Average Rainfall for " & GetFirstDayInPentad(dtPentad) & "-" & GetLastDayInPentad(dtPentad) & " " & MM2MMMMM(dtPentad.Month) & " " & dtPentad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 2 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Difference from Average Rainfall for " & GetFirstDayInDekad(dtDekad) & "-" & GetLastDayInDekad(dtDekad) & " " & MM2MMMMM(dtDekad.Month) & " " & dtDekad.Year
                    ElseIf cmbTimeInterval.SelectedIndex = 3 Then
                        RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Difference from Average Rainfall for " & MM2MMMMM(dtMonth.Month) & " " & dtMonth.Year
                    End If
                    ' Difference values can be below zero, unlike those of the other three maps,
                    ' and they are drawn with their own colour table.
                    DisplayFreeMapGraphic(RainfallDisplayer, DifImage, OutCTF2DIF, True, False, txtMaskFile.Text, False, "Rainfall Difference (mm)", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                End If

            Else
                MsgBox("The data for the date requested does not exist." & vbCrLf & "Please select a different date, or get the data for the specified data", vbOKOnly + vbExclamation, "Missing data")

            End If

        Else
            ' This is reached when none of the four output boxes is ticked, and it shows the same
            ' missing-data text as above.
            MsgBox("The data for the date requested does not exist." & vbCrLf & "Please select a different date, or get the data for the specified data", vbOKOnly + vbExclamation, "Missing data")
        End If
    End Sub

End Class
