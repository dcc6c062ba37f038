' Builds one-dekad NDVI maps. It reads the current and long-term average emodis rasters for the
' chosen dekad from the selected region's data folder, clipped and resampled onto one grid header,
' then derives a percent-of-average grid and a difference grid and applies an optional mask. It
' writes all four grids as bil files in the temp folder and shows each checked product through
' DisplayFreeMapGraphic. GetHeaderFromRegionSet supplies the grid when the region, not the whole
' image, is wanted. The two spinner handlers step the from and to date combo boxes one period back
' or forward, depending on which way the spinner moved since its last recorded value. State kept
' outside the methods (selectedRegion, CurrentFile, AvgFile, RainfallAnalysisHeader,
' RainfallDisplayer, the last spinner values) is set and then read within the same call.
Option Explicit On
Imports System.IO
Imports gisfunctions.gisTypes.BilHeader
Imports gisfunctions.gisTypes.ColorRange
Imports gisfunctions.gisTypes.RasterMapSet
Imports gisfunctions.gisTypes.VectorMapSet
Imports WRSI.DateFunctions
Imports WRSI.ProgrammingUtilities
Imports WRSI.Settings4Outputs
Imports WRSI.UserModelSettings
Imports WRSI.WRSI
Imports gisfunctions.GISfuncs
Imports gisfunctions.GridAlgebra
Imports WRSI.ReportingFunctions
Imports WRSI.ModelInstanceSettings
Imports WRSI.GraphicFuncsFree
Imports WRSI.LoopThroughSpaceTime
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns nothing useful; its work is the temp files written and the maps displayed. Each
    ''' early exit shows a message first and leaves the display untouched.
    ''' </summary>
    Function Show1Dekad_NDVI()
        ' Pixel codes 202 and 201 mark no-data and masked cells in the input grids; the difference
        ' loop passes them through instead of subtracting them.
        Dim NoData As Integer = 202
        Dim Masked As Integer = 201
        Dim objgis As New gisfunctions.GridAlgebra
        ' Runs only if at least one of the four product boxes is ticked; otherwise control falls
        ' to the final Else, which shows a message and writes nothing.
        If chkTotal.Checked Or chkPctAvg.Checked Or chkDiffAvg.Checked Or chkAverage.Checked Then

            Dim outputFolder As String = WRSI.WRSITempDir
            ' The four output paths below are plain concatenations, so the folder needs its
            ' trailing backslash.
            If Not outputFolder.EndsWith("\") Then outputFolder = outputFolder & "\"

            Dim SelectedDate As DekDate
            ' CType on the combo text throws if a box holds non-numeric text, so all three date
            ' boxes must already have a selection.
            SelectedDate.Dekad = CType(cmbDekadFrom.Text, Integer)
            SelectedDate.Month = CType(cmbMonthFrom.Text, Integer)
            SelectedDate.Year = CType(cmbYearFrom.Text, Integer)

            ' A SelectedIndex of -1 means no region is chosen, and every path below depends on the
            ' region's data folder and bounds.
            If Me.cmbRegion.SelectedIndex <> -1 Then
                Dim myerrors As String()
                ' ReadARegion reports problems through the myerrors array; the region counts as
                ' valid only when that array stays Nothing.
                selectedRegion = ReadARegion(Me.cmbRegion.Text, myerrors)
                If Not (IsNothing(myerrors)) Then
                    MsgBox(FormatRegionErrorsForDisplay(Me.cmbRegion.Text, myerrors), MsgBoxStyle.Critical, "Error: The Selected region is not valid. Select different region")
                    ' Opens the region list so the user can pick again, and clears selectedRegion
                    ' so later code cannot use the rejected region.
                    Me.cmbRegion.DroppedDown = True
                    selectedRegion = Nothing
                    Exit Function
                End If
                ' Both paths are built from the region just read.
                CurrentFile = selectedRegion.WRSIDataFolder & "\NDVI\" & "" & _
                            MakeDekadDateFileName("YYYYEK", SelectedDate, "emodis", ".bil")
                ' The average uses the "EK" pattern, without the "YYYY" part of the current file's
                ' pattern, so its name depends on the dekad and not on the year.
                AvgFile = selectedRegion.WRSIDataFolder & "\NDVI\" & "" & _
                         MakeDekadDateFileName("EK", SelectedDate, "emodis", ".bil")
                ' With the full image, the grid is taken from the current file's own header.
                ' Otherwise it is the region's bounding box. Both inputs are later resampled to
                ' whichever header is chosen here.
                If Me.chkViewFullImage.Checked Then
                    RainfallAnalysisHeader = gisfunctions.MapIO.ReadBil_HeaderFile(CurrentFile)
                Else
                    RainfallAnalysisHeader = GetHeaderFromRegionSet(selectedRegion)
                End If

            Else
                MsgBox("Select a region first", MsgBoxStyle.Critical)
                Me.cmbRegion.DroppedDown = True
                Exit Function
            End If
            Dim isBilFileInRegion, isAvgBilFileInRegion As Boolean
            ' Both the current and the average file must exist. If either is missing, the Else
            ' near the end reports missing data.
            If File.Exists(CurrentFile) And File.Exists(AvgFile) Then
                ' The coverage check applies only when clipping to a region; in full-image mode
                ' the header comes from the current file itself.
                If Not Me.chkViewFullImage.Checked Then
                    isBilFileInRegion = IsBilInRegion(CurrentFile, selectedRegion)
                    isAvgBilFileInRegion = IsBilInRegion(AvgFile, selectedRegion)
                    If Not (isBilFileInRegion And isAvgBilFileInRegion) Then
                        MsgBox("The data specified does not cover the region for " & selectedRegion.RegionName & " and cannot be displayed." & vbCrLf & _
                           "Please select a different region, or different time period, or get the correct data for this region", MsgBoxStyle.Exclamation, "Incorrect data")
                        Exit Function
                    End If

                End If

                ' Temp names are prefix, year, two-digit month and unpadded dekad. For example,
                ' year 2015, month 3, dekad 2 gives "emodis2015032.bil" and
                ' "emodis_pct2015032.bil". The next call for the same dekad overwrites them.
                Dim BilFileFile As String = outputFolder & "emodis" & SelectedDate.Year & justify2digitstr(SelectedDate.Month) & SelectedDate.Dekad & ".bil"
                Dim AvgBilFileFile As String = outputFolder & "emodis_avg" & SelectedDate.Year & justify2digitstr(SelectedDate.Month) & SelectedDate.Dekad & ".bil"
                Dim PctBilFileFile As String = outputFolder & "emodis_pct" & SelectedDate.Year & justify2digitstr(SelectedDate.Month) & SelectedDate.Dekad & ".bil"
                Dim DifBilFileFile As String = outputFolder & "emodis_dif" & SelectedDate.Year & justify2digitstr(SelectedDate.Month) & SelectedDate.Dekad & ".bil"
                Dim AvgimageArray As Single()
                Dim imageArray As Single()
                Dim maskImageArray As Byte()
                Try

                    ' Both reads use the same header, so the two 1-D arrays hold the same grid
                    ' cells in the same order, and the loops below index them together.
                    gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(CurrentFile, RainfallAnalysisHeader, imageArray, Byte.MaxValue, Byte.MaxValue, 0)
                    gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(AvgFile, RainfallAnalysisHeader, AvgimageArray, Byte.MaxValue, Byte.MaxValue, 0)

                Catch ex As Exception
                    ' Any exception from either read is reported as incomplete coverage, and the
                    ' method stops before anything is written.
                    MsgBox("The data used does not completely cover the selected region. Please reimport rainfall data or select different region", MsgBoxStyle.Critical, "Error")
                    Exit Function
                End Try
                If IsNothing(imageArray) Or IsNothing(AvgimageArray) Then
                    MsgBox("The data used does not completely cover the selected region. Please reimport rainfall data or select different region", MsgBoxStyle.Critical, "Error")
                    Exit Function
                End If
                ' Working copies feed the division, so that the original arrays stay unchanged for
                ' the difference grid and the written current and average files.
                Dim AvgImageArray1 As Single() = New Single(AvgimageArray.GetUpperBound(0)) {}
                Dim ImageArray1 As Single() = New Single(imageArray.GetUpperBound(0)) {}
                ' Loops over the average's bounds and indexes imageArray with the same i, relying
                ' on both having been resampled to one header.
                For i = 0 To AvgimageArray.GetUpperBound(0)
                    ' A zero average becomes 1 to avoid dividing by zero. If the current value is
                    ' also zero, it becomes 1 too, so 0 over 0 yields 100 percent. A current value
                    ' of 50 over a zero average yields 100*50/1 = 5000.
                    If AvgimageArray(i) = 0 Then
                        If imageArray(i) = 0 Then ImageArray1(i) = 1 Else ImageArray1(i) = imageArray(i)
                        AvgImageArray1(i) = 1
                    Else
                        AvgImageArray1(i) = AvgimageArray(i)
                        ImageArray1(i) = imageArray(i)
                    End If
                Next
                'Convert into 100 * Current/Average
                Dim AvgPctArray As Single() = New Single(AvgImageArray1.GetUpperBound(0)) {}
                Dim AvgDifArray As Single() = New Single(AvgImageArray1.GetUpperBound(0)) {}
                For i = 0 To AvgImageArray1.GetUpperBound(0)
                    ' Example: current 150 and average 120 give 100*150/120 = 125.
                    AvgPctArray(i) = 100 * ImageArray1(i) / AvgImageArray1(i)
                    ' Caps the ratio. Current 200 over a zeroed average gives 20000, which is
                    ' stored as 10000.
                    If AvgPctArray(i) > 10000 Then AvgPctArray(i) = 10000
                    ' No-data is checked before masked, so a cell flagged 202 in either input
                    ' stays 202 even if the other input is 201.
                    If imageArray(i) = NoData Or AvgimageArray(i) = NoData Then
                        AvgDifArray(i) = NoData
                    ElseIf imageArray(i) = Masked Or AvgimageArray(i) = Masked Then
                        AvgDifArray(i) = Masked
                    Else
                        ' Plain subtraction, so the result is negative where the current value is
                        ' below average. For example, 110 - 120 = -10.
                        AvgDifArray(i) = imageArray(i) - AvgimageArray(i)
                    End If
                Next

                ' With the default box ticked, the region's default mask name replaces whatever is
                ' in the mask text box.
                If Me.chkMaskDefault.Checked = True Then txtMaskFile.Text = selectedRegion.defaultMaskName
                If Me.txtMaxPct.Text = "" Then Me.txtMaxPct.Text = 5000
                If Me.chkOutputDefaults.Checked = True Then txtOutputFolder.Text = Settings4Outputs.OutputFolder
                If Me.chkVectorDefaults.Checked = True Then
                    ' Index 0 of defaultMapFile is not used, here or in the overlay loops, so an
                    ' upper bound above 0 means at least one map; the first one fills the text
                    ' box.
                    If UserModelSettings.UserRegionSet.defaultMapFile.GetUpperBound(0) > 0 Then
                        txtVectorFile.Text = UserModelSettings.UserRegionSet.defaultMapFile(1).MapFileName
                    End If

                End If

                ' The mask is read onto the same header as the data, and only when the file exists
                ' and the region item is not "Full Image"; otherwise maskImageArray stays Nothing
                ' and nothing is masked.
                If File.Exists(txtMaskFile.Text) And Not (cmbRegion.SelectedItem = "Full Image") Then gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(txtMaskFile.Text, RainfallAnalysisHeader, maskImageArray, Byte.MaxValue, Byte.MaxValue, 0)
                If Not IsNothing(maskImageArray) Then
                    ' Each mask cell equal to 0 gets current and average 0, percent 100 and
                    ' difference 0, so it shows as an average cell. The loop runs over the mask's
                    ' bounds, relying on its length matching the data.
                    For i = 0 To maskImageArray.GetUpperBound(0) : If maskImageArray(i) = 0 Then
                            imageArray(i) = 0
                            AvgimageArray(i) = 0
                            AvgPctArray(i) = 100
                            AvgDifArray(i) = 0
                        End If : Next
                End If
                ' Written after masking. All four files share RainfallAnalysisHeader, and the
                ' display calls below read them back by path.
                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(PctBilFileFile, AvgPctArray, RainfallAnalysisHeader)
                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(DifBilFileFile, AvgDifArray, RainfallAnalysisHeader)
                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(BilFileFile, imageArray, RainfallAnalysisHeader)
                gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(AvgBilFileFile, AvgimageArray, RainfallAnalysisHeader)

                Dim settingsfolder As String = WRSI.ProgramSettingsFilesDirectory
                ' The current and average maps share the NDVI17 table so their colours compare
                ' directly; the percent and difference grids each get their own table.
                Dim AvgPctColorTable As String = processBatch.wrapper.PctAvgColorTable
                Dim ndvi17ColorTable As String = processBatch.wrapper.NDVI17ColorTable
                Dim AvgDifColorTable As String = processBatch.wrapper.NDVI17diffColorTable
                ' Empties the displayer before any product is shown. Each array keeps only slot 0,
                ' which the overlay code never fills.
                ReDim RainfallDisplayer.VectorMaps(0)
                ReDim RainfallDisplayer.RasterMaps(0)
                ReDim RainfallDisplayer.MapDisplayIndex(0)
                RainfallDisplayer.NumberOfImageMaps = 0
                RainfallDisplayer.NumberOfVectorMaps = 0
                RainfallDisplayer.TotalNumberOfMaps = 0
                RainfallDisplayer.ShowMapTitle = True
                ' Each ticked product repeats the same overlay setup, then sets a title and
                ' displays one file. VectorMaps is not reset between products, so a later product
                ' keeps the previous overlays when neither branch applies.
                If chkTotal.Checked Then
                    ' An explicit vector file is used only when it exists and defaults are off.
                    ' With defaults on, the overlays are the selected region's maps 1 to N, not
                    ' the UserRegionSet entry copied into the text box above.
                    If File.Exists(txtVectorFile.Text) And chkVectorDefaults.Checked = False Then
                        ReDim RainfallDisplayer.VectorMaps(1)
                        RainfallDisplayer.VectorMaps(1).MapFileName = txtVectorFile.Text
                    ElseIf chkVectorDefaults.Checked Then
                        Dim NumMaps As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                        ReDim RainfallDisplayer.VectorMaps(NumMaps)
                        For i = 1 To NumMaps Step 1
                            RainfallDisplayer.VectorMaps(i) = selectedRegion.defaultMapFile(i)

                        Next
                    End If

                    RainfallDisplayer.MapTitle = selectedRegion.RegionName & " NDVI for " & GetFirstDayInDekad(SelectedDate) & "-" & GetLastDayInDekad(SelectedDate) & " " & MM2MMMMM(SelectedDate.Month) & " " & SelectedDate.Year
                    ' The mask path is passed again, alongside the fixed argument list that all
                    ' four display calls share.
                    DisplayFreeMapGraphic(RainfallDisplayer, BilFileFile, ndvi17ColorTable, True, False, txtMaskFile.Text, False, "NDVI", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                End If

                If chkAverage.Checked Then
                    If File.Exists(txtVectorFile.Text) And chkVectorDefaults.Checked = False Then
                        ReDim RainfallDisplayer.VectorMaps(1)
                        RainfallDisplayer.VectorMaps(1).MapFileName = txtVectorFile.Text
                    ElseIf chkVectorDefaults.Checked Then
                        Dim NumMaps As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                        ReDim RainfallDisplayer.VectorMaps(NumMaps)
                        For i = 1 To NumMaps Step 1
                            RainfallDisplayer.VectorMaps(i) = selectedRegion.defaultMapFile(i)

                        Next
                    End If

                    ' The same steps as the current map, but on the average file with the same
                    ' colour table.
                    RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Average NDVI for " & GetFirstDayInDekad(SelectedDate) & "-" & GetLastDayInDekad(SelectedDate) & " " & MM2MMMMM(SelectedDate.Month) & " " & SelectedDate.Year
                    DisplayFreeMapGraphic(RainfallDisplayer, AvgBilFileFile, ndvi17ColorTable, True, False, txtMaskFile.Text, False, "NDVI", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
                End If
                If chkPctAvg.Checked Then
                    If File.Exists(txtVectorFile.Text) And chkVectorDefaults.Checked = False Then
                        ReDim RainfallDisplayer.VectorMaps(1)
                        RainfallDisplayer.VectorMaps(1).MapFileName = txtVectorFile.Text
                    ElseIf chkVectorDefaults.Checked Then
                        Dim NumMaps As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                        ReDim RainfallDisplayer.VectorMaps(NumMaps)
                        For i = 1 To NumMaps Step 1
                            RainfallDisplayer.VectorMaps(i) = selectedRegion.defaultMapFile(i)

                        Next
                    End If

                    ' Shows the percent grid: values from 0 to the 10000 cap, with 100 for
                    ' average, zero-average and masked cells.
                    RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Percentage of Average Cumulative NDVI for " & GetFirstDayInDekad(SelectedDate) & "-" & GetLastDayInDekad(SelectedDate) & " " & MM2MMMMM(SelectedDate.Month) & " " & SelectedDate.Year
                    DisplayFreeMapGraphic(RainfallDisplayer, PctBilFileFile, AvgPctColorTable, True, False, txtMaskFile.Text, False, "NDVI Percentage", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                End If
                If chkDiffAvg.Checked Then
                    If File.Exists(txtVectorFile.Text) And chkVectorDefaults.Checked = False Then
                        ReDim RainfallDisplayer.VectorMaps(1)
                        RainfallDisplayer.VectorMaps(1).MapFileName = txtVectorFile.Text
                    ElseIf chkVectorDefaults.Checked Then
                        Dim NumMaps As Integer = selectedRegion.defaultMapFile.GetUpperBound(0)
                        ReDim RainfallDisplayer.VectorMaps(NumMaps)
                        For i = 1 To NumMaps Step 1
                            RainfallDisplayer.VectorMaps(i) = selectedRegion.defaultMapFile(i)

                        Next
                    End If

                    RainfallDisplayer.MapTitle = selectedRegion.RegionName & " Difference from Average NDVI for " & GetFirstDayInDekad(SelectedDate) & "-" & GetLastDayInDekad(SelectedDate) & " " & MM2MMMMM(SelectedDate.Month) & " " & SelectedDate.Year
                    ' Shows the signed difference grid, where 202 and 201 mark no-data and masked
                    ' cells.
                    DisplayFreeMapGraphic(RainfallDisplayer, DifBilFileFile, AvgDifColorTable, True, False, txtMaskFile.Text, False, "NDVI Difference ", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

                End If

            Else
                ' Reached when the current or the average bil file for the dekad does not exist.
                MsgBox("The data for the date requested does not exist." & vbCrLf & _
                        "Please select a different date, or get the data for the specified data" _
                        , MsgBoxStyle.Exclamation, "Missing data")
                Exit Function
            End If
        Else
            ' Reached when none of the four product boxes is ticked, even though the text speaks
            ' of missing data.
            MsgBox("The data for the date requested does not exist." & vbCrLf & _
                    "Please select a different date, or get the data for the specified data" _
                    , MsgBoxStyle.Exclamation, "Missing data")
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Builds a one-band bil header whose upper-left corner is (minLon, maxLat), with pixel sizes
    ''' from the region. Columns and rows are counted from the region's longitude and latitude spans
    ''' by WRSI.CalcNumCols and CalcNumRows. Byte order "I" and layout "bil" are fixed.
    ''' </summary>
    Private Function GetHeaderFromRegionSet(ByVal aRegionSet As RegionSet) As gisfunctions.gisTypes.BilHeader
        GetHeaderFromRegionSet.ulxmap = aRegionSet.minLon
        GetHeaderFromRegionSet.ulymap = aRegionSet.maxLat
        GetHeaderFromRegionSet.xdim = aRegionSet.PixelLon
        GetHeaderFromRegionSet.ydim = aRegionSet.PixelLat
        GetHeaderFromRegionSet.ncols = WRSI.CalcNumCols(aRegionSet.maxLon, aRegionSet.minLon, aRegionSet.PixelLon)
        GetHeaderFromRegionSet.nrows = WRSI.CalcNumRows(aRegionSet.maxLat, aRegionSet.minLat, aRegionSet.PixelLat)
        GetHeaderFromRegionSet.byteorder = "I"
        GetHeaderFromRegionSet.layout = "bil"
        GetHeaderFromRegionSet.nbands = 1
    End Function

    ''' <summary>
    ''' Uses the spinner only for its direction. A value below FromDekLastValue steps the from date
    ''' back one period; anything else steps it forward. cmbTimeInterval picks the period: index 3
    ''' is monthly, 2 is dekadal, 1 is pentadal, and any other index is daily.
    ''' </summary>
    Private Sub FromDekNumericUpDown_ValueChanged(sender As System.Object, e As System.EventArgs) Handles FromDekNumericUpDown.ValueChanged
        If cmbTimeInterval.SelectedIndex = 3 Then 'monthly
            Dim inmonthdate, outmonthdate As MonthDate
            ' Assigns the combo text to the month and year fields without CType, relying on
            ' implicit conversion; the other branches convert explicitly.
            inmonthdate.Month = cmbMonthFrom.Text
            inmonthdate.Year = cmbYearFrom.Text
            If FromDekNumericUpDown.Value < FromDekLastValue Then
                outmonthdate = SubtractMonths(inmonthdate, 1)
            Else
                outmonthdate = AddMonths(inmonthdate, 1)
            End If

            ' The month goes back as two digits and the year unpadded, to match the combo items.
            ' For example, month 3 becomes "03".
            cmbMonthFrom.SelectedItem = justify2digitstr(outmonthdate.Month)
            cmbYearFrom.SelectedItem = CStr(outmonthdate.Year)
        ElseIf Me.cmbTimeInterval.SelectedIndex = 2 Then '10 day
            Dim indekdate, outdekdate As DekDate
            indekdate.Dekad = CType(cmbDekadFrom.Text, Integer)
            indekdate.Month = CType(cmbMonthFrom.Text, Integer)
            indekdate.Year = CType(cmbYearFrom.Text, Integer)
            If FromDekNumericUpDown.Value < FromDekLastValue Then
                outdekdate = SubtractDekads(indekdate, 1)
            Else
                outdekdate = AddDekads(indekdate, 1)
            End If

            ' Dekad and pentad are written unpadded (for example "2"), while the month is padded
            ' ("03").
            cmbDekadFrom.SelectedItem = CStr(outdekdate.Dekad)
            cmbMonthFrom.SelectedItem = justify2digitstr(outdekdate.Month)
            cmbYearFrom.SelectedItem = CStr(outdekdate.Year)
        ElseIf Me.cmbTimeInterval.SelectedIndex = 1 Then '5 day
            Dim inpentaddate, outpentaddate As PentadDate
            inpentaddate.Pentad = CType(cmbDekadFrom.Text, Integer)
            inpentaddate.Month = CType(cmbMonthFrom.Text, Integer)
            inpentaddate.Year = CType(cmbYearFrom.Text, Integer)
            If FromDekNumericUpDown.Value < FromDekLastValue Then
                outpentaddate = SubtractPentads(inpentaddate, 1)
            Else
                outpentaddate = AddPentads(inpentaddate, 1)
            End If

            cmbDekadFrom.SelectedItem = CStr(outpentaddate.Pentad)
            cmbMonthFrom.SelectedItem = justify2digitstr(outpentaddate.Month)
            cmbYearFrom.SelectedItem = CStr(outpentaddate.Year)
        Else
            ' Unlike the To handler, any index other than 1 to 3, including no selection, lands in
            ' this daily branch.
            Dim indate, outdate As ADate
            indate.Day = CType(cmbDekadFrom.Text, Integer)
            indate.Month = CType(cmbMonthFrom.Text, Integer)
            indate.Year = CType(cmbYearFrom.Text, Integer)
            If FromDekNumericUpDown.Value < FromDekLastValue Then
                outdate = SubtractDays(indate, 1)
            Else
                outdate = AddDays(indate, 1)
            End If

            ' The day box is reused for days, and the day is padded to two digits. For example, 7
            ' becomes "07".
            cmbDekadFrom.SelectedItem = justify2digitstr(outdate.Day)
            cmbMonthFrom.SelectedItem = justify2digitstr(outdate.Month)
            cmbYearFrom.SelectedItem = CStr(outdate.Year)
        End If


        ' Records the new value after the step, so the next change can be compared against it to
        ' find the direction.
        FromDekLastValue = CType(FromDekNumericUpDown.Value, Integer)


    End Sub


    ''' <summary>
    ''' Mirrors the from handler for the to-date combo boxes, comparing against ToDekLastValue.
    ''' </summary>
    Private Sub ToDekNumericUpDown_ValueChanged(sender As System.Object, e As System.EventArgs) Handles ToDekNumericUpDown.ValueChanged
        If cmbTimeInterval.SelectedIndex = 3 Then 'monthly
            Dim inmonthdate, outmonthdate As MonthDate
            inmonthdate.Month = cmbMonthTo.Text
            inmonthdate.Year = cmbYearTo.Text
            If ToDekNumericUpDown.Value < ToDekLastValue Then
                outmonthdate = SubtractMonths(inmonthdate, 1)
            Else
                outmonthdate = AddMonths(inmonthdate, 1)
            End If

            cmbMonthTo.SelectedItem = justify2digitstr(outmonthdate.Month)
            cmbYearTo.SelectedItem = CStr(outmonthdate.Year)
        ElseIf Me.cmbTimeInterval.SelectedIndex = 2 Then '10 day
            Dim indekdate, outdekdate As DekDate
            indekdate.Dekad = CType(cmbDekadTo.Text, Integer)
            indekdate.Month = CType(cmbMonthTo.Text, Integer)
            indekdate.Year = CType(cmbYearTo.Text, Integer)
            If ToDekNumericUpDown.Value < ToDekLastValue Then
                outdekdate = SubtractDekads(indekdate, 1)
            Else
                outdekdate = AddDekads(indekdate, 1)
            End If

            cmbDekadTo.SelectedItem = CStr(outdekdate.Dekad)
            cmbMonthTo.SelectedItem = justify2digitstr(outdekdate.Month)
            cmbYearTo.SelectedItem = CStr(outdekdate.Year)
        ElseIf Me.cmbTimeInterval.SelectedIndex = 1 Then '5 day
            Dim inpentaddate, outpentaddate As PentadDate
            inpentaddate.Pentad = CType(cmbDekadTo.Text, Integer)
            inpentaddate.Month = CType(cmbMonthTo.Text, Integer)
            inpentaddate.Year = CType(cmbYearTo.Text, Integer)
            If ToDekNumericUpDown.Value < ToDekLastValue Then
                outpentaddate = SubtractPentads(inpentaddate, 1)
            Else
                outpentaddate = AddPentads(inpentaddate, 1)
            End If

            cmbDekadTo.SelectedItem = CStr(outpentaddate.Pentad)
            cmbMonthTo.SelectedItem = justify2digitstr(outpentaddate.Month)
            cmbYearTo.SelectedItem = CStr(outpentaddate.Year)
        ElseIf Me.cmbTimeInterval.SelectedIndex = 0 Then 'Daily
            Dim indate, outdate As ADate
            indate.Day = CType(cmbDekadTo.Text, Integer)
            indate.Month = CType(cmbMonthTo.Text, Integer)
            indate.Year = CType(cmbYearTo.Text, Integer)
            If ToDekNumericUpDown.Value < ToDekLastValue Then
                outdate = SubtractDays(indate, 1)
            Else
                outdate = AddDays(indate, 1)
            End If

            cmbDekadTo.SelectedItem = justify2digitstr(outdate.Day)
            cmbMonthTo.SelectedItem = justify2digitstr(outdate.Month)
            cmbYearTo.SelectedItem = CStr(outdate.Year)


        End If


        ' Records the value after the step so the next change knows its direction; a missed update
        ' would reverse the next step.
        ToDekLastValue = CType(ToDekNumericUpDown.Value, Integer)
    End Sub

End Class
