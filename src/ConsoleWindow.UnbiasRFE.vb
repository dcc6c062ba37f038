' Corrects a rainfall estimate grid by scaling it with the ratio of a climatology grid to an
' average grid, capping that ratio, and writes the result as a new grid. The dekad and pentad
' overloads only build full paths from a date plus format, prefix, suffix and folder pieces, or
' fall back to fixed grids under the WRSI data folder's unbiasing tree, then pass them to the
' path-based overload. That overload cuts the three grids' extents down to their common window and
' evaluates grid-algebra expressions, either at the rainfall grid's resolution or, for high
' resolution, on the climatology grid after resampling. Progress and failures are appended to
' ConsoleMessage and copied into ConsoleMessageLog. A missing climatology or average file, or
' extents that do not overlap, produce only a message and no output.
Imports System.IO
Imports Ionic.Zip
Imports System.Net.Mail

Partial Public Class ConsoleWindow
    Inherits System.Windows.Forms.Form

    Partial Public Class WrapFTPfunctions

        ''' <summary>
        ''' Dekad overload. A custom climatology or average source is used only when all four of its
        ''' folder, date format, prefix and suffix are non-empty. highres changes only which default
        ''' climatology folder is used.
        ''' </summary>
        Sub UnbiasRFE(ByVal aDekDate As [DekDate], ByVal inputdateformat As String, ByVal inputprefix As String, ByVal inputsuffix As String, ByVal inputdir As String, ByVal outputdateformat As String, ByVal outputprefix As String, ByVal outputsuffix As String, ByVal outputdir As String, Optional ByVal MissingValueFrom As Integer = -9999, Optional ByVal MissingValueTo As Integer = -9999, Optional ByVal epsilon As Double = 10, Optional ByVal maxratio As Double = 3, Optional ByVal fclimdir As String = "", Optional ByVal fclimdateformat As String = "", Optional ByVal fclimprefix As String = "", Optional ByVal fclimsuffix As String = "", Optional ByVal rfeavgdir As String = "", Optional ByVal rfeavgdateformat As String = "", Optional ByVal rfeavgprefix As String = "", Optional ByVal rfeavgsuffix As String = "", Optional ByVal highres As Boolean = False)
            Dim isfclim, isrfeavg As Boolean
            Dim fclimfile, rfeavgfile, rfefile, outputfile As String

            ' Any one empty piece discards the whole custom set, so a folder and prefix given
            ' without a suffix still falls back to the default fclimdk grid.
            isfclim = Not (fclimdir = "" Or fclimdateformat = "" Or fclimprefix = "" Or fclimsuffix = "")
            If isfclim Then
                ' Appends a backslash so the folder and file name join into one path; a folder
                ' that already ends in "\" is left unchanged.
                If Not Microsoft.VisualBasic.Right(fclimdir, 1) = "\" Then fclimdir += "\"
                fclimfile = fclimdir & DateFunctions.MakeDekadDateFileName(fclimdateformat, aDekDate, fclimprefix, fclimsuffix)
            Else
                ' Only the climatology has a high-resolution default; the default average grid
                ' below is the same for both settings.
                If highres Then
                    fclimdir = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimdk_highres\"
                Else
                    fclimdir = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimdk\"
                End If
                ' Default grids always use the "EK" date format with a fixed prefix and ".bil"
                ' suffix.
                fclimfile = fclimdir & DateFunctions.MakeDekadDateFileName("EK", aDekDate, "fclimdk", ".bil")
            End If
            isrfeavg = Not (rfeavgdir = "" Or rfeavgdateformat = "" Or rfeavgprefix = "" Or rfeavgsuffix = "")
            If isrfeavg Then
                If Not Microsoft.VisualBasic.Right(rfeavgdir, 1) = "\" Then rfeavgdir += "\"
                rfeavgfile = rfeavgdir & DateFunctions.MakeDekadDateFileName(rfeavgdateformat, aDekDate, rfeavgprefix, rfeavgsuffix)
            Else
                rfeavgfile = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavg\" & DateFunctions.MakeDekadDateFileName("EK", aDekDate, "rfeavg", ".bil")
            End If
            ' Input and output folders have no defaults and are normalised the same way before the
            ' date-based names are appended.
            If Not Microsoft.VisualBasic.Right(outputdir, 1) = "\" Then outputdir += "\"
            outputfile = outputdir & DateFunctions.MakeDekadDateFileName(outputdateformat, aDekDate, outputprefix, outputsuffix)
            If Not Microsoft.VisualBasic.Right(inputdir, 1) = "\" Then inputdir += "\"
            rfefile = inputdir & DateFunctions.MakeDekadDateFileName(inputdateformat, aDekDate, inputprefix, inputsuffix)
            ' highres is forwarded, and it selects the resampling branch in the path-based
            ' overload.
            UnbiasRFE(rfefile, fclimfile, rfeavgfile, outputfile, MissingValueFrom, MissingValueTo, epsilon, maxratio, highres)
        End Sub

        ''' <summary>
        ''' The pentad form of the dekad overload. The default grids are unbiasing\fclimpt\fclimptPT.bil
        ''' and unbiasing\rfeavgpt\rfeavgptPT.bil; there is no high-resolution pentad climatology.
        ''' </summary>
        Sub UnbiasRFE(ByVal aPentadDate As PentadDate, ByVal inputdateformat As String, ByVal inputprefix As String, ByVal inputsuffix As String, ByVal inputdir As String, ByVal outputdateformat As String, ByVal outputprefix As String, ByVal outputsuffix As String, ByVal outputdir As String, Optional ByVal MissingValueFrom As Integer = -9999, Optional ByVal MissingValueTo As Integer = -9999, Optional ByVal epsilon As Double = 10, Optional ByVal maxratio As Double = 3, Optional ByVal fclimdir As String = "", Optional ByVal fclimdateformat As String = "", Optional ByVal fclimprefix As String = "", Optional ByVal fclimsuffix As String = "", Optional ByVal rfeavgdir As String = "", Optional ByVal rfeavgdateformat As String = "", Optional ByVal rfeavgprefix As String = "", Optional ByVal rfeavgsuffix As String = "", Optional ByVal highres As Boolean = False)
            ' Defaults are assigned first and replaced only when all four custom pieces are given,
            ' which matches the dekad overload's fallback rule.
            Dim fclimfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimpt\" & DateFunctions.MakePentadDateFileName("PT", aPentadDate, "fclimpt", ".bil")
            Dim rfeavgfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavgpt\" & DateFunctions.MakePentadDateFileName("PT", aPentadDate, "rfeavgpt", ".bil")
            If Not (fclimdir = "" Or fclimdateformat = "" Or fclimprefix = "" Or fclimsuffix = "") Then
                If Not Microsoft.VisualBasic.Right(fclimdir, 1) = "\" Then fclimdir += "\"
                fclimfile = fclimdir & DateFunctions.MakePentadDateFileName(fclimdateformat, aPentadDate, fclimprefix, fclimsuffix)
            End If
            If Not (rfeavgdir = "" Or rfeavgdateformat = "" Or rfeavgprefix = "" Or rfeavgsuffix = "") Then
                If Not Microsoft.VisualBasic.Right(rfeavgdir, 1) = "\" Then rfeavgdir += "\"
                rfeavgfile = rfeavgdir & DateFunctions.MakePentadDateFileName(rfeavgdateformat, aPentadDate, rfeavgprefix, rfeavgsuffix)
            End If
            If Not Microsoft.VisualBasic.Right(outputdir, 1) = "\" Then outputdir += "\"
            If Not Microsoft.VisualBasic.Right(inputdir, 1) = "\" Then inputdir += "\"
            ' highres is still forwarded here, so a high-resolution call runs the resampling
            ' branch against the pentad grids.
            UnbiasRFE(inputdir & DateFunctions.MakePentadDateFileName(inputdateformat, aPentadDate, inputprefix, inputsuffix), fclimfile, rfeavgfile,
                      outputdir & DateFunctions.MakePentadDateFileName(outputdateformat, aPentadDate, outputprefix, outputsuffix), MissingValueFrom, MissingValueTo, epsilon, maxratio, highres)
        End Sub

        ''' <summary>
        ''' Unbiases one rainfall grid with the given climatology (fclim) and average (rfeavg) grids
        ''' into outputfile; the date overloads name these files and call this one.
        ''' </summary>
        Sub UnbiasRFE(ByVal rfefile As String, ByVal fclimfile As String, ByVal rfeavgfile As String, ByVal outputfile As String, Optional ByVal MissingValueFrom As Integer = -9999, Optional ByVal MissingValueTo As Integer = -9999, Optional ByVal epsilon As Double = 10, Optional ByVal maxratio As Double = 3, Optional ByVal highres As Boolean = False)
            ' The output folder is taken from outputfile itself, with a trailing separator, and is
            ' given to each GridAlgebra as its OutputFolder.
            Dim outputdir As String = Path.GetDirectoryName(outputfile) & Path.DirectorySeparatorChar
            Dim inputhdr As gisfunctions.gisTypes.BilHeader
            Dim inputvals() As Short
            Dim GridAlgebra1 As gisfunctions.GridAlgebra
            ' The rainfall header is read before the other files are checked. It serves as the
            ' analysis header and as the frame for the index arithmetic below.
            inputhdr = gisfunctions.MapIO.ReadBil_HeaderFile(rfefile)
            gisfunctions.MapIO.ReadAnyBilImageTo1D_ShortArray(rfefile, inputvals)
            ' Both auxiliary grids must exist. Otherwise only the not-found message at the end is
            ' written.
            If File.Exists(fclimfile) And File.Exists(rfeavgfile) Then
                ConsoleMessage += "Unbiasing " & Path.GetFileName(rfefile) & vbCrLf
                ConsoleMessageLog = ConsoleMessage
                GridAlgebra1 = New gisfunctions.GridAlgebra
                GridAlgebra1.AnalysisGridFile = rfefile
                GridAlgebra1.AnalysisGridHdr = inputhdr
                GridAlgebra1.MissingValueFrom = MissingValueFrom
                GridAlgebra1.MissingValueTo = MissingValueTo
                GridAlgebra1.OutputFolder = outputdir
                Dim fclimhdr As gisfunctions.gisTypes.BilHeader
                fclimhdr = gisfunctions.MapIO.ReadBil_HeaderFile(fclimfile)
                Dim rfeavghdr As gisfunctions.gisTypes.BilHeader
                rfeavghdr = gisfunctions.MapIO.ReadBil_HeaderFile(rfeavgfile)
                ' Intersects the three extents: the upper-left corner takes the largest x and
                ' smallest y, and (lcx, lcy) takes the smallest right edge and largest bottom
                ' edge. Edges are derived as ulxmap + xdim*ncols and ulymap - ydim*nrows.
                Dim lx, ly, ulx, uly, lcx, lcy As Double
                ulx = inputhdr.ulxmap
                uly = inputhdr.ulymap
                If ulx < rfeavghdr.ulxmap Then ulx = rfeavghdr.ulxmap
                If uly > rfeavghdr.ulymap Then uly = rfeavghdr.ulymap
                If ulx < fclimhdr.ulxmap Then ulx = fclimhdr.ulxmap
                If uly > fclimhdr.ulymap Then uly = fclimhdr.ulymap
                ' lx and ly are reused as scratch values for each grid's lower-right corner in
                ' turn: the rainfall grid first, then the average grid, then the climatology grid.
                ly = inputhdr.ulymap - inputhdr.ydim * inputhdr.nrows
                lx = inputhdr.ulxmap + inputhdr.xdim * inputhdr.ncols
                lcx = lx
                lcy = ly
                ly = rfeavghdr.ulymap - rfeavghdr.ydim * rfeavghdr.nrows
                lx = rfeavghdr.ulxmap + rfeavghdr.xdim * rfeavghdr.ncols
                If lcx > lx Then lcx = lx
                If lcy < ly Then lcy = ly
                ly = fclimhdr.ulymap - fclimhdr.ydim * fclimhdr.nrows
                lx = fclimhdr.ulxmap + fclimhdr.xdim * fclimhdr.ncols
                If lcx > lx Then lcx = lx
                If lcy < ly Then lcy = ly
                Dim dim0, ncols0, dim1, nrows0 As Integer
                ' The window is non-empty only if it has positive width and height; grids that
                ' merely touch along an edge count as disjoint.
                If lcy < uly And ulx < lcx Then
                    Dim RoundTo7Significant As New gisfunctions.ProgrammingUtilities
                    ' All four indices are counted in rainfall-grid cells. dim0 and ncols0 are the
                    ' columns of the common left and right edges, and dim1 and nrows0 are the rows
                    ' of the common bottom and top edges. CInt rounds to the nearest whole number,
                    ' which absorbs small floating-point error.
                    dim0 = CInt((ulx - inputhdr.ulxmap) / inputhdr.xdim)
                    ncols0 = CInt(dim0 + (lcx - ulx) / inputhdr.xdim)
                    dim1 = CInt((inputhdr.ulymap - lcy) / inputhdr.ydim)
                    nrows0 = CInt(dim1 - (uly - lcy) / inputhdr.ydim)
                    With GridAlgebra1
                        ' Example: with rainfall ulxmap 0, xdim 0.1 and 100 columns, and an
                        ' average grid from x=2 with 50 columns, dim0=20 and ncols0=70. The new
                        ' ulxmap is 2 and ncols is 51.
                        .AnalysisGridHdr.ulxmap = .AnalysisGridHdr.ulxmap + dim0 * .AnalysisGridHdr.xdim
                        .AnalysisGridHdr.ulymap = .AnalysisGridHdr.ulymap - nrows0 * .AnalysisGridHdr.ydim
                        ' The +1 counts both end indices and can overshoot by one cell. In the
                        ' example, the right edge becomes 2+0.1*51=7.1, past the average grid's 7,
                        ' and the check further down trims ncols to 50.
                        .AnalysisGridHdr.ncols = ncols0 - dim0 + 1
                        .AnalysisGridHdr.nrows = dim1 - nrows0 + 1
                        ' Rounding to 7 significant digits strips floating-point residue from the
                        ' multiplications, so that the corner comparisons below are not tripped by
                        ' something like 2.0000000000000004 against 2.
                        .AnalysisGridHdr.ulxmap = gisfunctions.ProgrammingUtilities.RoundToSignificant(.AnalysisGridHdr.ulxmap, 7)
                        .AnalysisGridHdr.ulymap = gisfunctions.ProgrammingUtilities.RoundToSignificant(.AnalysisGridHdr.ulymap, 7)
                        ' Each corner check moves a side inward by at most one cell per reference
                        ' grid, keeping the window inside both the average and climatology grids.
                        ' Moving the left or top edge also drops a column or row, so the opposite
                        ' edge stays where it was.
                        If .AnalysisGridHdr.ulxmap < rfeavghdr.ulxmap Then
                            .AnalysisGridHdr.ulxmap = .AnalysisGridHdr.ulxmap + .AnalysisGridHdr.xdim
                            .AnalysisGridHdr.ncols = .AnalysisGridHdr.ncols - 1
                        End If
                        If .AnalysisGridHdr.ulxmap < fclimhdr.ulxmap Then
                            .AnalysisGridHdr.ulxmap = .AnalysisGridHdr.ulxmap + .AnalysisGridHdr.xdim
                            .AnalysisGridHdr.ncols = .AnalysisGridHdr.ncols - 1
                        End If
                        If .AnalysisGridHdr.ulymap > rfeavghdr.ulymap Then
                            .AnalysisGridHdr.ulymap = .AnalysisGridHdr.ulymap - .AnalysisGridHdr.ydim
                            .AnalysisGridHdr.nrows = .AnalysisGridHdr.nrows - 1
                        End If
                        If .AnalysisGridHdr.ulymap > fclimhdr.ulymap Then
                            .AnalysisGridHdr.ulymap = .AnalysisGridHdr.ulymap - .AnalysisGridHdr.ydim
                            .AnalysisGridHdr.nrows = .AnalysisGridHdr.nrows - 1
                        End If
                        ' The right and bottom checks only shrink the count, which pulls the far
                        ' edge back by one cell when it passes the reference grid's edge.
                        If .AnalysisGridHdr.ulxmap + .AnalysisGridHdr.xdim * .AnalysisGridHdr.ncols > rfeavghdr.ulxmap + rfeavghdr.xdim * rfeavghdr.ncols Then
                            .AnalysisGridHdr.ncols = .AnalysisGridHdr.ncols - 1
                        End If
                        If .AnalysisGridHdr.ulxmap + .AnalysisGridHdr.xdim * .AnalysisGridHdr.ncols > fclimhdr.ulxmap + fclimhdr.xdim * fclimhdr.ncols Then
                            .AnalysisGridHdr.ncols = .AnalysisGridHdr.ncols - 1
                        End If
                        If .AnalysisGridHdr.ulymap - .AnalysisGridHdr.ydim * .AnalysisGridHdr.nrows < rfeavghdr.ulymap - rfeavghdr.ydim * rfeavghdr.nrows Then
                            .AnalysisGridHdr.nrows = .AnalysisGridHdr.nrows - 1
                        End If
                        If .AnalysisGridHdr.ulymap - .AnalysisGridHdr.ydim * .AnalysisGridHdr.nrows < fclimhdr.ulymap - fclimhdr.ydim * fclimhdr.nrows Then
                            .AnalysisGridHdr.nrows = .AnalysisGridHdr.nrows - 1
                        End If
                    End With
                Else
                    ' Leaving here writes no output file and no description.
                    ConsoleMessage += "Some or all of these files do not intersect geographically. Unbiasing cannot be done." & vbCrLf
                    ConsoleMessageLog = ConsoleMessage
                    Exit Sub
                End If

                ' The three grids are bound to algebra variables by quoted path. epsilon keeps
                ' every ratio's denominator positive, so an average of 0 with epsilon 10 divides
                ' by 10.
                GridAlgebra1.ReadAlgebraInfo("rfe=" & Chr(34) & rfefile & Chr(34))
                GridAlgebra1.ReadAlgebraInfo("fclim=" & Chr(34) & fclimfile & Chr(34))
                GridAlgebra1.ReadAlgebraInfo("rfeavg=" & Chr(34) & rfeavgfile & Chr(34))
                GridAlgebra1.ReadAlgebraInfo("epsilon=" & epsilon)
                If highres Then
                    ' Percent of average, computed at the rainfall grid's resolution over the
                    ' trimmed window.
                    GridAlgebra1.ReadAlgebraInfo("rfepctavg=100*rfe/(rfeavg+epsilon)")
                    Dim varindex As Integer
                    varindex = GridAlgebra1.GetVarNameIndex("rfepctavg")
                    Dim rfepctavgarray2D As Single(,)
                    ' Reshaped with the analysis header's dimensions so the result can be
                    ' resampled as a 2D raster.
                    rfepctavgarray2D = gisfunctions.ProgrammingUtilities.Convert1DArrayTo2DArray(GridAlgebra1.UsedVariables(varindex).VarArray, GridAlgebra1.AnalysisGridHdr)

                    Dim resampled As Single(,)
                    Dim outinfo As String
                    ' Bilinear resampling onto the climatology grid makes this array line up cell
                    ' for cell with GridAlgebra2, whose analysis grid is the climatology file.
                    gisfunctions.Interpolate.Resample(rfepctavgarray2D, inputhdr, resampled, fclimhdr, outinfo, gisfunctions.gisTypes.ResamplingTechnique.Bilinear, True, False, 255, -9999, -9999, -9999, -9999, -9999999, -9999999)
                    Dim rfepctavgarray1D As Single()
                    rfepctavgarray1D = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(resampled)

                    Dim GridAlgebra2 As gisfunctions.GridAlgebra
                    ' The second algebra runs entirely on the climatology header, so the
                    ' high-resolution output has the climatology grid's extent and cell size.
                    GridAlgebra2 = New gisfunctions.GridAlgebra
                    GridAlgebra2.AnalysisGridFile = fclimfile
                    GridAlgebra2.AnalysisGridHdr = fclimhdr
                    GridAlgebra2.MissingValueFrom = MissingValueFrom
                    GridAlgebra2.MissingValueTo = MissingValueTo
                    GridAlgebra2.OutputFolder = outputdir
                    GridAlgebra2.ReadAlgebraInfo("epsilon=" & epsilon)

                    GridAlgebra2.ReadAlgebraInfo("rfe=" & Chr(34) & rfefile & Chr(34))
                    GridAlgebra2.ReadAlgebraInfo("fclim=" & Chr(34) & fclimfile & Chr(34))
                    GridAlgebra2.ReadAlgebraInfo("rfeavg=" & Chr(34) & rfeavgfile & Chr(34))
                    ' In this branch the ratio is a plain factor and is compared with the unscaled
                    ' maxratio, unlike the percent-based comparison in the other branch.
                    GridAlgebra2.ReadAlgebraInfo("ubrfratio=(fclim+epsilon)/(rfeavg+epsilon)")
                    Dim maxratioi As Integer
                    maxratioi = CInt(maxratio * 100)
                    GridAlgebra2.ReadAlgebraInfo("maxratio=" & maxratio)
                    GridAlgebra2.ReadAlgebraInfo("rfeavg_plus_epsilon=rfeavg+epsilon")
                    ' Caps the climatology at maxratio times the shifted average. Example: fclim
                    ' 40, rfeavg 5, epsilon 10 gives a ratio of 50/15≈3.33, which is above 3, so
                    ' newfclim is 15*3=45 instead of 50.
                    GridAlgebra2.ReadAlgebraInfo("newfclim=if(ubrfratio>maxratio,rfeavg_plus_epsilon*maxratio,fclim+epsilon)")
                    ' Records the caller's MissingValueFrom as a constant before the missing range
                    ' is reset to -9999. newfclim2 then replaces cells equal to that code with
                    ' rfeavg+epsilon.
                    GridAlgebra2.ReadAlgebraInfo("missingfrom=" & GridAlgebra2.MissingValueFrom)
                    GridAlgebra2.MissingValueFrom = -9999
                    GridAlgebra2.MissingValueTo = -9999
                    GridAlgebra2.ReadAlgebraInfo("newfclim2=if(newfclim==missingfrom,rfeavg_plus_epsilon,newfclim)")
                    GridAlgebra2.MissingValueFrom = -9999
                    GridAlgebra2.MissingValueTo = -9999
                    ' The placeholder creates the variable's slot, and its array is then replaced
                    ' by the resampled values, one per climatology cell. The replacement has to
                    ' happen before ubrf is defined, because ubrf uses whatever rfepctavg holds at
                    ' that point.
                    GridAlgebra2.ReadAlgebraInfo("rfepctavg=1")
                    varindex = GridAlgebra2.GetVarNameIndex("rfepctavg")
                    GridAlgebra2.UsedVariables(varindex).VarArray = rfepctavgarray1D
                    ' Example: rfe 30, rfeavg 20, epsilon 10 gives rfepctavg 100, so ubrf equals
                    ' newfclim2. A rfepctavg of 150 with newfclim2 45 gives 67.5.
                    GridAlgebra2.ReadAlgebraInfo("ubrf=rfepctavg*newfclim2/100")
                    Dim ok As Boolean
                    ok = GridAlgebra2.SaveAsOptimumInt("ubrf", outputfile)
                    ' The description is written whether or not the save succeeded; only the
                    ' success message depends on ok.
                    WRSI.SaveDescriptionUBRF(outputfile, rfefile, fclimfile, rfeavgfile, maxratio, epsilon)
                    If ok Then
                        ConsoleMessage += "Unbiased " & Path.GetFileName(rfefile) & " to result: " & vbCrLf
                        ConsoleMessage += "    " & outputfile & vbCrLf
                        ConsoleMessageLog = ConsoleMessage
                    End If
                Else
                    Dim maxratioi As Integer
                    ' Scales maxratio to a whole percent so it can be compared with the percent
                    ' ratio below, for example 3 becomes 300.
                    maxratioi = CInt(maxratio * 100)
                    ' Example: fclim 40, rfeavg 5, epsilon 10 gives about 333.3. min caps it at
                    ' 300, so an rfe of 20 becomes 60 instead of about 66.7.
                    GridAlgebra1.ReadAlgebraInfo("ubrf1ratio=100*(fclim+epsilon)/(rfeavg+epsilon)")
                    GridAlgebra1.ReadAlgebraInfo("maxratio=" & maxratioi)
                    GridAlgebra1.ReadAlgebraInfo("ubrf2ratio=min(ubrf1ratio,maxratio)")
                    GridAlgebra1.ReadAlgebraInfo("ubrf=ubrf2ratio*rfe/100")
                    Dim varindex1, indexubrf, indexrfe As Integer

                    ' The search starts at index 1, and 0 is kept as the not-found marker for both
                    ' indices.
                    For varindex1 = 1 To GridAlgebra1.UsedVariables.GetUpperBound(0)
                        If GridAlgebra1.UsedVariables(varindex1).VarName = "ubrf" Then indexubrf = varindex1
                        If GridAlgebra1.UsedVariables(varindex1).VarName = "rfe" Then indexrfe = varindex1
                    Next
                    ' The repair runs only when both variables were found.
                    If Not indexubrf = 0 And Not indexrfe = 0 Then
                        '' rfe missing values gave ubr missing values so they need to be repaired
                        Dim ubrfValue, rfeValue As Short
                        Dim index As Integer
                        For index = 0 To GridAlgebra1.UsedVariables(indexubrf).VarArray.GetUpperBound(0)
                            ubrfValue = CType(GridAlgebra1.UsedVariables(indexubrf).VarArray(index), Short)
                            rfeValue = CType(GridAlgebra1.UsedVariables(indexrfe).VarArray(index), Short)
                            ' A missing cell takes the rainfall value itself. A cell missing in
                            ' rfe therefore keeps rfe's code, while a cell missing only in a
                            ' climatology grid keeps the uncorrected rainfall. With the default
                            ' range, only exact -9999 cells are repaired.
                            If ubrfValue >= MissingValueFrom And ubrfValue <= MissingValueTo Then GridAlgebra1.UsedVariables(indexubrf).VarArray(index) = rfeValue
                        Next
                    End If
                    Dim ok As Boolean
                    ' The result is written exactly as in the high-resolution branch, and the
                    ' description is again written regardless of ok.
                    ok = GridAlgebra1.SaveAsOptimumInt("ubrf", outputfile)
                    WRSI.SaveDescriptionUBRF(outputfile, rfefile, fclimfile, rfeavgfile, maxratio, epsilon)
                    If ok Then
                        ConsoleMessage += "Unbiased " & Path.GetFileName(rfefile) & " to result: " & vbCrLf
                        ConsoleMessage += "    " & outputfile & vbCrLf
                        ConsoleMessageLog = ConsoleMessage
                    End If
                End If
            Else
                ' No output or description is written for this date.
                ConsoleMessage += "Unbiasing files not found. Cannot unbias " & Path.GetFileName(rfefile) & vbCrLf
                ConsoleMessageLog = ConsoleMessage
            End If
        End Sub

    End Class
End Class
