' Finds which climate data files exist on disk for a dataset and reports them as dates, years,
' counts and file paths. The file name for any date comes from DateFunctions, using the dataset's
' date format, prefix, suffix and folder, so each method works by building candidate names and
' probing them with File.Exists. GISfuncs.IsBilInRegion decides whether an existing file counts
' for a region. The four GetAvailableDatesFromUserDataset overloads are the base scan: the
' counting methods and the GetMissingDatesFromUserDataset overloads call them and then work on the
' 1-based arrays they return. The other lookups read the five shared WRSI datasets or the options
' file through WRSI.ReadClimateDatasetOptionsFile.
Option Explicit On
Option Strict On

Module Module_GenericDatasetFunctions
    ''' <summary>
    ''' Counts the files of one dataset whether or not they are in region. It picks the time step
    ''' from the date format, runs the matching GetAvailableDatesFromUserDataset scan over the WRSI
    ''' analysis region, and returns the upper bound of the dates array. Because that array is
    ''' filled from index 1, its upper bound equals the number of files found.
    ''' </summary>
    Public Function GetNumDataItemsInADataset(ByVal adataset As ClimateDataset) As Integer
        Dim aday() As ADate, apentad() As PentadDate, amonth() As MonthDate, adekad() As DekDate
        Dim inregion() As Boolean
        Dim numberOfDataItems As Integer = 0
        Dim ati As TimeInterval
        Dim cl(,) As String
        Dim i, j, k, l As Integer
        ' An empty date format skips all scanning, so the method returns 0.
        If adataset.DataDateFormat <> "" Then
            ati = Module_GenericDatasetFunctions.GetTimeIntervalFromDataset(adataset)
            Select Case ati
                Case TimeInterval.Day 'date format is daily
                    Call GetAvailableDatesFromUserDataset(adataset, WRSI.UserModelSettings.AnalysisRegion, inregion, aday)
                    ' Each date array is declared fresh here and stays Nothing when no file is
                    ' found, which leaves the count at 0.
                    If Not IsNothing(aday) Then numberOfDataItems = aday.GetUpperBound(0)
                    ReDim cl(5, numberOfDataItems)
                    For i = 1 To numberOfDataItems
                        cl(1, i) = CStr(aday(i).Year)
                        cl(2, i) = DateFunctions.MM2MMM(aday(i).Month)
                        cl(3, i) = CStr(aday(i).Day)
                        cl(4, i) = CStr(DateFunctions.DMY2JulianDate(aday(i)))
                        If inregion(i) = True Then
                            cl(5, i) = "ok"
                        Else
                            cl(5, i) = "OFF-REGION"
                        End If
                    Next
                Case TimeInterval.Pentad 'date format is monthly separated in pentads
                    Call GetAvailableDatesFromUserDataset(adataset, WRSI.UserModelSettings.AnalysisRegion, inregion, apentad)
                    ' Same count rule as the daily case: pentads are stored from index 1, so the
                    ' upper bound is the number of pentad files.
                    If Not IsNothing(apentad) Then numberOfDataItems = apentad.GetUpperBound(0)
                    ReDim cl(5, numberOfDataItems)
                    For i = 1 To numberOfDataItems
                        cl(1, i) = CStr(apentad(i).Year)
                        cl(2, i) = DateFunctions.MM2MMM(apentad(i).Month)
                        cl(3, i) = CStr(apentad(i).Pentad)
                        cl(4, i) = CStr(DateFunctions.YMP2PT(apentad(i)))
                        If inregion(i) = True Then
                            cl(5, i) = "ok"
                        Else
                            cl(5, i) = "OFF-REGION"
                        End If
                    Next
                Case TimeInterval.Dekad 'date format is monthly separated in dekads
                    Call GetAvailableDatesFromUserDataset(adataset, WRSI.UserModelSettings.AnalysisRegion, inregion, adekad)
                    ' Dekads follow the same 1-based rule, so the upper bound is the dekad file
                    ' count.
                    If Not IsNothing(adekad) Then numberOfDataItems = adekad.GetUpperBound(0)
                    ReDim cl(5, numberOfDataItems)
                    For i = 1 To numberOfDataItems
                        cl(1, i) = CStr(adekad(i).Year)
                        cl(2, i) = DateFunctions.MM2MMM(adekad(i).Month)
                        cl(3, i) = CStr(adekad(i).Dekad)
                        cl(4, i) = CStr(DateFunctions.YMK2EK(adekad(i)))
                        If inregion(i) = True Then
                            cl(5, i) = "ok"
                        Else
                            cl(5, i) = "OFF-REGION"
                        End If
                    Next
                Case TimeInterval.Month 'date format is monthly
                    Call GetAvailableDatesFromUserDataset(adataset, WRSI.UserModelSettings.AnalysisRegion, inregion, amonth)
                    ' Months follow the same 1-based rule, so the upper bound is the month file
                    ' count.
                    If Not IsNothing(amonth) Then numberOfDataItems = amonth.GetUpperBound(0)
                    ReDim cl(5, numberOfDataItems)
                    For i = 1 To numberOfDataItems
                        cl(1, i) = CStr(amonth(i).Year)
                        cl(2, i) = DateFunctions.MM2MMM(amonth(i).Month)
                        cl(3, i) = ""
                        cl(4, i) = ""
                        If inregion(i) = True Then
                            cl(5, i) = "ok"
                        Else
                            cl(5, i) = "OFF-REGION"
                        End If
                    Next
            End Select
        End If
        ' Also reached with 0 when the format matches none of the four time steps, because the
        ' Select Case then has no branch to run.
        Return numberOfDataItems
    End Function

    ''' <summary>
    ''' Adds up the file counts of the datasets currently selected in WRSI for each climate type.
    ''' </summary>
    Public Function GetNumDataItemsInSelectedDatasets() As Integer
        Dim num As Integer = 0
        ' The loop runs over every numeric value from ppt to pet. Each value is mapped to a
        ' dataset by GetSelectedDataset, and GetNumDataItemsInADataset reads that dataset's
        ' DataDateFormat.
        For tt As ClimateDataType = ClimateDataType.ppt To ClimateDataType.pet
            Dim ds As ClimateDataset = Module_GenericDatasetFunctions.GetSelectedDataset(tt)
            num += Module_GenericDatasetFunctions.GetNumDataItemsInADataset(ds)
        Next
        Return num
    End Function

    ''' <summary>
    ''' Adds up the file counts of every dataset listed in the options file, not just the selected
    ''' ones. Each dataset is scanned on disk, so the run time grows with the number of datasets and
    ''' the year range.
    ''' </summary>
    Public Function GetNumTotalDataItemsInAllDatasets() As Integer
        Dim tn As Integer = 0
        ' GetUpperBound is called on the array that is read, so a Nothing result throws here
        ' before any counting.
        Dim adatasets() As ClimateDataset = WRSI.ReadClimateDatasetOptionsFile()
        Dim ubdatasets As Integer = adatasets.GetUpperBound(0)
        For Each adataset As ClimateDataset In adatasets
            Dim bn As Integer = Module_GenericDatasetFunctions.GetNumDataItemsInADataset(adataset)
            tn += bn
        Next
        Return tn
    End Function
    ''' <summary>
    ''' Returns the time step of the WRSI dataset selected for a climate type.
    ''' </summary>
    Public Function GetTimeInterval(ByVal seldatatype As ClimateDataType) As TimeInterval
        Dim ati As TimeInterval
        Select Case seldatatype
            Case ClimateDataType.ppt
                ' Exit Function leaves the implicit return value untouched, so an empty format
                ' gives the default (zero) TimeInterval value. A type outside the five cases gives
                ' that value as well.
                If WRSI.PPTdataset.DataDateFormat = "" Then Exit Function
                ati = Module_GenericDatasetFunctions.GetTimeIntervalFromDataset(WRSI.PPTdataset)
            Case ClimateDataType.tav
                If WRSI.TAVdataset.DataDateFormat = "" Then Exit Function
                ati = Module_GenericDatasetFunctions.GetTimeIntervalFromDataset(WRSI.TAVdataset)
            Case ClimateDataType.tmx
                If WRSI.TMXdataset.DataDateFormat = "" Then Exit Function
                ati = Module_GenericDatasetFunctions.GetTimeIntervalFromDataset(WRSI.TMXdataset)
            Case ClimateDataType.tmn
                If WRSI.TMNdataset.DataDateFormat = "" Then Exit Function
                ati = Module_GenericDatasetFunctions.GetTimeIntervalFromDataset(WRSI.TMNdataset)
            Case ClimateDataType.pet
                If WRSI.PETdataset.DataDateFormat = "" Then Exit Function
                ati = Module_GenericDatasetFunctions.GetTimeIntervalFromDataset(WRSI.PETdataset)
        End Select
        Return ati
    End Function

    ''' <summary>
    ''' Returns the data folder of the selected WRSI dataset for a climate type, always ending in a
    ''' backslash, so callers can append a file name directly.
    ''' </summary>
    Public Function GetDataFolder(ByVal seldatatype As ClimateDataType) As String
        Dim datafo As String = ""
        Dim ati As TimeInterval
        Select Case seldatatype
            Case ClimateDataType.ppt
                datafo = WRSI.PPTdataset.DataFolder
            Case ClimateDataType.tav
                datafo = WRSI.TAVdataset.DataFolder
            Case ClimateDataType.tmx
                datafo = WRSI.TMXdataset.DataFolder
            Case ClimateDataType.tmn
                datafo = WRSI.TMNdataset.DataFolder
            Case ClimateDataType.pet
                datafo = WRSI.PETdataset.DataFolder
            Case Else
                ' For an unknown type the result is Nothing, the default of a String function, not
                ' an empty string.
                Exit Function
        End Select
        ' An empty folder also returns Nothing rather than a lone backslash.
        If datafo = "" Then Exit Function
        If Not datafo.EndsWith("\") Then datafo += "\"
        Return datafo
    End Function

    ''' <summary>
    ''' Looks up a dataset by name in the options file. The file is read again on every call.
    ''' </summary>
    Public Function GetClimateDatasetFromDatasetName(ByVal datasetname As String) As ClimateDataset
        Dim adatasets() As ClimateDataset = WRSI.ReadClimateDatasetOptionsFile()
        For Each adataset As ClimateDataset In adatasets
            ' The first match in file order wins, so later datasets with the same name are never
            ' returned.
            If adataset.DatasetName = datasetname Then Return adataset
        Next
        ' No match gives Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Maps a climate type to one of the five shared WRSI datasets. For any other value adataset is
    ''' never assigned, and its default is returned.
    ''' </summary>
    Public Function GetSelectedDataset(ByVal seldatatype As ClimateDataType) As ClimateDataset
        Dim adataset As ClimateDataset
        Select Case seldatatype
            Case ClimateDataType.ppt
                adataset = WRSI.PPTdataset
            Case ClimateDataType.tav
                adataset = WRSI.TAVdataset
            Case ClimateDataType.tmx
                adataset = WRSI.TMXdataset
            Case ClimateDataType.tmn
                adataset = WRSI.TMNdataset
            Case ClimateDataType.pet
                adataset = WRSI.PETdataset
        End Select
        Return adataset
    End Function

    ''' <summary>
    ''' Classifies a date format into a time step. The four tests all run in order, so when a format
    ''' passes more than one test the last passing test decides: Monthly overrides Pentadal, which
    ''' overrides Dekadal, which overrides Day.
    ''' </summary>
    Public Function GetTimeIntervalFromDataset(ByVal adataset As ClimateDataset) As TimeInterval
        Dim ati As TimeInterval
        ' If no test passes, ati keeps the default (zero) TimeInterval value.
        If DateFunctions.IsDateFormatDaily(adataset.DataDateFormat) = True Then ati = TimeInterval.Day 'date format is daily
        If DateFunctions.IsDateFormatDekadal(adataset.DataDateFormat) = True Then ati = TimeInterval.Dekad 'date format is monthly separated in dekads
        If DateFunctions.IsDateFormatPentadal(adataset.DataDateFormat) = True Then ati = TimeInterval.Pentad 'date format is monthly separated in pentads
        If DateFunctions.IsDateFormatMonthly(adataset.DataDateFormat) = True Then ati = TimeInterval.Month 'date format is monthly
        Return ati
    End Function

    ''' <summary>
    ''' Lists the years that have at least one data file, without any region check. It probes every
    ''' period of every year in a fixed range and stops probing a year at its first hit.
    ''' </summary>
    Public Function GetAllYearsFromUserDataset(ByVal adataset As ClimateDataset) As Integer()
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim isdaily As Boolean = DateFunctions.IsDateFormatDaily(adataset.DataDateFormat)
        Dim isdekadal As Boolean = DateFunctions.IsDateFormatDekadal(adataset.DataDateFormat)
        Dim ispentadal As Boolean = DateFunctions.IsDateFormatPentadal(adataset.DataDateFormat)
        Dim ismonthly As Boolean = DateFunctions.IsDateFormatMonthly(adataset.DataDateFormat)
        ' Starting at -1 makes the first year found land at index 0, so the result is 0-based,
        ' unlike the 1-based date arrays elsewhere in this module.
        Dim numYes As Integer = -1
        Dim ayear() As Integer
        ' Unlike GetTimeIntervalFromDataset, the first true flag in this ElseIf order decides:
        ' daily, then pentadal, then dekadal, then monthly.
        If isdaily = True Then
            ' Daily years are searched from 1800 to 2200, while the other time steps below search
            ' from 1800 to 2400.
            For i = 1800 To 2200
                Dim leap As Boolean = DateFunctions.IsLeapYear(i)
                For j = 1 To 366
                    ' The day number j and year i are turned into a calendar date using the year's
                    ' leap flag. In a year with 366 days, j = 366 reaches 31 December.
                    Dim aday As ADate = DateFunctions.JdaytoDMY(j, leap, i)
                    Dim offile As String = confn + DateFunctions.MakeDateFileName(adataset.DataDateFormat, aday, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        ' Leaving the inner loop at the first existing file records each year
                        ' once, and years come out in ascending order.
                        Exit For
                    End If
                Next
            Next
            ' ayear was never dimensioned if no file was found, so the result is then Nothing, not
            ' an empty array.
            Return ayear
        ElseIf ispentadal = True Then
            For i = 1800 To 2400
                For j = 1 To 72
                    ' Pentads are numbered 1 to 72 within year i and converted to a pentad date
                    ' before the file name is built.
                    Dim pt As PentadDate = DateFunctions.PT2YMP(j, i)
                    Dim offile As String = confn + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, pt, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        Exit For
                    End If
                Next
            Next
            Return ayear
        ElseIf isdekadal = True Then
            For i = 1800 To 2400
                For j = 1 To 36
                    ' Dekads are numbered 1 to 36 within year i.
                    Dim ek As DekDate = DateFunctions.EK2YMK(j, i)
                    Dim offile As String = confn + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, ek, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        Exit For
                    End If
                Next
            Next
            Return ayear
        ElseIf ismonthly = True Then
            For i = 1800 To 2400
                For j = 1 To 12
                    Dim month As MonthDate = DateFunctions.MakeMonthDate(j, i)
                    Dim offile As String = confn + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, month, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        Exit For
                    End If
                Next
            Next
            Return ayear
        Else 'unknown Time Interval
            ' A format that matches none of the four time steps also gives Nothing.
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Collects, for every year from 1800 to 2200, the file at the same day-of-year position as
    ''' aday, keeping only files that exist and lie in aregion. The result is 0-based in ascending
    ''' year order and is Nothing when nothing qualifies.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateFromUserDataset(ByVal adataset As ClimateDataset, ByVal aday As ADate, ByVal aregion As String) As String()
        'returns the files available at the given day for the various years in the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        For i = 1800 To 2200
            ' The position from DMY2JulianDate(aday) is expanded back into year i with that year's
            ' leap flag. This keeps the same day number in every year even where the calendar date
            ' shifts.
            offile = confn + DateFunctions.MakeDateFileName(adataset.DataDateFormat, DateFunctions.JdaytoDMY(DateFunctions.DMY2JulianDate(aday), DateFunctions.IsLeapYear(i), i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                ' Existence alone is not enough: a file that is present but off-region is left out
                ' of the list.
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Pentad version: YMP2PT turns apentad into its pentad number within the year, and PT2YMP
    ''' rebuilds that number in each year i.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateFromUserDataset(ByVal adataset As ClimateDataset, ByVal apentad As PentadDate, ByVal aregion As String) As String()
        'returns the files available at the given pentad for the various years in the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        For i = 1800 To 2200
            ' Only the year changes across the loop, so one number, for example pentad 10, is
            ' probed in 1800, 1801 and so on up to 2200.
            offile = confn + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, DateFunctions.PT2YMP(DateFunctions.YMP2PT(apentad), i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Dekad version: YMK2EK gives the dekad number within the year, and EK2YMK rebuilds it for
    ''' each year i.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateFromUserDataset(ByVal adataset As ClimateDataset, ByVal adekad As DekDate, ByVal aregion As String) As String()
        'returns the files available at the given dekad for the various years in the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        For i = 1800 To 2200
            offile = confn + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, DateFunctions.EK2YMK(DateFunctions.YMK2EK(adekad), i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Month version: amonth is a plain month number, and MakeMonthDate pairs it with each year i.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateFromUserDataset(ByVal adataset As ClimateDataset, ByVal amonth As Integer, ByVal aregion As String) As String()
        'returns the files available at the given month for the various years in the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        For i = 1800 To 2200
            offile = confn + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, DateFunctions.MakeMonthDate(amonth, i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Like the all-years daily lookup, but only the years in selectedyears are probed, in the
    ''' order given. Duplicate years give duplicate entries.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ByVal adataset As ClimateDataset, ByVal aday As ADate, ByVal selectedyears() As Integer, ByVal aregion As String, Optional ByRef yearsused As Integer() = Nothing) As String()
        'returns the available day for the given day for each of the selected years in the given sub-folder of the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        ' For Each over a Nothing selectedyears array throws a NullReferenceException.
        For Each i As Integer In selectedyears
            offile = confn + DateFunctions.MakeDateFileName(adataset.DataDateFormat, DateFunctions.JdaytoDMY(DateFunctions.DMY2JulianDate(aday), DateFunctions.IsLeapYear(i), i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                    ' yearsused grows in step with validfiles, so yearsused(k) is the year of
                    ' validfiles(k). When nothing qualifies, neither array is touched and
                    ' yearsused keeps whatever the caller passed.
                    ReDim Preserve yearsused(numYes)
                    yearsused(numYes) = i
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Pentad form of the selected-years lookup: the pentad number of apentad is rebuilt in each
    ''' selected year, and yearsused stays index-aligned with the returned files.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ByVal adataset As ClimateDataset, ByVal apentad As PentadDate, ByVal selectedyears() As Integer, ByVal aregion As String, Optional ByRef yearsused As Integer() = Nothing) As String()
        'returns the available pentad for the given pentad for each of the selected years in the given sub-folder of the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        For Each i As Integer In selectedyears
            offile = confn + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, DateFunctions.PT2YMP(DateFunctions.YMP2PT(apentad), i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                    ReDim Preserve yearsused(numYes)
                    yearsused(numYes) = i
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Dekad form of the selected-years lookup, with the same index alignment between the returned
    ''' files and yearsused.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ByVal adataset As ClimateDataset, ByVal adekad As DekDate, ByVal selectedyears() As Integer, ByVal aregion As String, Optional ByRef yearsused As Integer() = Nothing) As String()
        'returns the available dekad for the given dekad for each of the selected years in the given sub-folder of the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        For Each i As Integer In selectedyears
            offile = confn + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, DateFunctions.EK2YMK(DateFunctions.YMK2EK(adekad), i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                    ReDim Preserve yearsused(numYes)
                    yearsused(numYes) = i
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Month form of the selected-years lookup: amonth is paired with each selected year, with the
    ''' same index alignment between the files and yearsused.
    ''' </summary>
    Public Function GetValidFilesForSpecificDateAndSelectedYearsFromUserDataset(ByVal adataset As ClimateDataset, ByVal amonth As Integer, ByVal selectedyears() As Integer, ByVal aregion As String, Optional ByRef yearsused As Integer() = Nothing) As String()
        'returns the available month for the given month for each of the selected years in the given sub-folder of the user-defined data folder
        Dim validfiles() As String
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim offile As String
        Dim numYes As Integer = -1
        For Each i As Integer In selectedyears
            offile = confn + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, DateFunctions.MakeMonthDate(amonth, i), adataset.DataPrefix, adataset.DataSuffix)
            If System.IO.File.Exists(offile) Then
                If GISfuncs.IsBilInRegion(offile, aregion) Then
                    numYes += 1
                    ReDim Preserve validfiles(numYes)
                    validfiles(numYes) = offile
                    ReDim Preserve yearsused(numYes)
                    yearsused(numYes) = i
                End If
            End If
        Next
        Return validfiles
    End Function

    ''' <summary>
    ''' Lists every day between the first and last available file whose file is absent or
    ''' off-region; with no file there is no span and nothing is listed. Results are 1-based. If none
    ''' qualify, MissingDays and offregion are not touched and keep whatever the caller passed in.
    ''' </summary>
    Public Sub GetMissingDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef offregion() As Boolean, ByRef MissingDays() As ADate)
        Dim AvailableDays() As ADate
        Dim inregion() As Boolean
        ' The available-dates scan supplies the ascending list of existing files. Its in-region
        ' flags are not used here, because region is tested again for each date inside the span.
        Call GetAvailableDatesFromUserDataset(adataset, aregion, inregion, AvailableDays)
        If IsNothing(AvailableDays) Then Exit Sub
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bday As ADate
        Dim num As Integer = 0
        ' Entries start at index 1, so the span runs from the earliest to the latest file found,
        ' and gaps before the first or after the last file are never reported.
        Dim diff As Integer = DateFunctions.Subtract2Days(AvailableDays(AvailableDays.GetUpperBound(0)), AvailableDays(1))
        Dim offile As String
        ' Both ends are included. For example, if the first file is 1 January and the last is 10
        ' January, diff is 9 and ten dates are checked. The two end files exist, so they can only
        ' be listed if they are off-region.
        For i = 0 To diff
            bday = DateFunctions.AddDays(AvailableDays(1), i)
            offile = confn + DateFunctions.MakeDateFileName(adataset.DataDateFormat, bday, adataset.DataPrefix, adataset.DataSuffix)
            If Not System.IO.File.Exists(offile) Then
                'file on that date does not exist
                num += 1
                ReDim Preserve MissingDays(num)
                ' The new offregion slot keeps its default of False, which marks this date as
                ' absent rather than off-region.
                ReDim Preserve offregion(num)
                MissingDays(num) = bday
            ElseIf System.IO.File.Exists(offile) Then
                'file exists but is it within our region ?
                If Not GISfuncs.IsBilInRegion(offile, aregion) Then
                    'file is off-region
                    num += 1
                    ReDim Preserve MissingDays(num)
                    ReDim Preserve offregion(num)
                    MissingDays(num) = bday
                    ' True marks a file that exists but lies outside aregion, which is how callers
                    ' tell the two kinds of gap apart.
                    offregion(num) = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as the daily version, stepping by pentad between the first and last available pentad;
    ''' the same empty-dataset rule and 1-based layout apply.
    ''' </summary>
    Public Sub GetMissingDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef offregion() As Boolean, ByRef MissingPentads() As PentadDate)
        Dim AvailablePentads() As PentadDate
        Dim inregion() As Boolean
        ' The pentad scan returns pentads in ascending order, so index 1 is the earliest and the
        ' upper bound the latest.
        Call GetAvailableDatesFromUserDataset(adataset, aregion, inregion, AvailablePentads)
        If IsNothing(AvailablePentads) Then Exit Sub
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bday As PentadDate
        Dim num As Integer = 0
        ' The loop steps from 0 to diff through AddPentads, so both the first and the last pentad
        ' are checked.
        Dim diff As Integer = DateFunctions.Subtract2Pentads(AvailablePentads(AvailablePentads.GetUpperBound(0)), AvailablePentads(1))
        Dim offile As String
        For i = 0 To diff
            bday = DateFunctions.AddPentads(AvailablePentads(1), i)
            offile = confn + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, bday, adataset.DataPrefix, adataset.DataSuffix)
            If Not System.IO.File.Exists(offile) Then
                'file on that date does not exist
                num += 1
                ReDim Preserve MissingPentads(num)
                ReDim Preserve offregion(num)
                MissingPentads(num) = bday
            ElseIf System.IO.File.Exists(offile) Then
                'file exists but is it within our region ?
                If Not GISfuncs.IsBilInRegion(offile, aregion) Then
                    'file is off-region
                    num += 1
                    ReDim Preserve MissingPentads(num)
                    ReDim Preserve offregion(num)
                    MissingPentads(num) = bday
                    offregion(num) = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as the daily version, stepping by dekad.
    ''' </summary>
    Public Sub GetMissingDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef offregion() As Boolean, ByRef MissingDekads() As DekDate)
        Dim AvailableDekads() As DekDate
        Dim inregion() As Boolean
        ' The dekad scan likewise gives ascending dekads, so index 1 and the upper bound bound the
        ' span that is checked.
        Call GetAvailableDatesFromUserDataset(adataset, aregion, inregion, AvailableDekads)
        If IsNothing(AvailableDekads) Then Exit Sub
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bday As DekDate
        Dim num As Integer = 0
        ' Subtract2Dekads gives the number of steps from the first to the last dekad, and
        ' AddDekads walks them one at a time.
        Dim diff As Integer = DateFunctions.Subtract2Dekads(AvailableDekads(AvailableDekads.GetUpperBound(0)), AvailableDekads(1))
        Dim offile As String
        For i = 0 To diff
            bday = DateFunctions.AddDekads(AvailableDekads(1), i)
            offile = confn + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, bday, adataset.DataPrefix, adataset.DataSuffix)
            If Not System.IO.File.Exists(offile) Then
                'file on that date does not exist
                num += 1
                ReDim Preserve MissingDekads(num)
                ReDim Preserve offregion(num)
                MissingDekads(num) = bday
            ElseIf System.IO.File.Exists(offile) Then
                'file exists but is it within our region ?
                If Not GISfuncs.IsBilInRegion(offile, aregion) Then
                    'file is off-region
                    num += 1
                    ReDim Preserve MissingDekads(num)
                    ReDim Preserve offregion(num)
                    MissingDekads(num) = bday
                    offregion(num) = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same as the daily version, stepping by month.
    ''' </summary>
    Public Sub GetMissingDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef offregion() As Boolean, ByRef MissingMonths() As MonthDate)
        Dim AvailableMonths() As MonthDate
        Dim inregion() As Boolean
        ' The month scan gives ascending months, with the earliest at index 1.
        Call GetAvailableDatesFromUserDataset(adataset, aregion, inregion, AvailableMonths)
        If IsNothing(AvailableMonths) Then Exit Sub
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bday As MonthDate
        Dim num As Integer = 0
        ' For example, a span from March to May gives a diff of 2, so three months are checked.
        Dim diff As Integer = DateFunctions.Subtract2Months(AvailableMonths(AvailableMonths.GetUpperBound(0)), AvailableMonths(1))
        Dim offile As String
        For i = 0 To diff
            bday = DateFunctions.AddMonths(AvailableMonths(1), i)
            offile = confn + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, bday, adataset.DataPrefix, adataset.DataSuffix)
            If Not System.IO.File.Exists(offile) Then
                'file on that date does not exist
                num += 1
                ReDim Preserve MissingMonths(num)
                ReDim Preserve offregion(num)
                MissingMonths(num) = bday
            ElseIf System.IO.File.Exists(offile) Then
                'file exists but is it within our region ?
                If Not GISfuncs.IsBilInRegion(offile, aregion) Then
                    'file is off-region
                    num += 1
                    ReDim Preserve MissingMonths(num)
                    ReDim Preserve offregion(num)
                    MissingMonths(num) = bday
                    offregion(num) = True
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans each day of 1800 to 2200 in date order and records every day that has a file, with a
    ''' parallel flag for whether that file lies in aregion. Both arrays are filled from index 1 and
    ''' index 0 is never set. With no files at all, neither ByRef array is touched.
    ''' </summary>
    Public Sub GetAvailableDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef inregion() As Boolean, ByRef AvailableDays() As ADate)
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bday As ADate
        Dim num As Integer = 0
        For i = 1800 To 2200 'for every year
            ' Each year's scan starts from 1 January of year i and adds j days.
            Dim jand As ADate = DateFunctions.MakeDayDate(1, 1, i)
            For j = 0 To 365 'for every date within the year
                bday = DateFunctions.AddDays(jand, j)
                ' Up to 365 steps are taken from 1 January, and in a shorter year the last step
                ' falls in the next year. This test keeps only dates still inside year i.
                If bday.Year = i Then
                    Dim offile As String = confn + DateFunctions.MakeDateFileName(adataset.DataDateFormat, bday, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        'file on that date exists
                        num += 1
                        ' ReDim Preserve on every hit keeps the earlier entries, so AvailableDays
                        ' and inregion always have the same upper bound.
                        ReDim Preserve AvailableDays(num)
                        ' The new flag starts as False and is set to True only if the region test
                        ' passes, so off-region files stay False.
                        ReDim Preserve inregion(num)
                        AvailableDays(num) = bday
                        'file exists but is it within our region ?
                        If GISfuncs.IsBilInRegion(offile, aregion) Then
                            'file is within our study region
                            inregion(num) = True
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Pentad scan with the same 1-based parallel layout. For each year i, candidates are the start
    ''' value built for that year advanced by 1 to 72 pentads, and they are recorded in the order
    ''' probed.
    ''' </summary>
    Public Sub GetAvailableDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef inregion() As Boolean, ByRef AvailablePentads() As PentadDate)
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bpent As PentadDate
        Dim num As Integer = 0
        For i = 1800 To 2200 'for every year
            Dim jp As PentadDate = DateFunctions.MakePentadDate(1, 1, i)
            For j = 1 To 72 'for every pentad within the year
                ' j runs from 1, so the first candidate is one pentad after jp, not jp itself.
                bpent = DateFunctions.AddPentads(jp, j)
                Dim offile As String = confn + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, bpent, adataset.DataPrefix, adataset.DataSuffix)
                If System.IO.File.Exists(offile) Then
                    'file on that date exists
                    num += 1
                    ReDim Preserve AvailablePentads(num)
                    ReDim Preserve inregion(num)
                    AvailablePentads(num) = bpent
                    'file exists but is it within our region ?
                    If GISfuncs.IsBilInRegion(offile, aregion) Then
                        'file is within our study region
                        inregion(num) = True
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Dekad scan with the same layout. Candidates are the start value for year i advanced by 1 to
    ''' 36 dekads.
    ''' </summary>
    Public Sub GetAvailableDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef inregion() As Boolean, ByRef AvailableDekads() As DekDate)
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bdek As DekDate
        Dim num As Integer = 0
        For i = 1800 To 2200 'for every year
            Dim jd As DekDate = DateFunctions.MakeDekDate(1, 1, i)
            For j = 1 To 36 'for every dekad within the year
                ' As in the pentad scan, j starts at 1, so jd itself is never probed.
                bdek = DateFunctions.AddDekads(jd, j)
                Dim offile As String = confn + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, bdek, adataset.DataPrefix, adataset.DataSuffix)
                If System.IO.File.Exists(offile) Then
                    'file on that date exists
                    num += 1
                    ReDim Preserve AvailableDekads(num)
                    ReDim Preserve inregion(num)
                    AvailableDekads(num) = bdek
                    'file exists but is it within our region ?
                    If GISfuncs.IsBilInRegion(offile, aregion) Then
                        'file is within our study region
                        inregion(num) = True
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Month scan with the same layout. Candidates are the start value for year i advanced by 1 to
    ''' 12 months.
    ''' </summary>
    Public Sub GetAvailableDatesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String, ByRef inregion() As Boolean, ByRef AvailableMonths() As MonthDate)
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim bmon As MonthDate
        Dim num As Integer = 0
        For i = 1800 To 2200 'for every year
            Dim jd As MonthDate = DateFunctions.MakeMonthDate(1, i)
            For j = 1 To 12 'for every month within the year
                ' j starts at 1, so the first probe is one month after jd.
                bmon = DateFunctions.AddMonths(jd, j)
                Dim offile As String = confn + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, bmon, adataset.DataPrefix, adataset.DataSuffix)
                If System.IO.File.Exists(offile) Then
                    'file on that date exists
                    num += 1
                    ReDim Preserve AvailableMonths(num)
                    ReDim Preserve inregion(num)
                    AvailableMonths(num) = bmon
                    'file exists but is it within our region ?
                    If GISfuncs.IsBilInRegion(offile, aregion) Then
                        'file is within our study region
                        inregion(num) = True
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the years that have at least one file, ignoring region. It follows the same steps,
    ''' branch order, year ranges and Nothing results as GetAllYearsFromUserDataset.
    ''' </summary>
    Public Function GetYearsWithValidFilesFromUserDatasetIgnoreRegion(ByVal adataset As ClimateDataset) As Integer()
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim isdaily As Boolean = DateFunctions.IsDateFormatDaily(adataset.DataDateFormat)
        Dim isdekadal As Boolean = DateFunctions.IsDateFormatDekadal(adataset.DataDateFormat)
        Dim ispentadal As Boolean = DateFunctions.IsDateFormatPentadal(adataset.DataDateFormat)
        Dim ismonthly As Boolean = DateFunctions.IsDateFormatMonthly(adataset.DataDateFormat)
        ' Starting at -1 makes the result 0-based, one entry per year, in ascending order.
        Dim numYes As Integer = -1
        Dim ayear() As Integer
        If isdaily = True Then
            For i = 1800 To 2200
                Dim leap As Boolean = DateFunctions.IsLeapYear(i)
                For j = 1 To 366
                    Dim aday As ADate = DateFunctions.JdaytoDMY(j, leap, i)
                    Dim offile As String = confn + DateFunctions.MakeDateFileName(adataset.DataDateFormat, aday, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        Exit For
                    End If
                Next
            Next
            Return ayear
        ElseIf ispentadal = True Then
            For i = 1800 To 2400
                For j = 1 To 72
                    Dim pt As PentadDate = DateFunctions.PT2YMP(j, i)
                    Dim offile As String = confn + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, pt, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        Exit For
                    End If
                Next
            Next
            Return ayear
        ElseIf isdekadal = True Then
            For i = 1800 To 2400
                For j = 1 To 36
                    Dim ek As DekDate = DateFunctions.EK2YMK(j, i)
                    Dim offile As String = confn + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, ek, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        Exit For
                    End If
                Next
            Next
            Return ayear
        ElseIf ismonthly = True Then
            For i = 1800 To 2400
                For j = 1 To 12
                    Dim month As MonthDate = DateFunctions.MakeMonthDate(j, i)
                    Dim offile As String = confn + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, month, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        numYes += 1
                        ReDim Preserve ayear(numYes)
                        ayear(numYes) = i
                        Exit For
                    End If
                Next
            Next
            Return ayear
        Else 'unknown Time Interval
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Like the region-free year search, but a year counts only once a file that exists and lies in
    ''' aregion is found. A year whose files are all off-region is left out.
    ''' </summary>
    Public Function GetYearsWithValidFilesFromUserDataset(ByVal adataset As ClimateDataset, ByVal aregion As String) As Integer()
        Dim confn As String = adataset.DataFolder
        If Not confn.EndsWith("\") Then confn += "\"
        Dim isdaily As Boolean = DateFunctions.IsDateFormatDaily(adataset.DataDateFormat)
        Dim isdekadal As Boolean = DateFunctions.IsDateFormatDekadal(adataset.DataDateFormat)
        Dim ispentadal As Boolean = DateFunctions.IsDateFormatPentadal(adataset.DataDateFormat)
        Dim ismonthly As Boolean = DateFunctions.IsDateFormatMonthly(adataset.DataDateFormat)
        Dim numYes As Integer = -1
        Dim ayear() As Integer
        If isdaily = True Then
            For i = 1800 To 2200
                Dim leap As Boolean = DateFunctions.IsLeapYear(i)
                For j = 1 To 366
                    Dim aday As ADate = DateFunctions.JdaytoDMY(j, leap, i)
                    Dim offile As String = confn + DateFunctions.MakeDateFileName(adataset.DataDateFormat, aday, adataset.DataPrefix, adataset.DataSuffix)
                    ' Exit For sits inside the region test, so off-region files do not end a
                    ' year's search. Probing continues through the year until an in-region file is
                    ' found.
                    If System.IO.File.Exists(offile) Then
                        If GISfuncs.IsBilInRegion(offile, aregion) Then
                            numYes += 1
                            ReDim Preserve ayear(numYes)
                            ayear(numYes) = i
                            Exit For
                        End If
                    End If
                Next
            Next
            ' Nothing is returned when no year has an in-region daily file.
            Return ayear
        ElseIf ispentadal = True Then
            For i = 1800 To 2400
                For j = 1 To 72
                    Dim pt As PentadDate = DateFunctions.PT2YMP(j, i)
                    Dim offile As String = confn + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, pt, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        If GISfuncs.IsBilInRegion(offile, aregion) Then
                            numYes += 1
                            ReDim Preserve ayear(numYes)
                            ayear(numYes) = i
                            Exit For
                        End If
                    End If
                Next
            Next
            ' Nothing is returned when no year has an in-region pentad file.
            Return ayear
        ElseIf isdekadal = True Then
            For i = 1800 To 2400
                For j = 1 To 36
                    Dim ek As DekDate = DateFunctions.EK2YMK(j, i)
                    Dim offile As String = confn + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, ek, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        If GISfuncs.IsBilInRegion(offile, aregion) Then
                            numYes += 1
                            ReDim Preserve ayear(numYes)
                            ayear(numYes) = i
                            Exit For
                        End If
                    End If
                Next
            Next
            ' Nothing is returned when no year has an in-region dekad file.
            Return ayear
        ElseIf ismonthly = True Then
            For i = 1800 To 2400
                For j = 1 To 12
                    Dim month As MonthDate = DateFunctions.MakeMonthDate(j, i)
                    Dim offile As String = confn + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, month, adataset.DataPrefix, adataset.DataSuffix)
                    If System.IO.File.Exists(offile) Then
                        If GISfuncs.IsBilInRegion(offile, aregion) Then
                            numYes += 1
                            ReDim Preserve ayear(numYes)
                            ayear(numYes) = i
                            Exit For
                        End If
                    End If
                Next
            Next
            ' Nothing is returned when no year has an in-region monthly file.
            Return ayear
        Else 'unknown Time Interval
            ' An unrecognised date format returns Nothing without probing any file.
            Return Nothing
        End If
    End Function
End Module
