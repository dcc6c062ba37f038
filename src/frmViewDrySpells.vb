' Runs a form for finding dry or wet spells over a chosen dekad (or day) range and region, season
' by season. On load, it fills the region and year lists and proposes the most recent season for
' the analysis region, capped at the last completed dekad. The two spin controls step the From and
' To dates one unit at a time. The View button checks the region and dates, then loops over each
' season year in the range. For each year it checks that every dekad's rainfall file exists,
' optionally loads PET, mask, LGP and WHC and computes start or end of season, then hands
' everything to WRSI.CalcDryWetSpells, which writes that year's output.
Option Strict Off

Public Class frmViewDrySpells
    ''' <summary>
    ''' Region name used for the analysis; set to the settings' analysis region on load and replaced
    ''' by the combo text each time View is clicked.
    ''' </summary>
    Public GeoCLIMregionName As String
    ''' <summary>
    ''' Spinner value seen on the previous change; only the direction of change matters, so the
    ''' spinner's own number is never read as a date.
    ''' </summary>
    Private FromDekLastValue As Integer
    Private ToDekLastValue As Integer

    ''' <summary>
    ''' Fills the lists and sets the From/To defaults to the analysis region's season in the current
    ''' or previous year, ending no later than the dekad before today's.
    ''' </summary>
    Private Sub frmViewDrySpells_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ir As Integer
        Dim regionSet As RegionSet

        Dim dateExample As DateTime
        Dim sYear As Integer
        Dim iYear As Integer

        Dim thisDekadDate As ADate
        Dim thisDekad As Integer
        Dim firstFullDekad As DekDate
        Dim lastFullDekad As DekDate
        Dim sdekDate As DekDate

        'load with regions
        For ir = 1 To WRSI.regionList.Count
            cmbRegion.Items.Add(StrConv(WRSI.regionList.Item(ir).Key, vbProperCase)) 'we must refer to count zero, but cannot directly.
        Next

        ' The ComboBox only matches SelectedItem to an entry that is an equal string, so this
        ' selects a region only if AnalysisRegion is already in the same title case.
        cmbRegion.SelectedItem = WRSI.UserModelSettings.AnalysisRegion
        GeoCLIMregionName = WRSI.UserModelSettings.AnalysisRegion
        regionSet = WRSI.ReadARegion(WRSI.UserModelSettings.AnalysisRegion)
        txtOutputFolder.Text = WRSI.Settings4Outputs.OutputFolder

        dateExample = Date.Today
        sYear = dateExample.Year
        ' Runs from 0 to 90 inclusive, which gives 91 entries from the current year back to the
        ' current year minus 90, newest first, in both year lists.
        For iYear = 0 To 90
            cmbYearTo.Items.Add(CStr(sYear - iYear))
            cmbYearFrom.Items.Add(CStr(sYear - iYear))
        Next

        dateExample = Date.Today
        thisDekadDate.Day = dateExample.Day
        dateExample = Date.Today
        thisDekadDate.Month = dateExample.Month
        dateExample = Date.Today
        thisDekadDate.Year = dateExample.Year

        ' Today's date becomes a day number, then a dekad-of-year index (leap-year aware), then a
        ' dekad/month/year date; the dekad before it is the last dekad that has fully passed.
        thisDekad = DateFunctions.DMY2JulianDate(thisDekadDate)
        sdekDate = DateFunctions.EK2YMK(DateFunctions.Jdaytodekad(thisDekad, DateFunctions.IsLeapYear(thisDekadDate.Year)), thisDekadDate.Year)
        firstFullDekad = DateFunctions.EK2YMK(regionSet.initialDekad, thisDekadDate.Year)
        lastFullDekad = DateFunctions.EK2YMK(regionSet.finalDekad, thisDekadDate.Year)
        Dim lastPreviousDekad As DekDate = DateFunctions.SubtractDekads(sdekDate, 1)

        Dim NumDekadsF As Integer

        ' A season whose first dekad index is greater than its last wraps over the year end, so
        ' its first dekad belongs to the previous year.
        If regionSet.initialDekad > regionSet.finalDekad Then firstFullDekad.Year = firstFullDekad.Year - 1
        NumDekadsF = DateFunctions.Subtract2Dekads(lastPreviousDekad, firstFullDekad)
        ' Negative means the last completed dekad is before this season's start, so the season has
        ' not begun yet and both ends move back to the previous year's season.
        If NumDekadsF < 0 Then
            firstFullDekad.Year = firstFullDekad.Year - 1
            lastFullDekad.Year = lastFullDekad.Year - 1
        End If

        NumDekadsF = DateFunctions.Subtract2Dekads(lastPreviousDekad, lastFullDekad)
        ' If the season's end is still in the future, the end is capped at the last completed
        ' dekad so that the default range only covers existing data.
        If NumDekadsF < 0 Then
            lastFullDekad.Dekad = lastPreviousDekad.Dekad
            lastFullDekad.Month = lastPreviousDekad.Month
            lastFullDekad.Year = lastPreviousDekad.Year
        End If

        ' Month and day entries in the combos are two-digit padded strings, so months go through
        ' justify2digitstr, while dekads and years are plain CStr.
        cmbDekadTo.SelectedItem = CStr(lastFullDekad.Dekad)
        cmbMonthTo.SelectedItem = ProgrammingUtilities.justify2digitstr(lastFullDekad.Month)
        cmbYearTo.SelectedItem = CStr(lastFullDekad.Year)
        cmbDekadFrom.SelectedItem = CStr(firstFullDekad.Dekad)
        cmbMonthFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(firstFullDekad.Month)
        cmbYearFrom.SelectedItem = CStr(firstFullDekad.Year)

        cmbSeverity.SelectedIndex = 0

        cmbOutputArrangement.SelectedIndex = 0

        cmbDataType.SelectedIndex = 0
        cmbDataType.Enabled = False

    End Sub

    Private Sub btnBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        FolderBrowserDialog1.Description = "Select folder that will contain output analysis"

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Moves the From date one dekad back or forward, depending on whether the spinner went down or
    ''' up. When rdoDay is checked, the dekad combo holds a day and it moves one day instead.
    ''' </summary>
    Private Sub FromDekNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FromDekNumericUpDown.ValueChanged
        'adjust displayed dekad if spin button is clicked.
        Dim adek As DekDate
        Dim adekNew As DekDate
        Dim aday As ADate
        Dim adayNew As ADate

        If rdoDay.Checked = False Then
            adek.Dekad = CInt(cmbDekadFrom.Text)
            adek.Month = CInt(cmbMonthFrom.Text)
            adek.Year = CInt(cmbYearFrom.Text)
            ' A value equal to the last one counts as "up", so any change that is not a decrease
            ' steps forward.
            If FromDekNumericUpDown.Value < FromDekLastValue Then
                adekNew = DateFunctions.SubtractDekads(adek, 1)
            Else
                adekNew = DateFunctions.AddDekads(adek, 1)
            End If
            cmbDekadFrom.SelectedItem = CStr(adekNew.Dekad)
            cmbMonthFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(adekNew.Month)
            cmbYearFrom.SelectedItem = CStr(adekNew.Year)

        Else

            ' In day mode, cmbDekadFrom carries the day of month, which is written back padded to
            ' two digits like the month.
            aday.Day = CInt(cmbDekadFrom.Text)
            aday.Month = CInt(cmbMonthFrom.Text)
            aday.Year = CInt(cmbYearFrom.Text)
            If FromDekNumericUpDown.Value < FromDekLastValue Then
                adayNew = DateFunctions.SubtractDays(aday, 1)
            Else
                adayNew = DateFunctions.AddDays(aday, 1)
            End If
            cmbDekadFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(adayNew.Day)
            cmbMonthFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(adayNew.Month)
            cmbYearFrom.SelectedItem = CStr(adayNew.Year)
        End If

        ' Storing the new value lets the next change be compared against it; before the first
        ' change the field holds 0.
        FromDekLastValue = CInt(FromDekNumericUpDown.Value)
    End Sub

    ''' <summary>
    ''' Mirrors the From spinner handler for the To date: it steps back one dekad or day on a
    ''' decrease and forward otherwise, then stores the new spinner value.
    ''' </summary>
    Private Sub ToDekNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToDekNumericUpDown.ValueChanged
        Dim adek As DekDate
        Dim adekNew As DekDate
        Dim aday As ADate
        Dim adayNew As ADate

        If rdoDay.Checked = False Then
            adekNew.Dekad = CInt(cmbDekadTo.Text)
            adekNew.Month = CInt(cmbMonthTo.Text)
            adekNew.Year = CInt(cmbYearTo.Text)
            If ToDekNumericUpDown.Value < ToDekLastValue Then
                adek = DateFunctions.SubtractDekads(adekNew, 1)
            Else
                adek = DateFunctions.AddDekads(adekNew, 1)
            End If
            cmbDekadTo.SelectedItem = CStr(adek.Dekad)
            cmbMonthTo.SelectedItem = ProgrammingUtilities.justify2digitstr(adek.Month)
            cmbYearTo.SelectedItem = CStr(adek.Year)

        Else

            adayNew.Day = CInt(cmbDekadTo.Text)
            adayNew.Month = CInt(cmbMonthTo.Text)
            adayNew.Year = CInt(cmbYearTo.Text)
            If ToDekNumericUpDown.Value < ToDekLastValue Then
                aday = DateFunctions.SubtractDays(adayNew, 1)
            Else
                aday = DateFunctions.AddDays(adayNew, 1)
            End If
            cmbDekadTo.SelectedItem = ProgrammingUtilities.justify2digitstr(aday.Day)
            cmbMonthTo.SelectedItem = ProgrammingUtilities.justify2digitstr(aday.Month)
            cmbYearTo.SelectedItem = CStr(aday.Year)

        End If

        ToDekLastValue = CInt(ToDekNumericUpDown.Value)
    End Sub

    ''' <summary>
    ''' Validates the region, the date range and the inputs, then runs the spell search once per
    ''' season year from the From season to the To season. Any check that fails shows a message and
    ''' stops the whole run; years already processed keep their output.
    ''' </summary>
    Private Sub btnViewSpells_Click(sender As System.Object, e As System.EventArgs) Handles btnViewSpells.Click
        Dim startDekadDate As DekDate
        Dim analysesByDates As String

        startDekadDate = DateFunctions.MakeDekDate(CInt(cmbDekadFrom.Text), CInt(cmbMonthFrom.Text), CInt(cmbYearFrom.Text))
        Dim endDekadDate As DekDate = DateFunctions.MakeDekDate(CInt(cmbDekadTo.Text), CInt(cmbMonthTo.Text), CInt(cmbYearTo.Text))

        ' If neither radio button is checked, analysesByDates stays Nothing and is passed on that
        ' way.
        If rdoViewLengthOfSpell.Checked = True Then
            analysesByDates = "severity"
        ElseIf rdoViewStartOfSpell.Checked = True Then
            analysesByDates = "date"
        End If
        GeoCLIMregionName = cmbRegion.Text

        'error check for selected region data
        Dim regionSet As RegionSet
        Dim regionErrors() As String
        Dim msg As String
        ' ReadARegion fills regionErrors only when the region definition has problems; a
        ' non-Nothing array stops the run and opens the region list for another choice.
        regionSet = WRSI.ReadARegion(GeoCLIMregionName, regionErrors)


        If Not IsNothing(regionErrors) Then
            msg = WRSI.FormatRegionErrorsForDisplay(GeoCLIMregionName, regionErrors)
            MsgBox(msg, MsgBoxStyle.Critical, "Error: The Selected region is not valid. Select different region")
            cmbRegion.DroppedDown = True
            Exit Sub
        End If

        Dim nYears As Integer
        Dim yearsOK() As Integer

        Dim idek As Integer
        Dim numDekads As Integer

        Dim i3 As Integer
        Dim thres As Integer
        Dim minspellLength As Integer

        Dim prefix As String
        Dim drylist() As Byte
        Dim wetlist() As Byte
        Dim biHdr As gisfunctions.gisTypes.BilHeader
        Dim startSOS() As Byte, endEOS() As Byte
        Dim strDataPath As String
        Dim severity As Integer
        Dim drythreshold As Double 'added 10/8/09
        Dim DataType As String
        Dim strSoilMoistureData As String
        Dim searchMode As String
        Dim searchwetspell As Boolean
        Dim searchAfterSOS As Boolean
        Dim searchBeforeEOS As Boolean
        Dim loadPPT As Boolean
        Dim outputArrangement As String

        Dim tempStartDate As DekDate
        Dim tempEndDate As DekDate
        Dim tmpDekad As DekDate
        Dim tmpSOS As DekDate
        Dim tmpEOS As DekDate
        Dim dekSOSEOS As Integer
        Dim dates4files() As String
        Dim allSOSavailable As Boolean
        Dim OutputPath As String

        Dim dekF As Integer
        Dim dekL As Integer

        Dim maskDataset As String

        Dim availableMask As Boolean
        Dim availableLGP As Boolean
        Dim availableWHC As Boolean

        Dim sosTemp As WRSI.WaterBalanceGridDataSet
        Dim ie As Integer

        ' A returned year of 0 is treated as the date falling outside the region's valid dekads,
        ' and both dates go through the same check.
        tempStartDate = WRSI.CalcRegionStartDekad(startDekadDate, regionSet)
        tempEndDate = WRSI.CalcRegionStartDekad(endDekadDate, regionSet)
        numDekads = DateFunctions.Subtract2Dekads(endDekadDate, startDekadDate)

        ' Subtract2Dekads gives To minus From in dekads, so a negative result means the range is
        ' reversed.
        If numDekads < 0 Then
            MsgBox("The 'To' date cannot be earlier than the 'From' date. Please put a valid date range.", MsgBoxStyle.Exclamation, "GeoCLIM Error")
            cmbDekadFrom.DroppedDown = True
            Exit Sub
        ElseIf tempStartDate.Year = 0 Or tempEndDate.Year = 0 Then
            ' The region's first and last dekads are shown in the message as dekad/month, using
            ' the From year only for the conversion.
            Dim regionFirstDekad As DekDate = DateFunctions.EK2YMK(regionSet.initialDekad, startDekadDate.Year)
            Dim regionLastDekad As DekDate = DateFunctions.EK2YMK(regionSet.finalDekad, startDekadDate.Year)

            If tempStartDate.Year = 0 And tempEndDate.Year = 0 Then
                MsgBox("The 'From' date and 'To' date fall outside the dates over which the region " & GeoCLIMregionName & " is valid." & vbCrLf & "The dates should fall between dekad " & regionFirstDekad.Dekad & "/" & regionFirstDekad.Month & " and " & regionLastDekad.Dekad & "/" & regionLastDekad.Month & ". Please correct the dates or change the region.", MsgBoxStyle.Exclamation, "GeoCLIM Error")
                cmbDekadFrom.DroppedDown = True
                Exit Sub
            ElseIf tempStartDate.Year = 0 Then
                MsgBox("The 'From' date falls outside the dates over which the region " & GeoCLIMregionName & " is valid." & vbCrLf & "The dates should fall between dekad " & regionFirstDekad.Dekad & "/" & regionFirstDekad.Month & " and " & regionLastDekad.Dekad & "/" & regionLastDekad.Month & ". Please correct the dates or change the region.", MsgBoxStyle.Exclamation, "GeoCLIM Error")
                cmbDekadFrom.DroppedDown = True
                Exit Sub
            ElseIf tempEndDate.Year = 0 Then
                MsgBox("The 'To' date falls outside the dates over which the region " & GeoCLIMregionName & " is valid." & vbCrLf & "The dates should fall between dekad " & regionFirstDekad.Dekad & "/" & regionFirstDekad.Month & " and " & regionLastDekad.Dekad & "/" & regionLastDekad.Month & ". Please correct the dates or change the region.", MsgBoxStyle.Exclamation, "GeoCLIM Error")
                cmbDekadTo.DroppedDown = True
                Exit Sub
            End If

        End If

        ' One entry per season year; for example, seasons starting in 2015 and 2018 give nYears =
        ' 4 and yearsOK(1..4) = 2015..2018. Index 0 is left at 0, and the main loop starts at 1.
        nYears = 1 + (tempEndDate.Year - tempStartDate.Year)
        ReDim yearsOK(nYears)

        For idek = 1 To nYears
            yearsOK(idek) = tempStartDate.Year + (idek - 1)
        Next

        OutputPath = txtOutputFolder.Text

        biHdr = WRSI.GetHeaderFromRegionSet(regionSet)

        ' Index 0 of the arrangement combo maps to "severity" and index 1 to "date"; this is
        ' separate from the radio-button choice above.
        If cmbOutputArrangement.SelectedIndex = 0 Then
            outputArrangement = "severity"
        ElseIf cmbOutputArrangement.SelectedIndex = 1 Then
            outputArrangement = "date"
        End If

        ' The threshold text is checked as a number before it is converted.
        If Not Double.TryParse(txtThreshold.Text, drythreshold) Then
            MsgBox("Please enter a numeric threshold.", MsgBoxStyle.Exclamation, "GeoCLIM Error")
            txtThreshold.Focus()
            Exit Sub
        End If
        ' CInt rounds to the nearest whole number, with halves going to the even neighbour (2.5
        ' becomes 2). This integer is what the end-of-season step uses as its dryness threshold.
        thres = CInt(drythreshold)

        ' An empty minimum length is passed on as -1.
        If txtMinSpellLength.Text <> "" Then
            minspellLength = CInt(txtMinSpellLength.Text)
        Else
            minspellLength = -1
        End If


        severity = CInt(cmbSeverity.Text)
        drythreshold = CDbl(txtThreshold.Text)
        strSoilMoistureData = txtDataFolder.Text
        ' Index 0 means rainfall, read from the region's PPT folder; index 1 means soil moisture,
        ' whose folder gets a trailing backslash. strDataPath is built only for rainfall.
        If cmbDataType.SelectedIndex = 0 Then
            DataType = "rainfall"
        ElseIf cmbDataType.SelectedIndex = 1 Then
            DataType = "soilmoisture"
            If Not strSoilMoistureData.EndsWith("\") Then
                strSoilMoistureData = strSoilMoistureData & "\"
            End If
        End If

        If rdoDrySpells.Checked = True Then
            searchMode = "dryspell"
        Else
            searchMode = "wetspell"
        End If

        searchAfterSOS = chkSearchAfterSOS.Checked
        searchBeforeEOS = chkSearchBeforeEOS.Checked
        ' The path always ends up as WRSIDataFolder\PPT\, whether or not the folder already ends
        ' in a backslash.
        If DataType = "rainfall" Then
            If regionSet.WRSIDataFolder.EndsWith("\") Then
                strDataPath = regionSet.WRSIDataFolder
            Else
                strDataPath = regionSet.WRSIDataFolder & "\"
            End If
            strDataPath = strDataPath & "PPT" & "\"
        End If

        Dim dekf_temp As Integer
        Dim dekl_temp As Integer
        ' If the From dekad-of-year index is greater than the To index (for example From in
        ' October, To in March), the range crosses the year end and each year's stop date is
        ' placed in the following calendar year.
        dekf_temp = DateFunctions.YMK2EK(startDekadDate)
        dekl_temp = DateFunctions.YMK2EK(endDekadDate)
        If dekf_temp > dekl_temp Then
            searchwetspell = True
        Else
            searchwetspell = False
        End If
        ' start main analysis loop

        Dim dshift As Integer

        'we now let the user specify a DATE range rather than
        '   searching for spells that start dekadally within the range.

        dshift = startDekadDate.Year - yearsOK(1)
        'now we assume that the dates start right at the beginning of the growing season.

        Dim StartDate As DekDate
        Dim stopDate As DekDate

        ' Each pass builds that season's From and To dates, checks its files, loads any
        ' season-limiting data and writes one spell analysis.
        For i3 = 1 To yearsOK.GetUpperBound(0)
            StartDate = DateFunctions.MakeDekDate(startDekadDate.Dekad, startDekadDate.Month, (yearsOK(i3) + dshift))
            If searchwetspell Then
                stopDate = DateFunctions.MakeDekDate(endDekadDate.Dekad, endDekadDate.Month, (yearsOK(i3) + dshift + 1))
            Else
                stopDate = DateFunctions.MakeDekDate(endDekadDate.Dekad, endDekadDate.Month, (yearsOK(i3) + dshift))
            End If
            'grab the enddate
            'even though we will not save our spell inside the end dekad if it is dry at the start.
            tmpSOS = DateFunctions.EK2YMK(regionSet.initialDekad, StartDate.Year)
            tmpEOS = DateFunctions.EK2YMK(regionSet.finalDekad, StartDate.Year)
            dekSOSEOS = DateFunctions.Subtract2Dekads(StartDate, tmpSOS)

            If dekSOSEOS < 0 Then
                tmpSOS.Year = tmpSOS.Year - 1
                tmpEOS.Year = tmpEOS.Year - 1
            End If

            dekSOSEOS = DateFunctions.Subtract2Dekads(tmpEOS, tmpSOS)
            If dekSOSEOS < 0 Then tmpEOS.Year = tmpEOS.Year + 1

            ' The file list covers every dekad from StartDate to stopDate inclusive (numDekads + 1
            ' entries), named by year and dekad index. A single missing file ends the whole run.
            numDekads = DateFunctions.Subtract2Dekads(stopDate, StartDate)
            ReDim dates4files(numDekads)

            For ie = 0 To numDekads
                tmpDekad = DateFunctions.AddDekads(StartDate, ie)
                dates4files(ie) = strDataPath & DateFunctions.MakeDekadDateFileName("YYYYEK", tmpDekad, "ppt", ".bil")
                If Not System.IO.File.Exists(dates4files(ie)) Then
                    MsgBox("Some of the data for the dates specified for this analysis do not exist. Please ensure that the correct data exists before continuing", MsgBoxStyle.Exclamation, "Missing Data, Cannot Proceed")
                    Exit Sub
                End If
            Next

            prefix = txtOutputPrefix.Text
            ' Set up dataset for the water balance calculation
            sosTemp.aRegionSet = regionSet


            If DataType = "rainfall" Then
                ' The year's rainfall cube is always read for rainfall data; PET, mask, LGP, WHC
                ' and SOS are only needed when the search is limited to after the start or before
                ' the end of season.
                loadPPT = WRSI.ReadPPT_cube(yearsOK(i3), sosTemp, WRSI.PPTdataset, False, False, False, -9999, True)

                If searchAfterSOS = True Or searchBeforeEOS = True Then

                    If loadPPT = True Then
                        loadPPT = WRSI.ReadPET_cube(yearsOK(i3), sosTemp, WRSI.PETdataset, False, False, False, -9999, True)
                    Else
                        MsgBox("Some of the data for the dates specified for this analysis do not exist. Please ensure that the correct data exists before continuing", MsgBoxStyle.Exclamation, "Missing Data, Cannot Proceed")
                        Exit Sub
                    End If

                    'We must load the mask, because the mask varies depending on the region used
                    maskDataset = sosTemp.aRegionSet.defaultMaskName
                    ' The analysis region takes its mask, LGP and WHC through the user's model
                    ' settings, and any other region takes them from the default file names in its
                    ' region set.
                    If sosTemp.aRegionSet.RegionName = WRSI.UserModelSettings.AnalysisRegion Then
                        availableMask = WRSI.ReadMask(True, sosTemp, WRSI.UserModelSettings, True, "", "")
                        availableLGP = WRSI.ReadLGP(True, WRSI.UserModelSettings, sosTemp, "")
                        availableWHC = WRSI.ReadWHC(True, WRSI.UserModelSettings, sosTemp, "")

                    Else
                        availableMask = WRSI.ReadMaskFromFileName(True, sosTemp, sosTemp.aRegionSet.defaultMaskName, "")
                        availableLGP = WRSI.ReadLGPfromFileName(True, sosTemp, sosTemp.aRegionSet.defaultLGPname, "")
                        availableWHC = WRSI.ReadWHCfromFileName(True, sosTemp, sosTemp.aRegionSet.defaultWHCname, "")
                    End If

                    'search only in the growing season
                    allSOSavailable = WRSI.ReadClimSOS(True, sosTemp, sosTemp.aRegionSet.sosClimName, "")

                    ' All four inputs are needed before start or end of season can be calculated;
                    ' otherwise only a rainfall or mask failure is reported here.
                    If loadPPT And availableMask And availableLGP And availableWHC Then
                        If searchAfterSOS = True Then
                            loadPPT = WRSI.CalcSOS(yearsOK(i3), sosTemp, True, OutputPath, "")
                            If Not loadPPT Then
                                MsgBox("The start of season could not be calculated for " & yearsOK(i3) & ". Please ensure that the correct data exists before continuing", MsgBoxStyle.Exclamation, "Missing Data, Cannot Proceed")
                                Exit Sub
                            End If
                            ' Turns each pixel's start-of-season dekad into an offset counted from
                            ' dekF, six dekads before the region's first dekad, wrapped into
                            ' 1..36. For example, initialDekad 4 gives dekF 34, so SOS 2 becomes 2
                            ' + 36 - 34 = 4 and SOS 35 becomes 1. Values 0 and 60 give 0.
                            ReDim startSOS(sosTemp.sos_grid.GetUpperBound(0))
                            dekF = regionSet.initialDekad - 6
                            If dekF <= 0 Then dekF = dekF + 36

                            For ie = 0 To startSOS.GetUpperBound(0)
                                If sosTemp.sos_grid(ie) <> 0 And sosTemp.sos_grid(ie) <> 60 Then
                                    ' The offset is only written when the region's final dekad is
                                    ' below dekF; otherwise the pixel keeps the 0 from ReDim.
                                    If regionSet.finalDekad < dekF Then
                                        If sosTemp.sos_grid(ie) < dekF Then
                                            startSOS(ie) = CByte(sosTemp.sos_grid(ie) + 36 - dekF)
                                        Else
                                            startSOS(ie) = CByte(sosTemp.sos_grid(ie) - dekF)
                                        End If
                                    End If
                                Else
                                    startSOS(ie) = 0
                                End If
                            Next
                        End If

                        If searchBeforeEOS = True Then
                            ' This writes into the shared user model settings, so the rounded
                            ' threshold stays in effect there after this form is closed.
                            WRSI.UserModelSettings.EOScalcSet.drynessThreshold = thres


                            loadPPT = WRSI.CalcEOS(yearsOK(i3), sosTemp, True, OutputPath, "")
                            ' CalcEOS fails only when no SOS was calculated, and says so itself.
                            If Not loadPPT Then Exit Sub
                            ' End-of-season dekads are offset from the same base as the start
                            ' (initialDekad - 6, wrapped). Pixels with 0 or 60, or regions failing
                            ' the final-dekad test, keep 0 from ReDim.
                            ReDim endEOS(sosTemp.eos_grid.GetUpperBound(0))
                            dekL = regionSet.initialDekad - 6


                            If dekL <= 0 Then dekL = dekL + 36
                            For ie = 0 To endEOS.GetUpperBound(0)
                                If sosTemp.eos_grid(ie) <> 0 And sosTemp.eos_grid(ie) <> 60 Then
                                    If regionSet.finalDekad < dekL Then
                                        If sosTemp.eos_grid(ie) < dekL Then
                                            endEOS(ie) = CByte(sosTemp.eos_grid(ie) + 36 - dekL)
                                        Else
                                            endEOS(ie) = CByte(sosTemp.eos_grid(ie) - dekL)
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Else
                        If Not loadPPT Then
                            MsgBox("Some of the data for the dates specified for this analysis do not exist. Please ensure that the correct data exists before continuing", MsgBoxStyle.Exclamation, "Missing Data, Cannot Proceed")
                            Exit Sub
                        End If
                        If Not availableMask Then
                            MsgBox("The mask image specified is either too small or does not exist. Please ensure that the correct data exists before continuing", MsgBoxStyle.Exclamation, "Missing Data, Cannot Proceed")
                            Exit Sub
                        End If

                    End If

                End If

            End If

            ' Writes this season year's spell output to OutputPath using the prefix. startSOS and
            ' endEOS are only filled when the matching checkbox is set for rainfall; otherwise
            ' they are passed as they stand.
            Call WRSI.CalcDryWetSpells(sosTemp, searchMode, tmpSOS, StartDate, stopDate, drythreshold, severity, analysesByDates, outputArrangement, drylist, wetlist, prefix, OutputPath, startSOS, endEOS, biHdr, minspellLength, -9999, -9999, -9999, 50, True)

        Next
    End Sub

    Private Sub cmbOutputArrangement_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbOutputArrangement.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The dialog opens at the output folder's path, but the chosen folder goes into the
    ''' soil-moisture data box.
    ''' </summary>
    Private Sub btnDataFolder_Click(sender As System.Object, e As System.EventArgs) Handles btnDataFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        FolderBrowserDialog1.Description = "Select folder containing soil moisture data"

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDataFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' The data-folder label, box and button are shown only for index 1 (soil moisture), the only
    ''' type that reads from that folder.
    ''' </summary>
    Private Sub cmbDataType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbDataType.SelectedIndexChanged
        If cmbDataType.SelectedIndex = 1 Then
            lblDataFolder.Visible = True
            txtDataFolder.Visible = True
            btnDataFolder.Visible = True
        Else
            lblDataFolder.Visible = False
            txtDataFolder.Visible = False
            btnDataFolder.Visible = False
        End If
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub
End Class
