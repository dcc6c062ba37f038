Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Jobs that reach the workspace's folders and files (regions, data, Temp, colors, output) by
''' the names the code gives them; on Linux a name in another letter case is another file.
''' Each test works in a copy of the shipped workspace.
''' </summary>
Public Class PathCaseTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder, named with a
    ''' 32-digit GUID; the trailing separator lets the tests append names such as
    ''' "regions/box.region" by plain concatenation.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "pathcase_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar

    Public Sub New()
        CopyShippedWorkspace(Dir)
        ' Both program directories point at the copy, so every file the code under test reads or
        ' writes stays inside this test's folder.
        WRSI.ProgramSettingsFilesDirectory = Dir
        WRSI.ProgramApplicationDataDirectory = Dir
        ' A one-element keyword array, since DictionaryEntry(0) declares index 0 only.
        WRSI.KEYWORDS = New DictionaryEntry(0) {}
        WRSI.UserModelSettings.AnalysisRegion = "none"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Recursive delete removes the copy together with every file the test added.
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>Clicks the message box button that has the given text.</summary>
    Private Shared Sub ClickButton(ByVal f As Form, ByVal text As String)
        For Each c As Control In f.Controls
            ' Mnemonic markers are stripped, so a button labelled "&Yes" matches "Yes"; only the
            ' first match is clicked.
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then CType(c, Button).PerformClick() : Return
        Next
        ' With no matching button the box is closed, so Answering does not wait out its timeout.
        f.Close()
    End Sub

    ''' <summary>Fills the region form with a 1 degree box at 10E 0N and a mask grid covering it.</summary>
    Private Sub FillBoxRegion(ByVal frm As frmEditRegion, ByVal description As String)
        Dim mask As String = Dir & "boxmask.bil"
        ' An 11 x 11 grid at 0.1 spacing with its upper-left cell centre at 10E 1N puts the
        ' centres on 10 to 11 E and 1 down to 0 N, the same box as the text fields below; all 121
        ' cells are 1.
        MapIO.writeArrayToBilFile(mask, Enumerable.Repeat(1S, 121).ToArray, New BilHeader With {.ncols = 11, .nrows = 11, .xdim = 0.1, .ydim = 0.1, .ulxmap = 10, .ulymap = 1})
        frm.txtRegionName.Text = "box" : frm.txtRegionDescription.Text = description
        frm.txtMinLatitude.Text = "0" : frm.txtMaxLatitude.Text = "1" : frm.txtMinLongitude.Text = "10" : frm.txtMaxLongitude.Text = "11"
        frm.txtPixelHeight.Text = "0.1" : frm.txtPixelWidth.Text = "0.1" : frm.txtSeasonInitDekad.Text = "1" : frm.txtSeasonEndDekad.Text = "36"
        frm.txtDefaultMask.Text = mask : frm.txtDataDirectory.Text = Dir & "data"
        ' Index 0 is left Nothing and index 1 holds the map; CategoryGraphics(1) gives two
        ' entries.
        frm.tempRegionSet.defaultMapFile = {Nothing, New VectorMapSet With {.MapFileName = Dir & "data/maps/af_adm1.shp", .MapGraphics = New CategoryGraphics(1) {}}}
    End Sub

    <Fact>
    Public Sub NewRegion_Save_WritesTheRegionFile()
        Dim frm As New frmEditRegion With {.regionchange = "new"}
        FillBoxRegion(frm, "new box")
        Run(frm, "btnSave_Click")
        ' The saved region file must hold the description in the "key, value" form.
        Assert.Contains("Description, new box", File.ReadAllLines(Dir & "regions/box.region"))
    End Sub

    <Fact>
    Public Sub EditRegion_Save_RewritesTheRegionFile()
        ' An existing file with another description; the edit must overwrite it, not leave it.
        File.WriteAllText(Dir & "regions/box.region", "Description, old box")
        Dim frm As New frmEditRegion With {.regionchange = "edit"}
        FillBoxRegion(frm, "edited box")
        Run(frm, "btnSave_Click")
        Assert.Contains("Description, edited box", File.ReadAllLines(Dir & "regions/box.region"))
    End Sub

    <Fact>
    Public Sub DeleteRegion_RemovesTheChosenRegionFile()
        ' none.region is the analysis region set in the constructor and must survive the delete.
        File.WriteAllText(Dir & "regions/none.region", "")
        File.WriteAllText(Dir & "regions/gone.region", "")
        File.WriteAllText(Dir & "GeoCLIM_mapSettings.txt", "")
        GISfuncs.userMaps = New VectorMapSet(0) {}
        Answering(Sub(f)
                      If f Is WRSI.frmInput2 Then
                          ' The region chooser's first control is its list; "gone" is chosen and
                          ' its accept button pressed, while every other form that opens is
                          ' closed.
                          CType(f.Controls(0), ListBox).SelectedItem = "gone"
                          CType(f.AcceptButton, Button).PerformClick()
                      Else
                          f.Close()
                      End If
                  End Sub, Sub() Run(WRSI.mainform, "MenuItemDeleteRegion_Click"))
        Assert.False(File.Exists(Dir & "regions/gone.region"))
        Assert.True(File.Exists(Dir & "regions/none.region"))
    End Sub

    <Fact>
    Public Sub AddedRegions_NameTheShippedMaskAndMap()
        Dim frm As New frmRegionSelection
        Run(frm, "frmRegionSelection_Load")
        Run(frm, "btnAddRegions_Click")
        Dim africa As RegionSet = WRSI.ReadARegion("Africa")
        ' The path is the failure message, so a failing run shows which name was not found.
        Assert.True(File.Exists(africa.defaultMaskName), africa.defaultMaskName)
        Assert.True(File.Exists(africa.defaultMapFile(1).MapFileName), africa.defaultMapFile(1).MapFileName)
    End Sub

    <Fact>
    Public Sub ClearTemporaryFiles_Yes_EmptiesTheTempFolder()
        ' A nested folder checks that clearing also removes subfolders, not just files.
        Directory.CreateDirectory(Dir & "Temp/sub")
        File.WriteAllText(Dir & "Temp/sub/old.txt", "")
        ' answerMessageBoxes is True, so the confirmation box gets "Yes" instead of being closed;
        ' the Temp folder itself must remain, empty.
        Answering(Sub(f) ClickButton(f, "Yes"), Sub() Run(WRSI.mainform, "MenuItemClearTempFiles_Click"), True)
        Assert.Empty(Directory.GetFileSystemEntries(Dir & "Temp"))
    End Sub

    <Fact>
    Public Sub RainfallSummaries_OK_DrawsTheTotalMapWithItsColourTable()
        ' One dekad of a rainfall dataset and its average over a region of two cells.
        Dim grid As New BilHeader With {.ncols = 2, .nrows = 1, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 0}
        ' Two cells whose centres are 0.5E and 1.5E at 0N; the names are prefix, date and suffix
        ' as the dataset below defines them.
        MapIO.writeArrayToBilFile(Dir & "rain202001.bil", {10S, 20S}, grid)
        MapIO.writeArrayToBilFile(Dir & "avg01.bil", {4S, 4S}, grid)
        MapIO.writeArrayToBilFile(Dir & "mask.bil", {1S, 1S}, grid)
        ' minLon and maxLon equal the two cell centres and minLat equals maxLat, so the region is
        ' exactly the one row of two cells.
        File.WriteAllLines(Dir & "regions/two.region", {"minLat, 0", "maxLat, 0", "minLon, 0.5", "maxLon, 1.5", "PixelLat, 1", "PixelLon, 1",
                                                       "MaskName, " & Dir & "mask.bil", "defaultMapFile, " & Dir & "data/maps/af_adm1.shp, 1, 0, 0, 0"})
        ' The new region file is read before the ini refers to it as REGION two.
        WRSI.readRegions()
        WRSI.PPTdataset = New ClimateDataset With {.DataFolder = Dir, .DataPrefix = "rain", .DataDateFormat = "YYYYEK", .DataSuffix = ".bil",
                                                  .AvgDataPrefix = "avg", .AvgDataDateFormat = "EK", .AvgDataSuffix = ".bil"}
        File.WriteAllLines(Dir & "rainfallsummaries.ini", {"REGION two", "OUTPUTFOLDER False " & Dir, "VIEWTOTAL True"})

        Dim mapShown As Boolean = False
        Answering(Sub(f)
                      ' OrElse keeps the flag set once any viewer window has appeared.
                      mapShown = mapShown OrElse TypeOf f Is frmSpatialDataViewer
                      If TypeOf f Is frmViewBasicRainfallSummaries Then
                          Dim dialog As frmViewBasicRainfallSummaries = CType(f, frmViewBasicRainfallSummaries)
                          ' From and to are both the same dekad, so the summary covers only the
                          ' single rainfall grid written above.
                          dialog.cmbYearFrom.SelectedItem = "2020" : dialog.cmbMonthFrom.SelectedItem = "01" : dialog.cmbDekadFrom.SelectedItem = "1"
                          dialog.cmbYearTo.SelectedItem = "2020" : dialog.cmbMonthTo.SelectedItem = "01" : dialog.cmbDekadTo.SelectedItem = "1"
                          Run(dialog, "cmdOK_Click")
                      End If
                      ' Every form, the dialog and the viewer included, is closed so the menu
                      ' handler can return.
                      f.Close()
                  End Sub, Sub() Run(WRSI.mainform, "MenuItemViewRainfallSummaries_Click"))

        ' The map window opens only when the map's colour table is found.
        Assert.True(mapShown)
        ' Its picture is saved in the output folder, not in a file named with backslashes.
        Dim pictures() As String = Directory.GetFiles(Dir, "*.png").Select(Function(f) f.Substring(Dir.Length)).ToArray()
        Assert.NotEmpty(pictures)
        ' Names are taken relative to Dir, and GetFiles looks only at the top folder, so a picture
        ' saved under a backslash-joined name would show up here.
        Assert.DoesNotContain(pictures, Function(p) p.Contains("\"))
    End Sub

    <Fact>
    Public Sub ValidateRFE_WritesTheStatsTableToTheOutputFolder()
        ' The start makes the default output folder.
        Directory.CreateDirectory(Dir & "output")
        WRSI.Settings4Outputs.OutputFolder = Dir & "output"
        ' Maps and colour tables as the start reads them.
        GISfuncs.userMaps = New VectorMapSet(0) {}
        GISfuncs.readParamColorTables()
        File.WriteAllLines(Dir & "stations.csv", {"a,10.25,0.75,50", "b,10.55,0.45,80"})
        ' The values 40 to 160 differ from cell to cell, row by row over the same 11 x 11 box, and
        ' both stations lie inside it.
        MapIO.writeArrayToBilFile(Dir & "rfe.bil", Enumerable.Range(40, 121).Select(Function(v) CShort(v)).ToArray, New BilHeader With {.ncols = 11, .nrows = 11, .xdim = 0.1, .ydim = 0.1, .ulxmap = 10, .ulymap = 1})
        Dim frm As New frmValidateRFE
        Run(frm, "frmValidateRFE_Load")
        frm.txtstnfile.Text = Dir & "stations.csv"
        frm.txtBgFile.Text = Dir & "rfe.bil"
        ' Although the result file is named here, the assertion reads the stats table from the
        ' configured output folder.
        frm.txtOutput.Text = Dir & "val.csv"

        RunValidateRFE(frm, Dir)

        ' Row 0 is the header; the first data row must start with station a's input fields
        ' followed by its computed statistics.
        Assert.StartsWith("a,10.25,0.75,50,", File.ReadAllLines(Dir & "output/OutputStatsFile.csv")(1))
    End Sub

End Class
