' Loads map inputs into shared module state: polygon features from BNA text files, grid header
' values from .hdr and .blw files, color-table paths from a settings file, and vector overlay maps
' listed in a map-settings file. Results reach callers through public module fields and the shared
' color variables, not return values, so a read must run before the data is used. Each new read
' overwrites the previous one. IsBilInRegion joins the header readers with a region's grid to
' decide whether a raster fully covers that region.
Imports gisfunctions.MapIO
Imports gisfunctions.Utilities
Imports gisfunctions.gisGraphics
Imports gisfunctions.gisGeoRegions
Imports gisfunctions.gisTypes
Imports System.IO
Imports System.Globalization
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing

Module GISfuncs
    ''' <summary>
    ''' Filled by read_bna1 and indexed from 1. Column 1 holds the feature name and column 2 its
    ''' code; row 0 is unused.
    ''' </summary>
    Public Featurenames1(,) As String
    ''' <summary>
    ''' featureIndex1(i) is the row in FeatureVertices1 where feature i's vertices start, and
    ''' featureNumberOfVertices1(i) is how many rows it spans.
    ''' </summary>
    Public featureIndex1() As Integer
    Public featureNumberOfVertices1() As Integer
    ''' <summary>
    ''' Vertex rows for all features laid end to end from row 1, with X in column 1 and Y in column
    ''' 2.
    ''' </summary>
    Public FeatureVertices1(,) As Single
    Public NumFeatures1 As Integer
    Public numMaps As Integer
    ''' <summary>
    ''' The hdr_ fields are set only by readHeaderFile and are never reset, so a key absent from a
    ''' header keeps the value read from the previous file.
    ''' </summary>
    Public hdr_byteorder As String
    Public hdr_layout As String
    Public hdr_nbits As Integer
    Public hdr_xdim As Single
    Public hdr_ydim As Single
    Public hdr_ncols As Integer
    Public hdr_nrows As Integer
    Public hdr_nbands As Integer
    Public hdr_ulxmap As Single
    Public hdr_ulymap As Single    'upper left corner coordinate of map (corner of first pixel)
    ''' <summary>
    ''' Filled by initializeMaps from index 1 to numMaps; element 0 is allocated but never filled.
    ''' </summary>
    Public userMaps() As gisfunctions.gisTypes.VectorMapSet

    Structure sngPoint
        Dim X As Single
        Dim Y As Single
    End Structure

    Structure intPoint
        Dim X As Integer
        Dim Y As Integer
    End Structure
    ''' <summary>
    ''' Splits on backslashes only and returns the last piece. For example "C:\maps\rivers.bna"
    ''' gives "rivers.bna", a path without a backslash comes back unchanged, and a path ending in a
    ''' backslash gives an empty string.
    ''' </summary>
    Public Function GetFileNameFromPath(ByVal aPath As String) As String
        Dim parts() As String = aPath.Split(New Char() {"\"c})
        If parts.Length = 1 Then
            Return aPath
        Else
            Return parts(parts.GetUpperBound(0))
        End If

    End Function

    ''' <summary>
    ''' Works in two passes over the file. The first pass counts lines starting with a double quote
    ''' as feature headers and every other line as one vertex, so the arrays can be sized. The
    ''' second pass reads each header's name, code and point count, then that many X,Y pairs. For
    ''' example, features of 4 and 3 points give NumFeatures1 = 2 and nv = 7, starts at rows 1 and
    ''' 5, and counts 4 and 3. The sizing assumes exactly one vertex per non-header line.
    ''' </summary>
    Public Sub read_bna1(ByVal fname As String)
        'this version is for when multiple, closed polygon features are in the file
        ' it gets the records out that are needed to draw the lines
        Dim i As Integer, npts As Integer, sName As String, sCode As String
        Dim nv As Integer, q As Integer
        Dim tmpX As Single, tmpY As Single
        Dim filenbr As Integer, j As Integer
        Dim sLine As String

        'First find out how many feature names there are in file
        j = 1 'this is the index for the coordinate pairs
        ' The same file number is reused for the second open, which works because the first pass
        ' closes it first.
        filenbr = FreeFile()
        FileOpen(filenbr, fname, OpenMode.Input)
        nv = 0
        NumFeatures1 = 0
        While Not EOF(filenbr)
            sLine = LineInput(filenbr)
            If Left(sLine, 1) = Chr(34) Then NumFeatures1 = NumFeatures1 + 1 Else nv = nv + 1
        End While
        FileClose(filenbr)

        ReDim Featurenames1(NumFeatures1, 2), featureIndex1(NumFeatures1), FeatureVertices1(nv, 2), featureNumberOfVertices1(NumFeatures1)
        FileOpen(filenbr, fname, OpenMode.Input)
        For i = 1 To NumFeatures1
            ' Input reads comma-delimited fields, so a quoted name containing commas stays one
            ' field.
            Input(filenbr, sName)
            Input(filenbr, sCode)
            Input(filenbr, npts)
            Featurenames1(i, 1) = sName
            Featurenames1(i, 2) = sCode
            featureIndex1(i) = j
            featureNumberOfVertices1(i) = npts
            For q = j To (j + npts - 1)
                Input(filenbr, tmpX)
                Input(filenbr, tmpY)
                FeatureVertices1(q, 1) = tmpX
                FeatureVertices1(q, 2) = tmpY
            Next q
            ' Moves the write position past this feature so the next feature's vertices follow
            ' directly.
            j = j + npts
        Next i
        FileClose(filenbr)
    End Sub


    ''' <summary>
    ''' Fills the shared colorTableFiles table and the named color variables from
    ''' GeoCLIM_ClrSettings.txt, writing a default file first if none exists. Each line is an ID and
    ''' a path separated by a comma. Unknown IDs are skipped, and a later duplicate ID overwrites an
    ''' earlier one.
    ''' </summary>
    Public Sub readParamColorTables()
        'verify existence of color settings file, and create with default settings if it does not exist
        Dim ctfname As String = WRSI.ProgramSettingsFilesDirectory + "GeoCLIM_ClrSettings.txt"
        Dim sPID As String
        Dim sPCTF As String
        Dim filenbr As Integer = FreeFile()
        If IO.File.Exists(ctfname) = False Then
            FileOpen(filenbr, ctfname, OpenMode.Output)
            Print(filenbr, "WRSIClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "WRSI.CLR" + vbCrLf)
            Print(filenbr, "WRSIanomClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "WRSI_ANO.CLR" + vbCrLf)
            Print(filenbr, "pptClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE.CLR" + vbCrLf)
            Print(filenbr, "petClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE.CLR" + vbCrLf)
            Print(filenbr, "whcClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE.CLR" + vbCrLf)
            Print(filenbr, "lgpClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "LGP.CLR" + vbCrLf)
            ' The start-of-season entry comes from the current region settings rather than a fixed
            ' color file.
            Print(filenbr, "sosClr" + ", " + WRSI.UserModelSettings.UserRegionSet.defaultSOSclr + vbCrLf)
            Print(filenbr, "swiClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "SOILWATR.CLR" + vbCrLf)
            Print(filenbr, "phenClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "lgp_frac.CLR" + vbCrLf)
            Print(filenbr, "aetClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wDefClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wrClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wDefMaxClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_cont.CLR" + vbCrLf)
            Print(filenbr, "wSurClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wSurMaxClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_cont.CLR" + vbCrLf)
            Print(filenbr, "sosAnomClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "SOS_ANO.CLR" + vbCrLf)
            FileClose(filenbr)
        End If
        FileOpen(filenbr, ctfname, OpenMode.Input)
        While Not EOF(filenbr)
            Input(filenbr, sPID)
            ' An empty ID ends the read, so a blank trailing line does not feed an empty path into
            ' the table.
            If sPID = "" Then Exit While
            Input(filenbr, sPCTF)
            Select Case sPID
                Case "WRSIClr"
                    colorTableFiles(1, 1) = sPID
                    colorTableFiles(1, 2) = sPCTF
                Case "WRSIanomClr"
                    colorTableFiles(2, 1) = sPID
                    colorTableFiles(2, 2) = sPCTF
                Case "pptClr"
                    colorTableFiles(3, 1) = sPID
                    colorTableFiles(3, 2) = sPCTF
                Case "petClr"
                    colorTableFiles(4, 1) = sPID
                    colorTableFiles(4, 2) = sPCTF
                Case "whcClr"
                    colorTableFiles(5, 1) = sPID
                    colorTableFiles(5, 2) = sPCTF
                Case "lgpClr"
                    colorTableFiles(6, 1) = sPID
                    colorTableFiles(6, 2) = sPCTF
                Case "sosClr"
                    colorTableFiles(7, 1) = sPID
                    ' The path in the file is ignored for sosClr; the region's default SOS color
                    ' always wins.
                    colorTableFiles(7, 2) = WRSI.UserModelSettings.UserRegionSet.defaultSOSclr
                Case "swiClr"
                    colorTableFiles(8, 1) = sPID
                    colorTableFiles(8, 2) = sPCTF
                Case "phenClr"
                    colorTableFiles(9, 1) = sPID
                    colorTableFiles(9, 2) = sPCTF
                Case "aetClr"
                    colorTableFiles(10, 1) = sPID
                    colorTableFiles(10, 2) = sPCTF
                Case "wDefClr"
                    colorTableFiles(11, 1) = sPID
                    colorTableFiles(11, 2) = sPCTF
                Case "wrClr"
                    colorTableFiles(12, 1) = sPID
                    colorTableFiles(12, 2) = sPCTF
                Case "wDefMaxClr"
                    colorTableFiles(13, 1) = sPID
                    colorTableFiles(13, 2) = sPCTF
                Case "wSurClr"
                    colorTableFiles(14, 1) = sPID
                    colorTableFiles(14, 2) = sPCTF
                Case "wSurMaxClr"
                    colorTableFiles(15, 1) = sPID
                    colorTableFiles(15, 2) = sPCTF
                Case "sosAnomClr"
                    colorTableFiles(16, 1) = sPID
                    colorTableFiles(16, 2) = sPCTF
            End Select
        End While
        'add reset colorTableFiles for colorTable Type used in GraphicsFuncs to color map in standard way
        WRSIClr = colorTableFiles(1, 2)
        WRSIanomClr = colorTableFiles(2, 2)
        pptClr = colorTableFiles(3, 2)
        petClr = colorTableFiles(4, 2)
        whcClr = colorTableFiles(5, 2)
        lgpClr = colorTableFiles(6, 2)
        sosClr = colorTableFiles(7, 2)
        swiClr = colorTableFiles(8, 2)
        phenClr = colorTableFiles(9, 2)
        aetClr = colorTableFiles(10, 2)
        wDefClr = colorTableFiles(11, 2)
        wrClr = colorTableFiles(12, 2)
        wDefMaxClr = colorTableFiles(13, 2)
        wSurClr = colorTableFiles(14, 2)
        wSurMaxClr = colorTableFiles(15, 2)
        sosAnomClr = colorTableFiles(16, 2)

        FileClose(filenbr)
    End Sub


    ''' <summary>
    ''' Reads the settings file the same way as readParamColorTables, then writes all sixteen
    ''' entries back. The sosClr line is rewritten from the current region's default SOS color, so
    ''' switching regions updates the stored file. The other paths are written back as they were
    ''' read.
    ''' </summary>
    Public Sub reWriteParamColorTablesFileForNewRegion()
        Dim ctfname As String = WRSI.ProgramSettingsFilesDirectory + "GeoCLIM_ClrSettings.txt"
        Dim sPID As String
        Dim sPCTF As String
        Dim filenbr As Integer = FreeFile()
        If IO.File.Exists(ctfname) = False Then
            FileOpen(filenbr, ctfname, OpenMode.Output)
            Print(filenbr, "WRSIClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "WRSI.CLR" + vbCrLf)
            Print(filenbr, "WRSIanomClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "WRSI_ANO.CLR" + vbCrLf)
            Print(filenbr, "pptClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE.CLR" + vbCrLf)
            Print(filenbr, "petClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE.CLR" + vbCrLf)
            Print(filenbr, "whcClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE.CLR" + vbCrLf)
            Print(filenbr, "lgpClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "LGP.CLR" + vbCrLf)
            Print(filenbr, "sosClr" + ", " + WRSI.UserModelSettings.UserRegionSet.defaultSOSclr + vbCrLf)
            Print(filenbr, "swiClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "SOILWATR.CLR" + vbCrLf)
            Print(filenbr, "phenClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "lgp_frac.CLR" + vbCrLf)
            Print(filenbr, "aetClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wDefClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wrClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wDefMaxClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_cont.CLR" + vbCrLf)
            Print(filenbr, "wSurClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_HIGH_cont.CLR" + vbCrLf)
            Print(filenbr, "wSurMaxClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "RFE_cont.CLR" + vbCrLf)
            Print(filenbr, "sosAnomClr" + ", " + WRSI.ProgramApplicationDataDirectory + "colors\" + "SOS_ANO.CLR" + vbCrLf)
            FileClose(filenbr)
        End If
        FileOpen(filenbr, ctfname, OpenMode.Input)
        While Not EOF(filenbr)
            ' Unlike readParamColorTables, there is no empty-ID check here; reading stops at end
            ' of file or at sosAnomClr.
            Input(filenbr, sPID)
            Input(filenbr, sPCTF)
            Select Case sPID
                Case "WRSIClr"
                    colorTableFiles(1, 1) = sPID
                    colorTableFiles(1, 2) = sPCTF
                Case "WRSIanomClr"
                    colorTableFiles(2, 1) = sPID
                    colorTableFiles(2, 2) = sPCTF
                Case "pptClr"
                    colorTableFiles(3, 1) = sPID
                    colorTableFiles(3, 2) = sPCTF
                Case "petClr"
                    colorTableFiles(4, 1) = sPID
                    colorTableFiles(4, 2) = sPCTF
                Case "whcClr"
                    colorTableFiles(5, 1) = sPID
                    colorTableFiles(5, 2) = sPCTF
                Case "lgpClr"
                    colorTableFiles(6, 1) = sPID
                    colorTableFiles(6, 2) = sPCTF
                Case "sosClr"
                    colorTableFiles(7, 1) = sPID
                    colorTableFiles(7, 2) = WRSI.UserModelSettings.UserRegionSet.defaultSOSclr
                Case "swiClr"
                    colorTableFiles(8, 1) = sPID
                    colorTableFiles(8, 2) = sPCTF
                Case "phenClr"
                    colorTableFiles(9, 1) = sPID
                    colorTableFiles(9, 2) = sPCTF
                Case "aetClr"
                    colorTableFiles(10, 1) = sPID
                    colorTableFiles(10, 2) = sPCTF
                Case "wDefClr"
                    colorTableFiles(11, 1) = sPID
                    colorTableFiles(11, 2) = sPCTF
                Case "wrClr"
                    colorTableFiles(12, 1) = sPID
                    colorTableFiles(12, 2) = sPCTF
                Case "wDefMaxClr"
                    colorTableFiles(13, 1) = sPID
                    colorTableFiles(13, 2) = sPCTF
                Case "wSurClr"
                    colorTableFiles(14, 1) = sPID
                    colorTableFiles(14, 2) = sPCTF
                Case "wSurMaxClr"
                    colorTableFiles(15, 1) = sPID
                    colorTableFiles(15, 2) = sPCTF
                Case "sosAnomClr"
                    colorTableFiles(16, 1) = sPID
                    colorTableFiles(16, 2) = sPCTF
                    ' Stopping after sosAnomClr means any lines after it are not read, and the
                    ' rewrite below drops them.
                    Exit While
            End Select
        End While
        'add reset colorTableFiles for colorTable Type used in GraphicsFuncs to color map in standard way
        WRSIClr = colorTableFiles(1, 2)
        WRSIanomClr = colorTableFiles(2, 2)
        pptClr = colorTableFiles(3, 2)
        petClr = colorTableFiles(4, 2)
        whcClr = colorTableFiles(5, 2)
        lgpClr = colorTableFiles(6, 2)
        sosClr = colorTableFiles(7, 2)
        swiClr = colorTableFiles(8, 2)
        phenClr = colorTableFiles(9, 2)
        aetClr = colorTableFiles(10, 2)
        wDefClr = colorTableFiles(11, 2)
        wrClr = colorTableFiles(12, 2)
        wDefMaxClr = colorTableFiles(13, 2)
        wSurClr = colorTableFiles(14, 2)
        wSurMaxClr = colorTableFiles(15, 2)
        sosAnomClr = colorTableFiles(16, 2)

        FileClose(filenbr)

        'now write to file
        FileOpen(filenbr, ctfname, OpenMode.Output)
        Print(filenbr, "WRSIClr" + ", " + WRSIClr + vbCrLf)
        Print(filenbr, "WRSIanomClr" + ", " + WRSIanomClr + vbCrLf)
        Print(filenbr, "pptClr" + ", " + pptClr + vbCrLf)
        Print(filenbr, "petClr" + ", " + petClr + vbCrLf)
        Print(filenbr, "whcClr" + ", " + whcClr + vbCrLf)
        Print(filenbr, "lgpClr" + ", " + lgpClr + vbCrLf)
        Print(filenbr, "sosClr" + ", " + WRSI.UserModelSettings.UserRegionSet.defaultSOSclr + vbCrLf)
        Print(filenbr, "swiClr" + ", " + swiClr + vbCrLf)
        Print(filenbr, "phenClr" + ", " + phenClr + vbCrLf)
        Print(filenbr, "aetClr" + ", " + aetClr + vbCrLf)
        Print(filenbr, "wDefClr" + ", " + wDefClr + vbCrLf)
        Print(filenbr, "wrClr" + ", " + wrClr + vbCrLf)
        Print(filenbr, "wDefMaxClr" + ", " + wDefMaxClr + vbCrLf)
        Print(filenbr, "wSurClr" + ", " + wSurClr + vbCrLf)
        Print(filenbr, "wSurMaxClr" + ", " + wSurMaxClr + vbCrLf)
        Print(filenbr, "sosAnomClr" + ", " + sosAnomClr + vbCrLf)
        FileClose(filenbr)
    End Sub

    ''' <summary>
    ''' Loads the named region with ReadARegion and delegates to the RegionSet overload.
    ''' </summary>
    Public Function IsBilInRegion(ByVal bilfile As String, ByVal aRegionName As String) As Boolean

        Dim aRegionSet As RegionSet = ReadARegion(aRegionName)
        Return IsBilInRegion(bilfile, aRegionSet)


    End Function

    ''' <summary>
    ''' Returns True when the raster's full extent covers the region's full extent. Outer edges are
    ''' taken as origin plus cell count times cell size. For example, a region with ulxmap -20, 100
    ''' columns and xdim 0.1 ends at -10. A raster with ulxmap -25, 200 columns and xdim 0.1 ends at
    ''' -5, so it covers the region on that axis. All four edges must pass.
    ''' </summary>
    Public Function IsBilInRegion(ByVal bilfile As String, ByVal aregionset As RegionSet) As Boolean

        ' This call refreshes the shared hdr_ fields as a side effect; the comparison itself uses
        ' the BilHeader read just below.
        readHeaderFile(bilfile)

        Dim regionheader As BilHeader = GetHeaderFromRegionSet(aregionset)
        Dim eastRegion As Double = regionheader.ulxmap
        Dim westRegion As Double = Math.Round(regionheader.ulxmap + (regionheader.ncols - 1) * regionheader.xdim, 5)
        Dim northRegion As Double = regionheader.ulymap
        Dim southRegion As Double = Math.Round(regionheader.ulymap - (regionheader.nrows - 1) * regionheader.ydim, 5)
        ' Rounding to 5 decimals keeps tiny floating-point differences from failing a comparison
        ' between edges that should be equal.
        Dim easternEdge As Double = Math.Round(regionheader.ulxmap + regionheader.ncols * regionheader.xdim, 5)
        Dim southernEdge As Double = Math.Round(regionheader.ulymap - regionheader.nrows * regionheader.ydim, 5)

        Dim bilheader As BilHeader = ReadBilOrFloat_Headerfile(bilfile)

        Dim eastCorner As Double = bilheader.ulxmap
        Dim westCorner As Double = Math.Round(bilheader.ulxmap + bilheader.ncols * bilheader.xdim, 5)
        Dim northCorner As Double = bilheader.ulymap
        Dim southCorner As Double = Math.Round(bilheader.ulymap - bilheader.nrows * bilheader.ydim, 5)


        ' Left and top edges compare the two origins directly. Right and bottom edges compare full
        ' outer extents, so equal grids count as covering.
        If eastCorner <= eastRegion And _
            westCorner >= easternEdge And _
            southCorner <= southernEdge And _
            northCorner >= northRegion Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Parses an ESRI-style BIL header: one key and value per line, with keys matched
    ''' case-insensitively. The sibling .blw file, when present, replaces the cell sizes and origin.
    ''' Returns False only when the path is too short or the .hdr file is missing; values are placed
    ''' in the hdr_ fields.
    ''' </summary>
    Public Function readHeaderFile(ByVal bilFile As String) As Boolean
        Dim filenbr As Integer
        Dim fname As String
        Dim sLine As String
        Dim i As Integer
        Dim blwName As String
        Dim tmpStr() As String
        Dim cnter As Integer
        readHeaderFile = False
        ' Assumes a three-character extension, so "rain.bil" becomes "rain.hdr" and "rain.blw". A
        ' name shorter than that, such as a region's empty LGP name, has no header.
        If Len(bilFile) < 3 Then Return False
        fname = Left(bilFile, Len(bilFile) - 3) + "hdr"
        blwName = Left(bilFile, Len(bilFile) - 3) + "blw"

        If Not File.Exists(fname) Then
            Return False
        End If

        filenbr = FreeFile()
        FileOpen(filenbr, fname, OpenMode.Input)
        cnter = 0
        While Not EOF(filenbr)
            sLine = LineInput(filenbr)
            ' Splitting on single spaces leaves empty tokens when values are padded. For example,
            ' "ncols    360" splits into "ncols", three empty strings and "360". The loop below
            ' then copies the last non-empty token into slot 1.
            tmpStr = sLine.Split(" "c)
            For i = 1 To tmpStr.GetLength(0) - 1
                If Not tmpStr(i) = "" Then tmpStr(1) = tmpStr(i)
            Next i
            Select Case tmpStr(0).ToLower
                Case "byteorder"
                    hdr_byteorder = tmpStr(1)
                    cnter += 1
                Case "layout"
                    hdr_layout = tmpStr(1)
                    cnter += 1
                Case "nbits"
                    ' Integer keys go through Double.Parse so a value written as "360.0" is
                    ' accepted. InvariantCulture keeps the decimal point fixed whatever the
                    ' machine's locale.
                    hdr_nbits = CInt(Double.Parse(tmpStr(1), CultureInfo.InvariantCulture))
                    cnter += 1
                Case "xdim"
                    hdr_xdim = Single.Parse(tmpStr(1), CultureInfo.InvariantCulture)
                    cnter += 1
                Case "ydim"
                    hdr_ydim = Single.Parse(tmpStr(1), CultureInfo.InvariantCulture)
                    cnter += 1
                Case "ncols"
                    hdr_ncols = CInt(Double.Parse(tmpStr(1), CultureInfo.InvariantCulture))
                    cnter += 1
                Case "nrows"
                    hdr_nrows = CInt(Double.Parse(tmpStr(1), CultureInfo.InvariantCulture))
                    cnter += 1
                Case "nbands"
                    hdr_nbands = CInt(Double.Parse(tmpStr(1), CultureInfo.InvariantCulture))
                    cnter += 1
                Case "ulxmap"
                    hdr_ulxmap = Single.Parse(tmpStr(1), CultureInfo.InvariantCulture)
                    cnter += 1
                Case "ulymap"
                    hdr_ulymap = Single.Parse(tmpStr(1), CultureInfo.InvariantCulture)
                    cnter += 1
            End Select


        End While

        FileClose(filenbr)
        ' Reads six lines in order: x cell size, two skipped lines, y cell size, then the x and y
        ' of the upper-left point. The y size is stored negative in the file, so it is negated to
        ' keep hdr_ydim positive, as the header uses it.
        If File.Exists(blwName) Then
            filenbr = FreeFile()
            FileOpen(filenbr, blwName, OpenMode.Input)

            sLine = LineInput(filenbr)
            hdr_xdim = Single.Parse(sLine, CultureInfo.InvariantCulture)
            sLine = LineInput(filenbr)
            sLine = LineInput(filenbr)
            sLine = LineInput(filenbr)
            hdr_ydim = -1 * Single.Parse(sLine, CultureInfo.InvariantCulture)
            sLine = LineInput(filenbr)
            hdr_ulxmap = Single.Parse(sLine, CultureInfo.InvariantCulture)
            sLine = LineInput(filenbr)
            hdr_ulymap = Single.Parse(sLine, CultureInfo.InvariantCulture)
            FileClose(filenbr)
        End If
        Return True
    End Function


    ''' <summary>
    ''' Builds userMaps from GeoCLIM_mapSettings.txt, one map per line. The first comma field is the
    ''' vector file path. Four optional fields give line thickness and red, green and blue. Without
    ''' them the line defaults to thickness 1 in black. numMaps ends equal to the number of lines
    ''' read.
    ''' </summary>
    Public Sub initializeMaps()
        Dim FS1 As FileStream
        Dim sr1 As StreamReader
        Dim fname As String
        fname = ProgramSettingsFilesDirectory + "GeoCLIM_mapSettings.txt"
        Dim mapdata As String
        Dim mapvals() As String
        ' Resetting to a single element discards maps loaded by an earlier call before the list is
        ' rebuilt.
        ReDim userMaps(0)
        ' The stream opens before the Try, so a missing settings file throws here without reaching
        ' the Finally.
        FS1 = New FileStream(fname, FileMode.Open)
        sr1 = New StreamReader(FS1)
        Try
        numMaps = 0
        While Not sr1.EndOfStream
            numMaps += 1
            mapdata = sr1.ReadLine
            mapvals = mapdata.Split(","c)
            ' Grows the array by one per line while keeping earlier entries, so index numMaps is
            ' always the entry for the current line.
            ReDim Preserve userMaps(numMaps)
            ReadVectorFileForDisplay(userMaps(numMaps), mapvals(0))
            userMaps(numMaps).MapFileName = mapvals(0)
            Dim aMapFileName As String = System.IO.Path.GetFileNameWithoutExtension(mapvals(0))
            userMaps(numMaps).FileNameRef = aMapFileName
            ' MapGraphics must exist before SetOtherMapGraphicsForOverlay fills it. The line
            ' settings below are applied after that call, so they take precedence over whatever it
            ' sets for these fields.
            ReDim userMaps(numMaps).MapGraphics(1)
            SetOtherMapGraphicsForOverlay(userMaps(numMaps))
            If mapvals.GetUpperBound(0) > 0 Then  'get line symbol settings
                userMaps(numMaps).MapGraphics(1).LineThickness = CSng(mapvals(1))
                userMaps(numMaps).MapGraphics(1).LineRed = CInt(mapvals(2))
                userMaps(numMaps).MapGraphics(1).LineGreen = CInt(mapvals(3))
                userMaps(numMaps).MapGraphics(1).LineBlue = CInt(mapvals(4))
            Else
                userMaps(numMaps).MapGraphics(1).LineThickness = 1
                userMaps(numMaps).MapGraphics(1).LineRed = 0
                userMaps(numMaps).MapGraphics(1).LineGreen = 0
                userMaps(numMaps).MapGraphics(1).LineBlue = 0
            End If
        End While

        Finally
            ' Closing the reader on every exit releases the settings file, even when parsing a
            ' line throws.
            sr1.Close()
        End Try
    End Sub

    Public Sub displayMaps2()

    End Sub

End Module
