' Fills the climatological analysis form's year list and time-step list from the dataset that
' matches the chosen climate parameter, and copies control values into form fields.
' UpdateBaseParametersForUserSelectedDatasets checks the selected region and picks one of five
' datasets from the parameter combo box. It then lists the years that have valid files and builds
' period labels (pentads, dekads, days or months), in calendar order or July-to-June order
' depending on chkJulyToJune. UpdateThreadControls copies the current selections into plain
' fields. UpdateBaseParameters and Analyze_RainfallSeasonals only pass the call on to other
' methods.
Option Explicit On
Imports System.IO
Imports System.Diagnostics
Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds lstYears and ListBox1 for the current region and parameter. It exits early with
    ''' both lists left empty when the region is invalid, the dataset folder is Nothing or the
    ''' parameter is unknown. If the folder does not exist, both lists stay empty and txtDataFolder
    ''' keeps its old text.
    ''' </summary>
    Public Sub UpdateBaseParametersForUserSelectedDatasets()
        'set available years after the user selects a particular region
        Dim dataLayerRegion As RegionSet                'data region
        Dim dataFolder As String = ""                     'folder where the datasets are located
        Dim dataFileType As TimeInterval                  'time interval: pentad, dekadal etc
        ' Declared without a value; the region read counts as successful only if this is still
        ' Nothing afterwards.
        Dim Error_Message() As String

        ' The lists are cleared before any early exit, so entries from a previous region or
        ' parameter never remain on screen.
        btnListAvailableYears.Text = "Select All Years"
        lstYears.Items.Clear()
        ListBox1.Items.Clear()
        'Extract years for
        Dim dataLayerYears() As Integer = Nothing   'list of files's years

        'read the region parameters and store them in the dataregion object
        dataLayerRegion = ReadARegion(cmbRegion.Text, Error_Message)

        If IsNothing(Error_Message) = False Then
            MsgBox(FormatRegionErrorsForDisplay(cmbRegion.Text, Error_Message), MsgBoxStyle.Critical, "Error: The Selected region is not valid. Select different region")
            ' Opening the region drop-down after the error message invites the user to pick
            ' another region straight away.
            cmbRegion.DroppedDown = True
            Return
        End If
        'read the years and times of the selected data type
        '0. read data type
        Dim selectedDataType As ClimateDataType = cmbAnalysisParameter.SelectedIndex + 1
        ' Each case takes the same steps for its own dataset: stop if no folder is set, add a
        ' trailing backslash, get the years with valid files for the region, and get the dataset's
        ' time interval.
        Select Case selectedDataType
            Case ClimateDataType.ppt
                dataFolder = WRSI.PPTdataset.DataFolder
                If IsNothing(dataFolder) Then Exit Sub
                ' Ensures the folder text ends as a directory path, e.g. "C:\data" becomes
                ' "C:\data\", before it is shown in txtDataFolder.
                If dataFolder.EndsWith("\") = False Then
                    dataFolder = dataFolder + "\"
                End If
                dataLayerYears = GetYearsWithValidFilesFromUserDataset(WRSI.PPTdataset, cmbRegion.Text)
                dataFileType = GetTimeIntervalFromDataset(WRSI.PPTdataset)
            Case ClimateDataType.tav
                dataFolder = WRSI.TAVdataset.DataFolder
                If IsNothing(dataFolder) Then Exit Sub
                If dataFolder.EndsWith("\") = False Then
                    dataFolder = dataFolder + "\"
                End If
                dataLayerYears = GetYearsWithValidFilesFromUserDataset(WRSI.TAVdataset, cmbRegion.Text)
                dataFileType = GetTimeIntervalFromDataset(WRSI.TAVdataset)
            Case ClimateDataType.tmx
                dataFolder = WRSI.TMXdataset.DataFolder
                If IsNothing(dataFolder) Then Exit Sub
                If dataFolder.EndsWith("\") = False Then
                    dataFolder = dataFolder + "\"
                End If
                dataLayerYears = GetYearsWithValidFilesFromUserDataset(WRSI.TMXdataset, cmbRegion.Text)
                dataFileType = GetTimeIntervalFromDataset(WRSI.TMXdataset)
            Case ClimateDataType.tmn
                dataFolder = WRSI.TMNdataset.DataFolder
                If IsNothing(dataFolder) Then Exit Sub
                If dataFolder.EndsWith("\") = False Then
                    dataFolder = dataFolder + "\"
                End If
                dataLayerYears = GetYearsWithValidFilesFromUserDataset(WRSI.TMNdataset, cmbRegion.Text)
                dataFileType = GetTimeIntervalFromDataset(WRSI.TMNdataset)
            Case ClimateDataType.pet
                dataFolder = WRSI.PETdataset.DataFolder
                If IsNothing(dataFolder) Then Exit Sub
                If dataFolder.EndsWith("\") = False Then
                    dataFolder = dataFolder + "\"
                End If
                dataLayerYears = GetYearsWithValidFilesFromUserDataset(WRSI.PETdataset, cmbRegion.Text)
                dataFileType = GetTimeIntervalFromDataset(WRSI.PETdataset)
            Case Else
                'unknown layer type
                Exit Sub
        End Select

        '2. Check the data layer directory and its content
        If System.IO.Directory.Exists(dataFolder) Then
            'Fill the 'Directory with..'Textboxes'
            txtDataFolder.Text = dataFolder
            'Year range
            If IsNothing(dataLayerYears) = False Then
                lstYears.Items.Clear()
                Dim i As Integer
                ' Years are added as strings, in the order the dataset lookup returned them.
                For i = 0 To dataLayerYears.GetUpperBound(0)
                    lstYears.Items.Add(CStr(dataLayerYears(i)))
                Next i
            End If
            'make a list of available time intervals in the Listbox1
            'Make sure that what is in the list reflects the state of chkJulyToJune.checked
            If dataFileType = TimeInterval.Pentad Then
                ListBox1.Items.Clear()
                Dim startDate As PentadDate = MakePentadDate(1, 1, 2000)
                Dim interimDate As PentadDate
                Dim pentadText As String

                If chkJulyToJune.Checked = False Then
                    ' 72 steps cover a full year of pentads, six per month for twelve months.
                    For interim_p = 0 To 71
                        interimDate = AddPentads(startDate, interim_p)
                        ' A label is the month abbreviation from MM2MMM plus "_Pen" and the pentad
                        ' number within that month.
                        pentadText = (MM2MMM(interimDate.Month) & "_Pen" & interimDate.Pentad)
                        ListBox1.Items.Add(pentadText)
                    Next
                Else
                    ' In July-to-June order, 36 pentads from July are listed first and then 36
                    ' from January, so the total is still 72.
                    startDate = MakePentadDate(1, 7, 2000)
                    'add the July-Dec pentads
                    ListBox1.Items.Clear()
                    For interim_p = 0 To 35
                        interimDate = AddPentads(startDate, interim_p)
                        pentadText = (MM2MMM(interimDate.Month) & "_Pen" & interimDate.Pentad)
                        ListBox1.Items.Add(pentadText)
                    Next
                    'add the Jan-June pentad
                    startDate = MakePentadDate(1, 1, 2000)
                    For interim_p = 0 To 35
                        interimDate = AddPentads(startDate, interim_p)
                        pentadText = (MM2MMM(interimDate.Month) & "_Pen" & interimDate.Pentad)
                        ListBox1.Items.Add(pentadText)
                    Next
                End If
                lblListBox1.Text = "Select Pentads To Process"
            ElseIf dataFileType = TimeInterval.Dekad Then
                ListBox1.Items.Clear()
                Dim startDate As DekDate = MakeDekDate(1, 1, 2000)
                Dim interimDate As DekDate
                Dim dekadText As String
                If chkJulyToJune.Checked = False Then
                    ' 36 steps give a full year of dekads, three per month.
                    For interim_dk = 0 To 35
                        interimDate = AddDekads(startDate, interim_dk)
                        dekadText = (MM2MMM(interimDate.Month) & "_Dek" & interimDate.Dekad)
                        ListBox1.Items.Add(dekadText)
                    Next
                Else
                    ' July to December and then January to June, 18 dekads each, keeping the total
                    ' of 36.
                    startDate = MakeDekDate(1, 7, 2000)
                    'add the July-Dec dekads
                    For interim_dk = 0 To 17
                        interimDate = AddDekads(startDate, interim_dk)
                        dekadText = (MM2MMM(interimDate.Month) & "_Dek" & interimDate.Dekad)
                        ListBox1.Items.Add(dekadText)
                    Next
                    startDate = MakeDekDate(1, 1, 2000)
                    'add the Jan-June dekads
                    For interim_dk = 0 To 17
                        interimDate = AddDekads(startDate, interim_dk)
                        dekadText = (MM2MMM(interimDate.Month) & "_Dek" & interimDate.Dekad)
                        ListBox1.Items.Add(dekadText)
                    Next
                End If
                lblListBox1.Text = "Select Dekads To Process"

            ElseIf dataFileType = TimeInterval.Day Then
                ListBox1.Items.Clear()
                Dim startDate As ADate = MakeDayDate(1, 1, 2000)
                Dim interimDate As ADate
                Dim dayText As String
                If chkJulyToJune.Checked = False Then
                    ' Steps 0 to 365 give 366 labels, because 2000 is a leap year: 1 Jan through
                    ' 31 Dec, including 29 Feb.
                    For interim_day = 0 To 365
                        interimDate = AddDays(startDate, interim_day)
                        dayText = (MM2MMM(interimDate.Month) & "_Day" & interimDate.Day)
                        ListBox1.Items.Add(dayText)
                    Next
                Else
                    startDate = MakeDayDate(1, 7, 2000)
                    'add the July-Dec days
                    For interim_day = 0 To 200
                        interimDate = AddDays(startDate, interim_day)
                        If interimDate.Year = 2001 Then Exit For
                        dayText = (MM2MMM(interimDate.Month) & "_Day" & interimDate.Day)
                        ListBox1.Items.Add(dayText)
                    Next
                    startDate = MakeDayDate(1, 1, 2000)
                    'add the Jan-June days
                    For interim_day = 0 To 200
                        interimDate = AddDays(startDate, interim_day)
                        If interimDate.Month = 7 Then Exit For
                        dayText = (MM2MMM(interimDate.Month) & "_Day" & interimDate.Day)
                        ListBox1.Items.Add(dayText)
                    Next
                End If
                lblListBox1.Text = "Select Days To Process"
            ElseIf dataFileType = TimeInterval.Month Then
                ListBox1.Items.Clear()
                Dim startDate As MonthDate = MakeMonthDate(1, 2000)
                Dim interimDate As MonthDate
                Dim monthText As String
                If chkJulyToJune.Checked = False Then
                    ' Twelve month labels; in July-to-June order they are split into two groups of
                    ' six, each starting from its own start month.
                    For interim_mn = 0 To 11
                        interimDate = AddMonths(startDate, interim_mn)
                        monthText = (MM2MMM(interimDate.Month))
                        ListBox1.Items.Add(monthText)
                    Next
                Else
                    startDate = MakeMonthDate(7, 2000)
                    'add the July-Dec months
                    For interim_mn = 0 To 5
                        interimDate = AddMonths(startDate, interim_mn)
                        monthText = (MM2MMM(interimDate.Month))
                        ListBox1.Items.Add(monthText)
                    Next
                    startDate = MakeMonthDate(1, 2000)
                    'add the Jan-June months
                    For interim_mn = 0 To 5
                        interimDate = AddMonths(startDate, interim_mn)
                        monthText = (MM2MMM(interimDate.Month))
                        ListBox1.Items.Add(monthText)
                    Next
                End If
                lblListBox1.Text = "Select Months To Process"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the call on to the dataset-based update so that other callers have a shorter entry
    ''' point.
    ''' </summary>
    Public Sub UpdateBaseParameters()
        UpdateBaseParametersForUserSelectedDatasets()
    End Sub

    ''' <summary>
    ''' Copies control state into form fields so that later analysis code can read the values from
    ''' these fields instead of the controls. It must be called before that code runs so that the
    ''' fields match what the user selected.
    ''' </summary>
    Private Sub UpdateThreadControls()
        txtOutputFileNameOrPrefixText = txtOutputFileNameOrPrefix.Text
        ' With nothing selected, Count-1 is -1. This gives an empty array, and the loop below does
        ' not run.
        ReDim lstYearsSelectedItems(lstYears.SelectedItems.Count - 1)
        For item = 0 To lstYearsSelectedItems.GetUpperBound(0)
            lstYearsSelectedItems(item) = CStr(lstYears.SelectedItems.Item(item))
        Next
        ' The selected period labels are stored as text, e.g. "<Mon>_Pen3", in the order they were
        ' selected.
        ReDim ListBox1SelectedItems(ListBox1.SelectedItems.Count - 1)
        For item = 0 To ListBox1SelectedItems.GetUpperBound(0)
            ListBox1SelectedItems(item) = CStr(ListBox1.SelectedItems.Item(item))
        Next
        ' The counts are stored separately from the arrays and match the arrays' lengths at the
        ' time of copying.
        lstYearsSelectedItemsCount = lstYears.SelectedItems.Count
        ListBox1SelectedItemsCount = ListBox1.SelectedItems.Count
        cmbAnalysisParameterText = cmbAnalysisParameter.Text
        cmbAnalysisParameterSelectedIndex = cmbAnalysisParameter.SelectedIndex
        chkJulyToJuneChecked = chkJulyToJune.Checked
        chkSeasonalTotalsChecked = chkSeasonalTotals.Checked
        chkSmartTrendChecked = chkSmartTrend.Checked
        chkShowUnitsPerDecadeChecked = chkShowUnitPerDecade.Checked
        chkUpdateRegionChecked = chkUpdateRegion.Checked
        txtDataFolderText = txtDataFolder.Text
        cmbRegionText = cmbRegion.Text
        txtOutputPrefixText = txtOutputPrefix.Text
        cmbAnalysisMethodText = cmbAnalysisMethod.Text
        txtPercentileText = txtPercentile.Text
        txtMinR2Text = txtMinR2.Text
        txtMaxSlopeText = txtMaxSlope.Text
        txtOutputFolderText = txtOutputFolder.Text
        ' The SPI year text is copied only when an item is selected; otherwise the field keeps
        ' whatever value it held before.
        If cmb_spiyear.SelectedIndex <> -1 Then
            cmbSPIyearText = cmb_spiyear.Text
        End If
    End Sub

    ''' <summary>
    ''' Passes the call on to the user-dataset version of the rainfall seasonal analysis.
    ''' </summary>
    Private Sub Analyze_RainfallSeasonals()
        Analyze_RainfallSeasonalsWithUserDatasets()
    End Sub

End Class
