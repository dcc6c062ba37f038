' Handles the OK button of a rainfall summaries form. It checks the chosen region, saves the
' form's choices to a settings file, and then walks each time step between the start and end dates
' to confirm that both the current raster and the long-term average raster exist and cover the
' region. The date fields and check boxes are first joined into one comma-separated string, which
' is also stored in DatesDataString, and then split back to fill the start and end dates for the
' chosen interval. Steps with missing files or files outside the region are collected into 1-based
' lists and reported, and reporting them stops the run. Only when no step is missing or invalid
' are the file lists, dates, mask and display options copied onto a ConsoleWindow's wrapper, which
' is then shown with the process name viewrainfallsummaries.
Imports System.Math
Imports System.IO
Imports System.IO.Directory
Imports System.IO.Path

Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The order of checks decides what is saved. A bad region or a negative step count exits
    ''' before the settings file is written. Missing averages, missing files and invalid extents are
    ''' found after it, so those failures still leave the new settings on disk.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' The same ConsoleWindow is configured throughout. Its thresholds and colour tables are
        ' set first because the settings file below records them.
        Dim con As New ConsoleWindow

        ' These two thresholds split runs into a few, medium and large tier, and each tier gets
        ' its own total and difference colour table below.
        con.wrapper.FewNumDekadsMax = 3
        con.wrapper.MediumNumDekadsMax = 9

        con.wrapper.PctAvgColorTable = ProgramApplicationDataDirectory & "colors\pctavg_green.clr"
        con.wrapper.FewNumDekadsTotalColorTable = ProgramApplicationDataDirectory & "colors\DRFE.CLR"
        con.wrapper.FewNumDekadsDiffColorTable = ProgramApplicationDataDirectory & "colors\RFEDIFF.CLR"

        con.wrapper.MediumNumDekadsTotalColorTable = ProgramApplicationDataDirectory & "colors\DRFE_HIGH.CLR"
        con.wrapper.MediumNumDekadsDiffColorTable = ProgramApplicationDataDirectory & "colors\RFEDIFF_HIGH.CLR"

        con.wrapper.LargeNumDekadsTotalColorTable = ProgramApplicationDataDirectory & "colors\DRFE_VHIGH.CLR"
        con.wrapper.LargeNumDekadsDiffColorTable = ProgramApplicationDataDirectory & "colors\RFEDIFF_VHIGH.CLR"

        ' If nothing is selected, the user's analysis region is tried. The SelectedIndex check
        ' below still decides whether a region is actually available.
        If cmbRegion.SelectedIndex = -1 Then
            cmbRegion.SelectedItem = UserModelSettings.AnalysisRegion
        End If

        Dim StartTime As String
        Dim EndTime As String
        Dim intdatas As String

        Dim INIPath As String = ProgramSettingsFilesDirectory
        Dim inifile As String = INIPath & "rainfallsummaries.ini"

        ' Val turns non-numeric text into 0, so only an explicitly negative count is rejected
        ' here.
        If Val(txtNumDekads.Text) < 0 Then
            MsgBox("Top date should be smaller than bottom date. Re-select dates", vbCritical, "Error")
            Exit Sub
        End If

        If cmbRegion.SelectedIndex <> -1 Then
            Dim theErrors() As String
            ' ReadARegion fills theErrors. Any non-Nothing result counts as failure, and
            ' selectedRegion is cleared so no later code uses a rejected region.
            selectedRegion = WRSI.ReadARegion(cmbRegion.Text, theErrors)
            If Not IsNothing(theErrors) Then
                MsgBox(FormatRegionErrorsForDisplay(cmbRegion.Text, theErrors), vbCritical, "Error: The Selected region is not valid. Select different region")
                cmbRegion.DroppedDown = True
                selectedRegion = Nothing
                Exit Sub
            Else
                ' The header built from the region is kept and handed to the wrapper later as
                ' RainfallAnalysisHeader.
                RainfallAnalysisHeader = GetHeaderFromRegionSet(selectedRegion)
            End If
        Else
            MsgBox("Select a region first", vbCritical)
            cmbRegion.DroppedDown = True
            Exit Sub
        End If

        ' A blank maximum percentage becomes 5000, so the later CDbl conversion has a number to
        ' read.
        If txtMaxPct.Text = "" Then
            txtMaxPct.Text = 5000
        End If

        If chkOutputDefaults.Checked Then
            txtOutputFolder.Text = Settings4Outputs.OutputFolder
        End If


        ' The user's own mask applies only when the chosen region is the user's analysis region
        ' and the user has turned off the default mask. In every other case the region's default
        ' mask name is used.
        If chkMaskDefault.Checked Then
            If cmbRegion.Text = UserModelSettings.AnalysisRegion And _
             UserModelSettings.UseDefaultMask = False Then
                txtMaskFile.Text = UserModelSettings.MaskName
            Else
                txtMaskFile.Text = selectedRegion.defaultMaskName
            End If
        End If

        ' The first three fields are the start period, in the order dekad (or pentad or day),
        ' month, year, taken straight from the combo boxes.
        StartTime = cmbDekadFrom.Text & "," & _
            cmbMonthFrom.Text & "," & _
            cmbYearFrom.Text

        ' The end period follows as fields 3 to 5 and the number of steps as field 6. Because
        ' every field up to index 6 comes before any folder or file path, a comma inside a path
        ' cannot shift the values parsed below.
        EndTime = StartTime & "," & _
            cmbDekadTo.Text & "," & _
            cmbMonthTo.Text & "," & _
            cmbYearTo.Text & "," & _
            txtNumDekads.Text

        ' The check-box flags, output folder, vector file and prefix are appended after the dates.
        ' They are not parsed back from the string in this method.
        intdatas = EndTime & "," & _
            CStr(chkTotal.Checked) & "," & _
            CStr(chkAverage.Checked) & "," & _
            CStr(chkDiffAvg.Checked) & "," & _
            CStr(chkPctAvg.Checked) & "," & _
            txtOutputFolder.Text & "," & _
            txtVectorFile.Text & "," & _
            txtoutputprefix.Text

        ' The shared DatesDataString holds the same text, so other code can read the dates chosen
        ' for this run.
        DatesDataString = intdatas

        Dim datastring As String
        datastring = intdatas

        Dim YYYYMMDDPath As New ConsoleWindow

        Dim emnt As Integer = 0
        Dim avgmissngpth As Boolean = False
        Dim IsQfe As Boolean = False

        Dim MissingPaths As String()
        Dim invalidpath As String()

        Dim currentFiles As String()
        Dim aveFiles As String()
        Dim avenumdaysindekad As Integer()
        Dim totaltimes As Integer

        Dim CurDekadFile As String
        Dim AvgDekadFile As String

        Dim startdate_day As ADate
        Dim enddate_day As ADate
        Dim curdate_day As ADate
        Dim startdate_pen As PentadDate
        Dim enddate_pen As PentadDate
        Dim curdate_pen As PentadDate
        Dim startdate_dek As DekDate
        Dim enddate_dek As DekDate
        Dim curdate_dek As DekDate
        Dim startdate_mon As MonthDate
        Dim enddate_mon As MonthDate
        Dim curdate_mon As MonthDate


        ' Comparing a string with Nothing in Visual Basic treats Nothing as an empty string. The
        ' string always contains the separators, so this branch is taken.
        If Not datastring = Nothing Then

            Dim StrArr() As String = datastring.Split(",")

            ' Only the date structure that matches the selected interval is filled. The others
            ' keep their default values but are still passed to the wrapper later.
            If cmbTimeInterval.SelectedIndex = 0 Then 'day
                startdate_day.Day = Val(StrArr(0))
                startdate_day.Month = Val(StrArr(1))
                startdate_day.Year = Val(StrArr(2))
                enddate_day.Day = Val(StrArr(3))
                enddate_day.Month = Val(StrArr(4))
                enddate_day.Year = Val(StrArr(5))
            ElseIf cmbTimeInterval.SelectedIndex = 1 Then 'pentad
                startdate_pen.Pentad = Val(StrArr(0))
                startdate_pen.Month = Val(StrArr(1))
                startdate_pen.Year = Val(StrArr(2))
                enddate_pen.Pentad = Val(StrArr(3))
                enddate_pen.Month = Val(StrArr(4))
                enddate_pen.Year = Val(StrArr(5))
            ElseIf cmbTimeInterval.SelectedIndex = 2 Then
                startdate_dek.Dekad = Val(StrArr(0))
                startdate_dek.Month = Val(StrArr(1))
                startdate_dek.Year = Val(StrArr(2))
                enddate_dek.Dekad = Val(StrArr(3))
                enddate_dek.Month = Val(StrArr(4))
                enddate_dek.Year = Val(StrArr(5))
            ElseIf cmbTimeInterval.SelectedIndex = 3 Then
                startdate_mon.Month = Val(StrArr(1))
                startdate_mon.Year = Val(StrArr(2))
                enddate_mon.Month = Val(StrArr(4))
                enddate_mon.Year = Val(StrArr(5))
            End If

            ' The step count is inclusive of the start: a value of 2 makes the loops below visit
            ' offsets 0, 1 and 2, which is three periods.
            totaltimes = CInt(StrArr(6))

            Dim totalvalid As Integer = 0
            Dim totalmissing As Integer = 0
            Dim totalinvalid As Integer = 0

            ' The settings file is written and closed here, after the region check but before the
            ' data checks. The settings are therefore saved even when missing or invalid data
            ' stops the run.
            ' FileMode.Create replaces any existing settings file.
            Dim fs As System.IO.FileStream = New System.IO.FileStream(inifile, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
            ' Each setting is written as a keyword and a value. Booleans are concatenated as True
            ' or False, and a check-box flag precedes its path on the same line, separated by a
            ' space.
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fs)
            sw.WriteLine("BEGIN RAINFALLSUMMARIES")
            sw.WriteLine("  REGION " & cmbRegion.SelectedItem)
            sw.WriteLine("  VECTORMAP " & chkVectorDefaults.Checked & " " & txtVectorFile.Text)
            sw.WriteLine("  OUTPUTFOLDER " & chkOutputDefaults.Checked & " " & txtOutputFolder.Text)
            sw.WriteLine("  OUTPUTPREFIX " & txtoutputprefix.Text)
            sw.WriteLine("  MASKFILE " & chkMaskDefault.Checked & " " & txtMaskFile.Text)
            sw.WriteLine("  VIEWTOTAL " & chkTotal.Checked)
            sw.WriteLine("  VIEWAVERAGE " & chkAverage.Checked)
            sw.WriteLine("  VIEWPCTAVG " & chkPctAvg.Checked)
            sw.WriteLine("  TIMEINTERVAL " & cmbTimeInterval.Text)
            sw.WriteLine("  MAXPCT " & txtMaxPct.Text)
            sw.WriteLine("  MASKPCTFORLOWRAIN " & chkMaskPct.Checked)
            sw.WriteLine("  MASKAVGRAINLT " & txtMaskAvgRain.Text)
            sw.WriteLine("  UNLESSCURRRAINGT " & txtUnlessCurrRain.Text)
            sw.WriteLine("  VIEWDIFFAVG " & chkDiffAvg.Checked)
            sw.WriteLine("  SETFROMSTARTOFSEASON " & chkSeasonStart.Checked)
            ' An unselected season-start combo concatenates as an empty value.
            sw.WriteLine("  STARTDEKAD " & cmbDekadSeasonStarts.SelectedItem)
            sw.WriteLine("  STARTMONTH " & cmbMonthSeasonStarts.SelectedItem)
            sw.WriteLine("  STARTYEAR " & cmbYearSeasonStarts.SelectedItem)
            sw.WriteLine("  FEWNUMDEKADSMAX " & con.wrapper.FewNumDekadsMax)
            sw.WriteLine("  MEDIUMNUMDEKADSMAX " & con.wrapper.MediumNumDekadsMax)
            ' Colour table paths are written in double quotes, so paths that contain spaces stay
            ' in one field.
            sw.WriteLine("  PCTAVGCOLORTABLE """ & con.wrapper.PctAvgColorTable & """")

            sw.WriteLine("  FEWNUMDEKADSTOTALCOLORTABLE """ & con.wrapper.FewNumDekadsTotalColorTable & """")
            sw.WriteLine("  FEWNUMDEKADSDIFFCOLORTABLE """ & con.wrapper.FewNumDekadsDiffColorTable & """")

            sw.WriteLine("  MEDIUMNUMDEKADSTOTALCOLORTABLE """ & con.wrapper.MediumNumDekadsTotalColorTable & """")
            sw.WriteLine("  MEDIUMNUMDEKADSDIFFCOLORTABLE """ & con.wrapper.MediumNumDekadsDiffColorTable & """")

            sw.WriteLine("  LARGENUMDEKADSTOTALCOLORTABLE """ & con.wrapper.LargeNumDekadsTotalColorTable & """")
            sw.WriteLine("  LARGENUMDEKADSDIFFCOLORTABLE """ & con.wrapper.LargeNumDekadsDiffColorTable & """")
            sw.WriteLine("END RAINFALLSUMMARIES")
            ' Closing the writer also closes the underlying FileStream, so the file is released
            ' before the data checks start.
            sw.Close()

            Dim daily_dekadal_avg As Boolean = False


            ' For daily runs the daily average files are probed first. The first missing one sets
            ' daily_dekadal_avg and stops the probe.
            If cmbTimeInterval.SelectedIndex = 0 Then 'day
                For ic As Integer = 0 To totaltimes
                    curdate_day = AddDays(startdate_day, ic)
                    AvgDayFile = DataFolder & MakeDateFileName(adataset.AvgDataDateFormat, curdate_day, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
                    If System.IO.File.Exists(AvgDayFile) = False Then
                        daily_dekadal_avg = True
                        Exit For
                    End If
                Next
            End If

            If daily_dekadal_avg Then
                con.wrapper.rainsumm_dailyusingdekadalavg = True
            Else
                con.wrapper.rainsumm_dailyusingdekadalavg = False
            End If

            ' A dataset with no average file-name format cannot build average paths, so the run
            ' stops here, after the settings were already saved.
            If adataset.AvgDataDateFormat = "" Then
                MsgBox("This dataset does not have long-term averages defined. Please calculate the long-term averages before running this module.", vbInformation, "GeoCLIM Error")
                Exit Sub
            End If

            ' The branch is chosen by atimeinterval, while the dates above were parsed by
            ' cmbTimeInterval.SelectedIndex. The two must agree for the start date used in the
            ' branch to have been filled.
            For ic As Integer = 0 To totaltimes

                If atimeinterval = TimeInterval.Dekad Then
                    curdate_dek = AddDekads(startdate_dek, ic)


                    ' The current and average paths are built from the same period but with
                    ' separate date formats, prefixes and suffixes. Both live in DataFolder.
                    CurDekadFile = DataFolder & MakeDekadDateFileName(adataset.DataDateFormat, curdate_dek, adataset.DataPrefix, adataset.DataSuffix)
                    AvgDekadFile = DataFolder & MakeDekadDateFileName(adataset.AvgDataDateFormat, curdate_dek, adataset.AvgDataPrefix, adataset.AvgDataSuffix)

                    If System.IO.File.Exists(CurDekadFile) And System.IO.File.Exists(AvgDekadFile) Then

                        ' Both extent checks are computed before any decision, so a step whose two
                        ' files are both outside the region adds two invalid entries.
                        Dim IsCurDekadInRegion As Boolean = IsBilInRegion(CurDekadFile, selectedRegion)
                        Dim IsAvgDekadInRegion As Boolean = IsBilInRegion(AvgDekadFile, selectedRegion)

                        If IsCurDekadInRegion And IsAvgDekadInRegion Then

                            totalvalid = totalvalid + 1
                            ' The lists are 1-based and index 0 is never used. After the first
                            ' valid step, for example, each array has length 2 and only element 1
                            ' is set.
                            ReDim Preserve currentFiles(totalvalid)
                            ReDim Preserve aveFiles(totalvalid)
                            currentFiles(totalvalid) = CurDekadFile
                            aveFiles(totalvalid) = AvgDekadFile

                        End If

                        If IsCurDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            ' The invalid and missing entries are readable labels of the period,
                            ' not file paths, because they are shown to the user as text.
                            invalidpath(totalinvalid) = "Year: " & curdate_dek.Year & "; Month: " & curdate_dek.Month & "; Dek: " & curdate_dek.Dekad
                        End If

                        If IsAvgDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            invalidpath(totalinvalid) = "Average Data - Month: " & curdate_dek.Month & "; Dek: " & curdate_dek.Dekad
                        End If

                    Else
                        If System.IO.File.Exists(CurDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Year: " & curdate_dek.Year & "; Month: " & curdate_dek.Month & "; Dek: " & curdate_dek.Dekad

                        End If

                        If System.IO.File.Exists(AvgDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Average Data - Month: " & curdate_dek.Month & "; Dek: " & curdate_dek.Dekad
                        End If
                    End If

                ElseIf atimeinterval = TimeInterval.Month Then

                    ' Monthly steps use the same valid, invalid and missing bookkeeping, with
                    ' labels that carry only year and month.
                    curdate_mon = AddMonths(startdate_mon, ic)

                    CurDekadFile = DataFolder & MakeMonthDateFileName(adataset.DataDateFormat, curdate_mon, adataset.DataPrefix, adataset.DataSuffix)
                    AvgDekadFile = DataFolder & MakeMonthDateFileName(adataset.AvgDataDateFormat, curdate_mon, adataset.AvgDataPrefix, adataset.AvgDataSuffix)

                    If System.IO.File.Exists(CurDekadFile) And System.IO.File.Exists(AvgDekadFile) Then

                        Dim IsCurDekadInRegion As Boolean = IsBilInRegion(CurDekadFile, selectedRegion)
                        Dim IsAvgDekadInRegion As Boolean = IsBilInRegion(AvgDekadFile, selectedRegion)

                        If IsCurDekadInRegion And IsAvgDekadInRegion Then

                            totalvalid = totalvalid + 1
                            ReDim Preserve currentFiles(totalvalid)
                            ReDim Preserve aveFiles(totalvalid)
                            currentFiles(totalvalid) = CurDekadFile
                            aveFiles(totalvalid) = AvgDekadFile


                        End If

                        If IsCurDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            invalidpath(totalinvalid) = "Year: " & curdate_mon.Year & "; Month: " & curdate_mon.Month
                        End If

                        If IsAvgDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            invalidpath(totalinvalid) = "Average Data - Month: " & curdate_mon.Month
                        End If

                    Else
                        If System.IO.File.Exists(CurDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Year: " & curdate_mon.Year & "; Month: " & curdate_mon.Month

                        End If

                        If System.IO.File.Exists(AvgDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Average Data - Month: " & curdate_mon.Month
                        End If
                    End If


                ElseIf atimeinterval = TimeInterval.Pentad Then

                    ' Pentad steps follow the same pattern. The pentad number is shown under the
                    ' labels used in each message.
                    curdate_pen = AddPentads(startdate_pen, ic)

                    CurDekadFile = DataFolder & MakePentadDateFileName(adataset.DataDateFormat, curdate_pen, adataset.DataPrefix, adataset.DataSuffix)
                    AvgDekadFile = DataFolder & MakePentadDateFileName(adataset.AvgDataDateFormat, curdate_pen, adataset.AvgDataPrefix, adataset.AvgDataSuffix)

                    If System.IO.File.Exists(CurDekadFile) And System.IO.File.Exists(AvgDekadFile) Then

                        Dim IsCurDekadInRegion As Boolean = IsBilInRegion(CurDekadFile, selectedRegion)
                        Dim IsAvgDekadInRegion As Boolean = IsBilInRegion(AvgDekadFile, selectedRegion)

                        If IsCurDekadInRegion And IsAvgDekadInRegion Then

                            totalvalid = totalvalid + 1
                            ReDim Preserve currentFiles(totalvalid)
                            ReDim Preserve aveFiles(totalvalid)
                            currentFiles(totalvalid) = CurDekadFile
                            aveFiles(totalvalid) = AvgDekadFile

                        End If

                        If IsCurDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            invalidpath(totalinvalid) = "Year: " & curdate_pen.Year & "; Month: " & curdate_pen.Month & "; Pentad: " & curdate_pen.Pentad
                        End If

                        If IsAvgDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            invalidpath(totalinvalid) = "Average Data - Month: " & curdate_pen.Month & "; Dek: " & curdate_pen.Pentad
                        End If

                    Else
                        If System.IO.File.Exists(CurDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Year: " & curdate_pen.Year & "; Month: " & curdate_pen.Month & "; Dek: " & curdate_pen.Pentad

                        End If

                        If System.IO.File.Exists(AvgDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Average Data - Month: " & curdate_pen.Month & "; Dek: " & curdate_pen.Pentad
                        End If
                    End If


                ElseIf atimeinterval = TimeInterval.Day Then

                    ' Daily steps use the day's own date for both the current and the average file
                    ' name.
                    curdate_day = AddDays(startdate_day, ic)

                    CurDekadFile = DataFolder & MakeDateFileName(adataset.DataDateFormat, curdate_day, adataset.DataPrefix, adataset.DataSuffix)
                    AvgDekadFile = DataFolder & MakeDateFileName(adataset.AvgDataDateFormat, curdate_day, adataset.AvgDataPrefix, adataset.AvgDataSuffix)

                    If System.IO.File.Exists(CurDekadFile) And System.IO.File.Exists(AvgDekadFile) Then

                        Dim IsCurDekadInRegion As Boolean = IsBilInRegion(CurDekadFile, selectedRegion)
                        Dim IsAvgDekadInRegion As Boolean = IsBilInRegion(AvgDekadFile, selectedRegion)

                        If IsCurDekadInRegion And IsAvgDekadInRegion Then

                            totalvalid = totalvalid + 1
                            ReDim Preserve currentFiles(totalvalid)
                            ReDim Preserve aveFiles(totalvalid)
                            currentFiles(totalvalid) = CurDekadFile
                            aveFiles(totalvalid) = AvgDekadFile

                            ' When the daily average probe found a gap, the day's dekad is derived
                            ' with YMD2YMK. The average number of days in that dekad is stored at
                            ' the same 1-based index as the day's files.
                            If daily_dekadal_avg Then
                                curdate_dek = YMD2YMK(curdate_day)
                                ReDim Preserve avenumdaysindekad(totalvalid)
                                avenumdaysindekad(totalvalid) = GetAvgNumDaysInDekad(curdate_dek)
                            End If

                        End If

                        If IsCurDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            invalidpath(totalinvalid) = "Year: " & curdate_day.Year & "; Month: " & curdate_day.Month & "; Dek: " & curdate_day.Day
                        End If

                        If IsAvgDekadInRegion = False Then
                            totalinvalid = totalinvalid + 1
                            ReDim Preserve invalidpath(totalinvalid)
                            invalidpath(totalinvalid) = "Average Data - Month: " & curdate_day.Month & "; Day: " & curdate_day.Day
                        End If

                    Else
                        If System.IO.File.Exists(CurDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Year: " & curdate_day.Year & "; Month: " & curdate_day.Month & "; Dek: " & curdate_day.Day

                        End If

                        If System.IO.File.Exists(AvgDekadFile) = False Then
                            totalmissing = totalmissing + 1
                            ReDim Preserve MissingPaths(totalmissing)
                            MissingPaths(totalmissing) = "Average Data - Month: " & curdate_day.Month & "; Day: " & curdate_day.Day
                        End If
                    End If
                End If
            Next

            ' Missing data is reported before invalid data and ends the run, so the extent message
            ' appears only when every file exists.
            If totalmissing > 0 Then
                Dim msg As String = "The calculation cannot be completed because of missing data. The following data are missing: " & vbNewLine
                ' The loop starts at 1 to match the 1-based list. The unused element 0 is skipped.
                For f As Integer = 1 To totalmissing
                    msg = msg & MissingPaths(f) & vbNewLine
                Next
                msg = msg & "Please import or download the missingdata into the GeoCLIM, or specify different dates before proceeding"
                MsgBox(msg, vbExclamation, "Missing Data")
                Exit Sub
            End If

            ' Any file outside the region also ends the run, naming the region so the user can
            ' pick another one or fix the data.
            If totalinvalid > 0 Then
                Dim msg As String = "The calculation cannot be completed because of data that does not cover the region " & selectedRegion.RegionName & ". The following data are invalid for this region: " & vbNewLine
                For f As Integer = 1 To totalinvalid
                    msg = msg & invalidpath(f) & vbNewLine
                Next
                msg = msg & "Please select a different region, or get the correct data for this region, or specify different dates before proceeding"
                MsgBox(msg, vbExclamation, "Incorrect spatial extent region Data")
                Exit Sub
            End If

            ' This point is reached only when nothing was missing or invalid. A zero count then
            ' means no step produced a file pair at all.
            If totalvalid > 0 Then


                ' The console and its wrapper are both given the same process name.
                con.processfunction = "viewrainfallsummaries"

                con.wrapper.theProcess = "viewrainfallsummaries"

                ' All start and end dates are passed whatever the interval. Those not parsed above
                ' carry their structure defaults.
                con.wrapper.rainsumm_startmonth = startdate_mon
                con.wrapper.rainsumm_endmonth = enddate_mon
                con.wrapper.rainsumm_startdekad = startdate_dek
                con.wrapper.rainsumm_enddekad = enddate_dek

                con.wrapper.rainsumm_startpentad = startdate_pen
                con.wrapper.rainsumm_endpentad = enddate_pen
                con.wrapper.rainsumm_startday = startdate_day
                con.wrapper.rainsumm_endday = enddate_day
                con.wrapper.rainsumm_regionset = selectedRegion


                ' The low-rain mask threshold values are passed as the raw text of their boxes.
                con.wrapper.rainsumm_maskpct_forlowrain = chkMaskPct.Checked
                con.wrapper.rainsumm_maskavgrainlt = txtMaskAvgRain.Text
                con.wrapper.rainsumm_unlesscurrraingt = txtUnlessCurrRain.Text


                ' The wrapper arrays are sized to totalvalid and filled from index 1, matching the
                ' 1-based lists above.
                ReDim con.wrapper.rainsumm_currentrainfallFiles_(totalvalid)
                ReDim con.wrapper.rainsumm_averagerainfallFiles_(totalvalid)
                ' This array is sized for every run, but entries are filled only for daily runs
                ' that use dekadal averages. Otherwise they keep the Integer default of 0.
                ReDim con.wrapper.rainsumm_numdaysindekad(totalvalid)

                For YCount As Integer = 1 To totalvalid
                    con.wrapper.rainsumm_currentrainfallFiles_(YCount) = currentFiles(YCount)
                    con.wrapper.rainsumm_averagerainfallFiles_(YCount) = aveFiles(YCount)

                    ' avenumdaysindekad was only filled when daily_dekadal_avg was set during the
                    ' daily loop, so this guard keeps its values out of other runs.
                    If cmbTimeInterval.SelectedIndex = 0 AndAlso daily_dekadal_avg Then 'day
                        con.wrapper.rainsumm_numdaysindekad(YCount) = avenumdaysindekad(YCount)
                    End If

                Next
                con.wrapper.rainsumm_outputdir_ = txtOutputFolder.Text
                con.wrapper.rainsumm_outputprefix_ = txtoutputprefix.Text
                ' With defaults checked, the region's default map file is passed. Otherwise the
                ' text-box path is passed.
                If chkVectorDefaults.Checked Then
                    con.wrapper.rainsumm_vectorfiles_ = selectedRegion.defaultMapFile
                Else
                    con.wrapper.rainsumm_vectorfile_ = txtVectorFile.Text
                End If
                ' The interval is passed as the lower-case text of the combo box.
                con.wrapper.rainsumm_timeinterval = cmbTimeInterval.Text.ToLower
                con.wrapper.rainsumm_dailyusingdekadalavg = daily_dekadal_avg
                con.wrapper.rainsumm_viewtotal = chkTotal.Checked
                con.wrapper.rainsumm_viewavg = chkAverage.Checked
                con.wrapper.rainsumm_viewpctavg = chkPctAvg.Checked
                con.wrapper.rainsumm_viewdiffavg = chkDiffAvg.Checked
                ' CDbl reads the maximum percentage. A blank box was already replaced by 5000.
                con.wrapper.rainsumm_maxpct = CDbl(txtMaxPct.Text)
                con.wrapper.RainfallAnalysisHeader = RainfallAnalysisHeader
                ' The mask text box is refreshed with the same rule as earlier, so the form shows
                ' the mask that is actually sent.
                If chkMaskDefault.Checked Then
                    If cmbRegion.Text = UserModelSettings.AnalysisRegion And _
                    UserModelSettings.UseDefaultMask = False Then
                        txtMaskFile.Text = UserModelSettings.MaskName
                    Else
                        txtMaskFile.Text = selectedRegion.defaultMaskName
                    End If
                End If

                ' A default mask is passed by name. A custom mask is passed only when its file
                ' exists; otherwise an empty string is sent.
                If chkMaskDefault.Checked Then
                    If cmbRegion.Text = UserModelSettings.AnalysisRegion And _
                    UserModelSettings.UseDefaultMask = False Then
                        con.wrapper.rainsumm_mask = UserModelSettings.MaskName
                    Else
                        con.wrapper.rainsumm_mask = selectedRegion.defaultMaskName
                    End If
                Else
                    If System.IO.File.Exists(txtMaskFile.Text) Then
                        con.wrapper.rainsumm_mask = txtMaskFile.Text
                    Else
                        con.wrapper.rainsumm_mask = ""
                    End If
                End If

                ' With CloseWhenDone set and the process name chosen, the console is shown to run
                ' the summaries and is then closed.
                con.CloseWhenDone = True
                con.Show()
                con.Close()


            Else
                ' This path also exits without running, after the settings file has already been
                ' written.
                MsgBox("No dekads with valid data were specified", vbExclamation)
                Exit Sub
            End If
        End If

    End Sub

End Class
