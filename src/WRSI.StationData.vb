' Converts a multistation rainfall table into one delimited station file per day, pentad, dekad or
' month of a date bracket; each line of these files holds a station's ID, longitude, latitude and
' value. GetStnDataFromMainfile first loads the table into parallel arrays indexed by a record
' number: station IDs, years, months, coordinates, and a value matrix whose first index is the
' period within that record. Two layouts are read: dates in rows with one column per station named
' in a header row, or one row per station and year (or month) with one column per period.
' Coordinates come from a separate station location file whenever that file exists, matched by
' station ID. A second pass steps through the bracket, gathers each period's non-missing values,
' writes a file and records its name; any failure sets the shared ErrorMessage and ends the call
' early.
Imports GeoCLIMv1.ProgrammingUtilities

Partial Module WRSI

    Function GetStnDataFromMainfile(ByVal anIREstructure As IREstruct, ByVal IncludeOutputRowHeader As Boolean, ByRef tempdekadfiles() As String, Optional ByVal outDir As String = "", Optional ByVal outprefix As String = "", Optional ByVal outdateformat As String = "", Optional ByVal outsuffix As String = "") As String()
        ''********************************************************************************************************
        ''Reads the station data of a multistation file and writes one station file per day, pentad, dekad
        ''or month of the date bracket into outDir. The names of the written files are returned in tempdekadfiles.
        ''********************************************************************************************************
        Dim missval As Integer
        Dim dateformat As String
        Dim delimiter As String
        Dim delim_char As String
        Dim StationLocationFile As String
        Dim filestream, filestream2 As IO.FileStream
        Dim i, j, k, ixj As Integer
        Dim filect As Integer
        Dim aday As Integer
        Dim julday As Integer
        Dim line As String
        Dim dtct As Integer
        Dim dek1start As ADate
        Dim earliestmonth As MonthDate
        Dim curmonth As MonthDate
        Dim latestmonth As MonthDate
        Dim rawmindek, rawmaxdek As Integer
        Dim rawcurmonth As Integer
        Dim bracketdayfrom As ADate
        Dim bracketdayto As ADate
        Dim yearval As Integer
        Dim rainydataarray(,) As Single
        Dim chardatelength As Integer
        Dim bracketpentadto As PentadDate
        Dim bracketpentadfrom As PentadDate
        Dim bracketmonthfrom As MonthDate
        Dim longitude_array(,) As Double
        Dim stationnames_array() As String
        Dim stationid_array() As String
        Dim field20array(,) As Single
        Dim month_array() As Integer
        Dim year_array() As Integer
        Dim jdekdate As DekDate
        Dim totmonths As Integer
        Dim dekdate As ADate
        Dim pentaddate As PentadDate
        Dim monthdate As MonthDate
        Dim fieldarray() As String
        Dim blnRainDataforstnavailable As Boolean
        Dim sOneStn As Integer
        Dim IS_array As Boolean
        Dim rs As RainFileColumnDetails
        Dim sr As IO.StreamReader
        Dim sr_stnloc As IO.StreamReader
        Dim atvi As Integer
        Dim bracketdtfrom As DekDate
        Dim bracketdtto As DekDate

        ' The bracket ends and the missing-value code are taken from the structure once here.
        ' Every later comparison against missval treats a value equal to this code as absent.
        Dim StationDataFile As String = anIREstructure.MULTISTATIONFILE
        dateformat = anIREstructure.GRIDDATEFORMAT
        delimiter = anIREstructure.MULTISTATIONFILEDETAILS.Delimiter
        InitializeRainFileDetails(rs)
        rs = anIREstructure.MULTISTATIONFILEDETAILS
        If rs.StationLocationFile <> "" Then StationLocationFile = rs.StationLocationFile
        bracketdtfrom = anIREstructure.DATEBRACKETfrom
        bracketdtto = anIREstructure.DATEBRACKETto
        missval = rs.MissingVal
        Dim NumHdrLines As Integer = rs.NumHdrLines
        Dim lenrainydataarray As Integer = 0
        ' ErrorMessage is shared beyond this function, so it is reset first. A caller can then
        ' tell whether this particular call failed; an early Exit Function returns Nothing with
        ' the message set.
        ErrorMessage = ""
        ' Clears the caller's list of written names. Index 0 is left as a placeholder, and names
        ' are stored from index 1 upward as filect grows.
        ReDim tempdekadfiles(0)
        '' Station Data in a mainfile.
        filestream = New IO.FileStream(StationDataFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        sr = New IO.StreamReader(filestream)
        Dim numcolnfields As Integer = 0

        'Station names in the header row
        If rs.StationNamesInHeaderRow Then
            Dim StationNames() As String
            Dim rainfall_numstations As Integer = 0
            ' The station count is the inclusive column span. For example, first column 2 and last
            ' column 5 give 4 station columns.
            numcolnfields = rs.StationDataLast_Column - rs.StationDataFirst_Column + 1
            Dim rainDataMiniArray() As String
            Dim rainfall_data(,) As Double
            Dim dayofmonth_array() As Integer
            Dim rawmonth_array() As Integer
            Dim rawyear_array() As Integer
            Dim pre_chararray() As String
            Dim numericmonth As Integer
            Dim tempmonthnumberMonthDate As MonthDate
            ' StationNames is 1-based. Configured column j maps to slot j - first + 1 and is read
            ' from field j - 1, because the split fields are 0-based.
            ReDim StationNames(numcolnfields)
            ' Every header line must be consumed to reach the data, but only the line numbered
            ' HeaderRow is searched for station names.
            For k = 1 To rs.NumHdrLines
                line = sr.ReadLine
                rainDataMiniArray = FixLineArguments(line, delimiter)
                If k = rs.HeaderRow Then
                    For j = rs.StationDataFirst_Column To rs.StationDataLast_Column
                        StationNames(j - rs.StationDataFirst_Column + 1) = rainDataMiniArray(j - 1)
                    Next
                End If
            Next
            ' From here on, each line is one date. rainfall_numstations counts these data rows,
            ' and it is the record index for the date arrays and for rainfall_data.
            While Not sr.EndOfStream
                line = sr.ReadLine
                rainDataMiniArray = FixLineArguments(line, delimiter)
                rainfall_numstations += 1
                ReDim Preserve rainfall_data(numcolnfields, rainfall_numstations)
                ReDim Preserve dayofmonth_array(rainfall_numstations)
                ReDim Preserve rawmonth_array(rainfall_numstations)
                ReDim Preserve rawyear_array(rainfall_numstations)
                ' A nonzero Julian-day column takes priority. Day and month then come from
                ' JDaytoDMY, using the year column's leap-year status.
                If rs.JulianDay_Column <> 0 Then
                    yearval = rainDataMiniArray(rs.Year_Column - 1)
                    julday = rainDataMiniArray(rs.JulianDay_Column - 1)
                    dek1start = JDaytoDMY(julday, IsLeapYear(yearval), 0)
                ElseIf rs.ComboDMYdate_Column <> 0 Then
                    ' A combined date may be separated by "-" or "/". A field holding neither
                    ' separator is not split, and pre_chararray keeps the previous row's parts.
                    If rainDataMiniArray(rs.ComboDMYdate_Column - 1).Contains("-") Then
                        pre_chararray = rainDataMiniArray(rs.ComboDMYdate_Column - 1).Split("-"c)
                    ElseIf rainDataMiniArray(rs.ComboDMYdate_Column - 1).Contains("/") Then
                        pre_chararray = rainDataMiniArray(rs.ComboDMYdate_Column - 1).Split("/"c)
                    End If
                    'Create date fields
                    If rainfall_numstations = 1 Then
                        Try
                            numericmonth = pre_chararray(1)
                            IS_array = True
                        Catch ex As Exception
                            IS_array = False
                        End Try
                    End If
                    If IS_array Then
                        dek1start.Month = pre_chararray(1)
                    Else
                        dek1start.Month = MonthStringToNumeric(pre_chararray(1))
                    End If
                    dek1start.Day = pre_chararray(0)
                    ' Years above 1900 are used as written. A shorter year yy becomes 20yy when
                    ' that is earlier than two years past the current year, and 19yy otherwise.
                    If CInt(pre_chararray(2)) > 1900 Then
                        dek1start.Year = pre_chararray(2)
                    Else
                        dek1start.Year = pre_chararray(2)
                        If dek1start.Year + 2000 < (Today.Year + 2) Then
                            dek1start.Year = dek1start.Year + 2000
                        Else
                            dek1start.Year = dek1start.Year + 1900
                        End If
                    End If
                    yearval = dek1start.Year
                End If
                dayofmonth_array(rainfall_numstations) = dek1start.Day
                rawmonth_array(rainfall_numstations) = dek1start.Month
                rawyear_array(rainfall_numstations) = yearval
                'Create  rainfall_array
                For j = 1 To numcolnfields
                    rainfall_data(j, rainfall_numstations) = rainDataMiniArray(rs.StationDataFirst_Column + j - 2)
                Next
            End While
            'Find the earliest and the latest month in the data
            earliestmonth.Month = 12
            earliestmonth.Year = 30000
            latestmonth.Month = 1
            latestmonth.Year = 1800
            rawmindek = earliestmonth.Year * 12 + earliestmonth.Month
            rawmaxdek = latestmonth.Year * 12 + latestmonth.Month
            ' Each month is encoded as Year*12 + Month, so consecutive months differ by 1 even
            ' across a year end (for year y, December is y*12+12 and the next January is y*12+13).
            ' This lets a plain integer compare find the earliest and latest months.
            For i = 1 To rainfall_numstations
                rawcurmonth = curmonth.Year * 12 + curmonth.Month
                curmonth.Month = rawmonth_array(i)
                curmonth.Year = rawyear_array(i)
                rawcurmonth = curmonth.Year * 12 + curmonth.Month
                If rawcurmonth > rawmaxdek Then
                    latestmonth.Year = curmonth.Year
                    latestmonth.Month = curmonth.Month
                End If
                If rawcurmonth < rawmindek Then
                    earliestmonth.Year = curmonth.Year
                    earliestmonth.Month = curmonth.Month
                End If
                rawmindek = earliestmonth.Year * 12 + earliestmonth.Month
                rawmaxdek = latestmonth.Year * 12 + latestmonth.Month
            Next i
            ' The span is inclusive. November of year y (y*12+11) to February of y+1 (y*12+14)
            ' gives 14 - 11 + 1 = 4 months.
            totmonths = rawmaxdek - rawmindek + 1
            ' There is one record per month and station, which keeps this layout in the same
            ' record shape the station-per-row branch produces.
            lenrainydataarray = totmonths * numcolnfields
            ReDim Preserve stationid_array(lenrainydataarray)
            ReDim Preserve month_array(lenrainydataarray)
            ReDim Preserve year_array(lenrainydataarray)
            ' Rows 1 to 31 of the 36 hold the days of the month. Every cell is set to MissingVal
            ' first, so days that no data row supplies stay missing.
            ReDim Preserve rainydataarray(36, lenrainydataarray)
            ReDim Preserve field20array(3, lenrainydataarray)
            For i = 1 To 36
                For j = 1 To lenrainydataarray
                    rainydataarray(i, j) = rs.MissingVal
                Next
            Next
            '****Push values into rainy data array.
            k = 1
            ' Records are laid out month-major. With 3 stations, station 1 of the second month is
            ' record (2-1)*3+1 = 4.
            For row = 1 To totmonths
                tempmonthnumberMonthDate = AddMonths(earliestmonth, row - 1)
                For ifld = 1 To numcolnfields 'for each station
                    chardatelength = (row - 1) * numcolnfields + ifld

                    stationid_array(chardatelength) = StationNames(ifld)
                    month_array(chardatelength) = tempmonthnumberMonthDate.Month
                    year_array(chardatelength) = tempmonthnumberMonthDate.Year
                    For d = 1 To 31
                        ' k is a cursor into the date rows. If the next row is exactly this day,
                        ' month and year, it is taken directly; otherwise all rows are searched
                        ' and k is moved to the match. Days with no matching row, such as the 31st
                        ' of a 30-day month, are skipped.
                        If k < rainfall_numstations AndAlso (dayofmonth_array(k + 1) = d And rawmonth_array(k + 1) = tempmonthnumberMonthDate.Month And rawyear_array(k + 1) = tempmonthnumberMonthDate.Year) Then
                            rainydataarray(d, chardatelength) = rainfall_data(ifld, k + 1)
                            k = k + 1
                        Else
                            'find the next one that matches and assign k to the number
                            For L = 1 To rainfall_numstations
                                If dayofmonth_array(L) = d And rawmonth_array(L) = tempmonthnumberMonthDate.Month And rawyear_array(L) = tempmonthnumberMonthDate.Year Then
                                    rainydataarray(d, chardatelength) = rainfall_data(ifld, L)
                                    k = L
                                    Exit For
                                End If
                            Next L
                        End If
                    Next d
                Next ifld
            Next row
            ' The header row names the stations, and their locations are read from the station
            ' location file, as for files with one station per row below.
            Dim numlocations As Integer = 0
            ' Location rows are loaded into parallel arrays: stationnames_array holds the IDs, and
            ' longitude_array rows 1, 2 and 3 hold longitude, latitude and optional altitude.
            ' Configured columns are 1-based here, hence the -1 on each field.
            If IO.File.Exists(rs.StationLocationFile) Then
                sr_stnloc = New IO.StreamReader(rs.StationLocationFile)
                For k = 1 To rs.StnLocnNumHdrLines
                    line = sr_stnloc.ReadLine
                Next
                While Not sr_stnloc.EndOfStream
                    Dim rstnlocnfieldarray() As String = FixLineArguments(sr_stnloc.ReadLine, rs.StnLocnDelimiter)
                    numlocations += 1
                    ReDim Preserve stationnames_array(numlocations)
                    ReDim Preserve longitude_array(3, numlocations)
                    stationnames_array(numlocations) = rstnlocnfieldarray(rs.StationLocationFileID_Column - 1)
                    longitude_array(1, numlocations) = rstnlocnfieldarray(rs.Longitude_Column - 1)
                    longitude_array(2, numlocations) = rstnlocnfieldarray(rs.Latitude_Column - 1)
                    If rs.Altitude_Column > 0 Then longitude_array(3, numlocations) = rstnlocnfieldarray(rs.Altitude_Column - 1)
                End While
                sr_stnloc.Close()
            End If
            ' The station files are written with the delimiter of the station data file.
            delim_char = delimiter
            ' Each record takes the coordinates of the first location row whose ID equals its
            ' station name, compared case-insensitively when IgnoreCase is set. Records without a
            ' match keep zero coordinates.
            For i = 1 To lenrainydataarray
                blnRainDataforstnavailable = False
                For xj = 1 To numlocations
                    If rs.IgnoreCase Then
                        If stationnames_array(xj).ToLower = stationid_array(i).ToLower Then
                            blnRainDataforstnavailable = True
                            sOneStn = xj
                            Exit For
                        End If
                    Else
                        If stationnames_array(xj) = stationid_array(i) Then
                            blnRainDataforstnavailable = True
                            sOneStn = xj
                            Exit For
                        End If
                    End If
                Next xj
                If blnRainDataforstnavailable = True Then
                    field20array(1, i) = longitude_array(1, sOneStn)
                    field20array(2, i) = longitude_array(2, sOneStn)
                    field20array(3, i) = longitude_array(3, sOneStn)
                End If
            Next i
        ElseIf rs.YearsInHeaderRow Then
            'Years in the header row are not handled here.
        ElseIf Not rs.StationNamesInHeaderRow And Not rs.YearsInHeaderRow And (rs.ComboDMYdate_Column <> 0 Or rs.Year_Column <> 0 And (rs.JulianDay_Column <> 0 Or rs.Month_Column <> 0 And rs.Day_Column <> 0)) Then
            'Date columns without station rows are not handled here.
        Else
            'Read in the station location file if it exists into an array.
            If IO.File.Exists(rs.StationLocationFile) Then
                filestream2 = New IO.FileStream(rs.StationLocationFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                sr_stnloc = New IO.StreamReader(filestream2)
                For k = 1 To rs.StnLocnNumHdrLines
                    line = sr_stnloc.ReadLine
                Next
                Dim rstnlocnfieldarray() As String
                While Not sr_stnloc.EndOfStream
                    ' A location line that is short or holds non-numeric coordinates throws. The
                    ' files are closed and the offending line is quoted in ErrorMessage, so the
                    ' whole call stops before any data is read.
                    Try
                        line = sr_stnloc.ReadLine
                        rstnlocnfieldarray = FixLineArguments(line, rs.StnLocnDelimiter)
                        numcolnfields += 1
                        ReDim Preserve stationnames_array(numcolnfields)
                        ReDim Preserve longitude_array(3, numcolnfields)
                        stationnames_array(numcolnfields) = rstnlocnfieldarray(rs.StationLocationFileID_Column - 1)
                        longitude_array(1, numcolnfields) = rstnlocnfieldarray(rs.Longitude_Column - 1)
                        longitude_array(2, numcolnfields) = rstnlocnfieldarray(rs.Latitude_Column - 1)
                        If rs.Altitude_Column > 0 Then
                            longitude_array(3, numcolnfields) = rstnlocnfieldarray(rs.Altitude_Column - 1)
                        End If
                    Catch ex As Exception
                        filestream2.Close()
                        sr.Close()
                        ErrorMessage = "The station location file has a bad line: '" & line & "'. Please check the station location file."
                        Exit Function
                    End Try
                End While
                filestream2.Close()
            End If
            'Set the delimiter character.
            If delimiter.ToLower = "space" Or delimiter = " " Then
                delim_char = " "
            ElseIf delimiter.ToLower = "comma" Or delimiter = "," Then
                delim_char = ","
            ElseIf delimiter.ToLower = "semicolon" Or delimiter = ";" Then
                delim_char = ";"
            ElseIf delimiter.ToLower = "tab" Or delimiter = vbTab Then
                delim_char = vbTab
            End If
            'make indices 0 based.
            If rs.Altitude_Column > 0 Then rs.Altitude_Column = rs.Altitude_Column - 1 Else rs.Altitude_Column = -1
            If rs.Latitude_Column > 0 Then rs.Latitude_Column = rs.Latitude_Column - 1 Else rs.Latitude_Column = -1
            If rs.Longitude_Column > 0 Then rs.Longitude_Column = rs.Longitude_Column - 1 Else rs.Longitude_Column = -1
            If rs.StationID_Column > 0 Then rs.StationID_Column = rs.StationID_Column - 1
            If rs.Year_Column > 0 Then rs.Year_Column = rs.Year_Column - 1
            If rs.Month_Column > 0 Then rs.Month_Column = rs.Month_Column - 1
            For i = 1 To 72
                If rs.Pentad_Columns(i) > 0 Then rs.Pentad_Columns(i) = rs.Pentad_Columns(i) - 1 Else rs.Pentad_Columns(i) = -1
            Next
            For i = 1 To 36
                If rs.Dekad_Column(i) > 0 Then rs.Dekad_Column(i) = rs.Dekad_Column(i) - 1 Else rs.Dekad_Column(i) = -1
            Next
            For i = 1 To 31
                If rs.Day_Columns(i) > 0 Then rs.Day_Columns(i) = rs.Day_Columns(i) - 1 Else rs.Day_Columns(i) = -1
            Next
            For i = 1 To 12
                If rs.Month_Columns(i) > 0 Then rs.Month_Columns(i) = rs.Month_Columns(i) - 1 Else rs.Month_Columns(i) = -1
            Next
            ' The trailing backslash lets output paths be built by plain concatenation of outDir
            ' and the file name.
            If Not Right(outDir, 1) = "\" Then
                outDir = outDir & "\"
            End If
            lenrainydataarray = 0

            Dim IS_station_stheadline_belongsto As Boolean
            ' Header lines of the data file are read and discarded. Blank data lines are skipped
            ' before a record is allocated, so they do not count toward lenrainydataarray.
            If NumHdrLines > 0 Then
                For i = 1 To NumHdrLines
                    line = sr.ReadLine()
                Next
            End If
            Try
                While Not sr.EndOfStream
                    line = sr.ReadLine()
                    If line.Trim = "" Then Continue While
                    fieldarray = FixLineArguments(line, delimiter)
                    lenrainydataarray = lenrainydataarray + 1
                    ReDim Preserve stationid_array(lenrainydataarray)
                    ' Value rows are sized to 72, the largest period count (pentads per year), and
                    ' every cell is filled with missval. Periods whose column is absent therefore
                    ' read as missing.
                    ReDim Preserve rainydataarray(72, lenrainydataarray)
                    ReDim Preserve month_array(lenrainydataarray)
                    ReDim Preserve year_array(lenrainydataarray)
                    ReDim Preserve field20array(3, lenrainydataarray)
                    'initialize the array
                    For i = 1 To 72
                        rainydataarray(i, lenrainydataarray) = missval
                    Next
                    stationid_array(lenrainydataarray) = fieldarray(rs.StationID_Column)
                    ' Only the periods of the active mode are loaded. In the daily mode each row
                    ' also carries a month, because a row then covers one month of one station.
                    If anIREstructure.IRE_DAY Then 'daily
                        For d = 1 To 31
                            If rs.Day_Columns(d) >= 0 Then
                                ' An empty field is replaced by the missing-value code before
                                ' conversion. A field that still fails to convert to a number is
                                ' stored as missval rather than stopping the read.
                                If fieldarray(rs.Day_Columns(d)) = "" Then fieldarray(rs.Day_Columns(d)) = missval
                                Try
                                    rainydataarray(d, lenrainydataarray) = fieldarray(rs.Day_Columns(d))
                                Catch ex As Exception
                                    rainydataarray(d, lenrainydataarray) = missval
                                End Try
                            End If
                        Next
                        month_array(lenrainydataarray) = fieldarray(rs.Month_Column)
                    ElseIf anIREstructure.IRE_DEKAD Then
                        For d = 1 To 36
                            If rs.Dekad_Column(d) >= 0 Then
                                If fieldarray(rs.Dekad_Column(d)) = "" Then fieldarray(rs.Dekad_Column(d)) = missval
                                Try
                                    rainydataarray(d, lenrainydataarray) = fieldarray(rs.Dekad_Column(d))
                                Catch ex As Exception
                                    rainydataarray(d, lenrainydataarray) = missval
                                End Try
                            End If
                        Next
                    ElseIf anIREstructure.IRE_PENTAD Then
                        For d = 1 To 72
                            If rs.Pentad_Columns(d) >= 0 Then
                                If fieldarray(rs.Pentad_Columns(d)) = "" Then fieldarray(rs.Pentad_Columns(d)) = missval
                                Try
                                    rainydataarray(d, lenrainydataarray) = fieldarray(rs.Pentad_Columns(d))
                                Catch ex As Exception
                                    rainydataarray(d, lenrainydataarray) = missval
                                End Try
                            End If
                        Next
                    ElseIf anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
                        ' MONTH
                        For d = 1 To 12
                            If rs.Month_Columns(d) >= 0 Then
                                If fieldarray(rs.Month_Columns(d)) = "" Then fieldarray(rs.Month_Columns(d)) = missval
                                Try
                                    rainydataarray(d, lenrainydataarray) = fieldarray(rs.Month_Columns(d))
                                Catch ex As Exception
                                    rainydataarray(d, lenrainydataarray) = missval
                                End Try
                            End If
                        Next
                    End If
                    ' The year must lie between 1900 and the current year. Any other year stops
                    ' the whole call with ErrorMessage set, instead of skipping just that row.
                    year_array(lenrainydataarray) = fieldarray(rs.Year_Column)
                    Try
                        If year_array(lenrainydataarray) < 1900 Or (year_array(lenrainydataarray) > Now.Year) Then
                            ErrorMessage = "The rainfall data has bad year value of '" & year_array(lenrainydataarray) & "'. Please check the year data in station data file or the year assignment in the batch file."
                            sr.Close()
                            Exit Function
                        End If
                    Catch ex As Exception
                        ErrorMessage = "The rainfall data has bad year value of '" & year_array(lenrainydataarray) & "'. Please check the year data in station data file or the year assignment in the batch file."
                        sr.Close()
                        Exit Function
                    End Try
                    ' Without a location file, coordinates are read from the row's own columns
                    ' when they are configured. With a location file, they come from the first
                    ' location row whose ID matches, and records without a match keep zero
                    ' coordinates.
                    If Not IO.File.Exists(rs.StationLocationFile) Then
                        If rs.Longitude_Column >= 0 Then field20array(1, lenrainydataarray) = fieldarray(rs.Longitude_Column)
                        If rs.Latitude_Column >= 0 Then field20array(2, lenrainydataarray) = fieldarray(rs.Latitude_Column)
                        If rs.Altitude_Column >= 0 Then field20array(3, lenrainydataarray) = fieldarray(rs.Altitude_Column)
                    Else
                        IS_station_stheadline_belongsto = False
                        For i = 1 To numcolnfields
                            If rs.IgnoreCase Then
                                If stationnames_array(i).ToLower = fieldarray(rs.StationID_Column).ToLower Then
                                    IS_station_stheadline_belongsto = True
                                    ixj = i 'stationnumber
                                    Exit For
                                End If
                            Else
                                If stationnames_array(i) = fieldarray(rs.StationID_Column) Then
                                    IS_station_stheadline_belongsto = True
                                    ixj = i 'stationnumber
                                    Exit For
                                End If
                            End If
                        Next i
                        If IS_station_stheadline_belongsto Then
                            field20array(1, lenrainydataarray) = longitude_array(1, ixj)
                            field20array(2, lenrainydataarray) = longitude_array(2, ixj)
                            field20array(3, lenrainydataarray) = longitude_array(3, ixj)
                        End If
                    End If
                End While
            Catch ex As Exception
                ErrorMessage = "The rainfall data could not be read at data line " & lenrainydataarray & ". Please check the station data file."
                sr.Close()
                Exit Function
            End Try
            sr.Close()
        End If
        sr.Close()
        'Date bracket
        Dim daysinbracket As Integer
        dtct = 0
        ' In the daily and pentad modes, the bracket's Dekad field carries the day or pentad
        ' number, so it is copied into the matching date type.
        If anIREstructure.IRE_DAY Then
            bracketdayfrom.Day = anIREstructure.DATEBRACKETfrom.Dekad
            bracketdayfrom.Month = anIREstructure.DATEBRACKETfrom.Month
            bracketdayfrom.Year = anIREstructure.DATEBRACKETfrom.Year
            bracketdayto.Day = anIREstructure.DATEBRACKETto.Dekad
            bracketdayto.Month = anIREstructure.DATEBRACKETto.Month
            bracketdayto.Year = anIREstructure.DATEBRACKETto.Year
        ElseIf anIREstructure.IRE_PENTAD Then
            bracketpentadfrom.Pentad = anIREstructure.DATEBRACKETfrom.Dekad
            bracketpentadfrom.Month = anIREstructure.DATEBRACKETfrom.Month
            bracketpentadfrom.Year = anIREstructure.DATEBRACKETfrom.Year
            bracketpentadto.Pentad = anIREstructure.DATEBRACKETto.Dekad
            bracketpentadto.Month = anIREstructure.DATEBRACKETto.Month
            bracketpentadto.Year = anIREstructure.DATEBRACKETto.Year
        ElseIf anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
            bracketmonthfrom.Month = anIREstructure.DATEBRACKETfrom.Month
            bracketmonthfrom.Year = anIREstructure.DATEBRACKETfrom.Year
            latestmonth.Month = anIREstructure.DATEBRACKETto.Month
            latestmonth.Year = anIREstructure.DATEBRACKETto.Year
        End If
        ' daysinbracket is the number of steps between the bracket ends. The loop below runs k
        ' from 0 to it inclusive, so both ends get a step: if Subtract2Dekads returns 2, dekads k
        ' = 0, 1 and 2 are written.
        If anIREstructure.IRE_DAY Then
            daysinbracket = Subtract2Days(bracketdayto, bracketdayfrom)
        ElseIf anIREstructure.IRE_PENTAD Then
            daysinbracket = Subtract2Pentads(bracketpentadto, bracketpentadfrom)
        ElseIf anIREstructure.IRE_DEKAD Then
            daysinbracket = Subtract2Dekads(bracketdtto, bracketdtfrom)
        ElseIf anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
            daysinbracket = Subtract2Months(bracketdtto, bracketdtfrom)
        End If
        ' The output folder is created when missing. If creation fails, the call ends before any
        ' file is written, with the reason appended to ErrorMessage.
        If Not IO.Directory.Exists(outDir) Then
            Try
                IO.Directory.CreateDirectory(outDir)
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "The directory " & outDir & " for the stations could not be created."
                Exit Function
            End Try

        End If
        Dim filestreamout As IO.FileStream
        Dim sw As IO.StreamWriter
        Dim outfile As String
        Dim dekadtimeimage() As String
        ReDim dekadtimeimage(0)
        Dim tempdtimagestr() As String
        ' Each step builds an image in tempdtimagestr. Slot 0 holds a BEGIN line, slots 1 to dtct
        ' hold one line per station with a value, and the last slot holds an END line with the
        ' count.
        For k = 0 To daysinbracket


            ReDim tempdtimagestr(0)
            ' aday is the row of rainydataarray for this step: the day of the month in the daily
            ' mode, the values returned by YMP2PT or YMK2EK for pentads and dekads, and the month
            ' number in the monthly modes.
            If anIREstructure.IRE_DAY Then
                dekdate = AddDays(bracketdayfrom, k)
                aday = dekdate.Day
                tempdtimagestr(0) = "BEGIN DAY " & dekdate.Year & "/" & dekdate.Month & "/" & dekdate.Day
            ElseIf anIREstructure.IRE_PENTAD Then
                pentaddate = AddPentads(bracketpentadfrom, k)
                aday = YMP2PT(pentaddate)
                tempdtimagestr(0) = "BEGIN PENTAD " & pentaddate.Year & "/" & pentaddate.Month & "/" & pentaddate.Pentad
            ElseIf anIREstructure.IRE_DEKAD Then
                jdekdate = AddDekads(bracketdtfrom, k)
                aday = YMK2EK(jdekdate)
                tempdtimagestr(0) = "BEGIN DEKAD " & jdekdate.Year & "/" & jdekdate.Month & "/" & jdekdate.Dekad
            ElseIf anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
                monthdate = AddMonths(bracketmonthfrom, k)
                aday = monthdate.Month
                tempdtimagestr(0) = "BEGIN MONTH " & monthdate.Year & "/" & monthdate.Month
            End If

            dtct = 0
            ' Outside the daily mode, each record covers a whole year of one station, so only the
            ' year is compared. Records whose value for this period is missing produce no line.
            If anIREstructure.IRE_PENTAD Or anIREstructure.IRE_DEKAD Or anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
                For i = 1 To lenrainydataarray
                    If anIREstructure.IRE_PENTAD Then
                        If year_array(i) = pentaddate.Year Then
                            If rainydataarray(aday, i) <> missval Then
                                dtct = dtct + 1
                                ReDim Preserve tempdtimagestr(dtct)
                                tempdtimagestr(dtct) = stationid_array(i) & delim_char & field20array(1, i) & delim_char & field20array(2, i) & delim_char & rainydataarray(aday, i)
                            End If
                        End If
                    ElseIf anIREstructure.IRE_DEKAD Then
                        If year_array(i) = jdekdate.Year Then
                            If rainydataarray(aday, i) <> missval Then
                                dtct = dtct + 1
                                ReDim Preserve tempdtimagestr(dtct)
                                tempdtimagestr(dtct) = stationid_array(i) & delim_char & field20array(1, i) & delim_char & field20array(2, i) & delim_char & rainydataarray(aday, i)
                            End If
                        End If
                    ElseIf anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
                        If year_array(i) = monthdate.Year Then
                            If rainydataarray(aday, i) <> missval Then
                                dtct = dtct + 1
                                ReDim Preserve tempdtimagestr(dtct)
                                tempdtimagestr(dtct) = stationid_array(i) & delim_char & field20array(1, i) & delim_char & field20array(2, i) & delim_char & rainydataarray(aday, i)
                            End If
                        End If
                    End If
                Next ' go to next i
                ReDim Preserve tempdtimagestr(dtct + 1)
                If anIREstructure.IRE_DEKAD Then
                    tempdtimagestr(dtct + 1) = "END DEKAD " & dtct
                ElseIf anIREstructure.IRE_PENTAD Then
                    tempdtimagestr(dtct + 1) = "END PENTAD " & dtct
                ElseIf anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
                    tempdtimagestr(dtct + 1) = "END MONTH " & dtct
                End If
                atvi = dekadtimeimage.Length
                ' A length above 2 means at least one station line sits between the BEGIN and END
                ' slots. Steps with no data write no file and add no name.
                If tempdtimagestr.Length > 2 Then
                    If outDir <> "" Then
                        If anIREstructure.IRE_DEKAD Then
                            outfile = MakeDekadDateFileName(outdateformat, jdekdate, outprefix, outsuffix)
                        ElseIf anIREstructure.IRE_PENTAD Then
                            outfile = MakePentadDateFileName(outdateformat, pentaddate, outprefix, outsuffix)
                        ElseIf anIREstructure.IRE_MONTH Or anIREstructure.IRE_MONTHTODEKAD Then
                            outfile = MakeMonthDateFileName(outdateformat, monthdate, outprefix, outsuffix)
                        End If
                        ' FileMode.Create overwrites any file of the same name. Only slots 1 to
                        ' Length-2 are written, so the BEGIN and END lines never reach the file.
                        filestreamout = New IO.FileStream(outDir & outfile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                        sw = New IO.StreamWriter(filestreamout)
                        filect = filect + 1
                        ReDim Preserve tempdekadfiles(filect)
                        tempdekadfiles(filect) = outfile
                        For i = 1 To tempdtimagestr.Length - 2
                            sw.WriteLine(tempdtimagestr(i))
                        Next
                        sw.Close()
                    End If
                End If
            ElseIf anIREstructure.IRE_DAY Then
                ' Daily records cover one month of one station, so the record must match both the
                ' year and the month of the step's date before its value for that day is listed.
                dtct = 0
                For i = 1 To lenrainydataarray
                    If year_array(i) = dekdate.Year And month_array(i) = dekdate.Month Then
                        If rainydataarray(aday, i) <> missval Then
                            dtct = dtct + 1
                            ReDim Preserve tempdtimagestr(dtct)
                            tempdtimagestr(dtct) = stationid_array(i) & delim_char & field20array(1, i) & delim_char & field20array(2, i) & delim_char & rainydataarray(aday, i)
                        End If
                    End If
                Next ' go to next i
                ReDim Preserve tempdtimagestr(dtct + 1)
                tempdtimagestr(dtct + 1) = "END DAY " & dtct
                atvi = dekadtimeimage.Length
                If tempdtimagestr.Length > 2 Then
                    If outDir <> "" Then

                        outfile = MakeDateFileName(outdateformat, dekdate, outprefix, outsuffix)
                        filestreamout = New IO.FileStream(outDir & outfile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                        sw = New IO.StreamWriter(filestreamout)
                        filect = filect + 1
                        ReDim Preserve tempdekadfiles(filect)
                        tempdekadfiles(filect) = outfile
                        For i = 1 To tempdtimagestr.Length - 2
                            sw.WriteLine(tempdtimagestr(i))
                        Next
                        sw.Close()
                    End If
                End If
            End If
        Next

        'Monthly grid: the three dekads of each month are written together.
        If anIREstructure.IRE_MONTHGRIDTODEKAD Then
            Dim filestreamout33 As IO.FileStream
            Dim sw33 As IO.StreamWriter
            Dim i1, i2, i3 As Integer
            ReDim dekadtimeimage(0)
            Dim dtimtostr As String
            dtimtostr = "yyyymm"
            ' k walks the bracket in dekads. The inner loop advances to the next first dekad of a
            ' month, and a month is used only when all three of its dekads lie inside the bracket
            ' (k + 2 <= daysinbracket).
            k = 0
            While k <= daysinbracket
                jdekdate = AddDekads(bracketdtfrom, k)
                While jdekdate.Dekad <> 1
                    k = k + 1
                    jdekdate = AddDekads(bracketdtfrom, k)
                End While
                If jdekdate.Dekad = 1 And k + 2 <= daysinbracket Then
                    monthdate.Year = jdekdate.Year
                    monthdate.Month = jdekdate.Month
                    ' The three dekads of the month are consecutive rows of rainydataarray,
                    ' starting at the row YMK2EK returns for the month's first dekad.
                    i1 = YMK2EK(jdekdate) 'first dekad of the month
                    i2 = i1 + 1
                    i3 = i1 + 2
                    k = k + 3 'skip the three dekads of the month
                    ReDim tempdtimagestr(0)
                    tempdtimagestr(0) = "BEGIN MONTH " & jdekdate.Year & "/" & jdekdate.Month
                    dtct = 0
                    For i = 1 To lenrainydataarray
                        If year_array(i) = jdekdate.Year Then
                            ' A station is listed only when all three dekads of the month have
                            ' values. A single missing dekad drops the station from that month.
                            If rainydataarray(i1, i) <> missval And rainydataarray(i2, i) <> missval And rainydataarray(i3, i) <> missval Then
                                dtct = dtct + 1
                                ReDim Preserve tempdtimagestr(dtct)
                                tempdtimagestr(dtct) = field20array(1, i) & delim_char & field20array(2, i) & delim_char & rainydataarray(i1, i) & delim_char & rainydataarray(i2, i) & delim_char & rainydataarray(i3, i)
                            End If
                        End If
                    Next ' go to next i
                    ReDim Preserve tempdtimagestr(dtct + 1)
                    tempdtimagestr(dtct + 1) = "END MONTH " & dtct
                    atvi = dekadtimeimage.Length
                    If tempdtimagestr.Length > 2 Then
                        ' For monthly date formats, or in the month-to-dekad mode, each month goes
                        ' to its own file named with the fixed yyyymm format. Otherwise the whole
                        ' image, including the BEGIN and END lines, is appended to dekadtimeimage.
                        If dateformat.ToLower = "yyyymm" Or dateformat.ToLower = "yymm" Or dateformat.ToLower = "yyyym" Or dateformat.ToLower = "yym" Or dateformat.ToLower = "mm" Or dateformat.ToLower = "m" Or anIREstructure.IRE_MONTHTODEKAD Then
                            If outDir <> "" Then

                                outfile = MakeMonthDateFileName(dtimtostr, monthdate, outprefix, outsuffix)
                                filestreamout33 = New IO.FileStream(outDir & outfile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                                sw33 = New IO.StreamWriter(filestreamout33)
                                filect = filect + 1
                                ReDim Preserve tempdekadfiles(filect)
                                tempdekadfiles(filect) = outfile

                                For i = 1 To tempdtimagestr.Length - 2
                                    sw33.WriteLine(tempdtimagestr(i))
                                Next
                                sw33.Close()
                            End If
                        Else
                            ' The image is copied in at offset atvi, the current length. For
                            ' example, with atvi = 1 and a 4-slot image, slots 1 to 4 are filled
                            ' after the resize.
                            ReDim Preserve dekadtimeimage(atvi + tempdtimagestr.Length)
                            For i = atvi To atvi + tempdtimagestr.GetUpperBound(0)
                                dekadtimeimage(i) = tempdtimagestr(i - atvi)
                            Next
                        End If
                    End If
                Else
                    ' When no complete month fits the rest of the bracket, k is pushed past the
                    ' end, which ends the outer loop.
                    k = k + 3
                End If
            End While
        End If
        ' dekadtimeimage keeps its single empty slot unless the monthly grid path appended images.
        ' The written files themselves are reported through tempdekadfiles.
        Return dekadtimeimage
    End Function

End Module
