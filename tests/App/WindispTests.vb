Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' A WinDisp image made by the program's own export comes back through the import that the
''' download job uses for WinDisp data; the Windisp2Bil stand-in does the conversion.
''' </summary>
Public Class WindispTests

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "windisptests_" & Guid.NewGuid().ToString("N"))

    <Fact>
    Public Sub GeographicWindispImage_ImportsAsTheGridItWasExportedFrom()
        ' The import reads the target region's settings first, so one region file is needed.
        Directory.CreateDirectory(Path.Combine(Dir, "regions"))
        File.WriteAllLines(Path.Combine(Dir, "regions", "box.region"), {"minlat,0", "maxlat,2", "minlon,10", "maxlon,14", "pixellat,1", "pixellon,1"})
        WRSI.ProgramApplicationDataDirectory = Dir & Path.DirectorySeparatorChar
        WRSI.readRegions()
        Dim grid As String = Path.Combine(Dir, "rain.bil")
        MapIO.writeArrayToBilFile(grid, New Byte() {1, 2, 3, 4, 5, 250}, New BilHeader With {.ncols = 3, .nrows = 2, .xdim = 0.5, .ydim = 0.25, .ulxmap = 10.25, .ulymap = 5.125})
        WindispFuncs.ExportToWindisp(grid)

        Assert.True(WindispFuncs.ImportRFEFromWindisp(Path.Combine(Dir, "rain.img"), Path.Combine(Dir, "back.bil"), "box"))

        Dim back As BilHeader = MapIO.ReadBil_HeaderFile(Path.Combine(Dir, "back.bil"))
        Assert.Equal(New Double() {3, 2, 8, 0.5, 0.25, 10.25, 5.125}, New Double() {back.ncols, back.nrows, back.nbits, back.xdim, back.ydim, back.ulxmap, back.ulymap})
        Dim cells() As Byte = Nothing
        MapIO.ReadAnyBilImageTo1D_ByteArray(Path.Combine(Dir, "back.bil"), cells)
        Assert.Equal(New Byte() {1, 2, 3, 4, 5, 250}, cells)
    End Sub

End Class
