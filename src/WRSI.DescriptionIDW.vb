' Writes a plain-text description file next to the output raster, recording the settings of an IDW
' interpolation run as a "BEGIN IRE" … "END IRE" block of keyword lines. Per-run values come from
' the passed IREstruct instance, while others are read through the IREstruct type itself as shared
' members. The station source is written in one of two forms: a folder, prefix and suffix pattern,
' or a single multi-station file with its column layout. The whole text is built in memory and
' written in one call.
Imports GeoCLIMv1.GeoCLIM
Imports gisfunctions.WrapGISfunctions

Partial Module WRSI

    Public Sub SaveDescriptionIDW(ByRef pp As WrapGISfunctions, ByRef anIREstr As IREstruct)
        ' Drops the last four characters of the output name, assuming a dot plus three-letter
        ' extension, so "rain.tif" becomes "rain.des"; a name shorter than four characters makes
        ' Substring throw.
        Dim temp As String = pp.outputfile.Substring(0, pp.outputfile.Length - 4) & ".des"
        ' FileMode.Create replaces any earlier description file, and FileShare.ReadWrite lets
        ' other processes open it while it is being written.
        Dim myFile As New IO.FileStream(temp, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.ReadWrite)
        Dim sw As New IO.StreamWriter(myFile)
        Dim outstring As String
        outstring = "BEGIN IRE" + vbNewLine
        ' An empty MULTISTATIONFILE selects the per-station file pattern; any other value switches
        ' to the single-file block with its nested FILEDETAILS section.
        If anIREstr.MULTISTATIONFILE = "" Then
            outstring = outstring & "  STATIONFOLDER " & Chr(34) & anIREstr.STATIONFOLDER & Chr(34) & vbNewLine
            outstring = outstring & "  STATIONPREFIX " & Chr(34) & anIREstr.STATIONPREFIX & Chr(34) & vbNewLine
            outstring = outstring & "  STATIONDATEFORMAT " & anIREstr.STATIONDATEFORMAT & vbNewLine
            outstring = outstring & "  STATIONSUFFIX " & Chr(34) & anIREstr.STATIONSUFFIX & Chr(34) & vbNewLine
        Else
            outstring = outstring & "  MULTISTATIONFILE " & Chr(34) & anIREstr.MULTISTATIONFILE & Chr(34) & vbNewLine
            outstring = outstring & "  BEGIN FILEDETAILS" + vbNewLine
            outstring = outstring & "    DELIMITER " & anIREstr.MULTISTATIONFILEDETAILS.Delimiter & vbNewLine
            outstring = outstring & "    MISSINGVAL " & anIREstr.MULTISTATIONFILEDETAILS.MissingVal & vbNewLine
            outstring = outstring & "    NUMHDRLINES " & anIREstr.MULTISTATIONFILEDETAILS.NumHdrLines & vbNewLine
            outstring = outstring & "    STNIDCOL " & anIREstr.MULTISTATIONFILEDETAILS.StationID_Column & vbNewLine
            outstring = outstring & "    LONGCOL " & anIREstr.MULTISTATIONFILEDETAILS.Longitude_Column & vbNewLine
            outstring = outstring & "    LATCOL " & anIREstr.MULTISTATIONFILEDETAILS.Latitude_Column & vbNewLine
            outstring = outstring & "    YEARCOL " & anIREstr.MULTISTATIONFILEDETAILS.Year_Column & vbNewLine
            ' Each column range is written only by its first and last column, and is left out when
            ' both ends are zero; for example, Pentad_Columns(1)=5 and Pentad_Columns(72)=76 give
            ' "PENTAD01TO72COLS 5 76".
            If anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(1) <> 0 Or anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(72) <> 0 Then outstring = outstring & "    PENTAD01TO72COLS " & anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(72) & vbNewLine
            If anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(1) <> 0 Or anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(36) <> 0 Then outstring = outstring & "    DEK01TO36COLS " & anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(36) & vbNewLine
            If anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(1) <> 0 Or anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(31) <> 0 Then outstring = outstring & "    DAY01TO31COLS " & anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(31) & vbNewLine
            If anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(1) <> 0 Or anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(12) <> 0 Then outstring = outstring & "    MONTH01TO12COLS " & anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(12) & vbNewLine
            outstring = outstring & "  END FILEDETAILS" + vbNewLine
        End If
        ' STATIONDELIMITER and the other members qualified by the type name are shared, so every
        ' description written in the process carries the same values for them.
        outstring = outstring & "  DELIMITER " & IREstruct.STATIONDELIMITER & vbNewLine
        ' Both ends of the period are written as dekad/month/year, in that order.
        outstring = outstring & "  DATEBRACKET FROM " & anIREstr.DATEBRACKETfrom.Dekad & "/" & anIREstr.DATEBRACKETfrom.Month & "/" & anIREstr.DATEBRACKETfrom.Year & " TO " & anIREstr.DATEBRACKETto.Dekad & "/" & anIREstr.DATEBRACKETto.Month & "/" & anIREstr.DATEBRACKETto.Year & vbNewLine
        outstring = outstring & "  OUTPUTFOLDER " & Chr(34) & anIREstr.OUTPUTFOLDER & Chr(34) & vbNewLine
        outstring = outstring & "  OUTPUTPREFIX " & Chr(34) & anIREstr.OUTPUTPREFIX & Chr(34) & vbNewLine
        outstring = outstring & "  OUTPUTDATEFORMAT " & anIREstr.OUTPUTDATEFORMAT & vbNewLine
        outstring = outstring & "  OUTPUTSUFFIX " & Chr(34) & anIREstr.OUTPUTSUFFIX & Chr(34) & vbNewLine
        outstring = outstring & "  MISSINGVALUERANGE " & anIREstr.MISSINGVALUEFROM & " " & anIREstr.MISSINGVALUETO & vbNewLine
        outstring = outstring & "  SEARCHRADIUS " & IREstruct.SEARCHRADIUS & vbNewLine
        outstring = outstring & "  WEIGHTPOWER " & IREstruct.WEIGHTPOWER & vbNewLine
        outstring = outstring & "  MINSTNS " & IREstruct.MINSTNS & vbNewLine
        outstring = outstring & "  MAXSTNS " & IREstruct.MAXSTNS & vbNewLine
        outstring = outstring & "  MAXEFFECTIVEDIST " & IREstruct.MAXEFFECTIVEDIST & vbNewLine

        outstring = outstring & "  INTERPOLATIONALGORITHM " & IREstruct.INTERPOLATIONALGORITHM & vbNewLine
        outstring = outstring & "  FUZZFACTOR " & IREstruct.FUZZFACTOR & vbNewLine
        outstring = outstring & "  FORCEDLONGRANGEVAL " & IREstruct.FORCEDLONGRANGEVAL & vbNewLine
        ' A pixel size of zero is treated as unset and the keyword is omitted.
        If anIREstr.OUTPIXELSIZE <> 0 Then outstring = outstring & "  OUTPIXELSIZE " & anIREstr.OUTPIXELSIZE & vbNewLine
        outstring = outstring & "  DIAGNOSTICOUTPUTS " & IREstruct.DIAGNOSTICOUTPUTS & vbNewLine
        outstring = outstring & "  OUTPUTSTATSFILE " & Chr(34) & anIREstr.OUTPUTSTATSFILE & Chr(34) & vbNewLine

        ' Both corners are written only when the box has nonzero width and nonzero height; if
        ' either pair of coordinates is equal, neither line appears.
        If IREstruct.ULX <> IREstruct.LRX And IREstruct.ULY <> IREstruct.LRY Then
            outstring = outstring & "  UPPERLEFT_XY " & IREstruct.ULX & " " & IREstruct.ULY & vbNewLine
            outstring = outstring & "  LOWERRIGHT_XY " & IREstruct.LRX & " " & IREstruct.LRY & vbNewLine
        End If

        outstring = outstring & "END IRE" + vbNewLine
        ' Close flushes the writer and also closes the underlying FileStream.
        sw.Write(outstring)
        sw.Close()
    End Sub

End Module
