' Lists the dated data files of the user dataset that belongs to the climate parameter picked in
' lstParameter, either the available dates or the missing ones, and lets the user export or delete
' the files behind the selected rows. ViewDataList and btnListMissingData_Click build a
' two-dimensional string table and pass it to ViewListView, which rebuilds the ListView columns
' and rows. In that table the column index comes first, the row index second, and both start at 1.
' Export and delete work the other way round: they parse each selected row's Year, Month and
' period text back into a date structure, build a file-name pattern from it and match files in the
' dataset folder. The load handler fills both lists before it selects a parameter, and that
' selection triggers the first listing.
Imports System.ComponentModel
Imports System.IO
Imports System.Math


Public Class frmViewGeoCLIMdata
    ''' <summary>
    ''' Builds the available-dates table for the current parameter and shows it through
    ''' ViewListView. Rows whose last column is not "ok" are highlighted. Delete calls this again
    ''' afterwards to refresh the list.
    ''' </summary>
    Private Sub ViewDataList()


        Dim StartWidth As Integer = 0
        Dim DayArray() As ADate
        Dim DekadArray() As DekDate
        Dim MonthArray() As MonthDate
        Dim PentadArray() As PentadDate
        Dim strList(,) As String
        Dim IsAvailable() As Boolean
        Dim i, j As Integer
        Dim NumFiles As Integer = 0

        ' The parameter enum value is the list position plus one, so it depends on the item order
        ' set in the load handler, where Rainfall at position 0 becomes 1.
        Dim Param As ClimateDataType = lstParameter.SelectedIndex + 1
        Dim DS As ClimateDataset = GetSelectedDataset(Param)
        ' The interval comes from the parameter's settings, not from the user's choice in
        ' cmbTimeInterval. Setting the combo here keeps its text in step with the data so the
        ' title can use it, and this relies on enum values Day through Month being 1 to 4 in the
        ' combo's order.
        Dim Interval As TimeInterval = GetTimeInterval(Param)
        cmbTimeInterval.SelectedIndex = Interval - 1

        ' Element 0 of both arrays is left unused, because ViewListView reads columns from index 1
        ' to the upper bound, which gives five columns.
        Dim ColumnHeaders(5) As String
        Dim ColumnWidths(5) As Integer

        ColumnHeaders(1) = "Year"
        ColumnHeaders(2) = "Month"
        ColumnHeaders(5) = "Covers Region"

        Select Case Interval
            Case TimeInterval.Day
                ColumnHeaders(3) = "Day"
                ColumnHeaders(4) = "Julian-Day"
            Case TimeInterval.Pentad
                ColumnHeaders(3) = "Pentad"
                ColumnHeaders(4) = "Pentad-in-Year"
            Case TimeInterval.Dekad
                ColumnHeaders(3) = "Dekad"
                ColumnHeaders(4) = "Dekad-in-Year"
            Case TimeInterval.Month
                ' A month has no sub-period, so columns 3 and 4 get empty headers but stay in the
                ' layout, which keeps the column count the same for every interval.
                ColumnHeaders(3) = ""
                ColumnHeaders(4) = ""
        End Select
        ColumnWidths(1) = 50
        ColumnWidths(2) = 50
        ColumnWidths(3) = 50
        ColumnWidths(4) = 80
        ColumnWidths(5) = 90

        ' With Rainfall and a dekad interval this gives "Available Rainfall Data (Dekads)", with
        ' the plural made by adding "s" to the combo text.
        Dim S As String = "Available " & lstParameter.Text & " Data (" & cmbTimeInterval.Text & "s)"

        Select Case Interval
            Case TimeInterval.Day
                ' The call fills IsAvailable and the date array by reference. Both are read from
                ' index 1, and IsAvailable(i) belongs to the date at the same index.
                GetAvailableDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsAvailable, DayArray)
                ' The upper bound is used as the row count because element 0 is not listed. If no
                ' dates come back, NumFiles stays 0 and strList(5, 0) has no row 1, so the list is
                ' shown empty.
                If Not IsNothing(DayArray) Then NumFiles = DayArray.GetUpperBound(0)
                ReDim strList(5, NumFiles)
                For i = 1 To NumFiles
                    ' Each cell is stored as text, and the numeric date parts are converted
                    ' implicitly. Export and delete later parse these same cells back into dates,
                    ' so the formats must stay readable both ways.
                    strList(1, i) = DayArray(i).Year
                    strList(2, i) = MM2MMM(DayArray(i).Month)
                    strList(3, i) = DayArray(i).Day
                    ' The value under the "Julian-Day" header comes from DMY2JulianDate, and the
                    ' other intervals use YMP2PT and YMK2EK for their in-year column in the same
                    ' way.
                    strList(4, i) = DMY2JulianDate(DayArray(i))
                    If IsAvailable(i) Then
                        ' This "ok" text is the highlight key passed below, so renaming it here
                        ' also needs the change in the ViewListView call.
                        strList(5, i) = "ok"
                    Else
                        strList(5, i) = "OFF-REGION"
                    End If
                Next
            Case TimeInterval.Pentad
                GetAvailableDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsAvailable, PentadArray)
                If Not IsNothing(PentadArray) Then NumFiles = PentadArray.GetUpperBound(0)
                ReDim strList(5, NumFiles)
                For i = 1 To NumFiles
                    strList(1, i) = PentadArray(i).Year
                    strList(2, i) = MM2MMM(PentadArray(i).Month)
                    strList(3, i) = PentadArray(i).Pentad
                    strList(4, i) = YMP2PT(PentadArray(i))
                    If IsAvailable(i) Then
                        strList(5, i) = "ok"
                    Else
                        strList(5, i) = "OFF-REGION"
                    End If
                Next
            Case TimeInterval.Dekad
                GetAvailableDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsAvailable, DekadArray)
                If Not IsNothing(DekadArray) Then NumFiles = DekadArray.GetUpperBound(0)
                ReDim strList(5, NumFiles)
                For i = 1 To NumFiles
                    strList(1, i) = DekadArray(i).Year
                    strList(2, i) = MM2MMM(DekadArray(i).Month)
                    strList(3, i) = DekadArray(i).Dekad
                    strList(4, i) = YMK2EK(DekadArray(i))
                    If IsAvailable(i) Then
                        strList(5, i) = "ok"
                    Else
                        strList(5, i) = "OFF-REGION"
                    End If
                Next
            ' Month dates carry no sub-period, so columns 3 and 4 are filled with empty strings to
            ' match their empty headers.
            Case TimeInterval.Month
                GetAvailableDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsAvailable, MonthArray)
                If Not IsNothing(MonthArray) Then NumFiles = MonthArray.GetUpperBound(0)
                ReDim strList(5, NumFiles)
                For i = 1 To NumFiles
                    strList(1, i) = MonthArray(i).Year
                    strList(2, i) = MM2MMM(MonthArray(i).Month)
                    strList(3, i) = ""
                    strList(4, i) = ""
                    If IsAvailable(i) Then
                        strList(5, i) = "ok"
                    Else
                        strList(5, i) = "OFF-REGION"
                    End If
                Next
        End Select
        ' The status label is repainted before filling the list, because a long list can take a
        ' while to load.
        lblStatus.Text = "Working..."
        Me.Update()
        ' Highlighting uses column 5 with the "<>" comparer, so every row that is not "ok", in
        ' practice the "OFF-REGION" rows, gets the default highlight colours.
        ViewListView(S, strList, ColumnHeaders, ColumnWidths, 5, "ok", "<>")
        lblStatus.Text = "Number of Data Files Listed: " & NumFiles

    End Sub
    ''' <summary>
    ''' Rebuilds ListView1 from a 1-based table laid out as (column, row). Column 1 becomes the item
    ''' text and columns 2 to the upper bound become subitems. It can also highlight the rows where
    ''' one column equals, or differs from, a given value.
    ''' </summary>
    Sub ViewListView(ByVal frmTitle As String, ByRef ArrayToDisplay(,) As String, ByRef ColumnHeaders() As String, ByRef ColumnWidths() As Integer, _
                      Optional ByVal HiLiteColumn As Integer = -1, Optional ByVal HiLiteValue As String = "", Optional ByVal HiLiteComparer As String = "=", _
                      Optional ByVal HiLiteForeColor As Integer = 1, Optional ByVal HiLiteBackColor As Integer = 5)

        Dim i As Integer
        Dim j As Integer
        Dim itmX As ListViewItem
        ' The colour arguments are integers that GetColorFromEnum turns into colours. The defaults
        ' are 1 for the text colour and 5 for the background.
        Dim HiLiteForeColor1 As Color = GraphicFuncsFree.GetColorFromEnum(HiLiteForeColor)
        Dim HiLiteBackColor1 As Color = GraphicFuncsFree.GetColorFromEnum(HiLiteBackColor)

        ' Text here is the form's own caption, so each listing renames the window.
        Text = frmTitle
        Dim StartWidth As Integer = 0
        'Init the list
        ListView1.Clear()

        ' Clear also removes the columns, so the headers are added again on every call from
        ' whichever header set the caller passed.
        ListView1.GridLines = True
        ListView1.View = View.Details

        ' The loop starts at 1, so element 0 of the headers is skipped. ColumnWidths needs at
        ' least as many elements as ColumnHeaders, or the width lookup goes out of range.
        For i = 1 To ColumnHeaders.GetUpperBound(0)
            ListView1.Columns.Add(ColumnHeaders(i), ColumnWidths(i), HorizontalAlignment.Center)
            StartWidth = StartWidth + ColumnWidths(i)
        Next i
        ListView1.FullRowSelect = True
        Controls.Add(ListView1)

        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        ' A table that is Nothing, as the missing-data view produces when nothing is found, leaves
        ' the list with headers and no rows.
        If Not IsNothing(ArrayToDisplay) Then
            For i = 1 To ArrayToDisplay.GetUpperBound(1)
                ' Row i of the table becomes ListView item i - 1. The loop adds rows in order
                ' right after the items were cleared, and the highlight code below relies on that
                ' match.
                itmX = New ListViewItem(ArrayToDisplay(1, i))
                If ArrayToDisplay.GetUpperBound(1) >= 1 Then
                    For j = 2 To ArrayToDisplay.GetUpperBound(0)
                        itmX.SubItems.Add(ArrayToDisplay(j, i))
                    Next
                    ListView1.Items.Add(itmX)
                    ' Highlighting is off unless both a column and a non-empty value are given.
                    ' The missing-data view passes no value, so its cells that were left unset are
                    ' never compared.
                    If (HiLiteColumn <> -1) And (HiLiteValue <> "") Then
                        If (HiLiteColumn >= 0) And (HiLiteColumn <= ArrayToDisplay.GetUpperBound(0)) Then
                            ' Only "=" and "<>" are recognised. Any other comparer string leaves
                            ' the row unhighlighted.
                            If HiLiteComparer = "=" Then
                                If ArrayToDisplay(HiLiteColumn, i).Equals(HiLiteValue) Then
                                    ListView1.Items(i - 1).ForeColor = HiLiteForeColor1
                                    ListView1.Items(i - 1).BackColor = HiLiteBackColor1
                                End If
                            ElseIf HiLiteComparer = "<>" Then
                                If Not ArrayToDisplay(HiLiteColumn, i).Equals(HiLiteValue) Then
                                    ListView1.Items(i - 1).ForeColor = HiLiteForeColor1
                                    ListView1.Items(i - 1).BackColor = HiLiteBackColor1
                                End If
                            End If
                        End If
                    End If
                End If
            Next i
        End If
        ' EndUpdate pairs with the BeginUpdate above, so the list redraws once after all rows are
        ' added rather than once per row.
        ListView1.EndUpdate()
        Me.Update()

    End Sub
    ''' <summary>
    ''' Shows the dates the dataset is missing for the current parameter, in the same column layout
    ''' as the available-dates view. No row highlighting is applied.
    ''' </summary>
    Private Sub btnListMissingData_Click(sender As Object, e As EventArgs) Handles btnListMissingData.Click
        Dim NumFiles As Integer = 0
        Dim DayArray() As ADate
        Dim DekadArray() As DekDate
        Dim MonthArray() As MonthDate
        Dim PentadArray() As PentadDate
        Dim IsMissing() As Boolean
        Dim DateStr(,) As String
        Dim a As ADate = Nothing
        Dim k As DekDate = Nothing
        Dim m As MonthDate = Nothing
        Dim i, j As Integer
        Dim ColumnHeaders(5) As String
        Dim ColumnWidths(5) As Integer

        Dim Param As ClimateDataType = lstParameter.SelectedIndex + 1
        Dim DS As ClimateDataset = GetSelectedDataset(Param)
        Dim Interval As TimeInterval = GetTimeInterval(Param)
        cmbTimeInterval.SelectedIndex = Interval - 1

        ColumnHeaders(1) = "Year"
        ColumnHeaders(2) = "Month"
        ' The fifth column has an empty header, although it still receives "OFF-REGION" for
        ' flagged dates.
        ColumnHeaders(5) = ""
        Select Case Interval
            Case TimeInterval.Day
                ColumnHeaders(3) = "Day"
                ColumnHeaders(4) = "Julian-Day"
            Case TimeInterval.Pentad
                ColumnHeaders(3) = "Pentad"
                ColumnHeaders(4) = "Pentad-in-Year"
            Case TimeInterval.Dekad
                ColumnHeaders(3) = "Dekad"
                ColumnHeaders(4) = "Dekad-in-Year"
            Case TimeInterval.Month
                ColumnHeaders(3) = ""
                ColumnHeaders(4) = ""
        End Select
        ColumnWidths(1) = 50
        ColumnWidths(2) = 50
        ColumnWidths(3) = 50
        ColumnWidths(4) = 80
        ColumnWidths(5) = 90

        Dim s As String = "Missing " & lstParameter.Text & " Data (" & cmbTimeInterval.Text & "s)"
        Select Case Interval
            Case TimeInterval.Day
                GetMissingDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsMissing, DayArray)
                ' When no missing dates come back, Exit Select leaves DateStr as Nothing and
                ' NumFiles as 0, so the list appears empty and the status reports zero.
                If Not IsNothing(DayArray) Then
                    NumFiles = DayArray.GetUpperBound(0)
                Else
                    Exit Select
                End If
                ReDim DateStr(5, NumFiles)
                For i = 1 To NumFiles
                    DateStr(1, i) = DayArray(i).Year
                    DateStr(2, i) = MM2MMM(DayArray(i).Month)
                    DateStr(3, i) = DayArray(i).Day
                    DateStr(4, i) = DMY2JulianDate(DayArray(i))
                    ' Column 5 is set only when the flag is true. Otherwise it stays unset, which
                    ' is safe only because no highlight value is passed below.
                    If IsMissing(i) Then
                        DateStr(5, i) = "OFF-REGION"
                    End If
                Next
            Case TimeInterval.Pentad
                GetMissingDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsMissing, PentadArray)
                If Not IsNothing(PentadArray) Then
                    NumFiles = PentadArray.GetUpperBound(0)
                Else
                    Exit Select
                End If
                ReDim DateStr(5, NumFiles)
                For i = 1 To NumFiles
                    DateStr(1, i) = PentadArray(i).Year
                    DateStr(2, i) = MM2MMM(PentadArray(i).Month)
                    DateStr(3, i) = PentadArray(i).Pentad
                    DateStr(4, i) = YMP2PT(PentadArray(i))
                    If IsMissing(i) Then
                        DateStr(5, i) = "OFF-REGION"
                    End If
                Next
            Case TimeInterval.Dekad
                GetMissingDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsMissing, DekadArray)
                If Not IsNothing(DekadArray) Then
                    NumFiles = DekadArray.GetUpperBound(0)
                Else
                    Exit Select
                End If
                ReDim DateStr(5, NumFiles)
                For i = 1 To NumFiles
                    DateStr(1, i) = DekadArray(i).Year
                    DateStr(2, i) = MM2MMM(DekadArray(i).Month)
                    DateStr(3, i) = DekadArray(i).Dekad
                    DateStr(4, i) = YMK2EK(DekadArray(i))
                    If IsMissing(i) Then
                        DateStr(5, i) = "OFF-REGION"
                    End If
                Next
            Case TimeInterval.Month
                GetMissingDatesFromUserDataset(DS, WRSI.UserModelSettings.AnalysisRegion, IsMissing, MonthArray)
                If Not IsNothing(MonthArray) Then
                    NumFiles = MonthArray.GetUpperBound(0)
                Else
                    Exit Select
                End If
                ReDim DateStr(5, NumFiles)
                For i = 1 To NumFiles
                    DateStr(1, i) = MonthArray(i).Year
                    DateStr(2, i) = MM2MMM(MonthArray(i).Month)
                    DateStr(3, i) = ""
                    DateStr(4, i) = ""
                    If IsMissing(i) Then
                        DateStr(5, i) = "OFF-REGION"
                    End If
                Next
        End Select
        lblStatus.Text = "Working..."
        Me.Update()
        ' Column 5 is passed with no highlight value, so ViewListView skips highlighting entirely.
        ViewListView(s, DateStr, ColumnHeaders, ColumnWidths, 5)
        lblStatus.Text = "Number of Missing Files Listed: " & NumFiles

    End Sub

    ''' <summary>
    ''' Exports the files behind the selected rows in the format chosen on frmExportOptions. It can
    ''' copy them loose to a folder, zip them together with a dataset description, or write a date
    ''' and file list for an external netCDF converter.
    ''' </summary>
    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        Dim f As New frmExportOptions
        f.StartPosition = FormStartPosition.Manual
        f.Location = btnExport.Location
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Param As ClimateDataType = lstParameter.SelectedIndex + 1
            Dim DS As ClimateDataset = GetSelectedDataset(Param)
            Dim Interval As TimeInterval = GetTimeInterval(Param)
            cmbTimeInterval.SelectedIndex = Interval - 1
            Dim inFolder As String = DS.DataFolder
            ' A trailing backslash is added so the folder can be joined directly with the
            ' generated file names.
            If Not inFolder.EndsWith("\") Then inFolder = inFolder & "\"
            ' With nothing selected the handler does nothing further, even after the user has
            ' confirmed the options dialog.
            If ListView1.SelectedItems.Count > 0 Then
                ' For zip export the save dialog is only configured here. It is shown after all
                ' the file names have been collected.
                If f.rbtnZip.Checked Then
                    MsgBox("The name you give this file will become the name of the dataset you export. It should have no spaces", MsgBoxStyle.Information, "GeoCLIM export")
                    SaveFileDialog1.Title = "Select File to Export data to"
                    SaveFileDialog1.Filter = "Climate Data Archive File (*.climdata)|*.climdata|All files (*.*)|*.*"
                    SaveFileDialog1.OverwritePrompt = True
                    SaveFileDialog1.AddExtension = True
                    SaveFileDialog1.ValidateNames = True
                Else
                    FolderBrowserDialog1.Description = "Select Directory to Export data to"
                End If
                Dim numFilesCopied As Integer = 0
                Dim fileList(), outFolder As String
                Dim fileNames(), datelist() As String
                Dim tmp() As String
                Dim fileName, outFileName As String
                Dim NumFiles As Integer = 0
                Dim NumDates As Integer = 0
                Dim lvi As ListViewItem
                For Each lvi In ListView1.SelectedItems
                    Dim numFiles1 As Integer
                    Dim d As ADate
                    Dim p As PentadDate
                    Dim k As DekDate
                    Dim m As MonthDate
                    Dim tmp1 As String
                    Dim outF As String
                    Dim datestring As String
                    Select Case Interval
                        Case TimeInterval.Day
                            ' The row's cell texts are parsed back into a date. Column 0 is the
                            ' year, column 1 the month text converted by MMM2MM (the reverse of
                            ' what the listing wrote), and column 2 the period number.
                            d.Year = lvi.SubItems(0).Text
                            d.Month = MMM2MM(lvi.SubItems(1).Text)
                            d.Day = lvi.SubItems(2).Text
                            ' The ".*" suffix turns the file name into a pattern that matches
                            ' every file for this date, whatever its extension. outFileName uses
                            ' the dataset's real suffix, and only the netCDF list uses it.
                            tmp1 = MakeDateFileName(DS.DataDateFormat, d, DS.DataPrefix, ".*")
                            outF = inFolder
                            outFileName = inFolder & MakeDateFileName(DS.DataDateFormat, d, DS.DataPrefix, DS.DataSuffix)

                            ' This date text and outFileName are paired later as one line of the
                            ' netCDF list, in the form Year/Month/Period, or Year/Month for
                            ' monthly data.
                            datestring = String.Concat(d.Year, "/", d.Month, "/", d.Day)
                        Case TimeInterval.Pentad
                            p.Year = lvi.SubItems(0).Text
                            p.Month = MMM2MM(lvi.SubItems(1).Text)
                            p.Pentad = lvi.SubItems(2).Text
                            tmp1 = MakePentadDateFileName(DS.DataDateFormat, p, DS.DataPrefix, ".*")
                            outF = inFolder
                            outFileName = inFolder & MakePentadDateFileName(DS.DataDateFormat, p, DS.DataPrefix, DS.DataSuffix)

                            datestring = String.Concat(p.Year, "/", p.Month, "/", p.Pentad)
                        Case TimeInterval.Dekad
                            k.Year = lvi.SubItems(0).Text
                            k.Month = MMM2MM(lvi.SubItems(1).Text)
                            k.Dekad = lvi.SubItems(2).Text
                            tmp1 = MakeDekadDateFileName(DS.DataDateFormat, k, DS.DataPrefix, ".*")
                            outF = inFolder
                            outFileName = inFolder & MakeDekadDateFileName(DS.DataDateFormat, k, DS.DataPrefix, DS.DataSuffix)

                            datestring = String.Concat(k.Year, "/", k.Month, "/", k.Dekad)
                        Case TimeInterval.Month
                            m.Year = lvi.SubItems(0).Text
                            m.Month = MMM2MM(lvi.SubItems(1).Text)
                            tmp1 = MakeMonthDateFileName(DS.DataDateFormat, m, DS.DataPrefix, ".*")
                            outF = inFolder
                            outFileName = inFolder & MakeMonthDateFileName(DS.DataDateFormat, m, DS.DataPrefix, DS.DataSuffix)

                            datestring = m.Year & "/" & m.Month

                    End Select
                    ' GetFiles returns an empty array when nothing matches, so a date with no
                    ' files adds nothing to fileList but still adds an entry to fileNames and
                    ' datelist.
                    tmp = Directory.GetFiles(outF, tmp1)
                    ' numFiles1 keeps the first free slot before fileList grows. For example, if
                    ' two selected rows match 2 and then 3 files, the first fills slots 0–1 with
                    ' NumFiles at 2, and the second starts at 2 and fills 2–4 with NumFiles at 5.
                    numFiles1 = NumFiles
                    NumFiles = NumFiles + tmp.GetUpperBound(0) + 1
                    ReDim Preserve fileList(NumFiles - 1)

                    ' fileNames and datelist grow by one for each selected row and stay parallel
                    ' by index. The netCDF export writes them out as pairs.
                    NumDates = NumDates + 1
                    ReDim Preserve fileNames(NumDates - 1)
                    fileNames(NumDates - 1) = outFileName

                    ReDim Preserve datelist(NumDates - 1)
                    datelist(NumDates - 1) = datestring

                    For Each fileName In tmp
                        fileList(numFiles1) = fileName
                        numFiles1 = numFiles1 + 1
                    Next fileName
                Next lvi
                If Not IsNothing(fileList) Then
                    If f.rbtnBil.Checked Then
                        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                            For Each fileName In fileList
                                outFileName = FolderBrowserDialog1.SelectedPath & "\" & Path.GetFileName(fileName)
                                ' Files already in the target folder with the same name are
                                ' overwritten without asking.
                                System.IO.File.Copy(fileName, outFileName, True)
                                ' Only files ending in ".bil" are counted, so the message reports
                                ' data files and not the companion files copied alongside them.
                                If fileName.EndsWith(".bil") Then numFilesCopied = numFilesCopied + 1
                            Next
                            If numFilesCopied > 0 Then MsgBox(numFilesCopied & " Data bil files exported to " & vbCrLf & "'" & FolderBrowserDialog1.SelectedPath & "'", MsgBoxStyle.Information)
                        End If
                    ElseIf f.rbtnZip.Checked Then
                        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                            Dim temppath As String = WRSI.ProgramApplicationDataDirectory & "Temp\"
                            Dim rnd As New Random
                            ' A randomly numbered folder under the application's Temp directory
                            ' holds the files while the archive is built.
                            Dim ZipFolder As String = temppath & "zipfolder" & rnd.Next(1000000000) & "\"
                            ' The chosen archive file name, without its extension, becomes the
                            ' exported dataset's name. This is why the earlier message asks for a
                            ' name without spaces.
                            DS.DatasetName = Path.GetFileNameWithoutExtension(SaveFileDialog1.FileName)
                            Dim datasetfile As String = ZipFolder & "_dataset"
                            Directory.CreateDirectory(ZipFolder)
                            ' A dataset description is written as "_dataset" into the temporary
                            ' folder, next to the data files, so it goes into the same archive.
                            WRSI.WriteClimateDatasetSingleFile(DS, datasetfile)
                            For Each infile As String In fileList
                                Dim outfile As String = ZipFolder & Path.GetFileName(infile)
                                System.IO.File.Copy(infile, outfile)
                                If infile.EndsWith(".bil") Then numFilesCopied = numFilesCopied + 1
                            Next
                            Dim ZipClass As New frmZipUp
                            ZipClass.autocalled = True
                            ZipClass.txtFolderName.Text = ZipFolder
                            ZipClass.txtZipFile.Text = SaveFileDialog1.FileName
                            ' ShowDialog blocks until the zip form closes, so the temporary folder
                            ' is deleted only after the archive has been made.
                            ZipClass.ShowDialog()
                            Directory.Delete(ZipFolder, True)   ' remove temporary directory
                            Dim nexportedfiles As Integer = ListView1.SelectedItems.Count
                            If numFilesCopied > 0 Then MsgBox(numFilesCopied & " Data bil files exported to " & vbCrLf & "'" & SaveFileDialog1.FileName & "'", MsgBoxStyle.Information)

                        End If
                    ElseIf f.rbtnNetCDF.Checked Then
                        ' The netCDF route opens no dialog. It writes one "date|file name" line
                        ' per selected row to a fixed file under Temp, then names that file on the
                        ' converter's command line.
                        Dim tmp1 As String = WRSI.ProgramApplicationDataDirectory & "Temp\exportfilesanddates.txt"
                        Dim sw As New StreamWriter(tmp1)
                        For i As Integer = 0 To fileNames.GetUpperBound(0)
                            sw.WriteLine(datelist(i) & "|" & fileNames(i))
                        Next
                        sw.Close()

                        ' Only dekad and month data start the converter. For day and pentad
                        ' intervals the list file is written and nothing else happens.
                        Select Case Interval
                            Case TimeInterval.Dekad
                                Dim command As String
                                'External File Will convert the bil files into netCDF.
                                command = "netCDFconverterV2.exe exportfromgeoclim" & " " & "dekad " & Chr(34) & tmp1 & Chr(34)
                                ' Shell starts the converter and returns without waiting for it,
                                ' so the handler finishes while the conversion may still be
                                ' running.
                                Shell(command, AppWinStyle.NormalFocus)
                            Case TimeInterval.Month
                                Dim command As String
                                'External File Will convert the bil files into netCDF.
                                command = "netCDFconverterV2.exe exportfromgeoclim" & " " & "month " & Chr(34) & tmp1 & Chr(34)
                                Shell(command, AppWinStyle.NormalFocus)

                        End Select

                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes, after confirmation, every file in the dataset folder that matches a selected row's
    ''' date. It then rebuilds the list when at least one row was processed.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim Param As ClimateDataType = lstParameter.SelectedIndex + 1
        Dim DS As ClimateDataset = GetSelectedDataset(Param)
        Dim Interval As TimeInterval = GetTimeInterval(Param)
        cmbTimeInterval.SelectedIndex = Interval - 1

        Dim inFolder As String = DS.DataFolder
        If Not inFolder.EndsWith("\") Then inFolder = inFolder & "\"
        If ListView1.SelectedItems.Count > 0 Then
            If MsgBox("Are you sure you want to delete the selected files?", MsgBoxStyle.YesNo, "Confirm Deletion") = MsgBoxResult.Yes Then
                Dim numFilesDeleted As Integer = 0
                Dim lvi As ListViewItem
                For Each lvi In ListView1.SelectedItems
                    Dim d As ADate
                    Dim p As PentadDate
                    Dim k As DekDate
                    Dim m As MonthDate

                    Dim tmp1 As String
                    Dim outF As String
                    Select Case Interval
                        Case TimeInterval.Day
                            d.Year = lvi.SubItems(0).Text
                            d.Month = MMM2MM(lvi.SubItems(1).Text)
                            d.Day = lvi.SubItems(2).Text
                            ' As in export, the ".*" pattern removes all the files for the date,
                            ' whatever their extension.
                            tmp1 = MakeDateFileName(DS.DataDateFormat, d, DS.DataPrefix, ".*")
                            outF = inFolder
                        Case TimeInterval.Pentad
                            p.Year = lvi.SubItems(0).Text
                            p.Month = MMM2MM(lvi.SubItems(1).Text)
                            p.Pentad = lvi.SubItems(2).Text
                            tmp1 = MakePentadDateFileName(DS.DataDateFormat, p, DS.DataPrefix, ".*")
                            outF = inFolder
                        Case TimeInterval.Dekad
                            k.Year = lvi.SubItems(0).Text
                            k.Month = MMM2MM(lvi.SubItems(1).Text)
                            k.Dekad = lvi.SubItems(2).Text
                            tmp1 = MakeDekadDateFileName(DS.DataDateFormat, k, DS.DataPrefix, ".*")
                            outF = inFolder
                        Case TimeInterval.Month
                            m.Year = lvi.SubItems(0).Text
                            m.Month = MMM2MM(lvi.SubItems(1).Text)
                            tmp1 = MakeMonthDateFileName(DS.DataDateFormat, m, DS.DataPrefix, ".*")
                            outF = inFolder
                    End Select
                    ' GetFiles returns an empty array rather than Nothing when nothing matches, so
                    ' the Nothing check passes for every selected row.
                    Dim tmp() As String = Directory.GetFiles(outF, tmp1)
                    If Not IsNothing(tmp) Then
                        For Each fileName As String In tmp
                            System.IO.File.Delete(fileName)
                        Next fileName
                        ' The count goes up once per selected row, not once per file. A row whose
                        ' pattern matched no files is still counted.
                        numFilesDeleted = numFilesDeleted + 1

                    End If
                Next lvi
                If numFilesDeleted > 0 Then
                    MsgBox(numFilesDeleted & " Data bil files deleted.", MsgBoxStyle.Information)
                    ' Calling ViewDataList again reloads the list from the folder, so the deleted
                    ' dates drop out of it.
                    ViewDataList()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The combo items are added first because selecting a parameter runs ViewDataList, which sets
    ''' cmbTimeInterval.SelectedIndex. Both item orders must match the enum values that the code
    ''' derives from list positions.
    ''' </summary>
    Private Sub frmViewGeoCLIMdata_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmbTimeInterval.Items.Add("Day")
        cmbTimeInterval.Items.Add("Pentad")
        cmbTimeInterval.Items.Add("Dekad")
        cmbTimeInterval.Items.Add("Month")

        lstParameter.Items.Add("Rainfall")
        lstParameter.Items.Add("Avg Temperature")
        lstParameter.Items.Add("Min Temperature")
        lstParameter.Items.Add("Max Temperature")
        lstParameter.Items.Add("P. Evapotranspiration")
        ' Setting the selection raises SelectedIndexChanged, which is what fills the list when the
        ' form first opens.
        lstParameter.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Each change of parameter rebuilds the available-dates view for that parameter's dataset and
    ''' interval.
    ''' </summary>
    Private Sub lstParameter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstParameter.SelectedIndexChanged
        ViewDataList()
    End Sub
End Class
