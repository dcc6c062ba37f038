' Turns text arguments and batch-file blocks into settings records for importing data and for
' automatic downloads. ReadImportData turns keyword arguments into an ImportDataSettings and picks
' a target folder under the analysis region's data folder. WriteDefaultAutoDownLoadBatchFile picks
' an FTP data region, asks GetDataParamsInFTPregion for that region's distinct parameters, and
' writes a DOWNLOAD block to autodownload.gbl. readDownloadBatchCommand reads such a block back
' into DownloadOptions, first calling Set_Now_KeyWords so that date keywords such as
' NOWDEKADMINUS1$ resolve to the current dates. Both readers clear the shared ErrorMessage, and
' Set_Now_KeyWords rewrites the shared KEYWORDS array.
Imports System.IO
Imports System.io.StreamReader
Imports Ionic.Zip
Imports gisfunctions
Partial Module WRSI

    ''' <summary>
    ''' Arguments are scanned in order, so a later keyword overrides an earlier one. The five
    ''' data-type keywords clear each other, so only the last one stays set. For example, "ppt
    ''' dekadal file x.zip" yields IsPPT, TimeInterval Dekad and ImportFileName "x.zip".
    ''' </summary>
    Public Function ReadImportData(ByRef aholder As String) As ImportDataSettings
        ErrorMessage = ""
        Dim impt As New ImportDataSettings
        Dim d As Integer
        Dim stv As Boolean = True
        Dim rset As RegionSet
        Dim reset As Boolean = False
        Dim startafter As Integer
        Dim args() As String = FixLineArguments(aholder, True)
        For d = 0 To args.GetUpperBound(0)
            Dim adstr As String = args(d).ToLower
            If adstr = "dekadal" Then
                impt.TimeInterval = TimeInterval.Dekad
            ElseIf adstr = "pentadal" Then
                impt.TimeInterval = TimeInterval.Pentad
            ElseIf adstr = "daily" Then
                impt.TimeInterval = TimeInterval.Day
            ElseIf adstr = "monthly" Then
                impt.TimeInterval = TimeInterval.Month
            ElseIf adstr = "ppt" Then
                impt.IsPPT = True
                impt.IsPET = False
                impt.IsSOS = False
                impt.IsWRSIstatic = False
                impt.IsNDVI = False
            ElseIf adstr = "pet" Then
                impt.IsPPT = False
                impt.IsPET = True
                impt.IsSOS = False
                impt.IsWRSIstatic = False
                impt.IsNDVI = False
            ElseIf adstr = "sos" Then
                impt.IsPPT = False
                impt.IsPET = False
                impt.IsSOS = True
                impt.IsWRSIstatic = False
                impt.IsNDVI = False
            ElseIf adstr = "static" Then
                impt.IsPPT = False
                impt.IsPET = False
                impt.IsSOS = False
                impt.IsWRSIstatic = True
                impt.IsNDVI = False
            ElseIf adstr = "ndvi" Then
                impt.IsPPT = False
                impt.IsPET = False
                impt.IsSOS = False
                impt.IsWRSIstatic = False
                impt.IsNDVI = True
            ElseIf adstr = "file" Then
                ' A "file" keyword in the last position has no following argument and leaves
                ' ImportFileName unchanged.
                If d < args.GetUpperBound(0) Then impt.ImportFileName = args(d + 1)
            End If
        Next
        ' The destination always comes from the region named in UserModelSettings.AnalysisRegion,
        ' not from the arguments.
        rset = ReadARegion(UserModelSettings.AnalysisRegion)
        ' PET is tested before PPT. Each of them only gets a folder for dekad, pentad or day, so a
        ' monthly PET or PPT import leaves ImportToFolder unset. SOS, static and NDVI ignore the
        ' interval; for example, "pet daily" gives WRSIDataFolder & "Daily\PET\".
        If impt.IsPET And impt.TimeInterval = TimeInterval.Dekad Then
            impt.ImportToFolder = rset.WRSIDataFolder & "PET\"
        ElseIf impt.IsPET And impt.TimeInterval = TimeInterval.Pentad Then
            impt.ImportToFolder = rset.WRSIDataFolder & "\Pentadal\PET\"
        ElseIf impt.IsPET And impt.TimeInterval = TimeInterval.Day Then
            impt.ImportToFolder = rset.WRSIDataFolder & "Daily\PET\"
        ElseIf impt.IsPPT And impt.TimeInterval = TimeInterval.Dekad Then
            impt.ImportToFolder = rset.WRSIDataFolder & "\PPT\"
        ElseIf impt.IsPPT And impt.TimeInterval = TimeInterval.Pentad Then
            impt.ImportToFolder = rset.WRSIDataFolder & "\Pentadal\PPT\"
        ElseIf impt.IsPPT And impt.TimeInterval = TimeInterval.Day Then
            impt.ImportToFolder = rset.WRSIDataFolder & "\Daily\PPT\"
        ElseIf impt.IsSOS Then
            impt.ImportToFolder = rset.WRSIDataFolder & "\SOS\"
        ElseIf impt.IsWRSIstatic Then
            impt.ImportToFolder = rset.WRSIDataFolder & "\static\"
        ElseIf impt.IsNDVI Then
            impt.ImportToFolder = rset.WRSIDataFolder & "\NDVI\"
        End If
        Return impt
    End Function
    ''' <summary>
    ''' With an empty name, the last region flagged isDefault is used. With a name, the first
    ''' case-exact RegionName match is used, falling back to the default when none matches. If no
    ''' region qualifies, useregionind stays 0. The scans start at index 1, so element 0 is only
    ''' reached through that fallback.
    ''' </summary>
    Public Function WriteDefaultAutoDownLoadBatchFile(Optional ByVal ftpregionname As String = "", Optional ByVal adataduration As DataDuration = DataDuration.Dekad, Optional ByVal overwrite As Boolean = False)
        ' Static, so the flag persists across calls. It lets the Catch path rebuild the file only
        ' once instead of recursing on repeated failures.
        Static retrying As Boolean
        Try
            Dim autodownfilename As String = ProgramSettingsFilesDirectory & "autodownload.gbl"
            Dim d As Integer

            Dim ftpdataregion() As FTPDataRegion = WRSI.ReadFTPDataRegionsFile
            Dim regiondefaultname() As String
            Dim usefulstr As String
            Dim regioncouldnotbefound As Boolean

            Dim useregionind As Integer
            If ftpregionname = "" Then
                For d = 1 To ftpdataregion.GetUpperBound(0)
                    If ftpdataregion(d).isDefault Then
                        useregionind = d
                    End If
                Next
            Else
                For d = 1 To ftpdataregion.GetUpperBound(0)
                    If ftpdataregion(d).RegionName = ftpregionname Then
                        useregionind = d
                        ' Despite its name, this flag is set True when the region is found; False
                        ' below means no match.
                        regioncouldnotbefound = True
                        Exit For
                    End If
                Next
                If regioncouldnotbefound = False Then
                    For d = 1 To ftpdataregion.GetUpperBound(0)
                        If ftpdataregion(d).isDefault Then
                            useregionind = d
                        End If
                    Next
                End If
            End If
            ' If no zip info in the region has this duration, regiondata is Nothing, GetUpperBound
            ' throws, and the Catch path runs.
            Dim regiondata() As String = GetDataParamsInFTPregion(ftpdataregion(useregionind), adataduration)
            ' For a region X with parameters PPT and PET, the text is BEGIN DOWNLOAD, DATAREGION
            ' X, DATAPARAMETERS PPT PET, the date bracket, DATADURATION Dekad, OVERWRITE False,
            ' END DOWNLOAD, one per line. readDownloadBatchCommand parses this layout.
            usefulstr = "BEGIN DOWNLOAD" & vbNewLine
            usefulstr &= "  DATAREGION " & ftpdataregion(useregionind).RegionName & vbNewLine
            usefulstr &= "  DATAPARAMETERS "
            For d = 1 To regiondata.GetUpperBound(0)
                usefulstr &= regiondata(d) & " "
            Next
            usefulstr &= vbNewLine
            ' The bracket is written as fixed keyword text whatever the duration. It is only
            ' turned into dates when read back, after Set_Now_KeyWords has filled the keywords.
            usefulstr &= "  DATEBRACKET FROM NOWDEKADMINUS1$ SUBTRACT 1" & vbNewLine
            usefulstr &= "  DATADURATION " & adataduration.ToString & vbNewLine
            usefulstr &= "  OVERWRITE " & overwrite & vbNewLine
            usefulstr &= "END DOWNLOAD" & vbNewLine
            ' FileMode.Create truncates any existing autodownload.gbl, so each call replaces the
            ' whole file with one block.
            Using fst As New FileStream(autodownfilename, FileMode.Create, FileAccess.ReadWrite)
                Using sr As New StreamWriter(fst)
                    sr.Write(usefulstr)
                    sr.Close()
                End Using
            End Using
        Catch ex As Exception
            ' On a failure, the regions file is rewritten with defaults and the batch file is
            ' rebuilt once with default arguments. The requested region, duration and overwrite values
            ' are dropped.
            If Not retrying Then
                retrying = True
                Try
                    WRSI.WriteDefaultFTPDataRegionsFile()
                    WriteDefaultAutoDownLoadBatchFile()
                Finally
                    retrying = False
                End Try
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns a 1-based array of the distinct DataParameter values, in first-seen order, from zip
    ''' infos whose Data_Duration equals the requested one. Slot 0 is unused, and the result is
    ''' Nothing if nothing matches. For example, entries (PPT,Dekad), (PET,Dekad), (PPT,Dekad),
    ''' (PPT,Day) with Dekad give {_, PPT, PET}.
    ''' </summary>
    Public Function GetDataParamsInFTPregion(ByVal anftpdataregion As FTPDataRegion, ByVal adataduration As DataDuration) As String()
        Dim reout() As String
        Dim vcount As Integer
        ' Index 0 of ftpzipinfos is never examined.
        For d As Integer = 1 To anftpdataregion.ftpzipinfos.GetUpperBound(0)
            If anftpdataregion.ftpzipinfos(d).zipInfo.Data_Duration = adataduration Then
                If IsNothing(reout) Then
                    ReDim reout(1)
                    reout(1) = anftpdataregion.ftpzipinfos(d).zipInfo.DataParameter
                    vcount = 1
                Else
                    Dim alreadyincluded As Boolean = False
                    For s As Integer = 1 To vcount
                        If anftpdataregion.ftpzipinfos(d).zipInfo.DataParameter = reout(s) Then
                            alreadyincluded = True
                            Exit For
                        End If
                    Next
                    If alreadyincluded = False Then
                        vcount += 1
                        ReDim Preserve reout(vcount)
                        reout(vcount) = anftpdataregion.ftpzipinfos(d).zipInfo.DataParameter
                    End If
                End If
            End If
        Next
        Return reout
    End Function
    ''' <summary>
    ''' Reads lines until one that trims and lowercases to "end download"; that line is parsed
    ''' before the loop test stops. Lines whose first word matches no case, such as BEGIN DOWNLOAD,
    ''' are ignored. If parsing any line sets ErrorMessage, the message is shown and Nothing is
    ''' returned.
    ''' </summary>
    Public Function readDownloadBatchCommand(ByRef aSR As IO.StreamReader) As DownloadOptions
        ErrorMessage = ""
        ' Must run before any DATEBRACKET line is parsed, so that keywords in the bracket resolve
        ' to today's dates.
        Set_Now_KeyWords()
        Dim usr As New DownloadOptions
        Dim s As String = ""
        Dim darg() As String
        Dim loweredargs() As String
        Dim d As Integer
        Dim startafter As Integer
        Dim fdd As DekDate
        Dim edd As DekDate
        Dim fpd As PentadDate
        Dim epd As PentadDate
        Dim fd As ADate
        Dim ed As ADate
        Do Until s.ToLower.Trim.Equals("end download")
            s = aSR.ReadLine
            darg = FixLineArguments(s, True)
            loweredargs = GetLoweredInputArray(darg)
            If ErrorMessage <> "" Then
                MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                Return Nothing
            End If
            Select Case loweredargs(0)
                Case "dataregion"
                    usr.DataRegion = darg(1)
                Case "dataparameters"
                    Dim Ubounddataparameters As Integer = loweredargs.GetUpperBound(0)
                    ' Sized to the line's upper bound, so slot 0 stays empty and the parameters
                    ' sit at 1..n, matching the writer's layout.
                    ReDim usr.DataParameters(Ubounddataparameters)
                    For d = 1 To Ubounddataparameters
                        usr.DataParameters(d) = darg(d)
                    Next
                Case "datebracket"
                    ' All three parsers run on the raw line because DATADURATION may come later in
                    ' the block. The choice among their results waits until the loop ends.
                    GetDekDateBrackets(s, fdd, edd)
                    GetPentadDateBrackets(s, fpd, epd)
                    GetDateBrackets(s, fd, ed)
                Case "dataduration"
                    usr.Data_Duration = GetDataDurationFromString(darg(1))
                Case "overwrite"
                    ' The text "True" or "False" from the file is converted implicitly to the
                    ' Boolean field.
                    usr.Overwrite = darg(1)
            End Select
        Loop
        ' Day copies the parsed dates directly. Dekad and Pentad store the dekad or pentad number
        ' in the Day field, so NumDekads counts in the chosen unit. Any other duration leaves the
        ' dates and count at their defaults.
        If usr.Data_Duration = DataDuration.Day Then
            usr.FromDate = fd
            usr.ToDate = ed
            usr.NumDekads = Subtract2Days(ed, fd)
        ElseIf usr.Data_Duration = DataDuration.Dekad Then
            usr.FromDate.Day = fdd.Dekad
            usr.FromDate.Month = fdd.Month
            usr.FromDate.Year = fdd.Year
            usr.ToDate.Day = edd.Dekad
            usr.ToDate.Month = edd.Month
            usr.ToDate.Year = edd.Year
            usr.NumDekads = Subtract2Dekads(edd, fdd)
        ElseIf usr.Data_Duration = DataDuration.Pentad Then
            usr.FromDate.Day = fpd.Pentad
            usr.FromDate.Month = fpd.Month
            usr.FromDate.Year = fpd.Year
            usr.ToDate.Day = epd.Pentad
            usr.ToDate.Month = epd.Month
            usr.ToDate.Year = epd.Year
            usr.NumDekads = Subtract2Pentads(epd, fpd)
        End If
        Return usr
    End Function
    ''' <summary>
    ''' Sets the Value of each KEYWORDS entry whose key, lowercased, is recognized; index 0 and
    ''' unrecognized keys are left untouched. Dekad values take the form year/MM/dekad with the
    ''' month zero-padded, for example month 3 and dekad 2 give ".../03/2". Only "nowday" pads the
    ''' day; the minus-day keys do not. All year and month keys come from today's dekad, not today's
    ''' date.
    ''' </summary>
    Public Function Set_Now_KeyWords()
        Dim adekad As DekDate = DateFunctions.GetTodaysDekad()
        Dim alag1Dekad As DekDate
        Dim alag2Dekad As DekDate
        Dim alag3Dekad As DekDate

        Dim aday As ADate = DateFunctions.GetTodaysDate
        Dim alag1day As ADate
        Dim alag2day As ADate
        Dim alag3day As ADate
        Dim alag4day As ADate
        Dim alag5day As ADate

        For d As Integer = 1 To KEYWORDS.GetUpperBound(0)
            Select Case KEYWORDS(d).Key.ToString.ToLower
                Case "nowdekad"
                    KEYWORDS(d).Value = "" & adekad.Year & "/" & justify2digitstr(adekad.Month) & "/" & adekad.Dekad
                Case "nowday"
                    KEYWORDS(d).Value = "" & aday.Year & "/" & justify2digitstr(aday.Month) & "/" & justify2digitstr(aday.Day)
                Case "nowdekadminus1"
                    alag1Dekad = DateFunctions.SubtractDekads(adekad, 1)
                    KEYWORDS(d).Value = "" & alag1Dekad.Year & "/" & justify2digitstr(alag1Dekad.Month) & "/" & alag1Dekad.Dekad
                Case "nowdekadminus2"
                    alag2Dekad = DateFunctions.SubtractDekads(adekad, 2)
                    KEYWORDS(d).Value = "" & alag2Dekad.Year & "/" & justify2digitstr(alag2Dekad.Month) & "/" & alag2Dekad.Dekad
                Case "nowdekadminus3"
                    alag3Dekad = DateFunctions.SubtractDekads(adekad, 3)
                    KEYWORDS(d).Value = "" & alag3Dekad.Year & "/" & justify2digitstr(alag3Dekad.Month) & "/" & alag3Dekad.Dekad
                Case "nowdayminus1"
                    alag1day = DateFunctions.SubtractDays(aday, 1)
                    KEYWORDS(d).Value = "" & alag1day.Year & "/" & justify2digitstr(alag1day.Month) & "/" & alag1day.Day
                Case "nowdayminus2"
                    alag2day = DateFunctions.SubtractDays(aday, 2)
                    KEYWORDS(d).Value = "" & alag2day.Year & "/" & justify2digitstr(alag2day.Month) & "/" & alag2day.Day
                Case "nowdayminus3"
                    alag3day = DateFunctions.SubtractDays(aday, 3)
                    KEYWORDS(d).Value = "" & alag3day.Year & "/" & justify2digitstr(alag3day.Month) & "/" & alag3day.Day
                Case "nowdayminus4"
                    alag4day = DateFunctions.SubtractDays(aday, 4)
                    KEYWORDS(d).Value = "" & alag4day.Year & "/" & justify2digitstr(alag4day.Month) & "/" & alag4day.Day
                Case "nowdayminus5"
                    alag5day = DateFunctions.SubtractDays(aday, 5)
                    KEYWORDS(d).Value = "" & alag5day.Year & "/" & justify2digitstr(alag5day.Month) & "/" & alag5day.Day
                Case "nowyear4digits"
                    KEYWORDS(d).Value = "" & adekad.Year
                Case "nowyear4digitsminus1"
                    KEYWORDS(d).Value = "" & adekad.Year - 1
                Case "nowyear2digits"
                    ' Keeps the last two characters of the year text.
                    KEYWORDS(d).Value = Right("" & adekad.Year, 2)
                Case "nowyear"
                    KEYWORDS(d).Value = "" & adekad.Year
                Case "nowmonth"
                    KEYWORDS(d).Value = justify2digitstr(adekad.Month)
            End Select
            If KEYWORDS(d).Key.ToString.ToLower = "nowdekad" Then Continue For
            If KEYWORDS(d).Key.ToString.ToLower = "nowday" Then Continue For
        Next

    End Function

End Module
