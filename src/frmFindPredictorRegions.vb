' Collects a climate-zone map, predictant and predictor list files and missing-value ranges, works
' out an average of each predictant for every zone, and hands the results to
' frmFindPredictorRegions_Part2. A .bil zone map is scanned for its distinct zone codes, and each
' predictant raster is clipped to the zone map's grid and averaged over the cells of each zone. A
' .csv zone file skips that work: its header row names the zones and each later row holds one set
' of per-zone values. The list arrays are shared fields, filled by the list builder or loaded from
' the list files when the find step runs. Settings round-trip through a .psf text file of
' keyword-value lines that refill the text boxes.
Imports System.IO
Imports gisfunctions.MapIO
Imports gisfunctions.ProgrammingUtilities
Imports gisfunctions.gisTypes
Imports System.Math
Public Class frmFindPredictorRegions

    Public PredictantListFile As String
    Public PredictorListFile As String
    ''' <summary>
    ''' Column j is one list entry and row 2 holds its file path, which is read as
    ''' PredictantListArray(2, j).
    ''' </summary>
    Public PredictantListArray(,) As String
    Public PredictorListArray(,) As String
    ''' <summary>
    ''' Indexed (zone, predictant) in the raster path; in the csv path it is (zone column, data
    ''' row).
    ''' </summary>
    Public PredictantAverages(,) As Double
    ''' <summary>
    ''' Zone codes in the order they are first met in the raster; the csv path numbers the zones 1
    ''' to n instead.
    ''' </summary>
    Public uniquezones() As Integer
    Private Sub cmdBrowseRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseRaster.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select the Climate Zones Map File (.bil) or csv file"
        OpenFileDialog1.Filter = "Bil files (*.bil)|*.bil|Comma-separated values files(*.csv)|*.csv|All files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fname As String = OpenFileDialog1.FileName
            txtClimateZonesFile.Text = fname
            Dim extension As String = "_masked.bil"

        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' The builder opens preloaded when the text box names an existing file. Its filename and array
    ''' are taken after it closes and replace any list held before.
    ''' </summary>
    Private Sub btnBrowsePredictantList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePredictantList.Click
        Dim frml As New frmListBuilder
        If IO.File.Exists(txtPredictant.Text) Then
            frml.OpenWithFile = txtPredictant.Text
        End If
        frml.ShowDialog()
        PredictantListFile = frml.filename
        txtPredictant.Text = PredictantListFile
        Me.PredictantListArray = frml.listarray
    End Sub

    Private Sub btnBrowsePredictorList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePredictorList.Click
        Dim frmlp As New frmListBuilder
        If IO.File.Exists(txtPredictor.Text) Then
            frmlp.OpenWithFile = txtPredictor.Text
        End If
        frmlp.ShowDialog()
        PredictorListFile = frmlp.filename
        txtPredictor.Text = PredictorListFile
        Me.PredictorListArray = frmlp.listarray
    End Sub

    Private Sub btnFindRegions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindRegions.Click
        ' A csv zone file already carries the averages, so the predictant list is only required
        ' for a raster map.
        If Not IO.Path.GetExtension(txtClimateZonesFile.Text).ToLower = ".csv" Then
            ' The list is loaded from the text box path only when no array is held yet. An array
            ' built earlier is kept even if the path text has since changed.
            If IsNothing(PredictantListArray) Then
                PredictantListFile = txtPredictant.Text
                If PredictantListFile = "" OrElse Not File.Exists(PredictantListFile) Then
                    MsgBox("Please select a valid predictants list file or build a list from the listbuilder", MsgBoxStyle.Exclamation)
                    ' Opens the builder and stops, so the user must press Find again after
                    ' building a list.
                    btnBrowsePredictantList.PerformClick()
                    Return
                Else
                    PredictantListArray = LoadListFileToArray(PredictantListFile)
                End If
            End If


        End If
        If IsNothing(PredictorListArray) Then
            PredictorListFile = txtPredictor.Text
            If PredictorListFile = "" OrElse Not File.Exists(PredictorListFile) Then
                MsgBox("Please select a valid predictors list file or build a list from the listbuilder", MsgBoxStyle.Exclamation)
                btnBrowsePredictorList.PerformClick()
                Return
            Else
                PredictorListArray = LoadListFileToArray(PredictorListFile)
            End If
        End If


        ' CInt raises an exception on non-numeric text, and nothing here catches it.
        Dim MissValue As Integer = CInt(txtMissingValue.Text)
        Dim ClimateZMap As String = txtClimateZonesFile.Text
        Dim part2Form As New frmFindPredictorRegions_Part2

        ' For example, C:\data\zones.bil gives C:\data\zones_p_reg.shp as the proposed output.
        Dim Predregfile As String = Path.GetDirectoryName(txtClimateZonesFile.Text) & "\"
        Predregfile = Predregfile & Path.GetFileNameWithoutExtension(txtClimateZonesFile.Text) & "_p_reg.shp"
        part2Form.txtPredictorRegionsFile.Text = Predregfile


        Dim predictorcols As Integer = Me.PredictorListArray.GetUpperBound(1) + 1

        ' Starts as a one-element array. With maxzone still 0 the search loop below is empty, so
        ' the first valid cell goes through the no-match path and becomes zone 0.
        ReDim uniquezones(0)
        Dim maxzone As Integer
        Dim match As Boolean = False


        If Not Path.GetExtension(ClimateZMap).ToLower = ".csv" Then

            ' In this branch it is the number of predictant files.
            predictorcols = Me.PredictantListArray.GetUpperBound(1) + 1
            Dim zonedata() As Short
            ReadAnyBilImageTo1D_ShortArray(ClimateZMap, zonedata)

            Dim predictanttotals(,) As Integer
            ' Trace with cells [3, 3, -9, 5] and MissValue -9: uniquezones becomes [3, 5] and
            ' predictanttotals(0, *) becomes [2, 1].
            For i As Integer = 0 To zonedata.GetUpperBound(0)
                match = False
                If zonedata(i) <> MissValue Then
                    If IsNothing(uniquezones) Then
                        maxzone += 1
                        ReDim uniquezones(maxzone - 1)
                        ReDim predictanttotals(predictorcols - 1, maxzone - 1)
                        uniquezones(maxzone - 1) = zonedata(i)
                        predictanttotals(0, maxzone - 1) = 1
                    End If
                    If Not IsNothing(uniquezones) Then
                        For j As Integer = 0 To maxzone - 1
                            If uniquezones(j) = zonedata(i) Then
                                match = True
                                predictanttotals(0, j) += 1
                                Exit For
                            End If
                        Next
                        If Not match Then
                            maxzone += 1
                            ReDim Preserve uniquezones(maxzone - 1)
                            uniquezones(maxzone - 1) = zonedata(i)
                            ' ReDim Preserve can only grow the last dimension, which is why zones
                            ' are the second index of predictanttotals.
                            ReDim Preserve predictanttotals(predictorcols - 1, maxzone - 1)
                            predictanttotals(0, maxzone - 1) = 1
                        End If
                    End If
                End If

            Next

            ' The zone map's header is the target grid for every predictant read, so tmpdata(k)
            ' lines up cell for cell with zonedata(k).
            Dim zonehd As BILheader = ReadBil_HeaderFile(ClimateZMap)
            Dim tmpdata() As Short
            ReDim PredictantAverages(maxzone - 1, predictorcols - 1)
            For j As Integer = 0 To predictorcols - 1
                For i As Integer = 0 To maxzone - 1
                    ' Reads the raster of predictant j again for every zone i, so each file is
                    ' read once per zone. Nothing returned means the predictant does not cover the
                    ' zone area.
                    ReadClipResampleAnyBilImageTo1DArray(PredictantListArray(2, j), zonehd, tmpdata, -9999999, -9999999, -9999)
                    If IsNothing(tmpdata) Then
                        MsgBox("The file of predictants does not completely cover the area of the zone file, and the prediction cannot continue. Please rectify this.", MsgBoxStyle.Exclamation)
                        Return
                    End If
                    ' Recounts the cells of zone i for this predictant, replacing the row-0 counts
                    ' from the scan above.
                    predictanttotals(j, i) = 0
                    For k As Integer = 0 To zonedata.GetUpperBound(0)
                        If zonedata(k) = uniquezones(i) Then
                            PredictantAverages(i, j) += tmpdata(k)
                            predictanttotals(j, i) += 1
                        End If
                    Next
                    ' Zone 3 with cell values 10 and 20 gives 30 / 2 = 15. The count is at least
                    ' 1, because every zone code was taken from these same cells.
                    PredictantAverages(i, j) = PredictantAverages(i, j) / predictanttotals(j, i)
                Next
            Next

            ' List items follow uniquezones order, so item i on part 2 corresponds to row i of
            ' PredictantAverages.
            For i As Integer = 0 To uniquezones.GetUpperBound(0)
                part2Form.lstZones.Items.Add("Zone " & uniquezones(i))
            Next

        ElseIf Path.GetExtension(ClimateZMap).ToLower = ".csv" Then 'coming from some predictant file like rainfall totals
            ' Fields are split on plain commas with no quote handling. CDbl raises an exception on
            ' a non-numeric value, and a data row with fewer fields than the header goes out of
            ' range.
            Dim fs As New FileStream(ClimateZMap, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim sr As New StreamReader(fs)
            Dim line As String
            Dim values() As String
            Dim row As Integer = 0
            Dim maxcolumns As Integer = 0

            While Not sr.EndOfStream
                line = sr.ReadLine
                values = line.Split(","c)

                If row = 0 Then
                    maxcolumns = values.GetUpperBound(0) + 1
                    ' With header "North,South" and rows "10,20" and "12,22", this gives zones 1
                    ' and 2, with (0,0)=10, (1,0)=20, (0,1)=12 and (1,1)=22.
                    ReDim PredictantAverages(maxcolumns - 1, 0)
                    ' Resizes the one-element array set up earlier to one slot per header column.
                    ReDim Preserve uniquezones(maxcolumns - 1)
                    For i As Integer = 0 To maxcolumns - 1
                        uniquezones(i) = i + 1
                    Next

                    For i As Integer = 0 To uniquezones.GetUpperBound(0)
                        part2Form.lstZones.Items.Add(values(i))
                    Next
                Else
                    ' Only the last dimension grows here, so each data row adds one column index
                    ' and earlier values are kept.
                    ReDim Preserve PredictantAverages(maxcolumns - 1, row - 1)

                    For i As Integer = 0 To maxcolumns - 1
                        PredictantAverages(i, row - 1) = CDbl(values(i))
                    Next

                End If
                row += 1
            End While
            sr.Close()
        End If
        ' Recomputed because the raster path reused this variable for the predictant count.
        predictorcols = Me.PredictorListArray.GetUpperBound(1) + 1
        ' Holds predictorcols + 1 elements. Slot 0 stays empty and the predictor paths fill slots
        ' 1 to n.
        part2Form.PredictorListArray = New String(predictorcols) {}
        For i As Integer = 0 To predictorcols - 1
            part2Form.PredictorListArray(i + 1) = PredictorListArray(2, i)
        Next
        part2Form.PredictantAverages = PredictantAverages
        part2Form.uniquezones = uniquezones
        ' These conversions raise an exception on bad text. Only the current-predictor pair below
        ' falls back to -9999.
        part2Form.PredictantMissingFrom = CInt(txtPredntMissFrom.Text)
        part2Form.PredictantMissingTo = CInt(txtPredntMissTo.Text)
        part2Form.PredictorMissingFrom = CInt(txtPredctrMissFrom.Text)
        part2Form.PredictorMissingTo = CInt(txtPredctrMissTo.Text)
        part2Form.PredictorListFile = PredictorListFile
        part2Form.CurrentPredictor = txtCurrentPredictor.Text
        Try
            part2Form.CurrentPredictorMissingFrom = CInt(txtCurrPredictorMissFrom.Text)
            part2Form.CurrentPredictorMissingTo = CInt(txtCurrPredictorMissTo.Text)
        Catch ex As Exception
            part2Form.CurrentPredictorMissingFrom = -9999
            part2Form.CurrentPredictorMissingTo = -9999
        End Try
        part2Form.StartPosition = FormStartPosition.CenterScreen
        part2Form.climatezonesmap = txtClimateZonesFile.Text
        ' Modal, so this handler waits until part 2 is closed.
        part2Form.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens a single map display with the world boundary shapefile from the application data
    ''' folder, styled in one colour, over which the zone map is drawn with a colour ramp.
    ''' </summary>
    Private Sub btnDisplayZones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisplayZones.Click

        If txtClimateZonesFile.Text = "" OrElse Not File.Exists(txtClimateZonesFile.Text) Then
            MsgBox("Please specify climate zones file", MsgBoxStyle.Exclamation)
            Return
        Else
            ClearFreeMapDisplays()
            ' The loop below therefore runs once, placing the boundary map set in slot 1 of the
            ' display's vector maps.
            numMaps = 1
            Dim index As Integer = CreateNewFreeMapDisplay()
            ReDim FreeMapDisplays(index).VectorMaps(numMaps)
            Dim vms As VectorMapSet
            ReadVectorFileForDisplay(vms, ProgramApplicationDataDirectory & "data\maps\world_adm0.shp")
            GiveMapSetUniColor(vms, 0, 0, 0, 0, 255, 0, 0, 0, 0, 5, 1)
            vms.MapGraphics(1).FromValue = 1
            vms.MapGraphics(1).ToValue = 1
            vms.MapGraphics(1).PointSymbol_Type = 1

            For i As Integer = 1 To numMaps
                FreeMapDisplays(index).VectorMaps(i) = vms
                ' Resizes the copied set's graphics to one entry and then restores entry 1 from
                ' vms.
                ReDim FreeMapDisplays(index).VectorMaps(i).MapGraphics(1)
                FreeMapDisplays(index).VectorMaps(i).MapGraphics(i) = vms.MapGraphics(i)
            Next
            DisplayFreeMapGraphic(FreeMapDisplays(index), txtClimateZonesFile.Text, "brown to yellow to green:15", True, False, "", False, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
        End If

    End Sub

    Private Sub frmFindPredictorRegions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Each line is split by FixLineArguments. The first argument is matched case-insensitively
    ''' against the same eleven keywords that btnSave writes, and the second argument fills the
    ''' matching text box. Lines with fewer than two arguments and unknown keywords are ignored. A
    ''' repeated keyword is handled again, so its last value wins.
    ''' </summary>
    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select the Prediction Settings File (.psf)"
        OpenFileDialog1.Filter = "Prediction Settings files (*.psf)|*.psf|All files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fname As String = OpenFileDialog1.FileName
            Dim fs As New FileStream(fname, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Dim sr As New StreamReader(fs)
            Dim line As String
            While Not sr.EndOfStream
                line = sr.ReadLine
                Dim args() As String = FixLineArguments(line, True)
                ' A parse error stops loading, so text boxes filled from earlier lines keep their
                ' new values.
                If ErrorMessage <> "" Then
                    MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                    Return
                End If
                Dim smallargs() As String
                ReDim smallargs(args.GetUpperBound(0))
                For j As Integer = 0 To args.GetUpperBound(0)
                    smallargs(j) = args(j).ToLower
                Next
                If args.GetUpperBound(0) >= 1 Then
                    Select Case smallargs(0).ToLower
                        Case "climatezonemap"
                            ' Setting this text fires txtClimateZonesFile_TextChanged, which
                            ' enables or disables the predictant list button for the loaded path.
                            txtClimateZonesFile.Text = args(1)
                        Case "climatezonemissingvalue"
                            txtMissingValue.Text = args(1)
                        Case "predictantlistfile"
                            txtPredictant.Text = args(1)
                        Case "predictantmissingfrom"
                            txtPredntMissFrom.Text = args(1)
                        Case "predictantmissingto"
                            txtPredntMissTo.Text = args(1)
                        Case "predictorlistfile"
                            txtPredictor.Text = args(1)
                        Case "predictormissingfrom"
                            txtPredctrMissFrom.Text = args(1)
                        Case "predictormissingto"
                            txtPredctrMissTo.Text = args(1)
                        Case "currentpredictorfile"
                            txtCurrentPredictor.Text = args(1)
                        Case "currentpredictormissingfrom"
                            txtCurrPredictorMissFrom.Text = args(1)
                        Case "currentpredictormissingto"
                            txtCurrPredictorMissTo.Text = args(1)
                    End Select
                End If

            End While
            sr.Close()
        End If

    End Sub

    ''' <summary>
    ''' FileMode.Create truncates an existing file. Paths are wrapped in double quotes and numeric
    ''' fields are written bare, one keyword per line, in the form btnLoad reads back.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.Title = "Please specify the Prediction Settings File (.psf) to save"
        SaveFileDialog1.Filter = "Prediction Settings files (*.psf)|*.psf|All files (*.*)|*.*"
        SaveFileDialog1.FileName = ""

        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fname As String = SaveFileDialog1.FileName
            Dim fs As New FileStream(fname, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
            Dim sw As New StreamWriter(fs)
            sw.WriteLine("ClimateZoneMap " & Chr(34) & txtClimateZonesFile.Text & Chr(34))
            sw.WriteLine("ClimateZoneMissingValue " & txtMissingValue.Text)
            sw.WriteLine("PredictantListFile " & Chr(34) & txtPredictant.Text & Chr(34))
            sw.WriteLine("PredictantMissingFrom " & txtPredntMissFrom.Text)
            sw.WriteLine("PredictantMissingTo " & txtPredntMissTo.Text)
            sw.WriteLine("PredictorListFile " & Chr(34) & txtPredictor.Text & Chr(34))
            sw.WriteLine("PredictorMissingFrom " & txtPredctrMissFrom.Text)
            sw.WriteLine("PredictorMissingTo " & txtPredctrMissTo.Text)
            sw.WriteLine("CurrentPredictorFile " & Chr(34) & txtCurrentPredictor.Text & Chr(34))
            sw.WriteLine("CurrentPredictorMissingFrom " & txtCurrPredictorMissFrom.Text)
            sw.WriteLine("CurrentPredictorMissingTo " & txtCurrPredictorMissTo.Text)
            sw.Close()
        End If

    End Sub

    Private Sub btnBrowseCurrentPredictor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseCurrentPredictor.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select the Current Predictor File (.bil)"
        OpenFileDialog1.Filter = "Bil files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim fname As String = OpenFileDialog1.FileName
            txtCurrentPredictor.Text = fname

        End If
    End Sub

    ''' <summary>
    ''' A csv zone file makes the predictant list unnecessary to btnFindRegions, so its browse
    ''' button is disabled while such a path is entered.
    ''' </summary>
    Private Sub txtClimateZonesFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtClimateZonesFile.TextChanged
        If IO.Path.GetExtension(txtClimateZonesFile.Text).ToLower = ".csv" Then
            btnBrowsePredictantList.Enabled = False
        Else
            btnBrowsePredictantList.Enabled = True
        End If
    End Sub
End Class
