' Lets the user pick a climate zone and correlates that zone's yearly predictant averages with a
' stack of predictor rasters. The correlation raster is shown in a new map display, with a context
' map and an editable regions layer on which predictor regions are drawn. The caller must fill the
' public fields before the form is used. After regions exist, the regress button computes
' predictor statistics per region and joins them by year index to the per-zone predictants. It
' writes predictants.csv, predictors.csv and the joined CSV beside the regions file, then opens a
' single-model regression dialog; the analog button passes the chosen zone to an analog-years
' form.
Imports gisfunctions
Imports System.IO

Public Class frmFindPredictorRegions_Part2
    ''' <summary>
    ''' Both lists are read from index 1 upward, so element 0 is never used; PredictorListArray(1)
    ''' also supplies the raster header for the regression output.
    ''' </summary>
    Public PredictantListArray() As String
    Public PredictorListArray() As String
    ''' <summary>
    ''' Indexed (zone, year), both zero-based; row order must match the items in lstZones, because a
    ''' row is picked by the list's SelectedIndex and labelled with that item's text.
    ''' </summary>
    Public PredictantAverages(,) As Double
    ''' <summary>
    ''' Filled only when CurrentPredictor names an existing file; it is sized (regions count, 1)
    ''' before the polygon statistics are extracted into it.
    ''' </summary>
    Public CurrentPredictorAverages(,) As Double
    Public PredictorListFile As String
    Public uniquezones() As Integer
    Public climatezonesmap As String
    Public PredictorMissingFrom As Integer
    Public PredictorMissingTo As Integer
    Public PredictantMissingFrom As Integer
    Public PredictantMissingTo As Integer
    Public CurrentPredictor As String
    Public CurrentPredictorMissingFrom As Integer
    Public CurrentPredictorMissingTo As Integer
    ''' <summary>
    ''' Rows are predictor indexes from 1, treated as year numbers; columns are region features from
    ''' 1; filled by the polygon statistics in btnRegress_Click.
    ''' </summary>
    Public PredictorAverages(,) As Double
    Public PredictorsShapeFile As String



    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The chosen output path does not need to exist, because btnAnalyze_Click starts an empty
    ''' editable layer under that name when the file is missing.
    ''' </summary>
    Private Sub cmdBrowseVector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseVector.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Please Select the Output Shapefile with Predictor regions to be created"

        SaveFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|BNA map files (*.bna)|*.bna|All files (*.*)|*.*"
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim predictorsoutfile As String = SaveFileDialog1.FileName
            txtPredictorRegionsFile.Text = predictorsoutfile
            Dim maskextension As String = "_masked.bil"
        End If
    End Sub

    ''' <summary>
    ''' Runs the regression of the selected zone's yearly series against all predictor rasters, then
    ''' opens a map display ready for drawing predictor regions.
    ''' </summary>
    Private Sub btnAnalyze_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalyze.Click
        Dim i, j As Integer

        Dim RegionsVectorFile As String = txtPredictorRegionsFile.Text

        Dim selectedpredictantindex As Integer
        Dim imageprocessing As New ImageAlgebraFunctions

        Dim PredictantValuesList() As Double
        Dim namestring As String
        Dim analysislevel As Integer
        Dim regressionfileheader As gisfunctions.gisTypes.BilHeader
        Dim outputmapname As String

        selectedpredictantindex = Me.lstZones.SelectedIndex

        ' SelectedIndex is -1 when no zone is selected, so nothing is computed.
        If selectedpredictantindex = -1 Then
            MsgBox("Please select a zone to analyze", MsgBoxStyle.Exclamation)
        Else

            ' The number of years is the column count of PredictantAverages.
            analysislevel = Me.PredictantAverages.GetUpperBound(1) + 1

            ' The series is shifted to be 1-based: with 3 years, elements 1..3 receive averages
            ' (zone, 0..2) and element 0 stays 0.
            ReDim PredictantValuesList(analysislevel)

            For i = 0 To analysislevel - 1
                PredictantValuesList(i + 1) = Me.PredictantAverages(selectedpredictantindex, i)
            Next

            Dim outdirectory As String
            outdirectory = WRSI.WRSITempDir

            ' With no predictor at index 1 the header is never read, so the output grid takes its
            ' header from the first predictor raster only.
            If PredictorListArray.GetUpperBound(0) >= 1 Then
                regressionfileheader = MapIO.ReadBil_HeaderFile(PredictorListArray(1))
            End If

            Dim basename As String = "regr"
            ' Only flag 15 is set; the display step later reads the raster named basename &
            ' "_r.bil" from the same directory.
            Dim calculatestats(15) As Boolean
            For i = 1 To 15
                calculatestats(i) = False
            Next
            calculatestats(15) = True

            ' CDbl raises an InvalidCastException when the significance box does not hold a
            ' number, so the whole click aborts before any display is built.
            ImageAlgebraFunctions.ImageRegression(PredictantValuesList, PredictorListArray, outdirectory, basename, regressionfileheader, True, calculatestats, PredictorMissingFrom, PredictorMissingTo, 0, 50, chkMaskCorrelations.Checked, CDbl(txtLevelOfSignificance.Text))


            ' Any existing free map displays are cleared first; the new display holds two vector
            ' layers at indices 1 and 2.
            ClearFreeMapDisplays()
            numMaps = 2
            Dim newmapnum As Integer

            newmapnum = CreateNewFreeMapDisplay()

            ReDim FreeMapDisplays(newmapnum).VectorMaps(numMaps)
            'Read the Vectorfile for administrative regions              

            Dim vmaparray(2) As gisfunctions.gisTypes.VectorMapSet

            Dim ContextMap As String
            ' A blank box, or a file whose extension is not .shp or .bna (compared in lower case),
            ' falls back to the bundled world_adm0.shp; for example "roads.txt" uses the default.
            If txtContextMap.Text = "" Then
                ContextMap = WRSI.ProgramApplicationDataDirectory & "data\maps\world_adm0.shp"
            Else
                If IO.Path.GetExtension(txtContextMap.Text).ToLower = ".shp" Or IO.Path.GetExtension(txtContextMap.Text).ToLower = ".bna" Then
                    ContextMap = txtContextMap.Text
                Else
                    ContextMap = WRSI.ProgramApplicationDataDirectory & "data\maps\world_adm0.shp"
                End If
            End If

            gisfunctions.MapIO.ReadVectorFileForDisplay(vmaparray(1), ContextMap)

            ' A missing regions file only gets its name set, so layer 2 starts with no features
            ' and the user draws them.
            If System.IO.File.Exists(RegionsVectorFile) Then
                gisfunctions.MapIO.ReadVectorFileForDisplay(vmaparray(2), RegionsVectorFile)
            Else
                vmaparray(2).MapFileName = RegionsVectorFile
                vmaparray(2).FileNameRef = System.IO.Path.GetFileNameWithoutExtension(RegionsVectorFile)
            End If

            Dim fillvalue As Integer
            If Me.chkFillContextMap.Checked Then
                fillvalue = 255
            Else
                fillvalue = 0
            End If

            GiveMapSetUniColor(vmaparray(1), fillvalue, 255, 255, 255, 255, 0, 0, 0, 0, 5, 1) 'Make Administrative map regions white
            GiveMapSetUniColor(vmaparray(2), 0, 255, 255, 255, 255, 0, 0, 0, 2, 5, 1)

            ' Each layer's first graphics class covers the value 1 only; the display's MapGraphics
            ' is then resized to bounds 0..1 and class 1 is written back.
            For j = 1 To 2
                vmaparray(j).MapGraphics(1).FromValue = 1
                vmaparray(j).MapGraphics(1).ToValue = 1
                vmaparray(j).MapGraphics(1).PointSymbol_Type = 1
                FreeMapDisplays(newmapnum).VectorMaps(j) = vmaparray(j)
                ReDim Preserve FreeMapDisplays(newmapnum).VectorMaps(j).MapGraphics(1)
                FreeMapDisplays(newmapnum).VectorMaps(j).MapGraphics(1) = vmaparray(j).MapGraphics(1)
            Next

            ' The temp directory is joined without a separator, so WRSITempDir is expected to end
            ' with one.
            outputmapname = outdirectory & basename & "_r.bil"

            ' The display opens already editing layer 2 with the new-feature tool on, so the first
            ' click starts a region.
            FreeMapDisplays(newmapnum).EditingVectorMap = True
            FreeMapDisplays(newmapnum).ToolStripButtonEditTable.Visible = True
            FreeMapDisplays(newmapnum).ToolStripButtonStartEditing.Checked = True
            FreeMapDisplays(newmapnum).ToolStripButtonEditNew.Checked = True
            FreeMapDisplays(newmapnum).VectorMapIndexBeingEdited = 2

            FreeMapDisplays(newmapnum).AutoIncrementEditValue2 = True

            namestring = Me.lstZones.SelectedItem

            ' A label such as "Zone 3" becomes edit value 3; if the remainder is not an integer,
            ' CInt throws and the value falls back to the regions layer's feature count plus one,
            ' e.g. 1 for an empty layer.
            namestring = namestring.Replace("Zone ", "")
            Try
                FreeMapDisplays(newmapnum).EditValue_1 = CInt(namestring)
            Catch ex As Exception
                FreeMapDisplays(newmapnum).EditValue_1 = FreeMapDisplays(newmapnum).VectorMaps(FreeMapDisplays(newmapnum).VectorMapIndexBeingEdited).NumFeatures + 1
            End Try

            'Need to copy features from shapefile in memory to features in GeoCLIM
            If File.Exists(RegionsVectorFile) Then
                ' Points the edit index at the last loaded feature and marks it complete, so new
                ' drawing starts a fresh feature; ReDim without Preserve leaves every earlier flag
                ' False.
                With FreeMapDisplays(newmapnum)
                    .FeatureIndexBeingEdited = .VectorMaps(.VectorMapIndexBeingEdited).NumFeatures
                    ReDim .FeatureComplete(.FeatureIndexBeingEdited)
                    .FeatureComplete(.FeatureIndexBeingEdited) = True
                End With
            End If


            ' Draws the regression output raster in the new display with the pct_correlcoeff
            ' colour table.
            DisplayFreeMapGraphic(FreeMapDisplays(newmapnum), outputmapname, WRSI.ProgramApplicationDataDirectory & "colors\pct_correlcoeff.CLR", True, False, "", False, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)
        End If

    End Sub

    ''' <summary>
    ''' Hands the selected zone, the regions file, the predictor list file and the predictor missing
    ''' range to the analog-years form, shown modally.
    ''' </summary>
    Private Sub btnAnalog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnalog.Click
        Dim selectedpredictantindex As Integer

        selectedpredictantindex = Me.lstZones.SelectedIndex
        If selectedpredictantindex = -1 Then
            MsgBox("Please select a zone to analyze", MsgBoxStyle.Exclamation)
        Else
            Dim frmanalogyears As New frmFindAnalogYears
            Dim namestring As String

            namestring = Me.lstZones.SelectedItem

            ' Unlike btnAnalyze_Click there is no fallback here: a label that is not "Zone " plus
            ' an integer makes CInt throw.
            frmanalogyears.selectedregion = CInt(namestring.Replace("Zone ", ""))

            frmanalogyears.regionsvectorfile = txtPredictorRegionsFile.Text
            frmanalogyears.PredictorListFile = PredictorListFile
            frmanalogyears.Predictor_MissingValue_from = PredictorMissingFrom
            frmanalogyears.Predictor_MissingValue_to = PredictorMissingTo

            frmanalogyears.ShowDialog()
        End If


    End Sub

    ''' <summary>
    ''' Builds predictant and predictor tables, joins them on year index, writes three CSV files,
    ''' and opens the regression dialog on the joined table.
    ''' </summary>
    Private Sub btnRegress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegress.Click
        Dim i, j As Integer
        Dim vectorfeatureset As gisfunctions.gisTypes.VectorMapSet

        Dim ZonalStats As gisfunctions.ExtractStats
        Dim regionsvectorfile As String = txtPredictorRegionsFile.Text
        Dim PredictantFeatureNames() As String
        Dim RowColArray(,) As String
        Dim rowcolcolheader() As String
        Dim impo As ImageAlgebraFunctions
        Dim fs1 As FileStream
        Dim sw As StreamWriter
        Dim joinPredictantsDataTable As DataTable
        Dim numcols As Integer
        Dim numfeatures As Integer
        Dim namestring As String
        Dim PredictantsDataTable, PredictorsDatatable As DataTable
        Dim PredictantsArray(,) As String

        Dim NumPredictants As Integer

        Dim i2, j2 As Integer
        Dim n As Integer

        Dim selectedzoneindex As Integer

        Dim fileargs As String

        Dim predictantCellIndexes(), predictantCellZones(), predictantZoneCellCounts() As Integer
        Dim predictantdummy, predictantncells As Integer
        Dim recomputepredictants As Boolean
        Dim cellIndexes(), cellZones(), zoneCellCounts() As Integer
        Dim Dummy, ncells As Integer


        ' PredictantAverages is computed here only when the caller did not supply it; row 1 of
        ' PredictantsArray holds the index and row 2 the raster path, with column 0 unused.
        If IsNothing(Me.PredictantAverages) Then

            ReDim PredictantsArray(2, PredictantListArray.GetUpperBound(0))


            For n = 1 To PredictantListArray.GetUpperBound(0)
                PredictantsArray(1, n) = n
                PredictantsArray(2, n) = PredictantListArray(n)
            Next

            ZonalStats = New gisfunctions.ExtractStats
            'Compute zonal stats 
            ZonalStats.ExtractRasterZonalStats(PredictantsArray, climatezonesmap, Me.PredictantAverages, Me.uniquezones, Me.PredictantMissingFrom, Me.PredictantMissingTo, predictantCellIndexes, predictantCellZones, predictantZoneCellCounts, predictantdummy, recomputepredictants, predictantncells)

        End If


        ' Zone names come from lstZones by position, so the list must hold at least as many items
        ' as uniquezones, in PredictantAverages row order.
        ReDim PredictantFeatureNames(uniquezones.GetUpperBound(0))
        For i = 0 To uniquezones.GetUpperBound(0)
            PredictantFeatureNames(i) = CStr(Me.lstZones.Items(i))
        Next


        ' numfeatures here is the upper bound of the year dimension, so the year count is
        ' numfeatures + 1; numcols is the zone count.
        NumPredictants = Me.PredictantAverages.GetUpperBound(0)
        numfeatures = Me.PredictantAverages.GetUpperBound(1)

        numcols = Me.uniquezones.GetUpperBound(0) + 1
        'Converting Array Average Array to Data table
        Dim PredictantArrayValues((numfeatures + 1) * numcols, 3) As String

        Dim PredictantArrayColHeader(3) As String
        PredictantArrayColHeader(1) = "Feature"
        PredictantArrayColHeader(2) = "Year"
        PredictantArrayColHeader(3) = "PrdctntValue"

        n = 0
        For j2 = 1 To numcols

            For i2 = 1 To numfeatures + 1
                n = (j2 - 1) * (numfeatures + 1) + i2
                PredictantArrayValues(n, 1) = PredictantFeatureNames(j2 - 1)
                ' Year is stored as the 1-based position, not a calendar year; the predictor table
                ' numbers its rows the same way, so the join pairs values by position.
                PredictantArrayValues(n, 2) = CStr(i2)
                PredictantArrayValues(n, 3) = CStr(Math.Round(Me.PredictantAverages(j2 - 1, i2 - 1), 4))
            Next
        Next


        ' All three CSV files sit in the regions file's folder, and FileMode.Create overwrites any
        ' earlier run.
        Dim predictorfilename As String = IO.Path.GetDirectoryName(txtPredictorRegionsFile.Text) & "\" & "predictors.csv"

        Dim PredictantFile As String = IO.Path.GetDirectoryName(txtPredictorRegionsFile.Text) & "\" & "predictants.csv"

        Dim JoinedPredictorsPredictant As String = IO.Path.GetDirectoryName(txtPredictorRegionsFile.Text) & "\" & "joinedpredictors_predictants.csv"

        'Writing Predictantaverages to file
        fs1 = New FileStream(PredictantFile, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
        sw = New StreamWriter(fs1)

        ' Two header lines precede the data, and the count follows "number of features" with no
        ' separator; each row is comma-space separated without a trailing comma.
        sw.WriteLine("Predictants(i(rows),j(cols))")
        sw.WriteLine("number of features" & CStr(numcols))
        For i = 1 To PredictantArrayValues.GetUpperBound(0)
            For j = 1 To PredictantArrayValues.GetUpperBound(1)
                If j <> PredictantArrayValues.GetUpperBound(1) Then
                    sw.Write(PredictantArrayValues(i, j) & ", ")
                Else
                    sw.WriteLine(PredictantArrayValues(i, j))
                End If

            Next
        Next

        sw.Close()


        ' namestring is reused from here on as the Notepad path.
        namestring = Environment.GetFolderPath(Environment.SpecialFolder.System) & "\notepad.exe"
        fileargs = namestring & " " & PredictantFile

        ' Same two-row layout as PredictantsArray: index in row 1, raster path in row 2.
        Dim predictorslist(2, PredictorListArray.GetUpperBound(0)) As String

        For i2 = 1 To PredictorListArray.GetUpperBound(0)
            predictorslist(1, i2) = CStr(i2)
            predictorslist(2, i2) = PredictorListArray(i2)
        Next

        'Calculate Zonal stats For predictors
        If 1 = 1 Then
            Dim predictorzonalstats As New ExtractStats

            'Compute zonal stats 
            predictorzonalstats.ExtractPolygonStats(predictorslist, regionsvectorfile, Me.PredictorAverages, Me.PredictorMissingFrom, Me.PredictorMissingTo, 1)

        End If


        ' From here NumPredictants counts predictor rows (years) and numfeatures counts regions,
        ' both 1-based.
        NumPredictants = Me.PredictorAverages.GetUpperBound(0)
        numfeatures = Me.PredictorAverages.GetUpperBound(1)
        'Converting Array Average Array to Data table
        gisfunctions.MapIO.ReadVectorFile(vectorfeatureset, regionsvectorfile)

        ' Column 1 is Year and columns 2 onward take the regions' names from Featurenames(2, i),
        ' so the regions file must have at least numfeatures features.
        ReDim RowColArray(NumPredictants, numfeatures + 1)
        ReDim rowcolcolheader(numfeatures + 1)
        rowcolcolheader(1) = "Year"
        For i2 = 1 To numfeatures
            rowcolcolheader(i2 + 1) = vectorfeatureset.Featurenames(2, i2)
        Next

        For i2 = 1 To NumPredictants
            RowColArray(i2, 1) = CStr(i2)
        Next

        For i2 = 1 To NumPredictants
            For j2 = 1 To numfeatures
                RowColArray(i2, j2 + 1) = CStr(Math.Round(Me.PredictorAverages(i2, j2), 4))
            Next
        Next

        'Writing Predictoraverages to file
        fs1 = New FileStream(predictorfilename, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
        sw = New StreamWriter(fs1)
        sw.WriteLine("Predictors(i(rows),j(cols))")
        sw.WriteLine("number of features" & vectorfeatureset.NumFeatures)
        For i = 1 To RowColArray.GetUpperBound(0)
            For j = 1 To RowColArray.GetUpperBound(1)
                If j <> RowColArray.GetUpperBound(1) Then
                    sw.Write(RowColArray(i, j) & ", ")
                Else
                    sw.WriteLine(RowColArray(i, j))
                End If

            Next
        Next

        sw.Close()

        fileargs = namestring & " " & predictorfilename

        'Merging Predictors And Predictants file
        impo = New ImageAlgebraFunctions

        selectedzoneindex = Me.lstZones.SelectedIndex

        ' Predictants come in long form and predictors in wide form, so the left join gives each
        ' zone-year row every region's predictor value for the same year index.
        PredictorsDatatable = MapIO.ReadDataTables.ReadRowColArrayToDataTable(RowColArray, rowcolcolheader, False)
        PredictorsDatatable.TableName = "PredictorsDataTable"
        PredictantsDataTable = MapIO.ReadDataTables.ReadRowColArrayToDataTable(PredictantArrayValues, PredictantArrayColHeader, False)
        PredictantsDataTable.TableName = "PredictantsDataTable"


        joinPredictantsDataTable = gisfunctions.DataUtilities.LeftJoin(PredictantsDataTable, PredictorsDatatable, "Year", "Year")


        fs1 = New FileStream(JoinedPredictorsPredictant, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
        sw = New StreamWriter(fs1)

        ' Every header and value, the last included, is followed by ", ", so each line ends with a
        ' trailing separator.
        For i = 0 To joinPredictantsDataTable.Columns.Count - 1
            sw.Write(joinPredictantsDataTable.Columns(i).ColumnName & ", ")
        Next

        sw.WriteLine()

        For i = 0 To joinPredictantsDataTable.Rows.Count - 1
            For j = 0 To joinPredictantsDataTable.Columns.Count - 1

                sw.Write(joinPredictantsDataTable.Rows(i).Item(j) & ", ")

            Next
            sw.WriteLine()
        Next

        sw.Close()


        ' The path is quoted so folders with spaces still open; Shell does not wait, so Notepad
        ' stays open alongside the dialog.
        fileargs = namestring & " """ & JoinedPredictorsPredictant & """"
        Shell(fileargs, AppWinStyle.NormalFocus)

        Dim currentpredictorheader() As String

        ' The current-predictor raster is optional; when it is blank or missing,
        ' CurrentPredictorAverages keeps whatever it held before.
        If CurrentPredictor <> "" Then
            If System.IO.File.Exists(CurrentPredictor) Then
                Dim recomputeCurrentPredictors As Boolean = True

                ReDim CurrentPredictorAverages(vectorfeatureset.NumFeatures, 1)

                Dim predictorzonalstats As New ExtractStats
                ' Must insure that CurrentPredictorAverages always has ahead for [ , 0]
                predictorzonalstats.ExtractPolygonStats(CurrentPredictor, regionsvectorfile, CurrentPredictorAverages, CurrentPredictorMissingFrom, CurrentPredictorMissingTo, cellIndexes, cellZones, zoneCellCounts, Dummy, recomputeCurrentPredictors, ncells, 1)


            End If
        End If


        ' Element 0 is left empty; elements 1..numfeatures carry the same region names used as
        ' predictor column headers.
        ReDim currentpredictorheader(numfeatures)
        For i = 1 To numfeatures
            currentpredictorheader(i) = vectorfeatureset.Featurenames(2, i)
        Next

        Dim frmregress As New frmRegressSingleModel

        frmregress.PredictantFeatureField = "Feature"
        ' The dialog gets a copy of the joined table rather than the table itself.
        frmregress.OutDataTable = joinPredictantsDataTable.Copy()
        frmregress.FeatureNames = PredictantFeatureNames
        frmregress.ModelsTable = "ClimateModels"
        frmregress.CurrentPredictorColNames = currentpredictorheader
        frmregress.CurrentPredictorAverages = Me.CurrentPredictorAverages
        frmregress.ShowDialog()
    End Sub

    ''' <summary>
    ''' Left-joins predictor rows to predictant rows on two keys: the predictor "Feature" column
    ''' against namecol, and the predictor "Year" column against PredictantYearCol.
    ''' </summary>
    Public Function JoinPredictantToPredictors(ByVal PredictantArray(,) As String, ByVal PredictantArrayColNames() As String, ByVal yieldcol As String, ByVal PredictantYearCol As String, ByVal namecol As String, ByVal PredictorsArray(,) As String, ByVal PredictorArrayColNames() As String) As DataTable
        Dim PredictantTable As DataTable
        Dim PredictorsTable As DataTable
        Dim FeatureColName As String 'Name of feature column in PredictantTable

        Dim PredictantFeatureColName As String 'Name of FeatureCol in PredictorsTable
        Dim JoinedPredictorsPredictants As DataTable

        PredictantTable = MapIO.ReadDataTables.ReadColRowArrayToDataTable(PredictantArray, PredictantArrayColNames, False)
        PredictantTable.TableName = "PredictantTable"
        PredictorsTable = ConvertAllOutputsArrayToDataTable(PredictorsArray, PredictorArrayColNames)
        PredictorsTable.TableName = "OutputsTable"
        FeatureColName = PredictantTable.Columns(0).ColumnName
        PredictantFeatureColName = PredictorsTable.Columns(0).ColumnName
        ' The predictor table must contain a column named "Year", otherwise Columns("Year")
        ' returns Nothing and reading ColumnName throws.
        JoinedPredictorsPredictants = DataUtilities.LeftJoin(PredictorsTable, PredictantTable, "Feature", namecol, PredictorsTable.Columns("Year").ColumnName, PredictantTable.Columns(PredictantYearCol).ColumnName)
        Return JoinedPredictorsPredictants

    End Function

    ''' <summary>
    ''' Reads the array as column-by-row, the same reader used for the predictant table in
    ''' JoinPredictantToPredictors.
    ''' </summary>
    Public Function ConvertAllOutputsArrayToDataTable(ByVal predictorsarray(,) As String, ByVal PredictorsArrayColNames() As String) As DataTable
        Return MapIO.ReadDataTables.ReadColRowArrayToDataTable(predictorsarray, PredictorsArrayColNames, False)

    End Function

    Private Sub btnBrowseContextMap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowseContextMap.Click
        ' The context file must already exist; btnAnalyze_Click still replaces it with the default
        ' map unless its extension is .shp or .bna.
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select the Context Shapefile"

        OpenFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|BNA map files (*.bna)|*.bna|All files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim contextshapefile As String = OpenFileDialog1.FileName
            txtContextMap.Text = contextshapefile
        End If
    End Sub

End Class
