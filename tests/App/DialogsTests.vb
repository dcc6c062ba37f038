Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports GeoCLIMv1

''' <summary>
''' Each test opens a dialog the way its caller does and answers it as a user would, from a timer
''' that runs inside the dialog's modal loop.
''' </summary>
Public Class DialogsTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each dialog test writes into its own temp
    ''' folder.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "dlgtests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>A designer control or private member of a form, by name.</summary>
    Private Shared Function Member(ByVal obj As Object, ByVal name As String) As Object
        ' WithEvents controls are properties in VB, while other members are plain fields, so both
        ' non-public kinds are searched. A property is tried first.
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim prop As PropertyInfo = obj.GetType().GetProperty(name, flags)
        If prop IsNot Nothing Then Return prop.GetValue(obj)
        ' A name that is neither a property nor a field gives Nothing here and throws, which fails
        ' the test.
        Return obj.GetType().GetField(name, flags).GetValue(obj)
    End Function

    Private Shared Sub Click(ByVal frm As Form, ByVal button As String)
        ' PerformClick runs the button's Click handlers as a user's click would. The cast fails if
        ' the member is not a Button.
        CType(Member(frm, button), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub ListBuilder_ReopensTheListFileOfZipFiles()
        Dim listFile As String = Path.Combine(Dir, "grids.lst")
        ' Each list line is a name and a path separated by a comma.
        File.WriteAllLines(listFile, {"a," & Path.Combine(Dir, "a.bil"), "b," & Path.Combine(Dir, "b.bil")})
        Dim zipForm As New frmZipFiles
        CType(Member(zipForm, "txtListFile"), TextBox).Text = listFile
        ' OK is pressed on the dialog that the load handler opens.
        Answering(Sub(f) Click(f, "btnOK"), Sub() Run(zipForm, "cmdLoadImageListFile_Click"))
        Assert.Equal(listFile, zipForm.ImageListFile)
        ' The first index picks name (1) or path (2). The second list line lands at column 1.
        Assert.Equal("b", zipForm.ImageListArray(1, 1))
        Assert.Equal(Path.Combine(Dir, "b.bil"), zipForm.ImageListArray(2, 1))
    End Sub

    <Fact>
    Public Sub GetSpatialExtent_FillsRegionLimitsFromAVectorWithMargin()
        Dim bna As String = Path.Combine(Dir, "box.bna")
        ' A BNA polygon: a quoted id, a name and a point count, then longitude,latitude pairs. The
        ' box spans 0–10 in longitude and 0–20 in latitude.
        File.WriteAllLines(bna, {"""1"",""box"",4", "0,0", "10,0", "10,20", "0,20"})
        Dim region As New frmEditRegion
        Answering(Sub(f)
                      CType(Member(f, "optVector"), RadioButton).Checked = True
                      CType(Member(f, "txtFile"), TextBox).Text = bna
                      ' A 5% margin adds 1 to each side of the 20-degree latitude span and 0.5 to
                      ' each side of the 10-degree longitude span, giving -1 to 21 and -0.5 to
                      ' 10.5.
                      CType(Member(f, "chkAdd5pct"), CheckBox).Checked = True
                      Click(f, "btnOK")
                  End Sub, Sub() Run(region, "btnGetMapExtent_Click"))
        Assert.Equal(-1.0, CDbl(CType(Member(region, "txtMinLatitude"), TextBox).Text))
        Assert.Equal(21.0, CDbl(CType(Member(region, "txtMaxLatitude"), TextBox).Text))
        Assert.Equal(-0.5, CDbl(CType(Member(region, "txtMinLongitude"), TextBox).Text))
        Assert.Equal(10.5, CDbl(CType(Member(region, "txtMaxLongitude"), TextBox).Text))
    End Sub

    <Fact>
    Public Sub ManageVectorMaps_AddsAMapWithTheChosenLine()
        Dim shp As String = Path.Combine(Dir, "rivers.shp")
        File.WriteAllText(shp, "")
        Dim manage As New frmManageVectorMapsToDisplay
        manage.EditingGeoCLIMregionMaps = True
        Answering(Sub(f)
                      ' The same answer runs for every form that opens, so it branches on the
                      ' form's type. The manager's Add opens the map selector, which is answered
                      ' before the manager's OK.
                      If TypeOf f Is frmManageVectorMapsToDisplay Then
                          Click(f, "btnAdd")
                          Click(f, "btnOK")
                      ElseIf TypeOf f Is frmSelectVectorMapForDisplay Then
                          CType(Member(f, "txtVectorFile"), TextBox).Text = shp
                          CType(Member(f, "numPenWidth"), NumericUpDown).Value = 3
                          CType(Member(f, "picPenColor"), PictureBox).BackColor = Color.Red
                          Click(f, "btnOK")
                      End If
                  End Sub, Sub() Assert.Equal(DialogResult.OK, manage.ShowDialog()))
        ' An upper bound of 1 means one map, kept at index 1.
        Assert.Equal(1, manage.VectorMaps.GetUpperBound(0))
        Assert.Equal(shp, manage.VectorMaps(1).MapFileName)
        ' The pen width of 3 becomes the line thickness, and Color.Red gives a red part of 255.
        Assert.Equal(3.0F, manage.VectorMaps(1).MapGraphics(1).LineThickness)
        Assert.Equal(255, manage.VectorMaps(1).MapGraphics(1).LineRed)
    End Sub

    <Fact>
    Public Sub Reclassify_AddsAClassToExtractStats()
        Dim stats As New frmExtractStats
        Answering(Sub(f)
                      CType(Member(f, "txtOldValueFrom"), TextBox).Text = "1"
                      CType(Member(f, "txtOldValueTo"), TextBox).Text = "5"
                      CType(Member(f, "txtNewValue"), TextBox).Text = "2"
                      Click(f, "btnOK")
                  End Sub, Sub() Run(stats, "btnAddClass_Click"))
        ' The new class becomes the first row, with from, to and new value as its three columns.
        Dim row As ListViewItem = CType(Member(stats, "ListView2"), ListView).Items(0)
        Assert.Equal({"1", "5", "2"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
    End Sub

    <Fact>
    Public Sub DataTextFileDefiner_SetsTheBatchStationFileLayout()
        Dim stations As String = Path.Combine(Dir, "stations.txt")
        ' The file is semicolon-separated with one header row.
        File.WriteAllLines(stations, {"Station;Lat;Lon;Year", "A1;10.5;20.5;2001"})
        Dim batch As New frmBatchAssist3
        CType(Member(batch, "chkst1file"), CheckBox).Checked = True
        Answering(Sub(f)
                      If TypeOf f Is frmDataTextFileDefiner Then
                          CType(Member(f, "cmbDelimiter"), ComboBox).SelectedIndex = 1
                          Click(f, "btnSelectHeaderRow")
                          CType(Member(f, "txtFirstDataRow"), TextBox).Text = "2"
                          Click(f, "btnOK")
                      ElseIf TypeOf f Is frmDataText_SelectRowFromList Then
                          CType(Member(f, "ListView1"), ListView).Items(0).Selected = True
                          Click(f, "btnOK")
                      End If
                  End Sub, Sub() CType(Member(batch, "txtStationFolder"), TextBox).Text = stations)
        Assert.Equal(1, CType(Member(batch, "st1cmbDelimiter"), ComboBox).SelectedIndex)
        ' One header line, and the columns count from 1 in the header row: Lat is 2, Year is 4.
        Assert.Equal("1", CType(Member(batch, "st1txtNumHeaderLines"), TextBox).Text)
        Assert.Equal("2", CType(Member(batch, "st1txtColLat"), TextBox).Text)
        Assert.Equal("4", CType(Member(batch, "st1txtColYear"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub StationLocationDefinition_GivesTheBatchTheLocationLayout()
        Dim locations As String = Path.Combine(Dir, "locations.csv")
        ' The file is comma-separated, with longitude in column 2 and latitude in column 3.
        File.WriteAllLines(locations, {"id,lon,lat", "A1,20.5,10.5"})
        Dim batch As New frmBatchAssist3
        Answering(Sub(f)
                      CType(Member(f, "txtStationFolder"), TextBox).Text = locations
                      CType(Member(f, "txtColLat"), TextBox).Text = "3"
                      CType(Member(f, "txtColLong"), TextBox).Text = "2"
                      Click(f, "btnOK")
                  End Sub, Sub()
                               ' The box is ticked before the click that opens the location
                               ' dialog.
                               CType(Member(batch, "chkStnLocnSeparate"), CheckBox).Checked = True
                               Run(batch, "btnShowStationLocationFile_Click")
                           End Sub)
        Assert.Equal(locations, Member(batch, "LocnDataFile"))
        Assert.Equal("3", CType(Member(batch, "st1txtColLat"), TextBox).Text)
        Assert.Equal("2", CType(Member(batch, "st1txtColLong"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub ZipUp_ZipsTheFolderWhenCalledByTheExport()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Dir, "export")).FullName
        File.WriteAllText(Path.Combine(folder, "rain_2001.bil"), "data")
        Dim zipFile As String = Path.Combine(Dir, "export.zip")
        Dim zipForm As New frmZipUp
        zipForm.autocalled = True
        CType(Member(zipForm, "txtFolderName"), TextBox).Text = folder
        CType(Member(zipForm, "txtZipFile"), TextBox).Text = zipFile
        ' No answer is given, so with autocalled set the dialog must zip and close by itself, or
        ' ShowDialog would never return.
        zipForm.ShowDialog()
        ' Zip entry headers hold the file names uncompressed.
        Assert.Contains("rain_2001.bil", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(zipFile)))
    End Sub

    <Fact>
    Public Sub TextEntry_RefusesTheClashingNameAndTakesAnother()
        Dim entry As New frmTextEntry
        ' The refused name differs from the typed "rain" only in case.
        entry.RejectNullEntry = True
        entry.DisallowSpecificEntry = True
        entry.SpecificDisallowedEntry = "Rain"
        Dim triedClash As Boolean = False
        Answering(Sub(f)
                      Dim box As TextBox = CType(Member(f, "TextBox1"), TextBox)
                      box.Text = "rain"
                      Click(f, "btnOK")
                      ' Checked between the two OKs: the form still showing means the first name
                      ' was refused.
                      triedClash = f.Visible
                      box.Text = "Rain2"
                      Click(f, "btnOK")
                  End Sub, Sub() Assert.Equal(DialogResult.OK, entry.ShowDialog()))
        Assert.True(triedClash)
        Assert.Equal("Rain2", CType(Member(entry, "TextBox1"), TextBox).Text)
    End Sub

    <Fact>
    Public Sub ViewVectorClassesMap_ColoursFeaturesByFieldClasses()
        Dim bna As String = Path.Combine(Dir, "zones.bna")
        ' Three features with PRIM_IDs 1, 2 and 9.
        File.WriteAllLines(bna, {"""1"",""a"",3", "0,0", "1,0", "1,1", """2"",""b"",3", "2,0", "3,0", "3,1", """9"",""c"",3", "4,0", "5,0", "5,1"})
        Dim classes As New frmViewVectorClassesMap
        CType(Member(classes, "txtVectorFile"), TextBox).Text = bna
        Answering(Sub(f)
                      CType(Member(f, "cmbField"), ComboBox).SelectedItem = "PRIM_ID"
                      CType(Member(f, "numClasses"), NumericUpDown).Value = 2
                      Click(f, "btnOK")
                  End Sub, Sub() Assert.Equal(DialogResult.OK, classes.ShowDialog()))
        ' Index 0 of the values is skipped, and the remaining entries are the three ids in order.
        Assert.Equal({1.0, 2.0, 9.0}, classes.theMapset.FeatureValuesOfInterest.Skip(1).ToArray())
        ' Two classes fill MapGraphics at indexes 1 and 2, and the second class ends at the
        ' largest value, 9.
        Assert.Equal(2, classes.theMapset.MapGraphics.GetUpperBound(0))
        Assert.Equal(9.0, classes.theMapset.MapGraphics(2).ToValue)
    End Sub

    <Fact>
    Public Sub SplitEnvi_WritesOneGridPerBand()
        ' Two bands of 2 x 2 16-bit cells, band-sequential, big-endian.
        Dim img As String = Path.Combine(Dir, "scene.img")
        File.WriteAllBytes(img, New Byte() {0, 1, 0, 2, 0, 3, 0, 4, 0, 5, 0, 6, 0, 7, 1, 0})
        ' The map info ties pixel (1, 1) to 30.0, 5.0, and the cells are 0.5 in size.
        File.WriteAllLines(Path.Combine(Dir, "scene.hdr"), {"ENVI", "samples = 2", "lines = 2", "bands = 2", "header offset = 0",
            "data type = 2", "interleave = bsq", "byte order = 1", "map info = {Geographic Lat/Lon, 1, 1, 30.0, 5.0, 0.5, 0.5, WGS-84}"})
        Dim split As New frmReadandsplitenvi
        Answering(Sub(f)
                      If TypeOf f Is frmReadandsplitenvi Then
                          CType(Member(f, "txtEnviFile"), TextBox).Text = img
                          Click(f, "btnSplit")
                          ' The split leaves the form open, so the answer closes it to let
                          ' ShowDialog return.
                          f.Close()
                      End If
                  End Sub, Sub() split.ShowDialog())
        ' Band 2 (5, 6, 7, 256 read big-endian) is written little-endian: 256 becomes the bytes 0,
        ' 1.
        Assert.Equal(New Byte() {5, 0, 6, 0, 7, 0, 0, 1}, File.ReadAllBytes(Path.Combine(Dir, "scene_b2.bil")))
        Dim hdr As gisfunctions.gisTypes.BilHeader = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(Path.Combine(Dir, "scene_b2.bil"))
        ' ENVI ties the corner of the first pixel, while ulxmap and ulymap hold its centre: half a
        ' 0.5 cell in, 30.25 and 5 − 0.25 = 4.75.
        Assert.Equal(30.25, hdr.ulxmap)
        Assert.Equal(4.75, hdr.ulymap)
    End Sub

    <Fact>
    Public Sub SaveMapAsGraphic_CancelClosesTheDialog()
        Dim graphic As New frmSaveMapAsGraphic With {.WidthPixels = 400, .HeightPixels = 300}
        Answering(Sub(f)
                      Click(f, "BtnCancel")
                      ' Checked inside the answer, while the form still exists.
                      Assert.Equal(DialogResult.Cancel, f.DialogResult)
                  End Sub, Sub() graphic.ShowDialog())
    End Sub
End Class
