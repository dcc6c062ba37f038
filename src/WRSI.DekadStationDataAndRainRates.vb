' Reads a table of station rows holding dekad rainfall and regroups it by single dekad or by
' calendar month of three dekads, and separately turns monthly rain-rate grids into monthly
' totals. GetDekStnDataFromMainfile first makes the column settings zero-based. It then parses
' every row into parallel arrays indexed by station number from 1. Next it walks the dekads of the
' date bracket, building a BEGIN/END text block for each period. Each block either becomes a file
' in outDir or is appended to the returned array, depending on the date format.
' ConvertMonthlyRainRateToMonthlyRainTotals handles each month in its range on its own, choosing
' an Int16 or a Single path from the BIL header.
Imports System.Math
Imports System.IO
Imports VB = Microsoft.VisualBasic

Partial Module WRSI

    ''' <summary>
    ''' Files written are listed in tempdekadfiles from index 1, with index 0 left empty. Text
    ''' blocks that are not written to files come back as the result. On a bad year, a failed
    ''' directory creation or an unreadable source file, ErrorMessage is set.
    ''' </summary>
    Public Function GetDekStnDataFromMainfile(ByVal anIREstructure As IREstruct, ByVal outformat As String, ByVal IncludeOutputRowHeader As Boolean, ByRef tempdekadfiles() As String, Optional ByVal outDir As String = "", Optional ByVal outprefix As String = "", Optional ByVal outdateformat As String = "", Optional ByVal outsuffix As String = "") As String()
        'Reads a dekad rainfall file whose rows are stations and whose columns are attributes
        'and dekad rainfall data, and converts it to dekad or monthly station files.
        With anIREstructure
            Dim mainsourcedatafile As String = .MULTISTATIONFILE
            Dim GridDateFormat As String = .GRIDDATEFORMAT
            ' This raw setting, keyword or character, is what FixLineArguments splits each row
            ' with. DelimitWith below holds the actual character used to join output fields.
            Dim Delimit As String = .MULTISTATIONFILEDETAILS.Delimiter ' space, tab, comma, semicolon
            Dim MultiStnDets As WRSI.RainFileColumnDetails
            initializeRainFileDetails(MultiStnDets)
            MultiStnDets = .MULTISTATIONFILEDETAILS
            Dim DelimitWith As String
            Dim datefrom As DekDate = .DATEBRACKETfrom
            Dim dateto As DekDate = .DATEBRACKETto
            ' One integer serves as the missing marker in the Single rainfall array and also as
            ' the text put into blank fields.
            Dim missval As Integer = MultiStnDets.MissingVal
            Dim numheaderlines As Integer = MultiStnDets.NumHdrLines
            Dim uptodatestring As String
            ErrorMessage = "" : ReDim tempdekadfiles(0)
            Dim afile As New FileStream(mainsourcedatafile, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim astream As New StreamReader(afile)
            Dim numstations As Integer = 0
            Dim rowtext As String
            Dim i As Integer
            Dim j As Integer
            Dim tempdekcntr As Integer
            Dim tempdekadfilecount As Integer

            ' Each keyword and its literal character map to the same output separator, so "comma"
            ' and "," behave alike.
            If Delimit.ToLower = "space" Or Delimit = " " Then
                DelimitWith = " "
            ElseIf Delimit.ToLower = "comma" Or Delimit = "," Then
                DelimitWith = ","
            ElseIf Delimit.ToLower = "semicolon" Or Delimit = ";" Then
                DelimitWith = ";"
            ElseIf Delimit.ToLower = "tab" Or Delimit = vbTab Then
                DelimitWith = vbTab
            End If

            ' Column numbers in the settings count from 1; they are turned into indexes into the
            ' split fields. A coordinate or dekad column set to 0 becomes -1, and the later ">= 0"
            ' tests skip it.
            If MultiStnDets.Altitude_Column > 0 Then MultiStnDets.Altitude_Column = MultiStnDets.Altitude_Column - 1 Else MultiStnDets.Altitude_Column = -1
            If MultiStnDets.Latitude_Column > 0 Then MultiStnDets.Latitude_Column = MultiStnDets.Latitude_Column - 1 Else MultiStnDets.Latitude_Column = -1
            If MultiStnDets.Longitude_Column > 0 Then MultiStnDets.Longitude_Column = MultiStnDets.Longitude_Column - 1 Else MultiStnDets.Longitude_Column = -1
            ' Unlike the coordinate and dekad columns, a station ID or year setting of 0 is not
            ' turned into -1, so both 0 and 1 read the first field.
            If MultiStnDets.StationID_Column > 0 Then MultiStnDets.StationID_Column = MultiStnDets.StationID_Column - 1
            If MultiStnDets.Year_Column > 0 Then MultiStnDets.Year_Column = MultiStnDets.Year_Column - 1
            ' Dekad_Column is indexed by dekad of the year, 1 to 36, the same index later taken
            ' from YMK2EK to read DekRainFromTxtfile.
            For i = 1 To 36
                If MultiStnDets.Dekad_Column(i) > 0 Then MultiStnDets.Dekad_Column(i) = MultiStnDets.Dekad_Column(i) - 1 Else MultiStnDets.Dekad_Column(i) = -1
            Next
            Try
                uptodatestring = mainsourcedatafile
            Catch ex As IndexOutOfRangeException
                Exit Function
            Finally

            End Try
            ' Adding the trailing backslash lets file names be appended to outDir directly.
            If outDir <> "" And Right(outDir, 1) <> "\" Then outDir = outDir & "\"

            Dim yr As Integer
            Dim datefrom_yr As Integer = datefrom.Year
            Dim dateto_yr As Integer = dateto.Year
            numstations = 0
            Dim lines As Integer

            Dim stationnames() As String
            Dim Coordinates(,) As Single
            Dim DekRainFromTxtfile(,) As Single
            Dim stationyears() As Integer
            Dim parts() As String
            Dim outstream As StreamWriter
            Dim k5days As Integer

            If numheaderlines > 0 Then
                For lines = 1 To numheaderlines ' skip the header rows
                    rowtext = astream.ReadLine
                Next
            End If
            Do Until astream.EndOfStream
                Try
                    rowtext = astream.ReadLine
                    ' Index 0 of each array below stays unused, and station n's data sits at index
                    ' n; Coordinates rows 1, 2 and 3 hold longitude, latitude and altitude.
                    parts = ProgrammingUtilities.FixLineArguments(rowtext, Delimit)
                    numstations = numstations + 1
                    ReDim Preserve stationnames(numstations)
                    ReDim Preserve DekRainFromTxtfile(36, numstations)
                    ReDim Preserve stationyears(numstations)
                    ReDim Preserve Coordinates(3, numstations)
                    ' Pre-filling with missval keeps dekads without a configured column (index -1)
                    ' missing for this station.
                    For j = 1 To 36
                        DekRainFromTxtfile(j, numstations) = missval
                    Next
                    stationnames(numstations) = parts(MultiStnDets.StationID_Column)
                    For j = 1 To 36
                        If MultiStnDets.Dekad_Column(j) >= 0 Then
                            ' A blank field is replaced by the missing value's text, so the CSng
                            ' below yields missval rather than failing.
                            If parts(MultiStnDets.Dekad_Column(j)) = "" Then parts(MultiStnDets.Dekad_Column(j)) = missval
                            Try
                                DekRainFromTxtfile(j, numstations) = CSng(parts(MultiStnDets.Dekad_Column(j)))
                            Catch ex As Exception
                                DekRainFromTxtfile(j, numstations) = missval
                            End Try
                        End If
                    Next
                    ' A non-numeric year throws here, outside the inner Try, so the outer Catch
                    ' drops just this row.
                    stationyears(numstations) = CInt(parts(MultiStnDets.Year_Column))
                    Try
                        ' An out-of-range year on any row stops the whole function, so no files
                        ' are written and no result is returned. The accepted range runs from 1900
                        ' to the current year.
                        If stationyears(numstations) < 1900 Or stationyears(numstations) > Now.Year Then
                            ErrorMessage = "The rainfall data has bad year value of '" & stationyears(numstations) & "'. Please check the year data in station data file or the year assignment in the batch file."
                            astream.Close()
                            Exit Function
                        End If
                    Catch ex As Exception
                        ErrorMessage = "The rainfall data has bad year value of '" & stationyears(numstations) & "'. Please check the year data in station data file or the year assignment in the batch file."
                        astream.Close()
                        Exit Function
                    End Try
                    ' A non-numeric coordinate in a configured column throws and drops the whole
                    ' row, even though its name and rainfall were already stored.
                    If MultiStnDets.Longitude_Column >= 0 Then Coordinates(1, numstations) = CSng(parts(MultiStnDets.Longitude_Column))
                    If MultiStnDets.Latitude_Column >= 0 Then Coordinates(2, numstations) = CSng(parts(MultiStnDets.Latitude_Column))
                    If MultiStnDets.Altitude_Column >= 0 Then Coordinates(3, numstations) = CSng(parts(MultiStnDets.Altitude_Column))
                Catch ex As Exception
                    ' A row that cannot be read is skipped; its slot is reused by the next row.
                    numstations = numstations - 1
                End Try
            Loop
            astream.Close()
            ' k5days is a dekad offset. The loops below run offsets 0 to k5days inclusive, so a
            ' difference of 2 processes three dekads.
            k5days = DateFunctions.Subtract2Dekads(dateto, datefrom)
            tempdekcntr = 0
            ' The output directory is only needed, and only created, when outDir is given.
            If outDir <> "" And Directory.Exists(outDir) = False Then
                Try
                    Directory.CreateDirectory(outDir)
                Catch ex As Exception
                    ErrorMessage = ErrorMessage & "The directory " & outDir & " for the stations could not be created."
                    Exit Function
                End Try
            End If
            Dim key As Integer
            Dim startekadnum As Integer
            Dim midekadnum As Integer
            Dim endekadnum As Integer
            Dim currentdekad As DekDate
            Dim DekRainStnTsNamesArray() As String

            If outformat.ToLower = "dekad" Then

                Dim outputtextarray() As String
                ReDim DekRainStnTsNamesArray(0)
                ' yr here counts dekads from datefrom, not years.
                For yr = 0 To k5days ' loops by number of dekads
                    currentdekad = DateFunctions.AddDekads(datefrom, yr)
                    ' key is the dekad-of-year index that picks this dekad's rainfall column.
                    key = DateFunctions.YMK2EK(currentdekad)
                    ReDim outputtextarray(0 To 0)

                    outputtextarray(0) = "BEGIN DEKAD " & currentdekad.Year & "/" & currentdekad.Month & "/" & currentdekad.Dekad
                    tempdekcntr = 0
                    For i = 1 To numstations
                        ' A station row contributes only for dekads in its own year, so a station
                        ' with several years of data appears as several rows.
                        If stationyears(i) = currentdekad.Year Then
                            If DekRainFromTxtfile(key, i) <> missval Then
                                tempdekcntr = tempdekcntr + 1
                                ReDim Preserve outputtextarray(0 To tempdekcntr)
                                ' Dekad lines carry the station name, longitude, latitude and
                                ' rainfall; altitude is not written.
                                outputtextarray(tempdekcntr) = stationnames(i) & DelimitWith & Coordinates(1, i) & DelimitWith & Coordinates(2, i) & DelimitWith & DekRainFromTxtfile(key, i)
                            End If
                        End If
                    Next
                    ' The END line records the station count. Three stations give five elements:
                    ' BEGIN, three data lines and "END DEKAD 3".
                    ReDim Preserve outputtextarray(0 To tempdekcntr + 1)
                    outputtextarray(tempdekcntr + 1) = "END DEKAD " & tempdekcntr
                    Dim numlines As Integer = DekRainStnTsNamesArray.Length

                    ' A length above 2 means at least one station line, so a dekad with no valid
                    ' rainfall produces neither a file nor a block.
                    If outputtextarray.Length > 2 Then
                        ' For these four formats the dekad goes to its own file, and only when
                        ' outDir is set. Any other format appends the block to the returned array
                        ' instead.
                        If outdateformat.ToLower = "yyyymmk" Or outdateformat.ToLower = "yymmk" Or outdateformat.ToLower = "yyyyek" Or outdateformat.ToLower = "yyek" Then
                            If outDir <> "" Then
                                Dim tempfname As String = DateFunctions.MakeDekadDateFileName(outdateformat, currentdekad, outprefix, outsuffix)
                                afile = New FileStream(outDir & tempfname, FileMode.Create, FileAccess.Write, FileShare.Read)
                                outstream = New StreamWriter(afile)
                                tempdekadfilecount += 1
                                ReDim Preserve tempdekadfiles(0 To tempdekadfilecount)
                                tempdekadfiles(tempdekadfilecount) = tempfname

                                ' Only the station lines are written, skipping the BEGIN and END
                                ' markers. With five elements, indexes 1 to 3 are written.
                                For i = 1 To outputtextarray.Length - 2
                                    outstream.WriteLine(outputtextarray(i))
                                Next
                                outstream.Close()
                            End If
                        Else
                            ' The array grows to numlines + Length elements, so each block is
                            ' followed by one empty element. Starting from one empty element, a
                            ' five-line block fills indexes 1 to 5, leaves 6 empty, and the next
                            ' block starts at 7.
                            ReDim Preserve DekRainStnTsNamesArray(0 To numlines + outputtextarray.Length)
                            For i = numlines To numlines + outputtextarray.GetUpperBound(0)
                                DekRainStnTsNamesArray(i) = outputtextarray(i - numlines)
                            Next
                        End If
                    End If
                Next
            ElseIf outformat.ToLower = "3dekads" Then
                Dim outputtextarray() As String
                ReDim DekRainStnTsNamesArray(0)
                Dim monthdate As MonthDate
                Dim singlemonthformat As String = "yyyymm"
                yr = 0
                ' Offsets are stepped forward until a first dekad of a month is reached, so a
                ' bracket starting mid-month begins at the next month.
                Do While yr <= k5days
                    currentdekad = DateFunctions.AddDekads(datefrom, yr)
                    Do Until currentdekad.Dekad = 1
                        yr = yr + 1
                        currentdekad = DateFunctions.AddDekads(datefrom, yr)
                    Loop
                    ' A month is built only when all three of its dekads fall within the bracket;
                    ' the first month that does not fit ends the loop.
                    If currentdekad.Dekad = 1 And yr + 2 <= k5days Then
                        monthdate.Year = currentdekad.Year
                        monthdate.Month = currentdekad.Month
                        ' Start, middle and end are consecutive dekad-of-year indexes for the
                        ' three dekads of this month.
                        startekadnum = DateFunctions.YMK2EK(currentdekad)
                        midekadnum = startekadnum + 1
                        endekadnum = startekadnum + 2
                        ' Jumping three offsets lands on the next month's first dekad, so the Do
                        ' Until below normally does not need to step.
                        yr = yr + 3
                        ReDim outputtextarray(0 To 0)
                        outputtextarray(0) = "BEGIN MONTH " & currentdekad.Year & "/" & currentdekad.Month
                        tempdekcntr = 0
                        For i = 1 To numstations
                            If stationyears(i) = currentdekad.Year Then
                                ' A station is listed for a month only when all three of its
                                ' dekads are non-missing.
                                If DekRainFromTxtfile(startekadnum, i) <> missval And DekRainFromTxtfile(midekadnum, i) <> missval And DekRainFromTxtfile(endekadnum, i) <> missval Then
                                    tempdekcntr = tempdekcntr + 1
                                    ReDim Preserve outputtextarray(0 To tempdekcntr)
                                    ' Month lines carry longitude, latitude and the three dekad
                                    ' values, with no station name.
                                    outputtextarray(tempdekcntr) = Coordinates(1, i) & DelimitWith & Coordinates(2, i) & DelimitWith & DekRainFromTxtfile(startekadnum, i) & DelimitWith & DekRainFromTxtfile(midekadnum, i) & DelimitWith & DekRainFromTxtfile(endekadnum, i)
                                End If
                            End If
                        Next
                        ReDim Preserve outputtextarray(0 To tempdekcntr + 1)
                        outputtextarray(tempdekcntr + 1) = "END MONTH " & tempdekcntr
                        Dim numlines As Integer = DekRainStnTsNamesArray.Length
                        If outputtextarray.Length > 2 Then
                            ' Whether files are written depends on GridDateFormat from the
                            ' settings, but the file name is always built with singlemonthformat,
                            ' "yyyymm".
                            If GridDateFormat.ToLower = "yyyymm" Or GridDateFormat.ToLower = "yymm" Or GridDateFormat.ToLower = "yyyym" Or GridDateFormat.ToLower = "yym" Or GridDateFormat.ToLower = "mm" Or GridDateFormat.ToLower = "m" Then
                                If outDir <> "" Then
                                    Dim tempfname As String = DateFunctions.MakeMonthDateFileName(singlemonthformat, monthdate, outprefix, outsuffix)
                                    afile = New FileStream(outDir & tempfname, FileMode.Create, FileAccess.Write, FileShare.Read)
                                    outstream = New StreamWriter(afile)
                                    tempdekadfilecount += 1
                                    ReDim Preserve tempdekadfiles(0 To tempdekadfilecount)
                                    tempdekadfiles(tempdekadfilecount) = tempfname

                                    For i = 1 To outputtextarray.Length - 2
                                        outstream.WriteLine(outputtextarray(i))
                                    Next
                                    outstream.Close()
                                End If
                            Else
                                ReDim Preserve DekRainStnTsNamesArray(0 To numlines + outputtextarray.Length)
                                For i = numlines To numlines + outputtextarray.GetUpperBound(0)
                                    DekRainStnTsNamesArray(i) = outputtextarray(i - numlines)
                                Next
                            End If
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If
            ' When blocks were written to files this holds only its initial empty element.
            ' Otherwise it holds the accumulated BEGIN/END blocks with their gaps.
            GetDekStnDataFromMainfile = DekRainStnTsNamesArray

        End With

    End Function

    ''' <summary>
    ''' Each month's file holds a per-day rate, and multiplying by the days in that month gives the
    ''' monthly total. A cell between inmissingfrom and inmissingto, inclusive, becomes outmissing.
    ''' If any of the three missing-value strings is empty, no cell is treated as missing.
    ''' </summary>
    Public Sub ConvertMonthlyRainRateToMonthlyRainTotals(ByVal fromdate As MonthDate, ByVal todate As MonthDate, ByVal inPrefix As String, ByVal inDateformat As String, ByVal insuffix As String, ByVal inFolder As String, ByVal outPrefix As String, ByVal outDateformat As String, ByVal outsuffix As String, ByVal outFolder As String, ByVal inmissingfrom As String, ByVal inmissingto As String, ByVal outmissing As String)
        Dim iMonthCount As Integer = 0
        ' The month offset runs from 0 to totalmonths inclusive, so both end months are converted.
        Dim totalmonths As Integer = DateFunctions.Subtract2Months(todate, fromdate)
        Dim counter As Integer = 0
        Dim inFile As String
        Dim outFile As String
        Dim BilHeader As gisfunctions.gisTypes.BilHeader
        If inFolder.EndsWith("\") = False Then inFolder = inFolder & "\"
        If outFolder.EndsWith("\") = False Then outFolder = outFolder & "\"
        Dim inmissfromInt16 As Int16
        Dim inmisstoInt16 As Int16
        Dim outmissInt16 As Int16
        Dim inputdataInt16() As Int16
        Dim outputdataint16() As Integer
        Dim inmissfromSingle As Single
        Dim inmisstoSingle As Single
        Dim outmissSingle As Single
        Dim inputdataSingle() As Single
        Dim outputdataSingle() As Single
        Dim numpts As Integer
        For iMonthCount = 0 To totalmonths
            Dim currentMonthnew As MonthDate = DateFunctions.AddMonths(fromdate, iMonthCount)
            inFile = inFolder & DateFunctions.MakeMonthDateFileName(inDateformat, currentMonthnew, inPrefix, insuffix)
            outFile = outFolder & DateFunctions.MakeMonthDateFileName(outDateformat, currentMonthnew, outPrefix, outsuffix)
            ' A month without an input file is skipped silently and not counted.
            If File.Exists(inFile) = True Then
                BilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(inFile)
                ' A header nbits of 33 or 65 routes the grid through the Single path; any other
                ' value is read as Int16.
                If BilHeader.nbits <> 33 And BilHeader.nbits <> 65 Then
                    If inmissingfrom <> "" And inmissingfrom <> "minvalue" Then inmissfromInt16 = CInt(inmissingfrom)
                    ' "minvalue" sets the lower bound to the type's minimum, so every cell up to
                    ' inmissingto counts as missing.
                    If inmissingfrom = "minvalue" Then inmissfromInt16 = Int16.MinValue
                    ' A bound outside the Int16 range throws on conversion to the Int16 variable.
                    If inmissingto <> "" Then inmisstoInt16 = CInt(inmissingto)
                    If outmissing <> "" Then outmissInt16 = CInt(outmissing)
                    gisfunctions.MapIO.ReadAnyBilImageTo1D_ShortArray(inFile, inputdataInt16)
                    ReDim outputdataint16(0 To inputdataInt16.GetUpperBound(0))
                    For numpts = 0 To inputdataInt16.GetUpperBound(0)
                        ' With bounds -9999 and -1, a cell of -9999 becomes outmissing. A cell of
                        ' 12 in January becomes 12 × 31 = 372.
                        If inputdataInt16(numpts) < inmissfromInt16 Or inputdataInt16(numpts) > inmisstoInt16 Or inmissingfrom = "" Or inmissingto = "" Or outmissing = "" Then
                            Select Case currentMonthnew.Month
                                Case 1, 3, 5, 7, 8, 10, 12
                                    ' The total is kept as an Integer, so one beyond the Int16
                                    ' range, e.g. a rate of 1100 in a 31-day month giving 34100,
                                    ' is written in a 32-bit grid.
                                    outputdataint16(numpts) = CInt(inputdataInt16(numpts) * 31)
                                Case 4, 6, 9, 11
                                    outputdataint16(numpts) = CInt(inputdataInt16(numpts) * 30)
                                ' February uses 29 days in leap years, so a rate of 5 gives 145 in
                                ' a leap year and 140 otherwise.
                                Case 2
                                    If DateFunctions.IsLeapYear(currentMonthnew.Year) = True Then
                                        outputdataint16(numpts) = CInt(inputdataInt16(numpts) * 29)
                                    Else
                                        outputdataint16(numpts) = CInt(inputdataInt16(numpts) * 28)
                                    End If
                            End Select
                        Else
                            ' The Int16 missing value is stored into the Integer output array
                            ' unchanged.
                            outputdataint16(numpts) = outmissInt16
                        End If
                    Next
                    ' The input header is passed back so the output grid keeps the input's
                    ' geometry.
                    gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(outFile, outputdataint16, BilHeader)
                    counter += 1
                Else
                    ' Both paths accept the keyword "minvalue" for the lower missing bound.
                    If inmissingfrom <> "" And inmissingfrom <> "minvalue" Then inmissfromSingle = CSng(inmissingfrom)
                    If inmissingfrom = "minvalue" Then inmissfromSingle = Single.MinValue
                    If inmissingto <> "" Then inmisstoSingle = CSng(inmissingto)
                    If outmissing <> "" Then outmissSingle = CSng(outmissing)
                    gisfunctions.MapIO.ReadAnyBilImageTo1D_FloatArray(inFile, inputdataSingle)
                    ReDim outputdataSingle(0 To inputdataSingle.GetUpperBound(0))
                    For numpts = 0 To inputdataSingle.GetUpperBound(0)
                        ' Same missing-value rule as the Int16 path, applied to Single values.
                        If inputdataSingle(numpts) < inmissfromSingle Or inputdataSingle(numpts) > inmisstoSingle Or inmissingfrom = "" Or inmissingto = "" Or outmissing = "" Then
                            Select Case currentMonthnew.Month
                                Case 1, 3, 5, 7, 8, 10, 12
                                    outputdataSingle(numpts) = inputdataSingle(numpts) * 31
                                Case 4, 6, 9, 11
                                    outputdataSingle(numpts) = inputdataSingle(numpts) * 30
                                Case 2
                                    If DateFunctions.IsLeapYear(currentMonthnew.Year) = True Then
                                        outputdataSingle(numpts) = inputdataSingle(numpts) * 29
                                    Else
                                        outputdataSingle(numpts) = inputdataSingle(numpts) * 28
                                    End If
                            End Select
                        Else
                            outputdataSingle(numpts) = outmissSingle
                        End If
                    Next
                    ' The Single results go through the same writer as the Int16 path, again with
                    ' the input header.
                    gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(outFile, outputdataSingle, BilHeader)
                    counter += 1
                End If

            End If
        Next
        ' counter counts only months whose input existed and was written, and the message box
        ' waits for the user before the method returns.
        MsgBox("Conversion Complete. " & counter & " files converted.")
    End Sub

End Module
