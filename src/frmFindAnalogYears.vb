' For a chosen year and predictor month, this form reads a run of consecutive monthly grids ending
' at that month and reduces them to per-region values through ExtractAnyStatsToValuesArray. It
' does the same for each earlier year in a range whose files all exist. Each earlier year is then
' scored per region against the chosen year by a least-squares fit, and the scores are written to
' a text file and to a grid on frmFindAnalogYears2. The date-format combo handler sets
' DateFormatSelected and DateType, which the search reads. The current-year and earlier-year
' arrays are passed on to the second form.
Imports gisfunctions.gisTypes
Imports gisfunctions
Public Class frmFindAnalogYears

    Public regionsvectorfile As String
    Public selectedregion As Int32

    ''' <summary>
    ''' Filled by LoadDateFormats and indexed by the combo's selected index, so each position must
    ''' match the combo item at the same position.
    ''' </summary>
    Private DateFormats() As String
    Private DateFormatSelected As String
    ''' <summary>
    ''' Holds "month" or "dekad" as set by the format combo handler; the search runs only for
    ''' "month".
    ''' </summary>
    Private DateType As String

    Public PredictorListFile As String

    ''' <summary>
    ''' This pair is passed as the missing-value range to both the grid extraction and the
    ''' regression.
    ''' </summary>
    Public Predictor_MissingValue_from As Int32
    Public Predictor_MissingValue_to As Int32
    Private grid_prefix As String
    Private grid_dateformat As String
    Private grid_suffix As String

    ''' <summary>
    ''' Uses 1-based indexing, with one entry per matched region row; slot 0 is unused, and
    ''' VarDblArray is filled from index 1.
    ''' </summary>
    Private curryearavgs() As gisfunctions.gisTypes.GridVariable = Nothing
    ''' <summary>
    ''' Indexed by (matched region, year column), both starting at 1, and filled during the search.
    ''' </summary>
    Private otheryearavgs(,) As gisfunctions.gisTypes.GridVariable

    ''' <summary>
    ''' Fills the fixed format list, then presets the data folder from the first line of the
    ''' predictor list file. The folder is set only when that line has exactly two comma-separated
    ''' fields and the second one names an existing file.
    ''' </summary>
    Public Sub LoadDateFormats()
        Dim fs As IO.FileStream
        Dim sr As IO.StreamReader
        Dim strLine As String
        Dim strArr() As String

        ReDim DateFormats(9)
        DateFormats(0) = "YYYYMMK"
        DateFormats(1) = "YYYYEK"
        DateFormats(2) = "YYMMK"
        DateFormats(3) = "YYEK"
        DateFormats(4) = "MMK"
        DateFormats(5) = "EK"
        DateFormats(6) = "K"
        DateFormats(7) = "YYYYMM"
        DateFormats(8) = "YYMM"
        DateFormats(9) = "MM"

        If IO.File.Exists(Me.PredictorListFile) Then
            fs = New IO.FileStream(Me.PredictorListFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            sr = New IO.StreamReader(fs)
            strLine = sr.ReadLine()
            strArr = strLine.Split(","c)
            If strArr.GetUpperBound(0) = 1 AndAlso IO.File.Exists(strArr(1)) Then
                Me.txtDataFolder.Text = IO.Path.GetDirectoryName(strArr(1))
                ' Filenames are later appended directly to this folder, so it needs the trailing
                ' separator.
                If Not Me.txtDataFolder.Text.EndsWith("\") Then Me.txtDataFolder.Text &= "\"
            End If
            sr.Close()
        End If
    End Sub

    Private Sub frmFindAnalogYears_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Int32
        Dim currYear As Int32

        ' Offers the current year and the 100 years before it, 101 entries in all.
        currYear = Now.Year
        For i = 0 To 100
            Me.cmbCurrentYear.Items.Add(CStr(currYear - i))
        Next i

        ' Must run before SelectedIndex is set, because that change fires the format handler,
        ' which indexes DateFormats.
        Call LoadDateFormats()
        Me.cmbGridDateFormat.SelectedIndex = 7
        If Me.rdbSearchTypeTemporal.Checked = True Then
            Me.txtTSlength.Visible = True
            Me.Label6.Visible = True
            Me.Label7.Visible = True
        Else
            Me.txtTSlength.Visible = False
            Me.Label6.Visible = False
            Me.Label7.Visible = False
        End If
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Dim gisfunc As New GISFunctionsAccess

        Dim months_in_ts As Int32
        Dim datafolder As String
        Dim i As Int32
        Dim strFilename As String
        Dim CompPredictor As MonthDate
        Dim MonthPredictor As MonthDate
        Dim compymonth As MonthDate
        Dim iPredictMonth As Int32
        Dim inputgrid(,) As String
        Dim outputgrid(,) As String
        Dim currYear As Int32
        Dim blnAllDatafilesExist As Boolean
        Dim strRangeInYearsToConsider As String
        Dim blnCheckAllYears As Boolean
        Dim blnProceed As Boolean
        Dim blnUseSelectedRegionOnly As Boolean
        Dim datear() As Double
        Dim missingvalue(,,) As Double
        Dim selectedcols() As Int32
        Dim selectedrows() As Int32
        Dim primids() As Int32
        Dim secids() As Int32
        Dim regioncounts() As Int32
        Dim nregions As Int32
        Dim numrows As Int32
        Dim boolo As Boolean
        Dim OutFile As System.IO.StreamWriter
        Dim fs As System.IO.FileStream
        Dim s As String
        Dim numberofcols As Int32
        Dim regressionfactors As gisfunctions.gisTypes.RegressionStats
        Dim iregion As Int32
        Dim iyear As Int32
        Dim nrowsOtherYears As Int32
        Dim ytheryearsnow As gisfunctions.gisTypes.GridVariable()
        Dim k, l As Int32
        Dim icolindex As Int32
        Dim icol As Int32
        Dim rsquareds() As Double
        Dim rsquaredAvg As Double

        ' CInt throws on non-numeric text, so invalid input stops the search here.
        months_in_ts = CInt(txtTSlength.Text)
        datafolder = Me.txtDataFolder.Text
        ' Turns the zero-based combo index into a month number from 1 to 12.
        iPredictMonth = Me.cmbPredictorMonth.SelectedIndex + 1
        grid_prefix = Me.txtGridPrefix.Text
        grid_suffix = Me.txtGridSuffix.Text
        ' The round trip through CInt rejects non-integer text before the value is used as a loop
        ' bound.
        strRangeInYearsToConsider = CStr(CInt(Me.txtAnalysisRangeInYears.Text))
        blnCheckAllYears = Me.chkCheckAllYears.Checked
        blnUseSelectedRegionOnly = Me.rdbRegionUseSelected.Checked

        ReDim datear(months_in_ts - 1)

        currYear = CInt(Me.cmbCurrentYear.SelectedItem)
        If DateType = "dekad" Then months_in_ts *= 3
        CompPredictor = DateFunctions.MakeMonthDate(iPredictMonth, currYear)
        inputgrid = Nothing
        outputgrid = Nothing
        selectedcols = Nothing
        numberofcols = 0

        If Me.rdbSearchTypeTemporal.Checked = True Then
            If DateType = "month" Then
                inputgrid = Nothing
                boolo = True
                ' Offsets 0 to length-1 walk back from the predictor month. For example, May 2020
                ' with length 3 reads May, April and March 2020, and each call adds to inputgrid.
                For k = 0 To months_in_ts - 1
                    MonthPredictor = DateFunctions.SubtractMonths(CompPredictor, k) 'k not k+1 because want t anomaly
                    strFilename = DateFunctions.MakeMonthDateFileName(Me.DateFormatSelected, MonthPredictor, grid_prefix, grid_suffix)
                    strFilename = datafolder & strFilename
                    gisfunc.ExtractAnyStatsToValuesArray(Me.regionsvectorfile, "PRIM_ID", "SEC_ID", strFilename, inputgrid, Me.Predictor_MissingValue_from, Me.Predictor_MissingValue_to, primids, secids, regioncounts, nregions, boolo, numrows, "", 1)
                Next
                'first check whether we determine time series Region considered and then if there are any missing cols add them to the check
                For currYear = 1 To CInt(strRangeInYearsToConsider)
                    blnProceed = True
                    iyear = CompPredictor.Year - currYear
                    compymonth = DateFunctions.MakeMonthDate(CompPredictor.Month, iyear)
                    For k = 0 To months_in_ts - 1
                        MonthPredictor = DateFunctions.SubtractMonths(compymonth, k) 'k not k+1 because want t anomaly
                        strFilename = DateFunctions.MakeMonthDateFileName(Me.DateFormatSelected, MonthPredictor, grid_prefix, grid_suffix)
                        strFilename = datafolder & strFilename
                        ' A year is kept only if every grid in its series exists; the first
                        ' missing file rejects it.
                        If Not IO.File.Exists(strFilename) Then
                            blnProceed = False
                            Exit For
                        End If
                    Next
                    If blnProceed = True Then
                        numberofcols += 1
                        ' selectedcols is 1-based, and slot 0 is left unused.
                        ReDim Preserve selectedcols(numberofcols)
                        selectedcols(numberofcols) = iyear
                    End If
                Next

                ' With all years required, every year in the range must qualify; otherwise at
                ' least four qualifying years are enough.
                If blnCheckAllYears = True Then
                    blnAllDatafilesExist = CBool(numberofcols = CInt(strRangeInYearsToConsider))
                Else
                    If numberofcols > 3 Then
                        blnAllDatafilesExist = True
                    Else
                        blnAllDatafilesExist = False
                    End If
                End If

                If blnAllDatafilesExist = True Then
                    selectedrows = Nothing
                    ' Creates or overwrites a fixed output file, which gets a header row followed
                    ' by one row per qualifying year.
                    fs = New System.IO.FileStream("c:\test\analogyear_rquareds.txt", IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                    OutFile = New System.IO.StreamWriter(fs)
                    Try

                    OutFile.Write("Year, Zone " & CStr(selectedregion) & ", ")
                    Dim frmProvince As New frmFindAnalogYears2
                    frmProvince.DataGridView1.Columns.Clear()
                    If blnUseSelectedRegionOnly = True Then
                        ' The scan starts at row 2. Column 1 is compared with the selected region,
                        ' column 2 labels the region, and columns 3 onward hold the values.
                        For iregion = 2 To inputgrid.GetUpperBound(0)
                            If CInt(inputgrid(iregion, 1)) = selectedregion Then
                                nrowsOtherYears += 1
                                ReDim Preserve selectedrows(nrowsOtherYears)
                                ' Maps each match number to its row in inputgrid, so the same rows
                                ' can be read from each earlier year's grid.
                                selectedrows(nrowsOtherYears) = iregion
                                ReDim Preserve curryearavgs(nrowsOtherYears)
                                ReDim Preserve curryearavgs(nrowsOtherYears).VarDblArray(inputgrid.GetUpperBound(1) - 2)
                                For i = 3 To inputgrid.GetUpperBound(1)
                                    curryearavgs(nrowsOtherYears).VarDblArray(i - 2) = CDbl(inputgrid(iregion, i))
                                Next
                            End If
                        Next
                        ' Adds one column per matched region plus a final Average column, in the
                        ' same order the scores are written later.
                        For i = 1 To nrowsOtherYears + 1
                            If i = nrowsOtherYears + 1 Then
                                OutFile.WriteLine("Average")
                                frmProvince.DataGridView1.Columns.Add("Average", "Average")
                            Else
                                s = "Region" & inputgrid(selectedrows(i), 2)
                                OutFile.Write("Region " & inputgrid(selectedrows(i), 2) & ", ")
                                frmProvince.DataGridView1.Columns.Add(s, s)
                            End If
                        Next
                        ReDim otheryearavgs(nrowsOtherYears, numberofcols)
                        ' Holds scores indexed by (1, region, year); region slot nrowsOtherYears+1
                        ' holds that year's average.
                        ReDim Preserve missingvalue(1, nrowsOtherYears + 1, numberofcols)
                        For k = 1 To numberofcols
                            boolo = True
                            ' i now holds the earlier year itself, taken from selectedcols.
                            i = selectedcols(k)

                            compymonth = DateFunctions.MakeMonthDate(CompPredictor.Month, i)

                            ' Builds the same-length series for the earlier year, ending at the
                            ' same calendar month as the current series.
                            For l = 0 To months_in_ts - 1
                                MonthPredictor = DateFunctions.SubtractMonths(compymonth, l)
                                strFilename = DateFunctions.MakeMonthDateFileName(Me.DateFormatSelected, MonthPredictor, txtGridPrefix.Text, txtGridSuffix.Text)
                                strFilename = datafolder & strFilename
                                gisfunc.ExtractAnyStatsToValuesArray(Me.regionsvectorfile, "PRIM_ID", "SEC_ID", strFilename, outputgrid, Me.Predictor_MissingValue_from, Me.Predictor_MissingValue_to, primids, secids, regioncounts, nregions, boolo, numrows, "", 1)
                            Next

                            ReDim ytheryearsnow(nrowsOtherYears)
                            For l = 1 To nrowsOtherYears
                                ReDim ytheryearsnow(l).VarDblArray(outputgrid.GetUpperBound(1) - 2)
                                ReDim otheryearavgs(l, k).VarDblArray(outputgrid.GetUpperBound(1) - 2)
                                For icolindex = 3 To outputgrid.GetUpperBound(1)
                                    ytheryearsnow(l).VarDblArray(icolindex - 2) = CDbl(outputgrid(selectedrows(l), icolindex))
                                    otheryearavgs(l, k).VarDblArray(icolindex - 2) = CDbl(outputgrid(selectedrows(l), icolindex))
                                Next
                                ' Regresses the chosen year's region values against this year's
                                ' values over months_in_ts points.
                                Statistics.LeastSquaresSimpleLinear(months_in_ts, curryearavgs(l).VarDblArray, ytheryearsnow(l).VarDblArray, regressionfactors, Me.Predictor_MissingValue_from, Me.Predictor_MissingValue_to)
                                ' ^ binds tighter than /, so the score is 100 divided by MAE to
                                ' the power 1.5. An MAE of 4 gives 100/8 = 12.5, and an MAE of 1
                                ' gives 100. A lower error therefore means a higher score, and an
                                ' MAE of zero yields Double infinity.
                                missingvalue(1, l, k) = 100.0 / regressionfactors.MAE ^ 1.5
                            Next
                            ' Cleared so the next year's extraction calls start from an empty grid
                            ' and do not add to this year's values.
                            outputgrid = Nothing
                            ' Copies the 1-based region scores into a 0-based array for averaging,
                            ' with -9999 passed to Average. A single region's score is used as is.
                            If nrowsOtherYears > 1 Then
                                ReDim rsquareds(nrowsOtherYears - 1)
                                For i = 0 To nrowsOtherYears - 1
                                    rsquareds(i) = missingvalue(1, i + 1, k)
                                Next
                                rsquaredAvg = ImageGlobalStatistics.Average(rsquareds, -9999)
                            Else
                                rsquaredAvg = missingvalue(1, nrowsOtherYears, k)
                            End If
                            missingvalue(1, nrowsOtherYears + 1, k) = rsquaredAvg
                            ' The empty field lines the values up under the header, which has a
                            ' Zone column before the region columns.
                            OutFile.Write(CStr(selectedcols(k)) & ", ,")
                            frmProvince.DataGridView1.Rows.Add()
                            ' Grid rows are 0-based while k starts at 1, hence k-1.
                            frmProvince.DataGridView1.Rows(k - 1).HeaderCell.Value = CStr(selectedcols(k))
                            frmProvince.DataGridView1.RowHeadersWidth = 80
                            For icol = 1 To nrowsOtherYears + 1
                                frmProvince.DataGridView1(icol - 1, k - 1).Value = CStr(Math.Round(missingvalue(1, icol, k), 2))
                                If icol = nrowsOtherYears + 1 Then
                                    OutFile.WriteLine(CStr(Math.Round(missingvalue(1, icol, k), 2)))
                                Else
                                    OutFile.Write(CStr(Math.Round(missingvalue(1, icol, k), 2)) & ", ")
                                End If
                            Next
                            ' Flushing after each year puts completed rows on disk even if a later
                            ' year fails.
                            OutFile.Flush()
                        Next

                        OutFile.Close()

                        frmProvince.DataGridView1.AllowUserToAddRows = False
                        frmProvince.DataGridView1.AllowUserToDeleteRows = False
                        ' The second form receives the per-region values for the chosen year and
                        ' each earlier year, along with the predictor year.
                        frmProvince.curryearavgs = curryearavgs
                        frmProvince.otheryearavgs = otheryearavgs
                        frmProvince.CurrYear = CompPredictor.Year

                        ' The dialog is modal, so disposal happens only after the user closes it.
                        frmProvince.ShowDialog()
                        frmProvince.Dispose()
                    End If
                    Finally
                        OutFile.Close()
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub cmbGridDateFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbGridDateFormat.SelectedIndexChanged
        ' Whether the chosen format counts as monthly is decided by DateFunctions; every other
        ' format is treated as a dekad.
        DateFormatSelected = DateFormats(cmbGridDateFormat.SelectedIndex)
        If DateFunctions.IsDateFormatMonthly(DateFormatSelected) Then
            DateType = "month"
        Else
            DateType = "dekad"
        End If
    End Sub

    Private Sub rdbSearchTypeTemporal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbSearchTypeTemporal.CheckedChanged
        ' The series length input applies only to the temporal search, so it is shown only when
        ' that option is checked, matching the state set on load.
        If Me.rdbSearchTypeTemporal.Checked = True Then
            Me.txtTSlength.Visible = True
            Me.Label6.Visible = True
            Me.Label7.Visible = True
        Else
            Me.txtTSlength.Visible = False
            Me.Label6.Visible = False
            Me.Label7.Visible = False
        End If
    End Sub

End Class
