' Counts, for each pixel of a reference grid, how many images in a list hold a value inside a
' closed range. The result is either a plain count or that count scaled to occurrences per ten
' years. Both functions take the same path: existing files are gathered into 1-based arrays, then
' each is read, clipped and resampled onto ReferenceHeader's grid. For each pixel the non-missing
' values are collected and, if there are enough of them, counted into outimage, which can also be
' written to disk. Progress is reported through the form field progRainfallAnalysisProgress_Value,
' which is set to 100 once at least one listed file exists and has been processed.
Imports System.IO
Imports System.Threading.Thread
Imports gisfunctions

Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills outimage with, per pixel, the number of valid input values between RangeLowerLimit and
    ''' RangeUpperLimit inclusive, or MissingValueOut when too few inputs are valid; it does nothing
    ''' if no listed file exists.
    ''' </summary>
    Private Function ImageListCountInRangeWithProgress(ByVal imagenamelist As String(), ByVal RangeLowerLimit As Double, ByVal RangeUpperLimit As Double, ByRef outimage() As Single, ByVal outfilename As String, ByVal ReferenceHeader As gisTypes.BilHeader, Optional ByVal MissingValueFrom As Integer = -9999, Optional ByVal MissingValueTo As Integer = -9999, Optional ByVal MissingValueOut As Integer = -9999, Optional ByVal MaxAllowedMissingPercentage As Integer = 50, Optional ByVal writeoutputs As Boolean = True, Optional ByVal WriteOutputsAsFloat As Boolean = False) As Boolean
        Dim i As Integer = 0
        Dim imageheader(-1) As gisfunctions.gisTypes.BilHeader
        Dim j As Integer
        Dim integerflag As Boolean = True
        Dim ffnames(-1) As String
        Dim filecounter As Integer = 0
        Dim l As Integer = 0

        ' Empty names and paths that do not exist are skipped, so filecounter can be smaller than
        ' the list length and slot 0 of imageheader and ffnames is never filled.
        For l = 0 To imagenamelist.GetUpperBound(0)
            If imagenamelist(l) <> "" Then
                If File.Exists(imagenamelist(l)) Then
                    filecounter += 1
                    ReDim Preserve imageheader(filecounter)
                    ReDim Preserve ffnames(filecounter)
                    imageheader(filecounter) = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(imagenamelist(l))
                    ffnames(filecounter) = imagenamelist(l)
                    ' A header whose nbits is 33 clears integerflag.
                    If imageheader(filecounter).nbits = 33 Then
                        integerflag = False
                    End If

                End If

            End If

        Next
        ' With no usable file, outimage is left as the caller passed it and no file is written.
        If filecounter > 0 Then
            ReDim outimage(ReferenceHeader.ncols * ReferenceHeader.nrows - 1)
            Dim A_Flag As gisfunctions.ImageAlgebraFunctions.floatarrays()
            Dim countarray(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Short

            ReDim A_Flag(filecounter)


            ReDim A_Flag(filecounter)

            Dim i2 As Integer

            ' Every image is resampled to ReferenceHeader, so each A_Flag(i2).arr lines up index
            ' for index with outimage.
            For i2 = 1 To filecounter
                gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(ffnames(i2), ReferenceHeader, A_Flag(i2).arr, MissingValueFrom, MissingValueTo, MissingValueOut)
            Next
            'do the computation

            Dim MaxAllowedMissingPerPixel As Integer = Math.Round((100 - MaxAllowedMissingPercentage) * filecounter / 100, 0, MidpointRounding.AwayFromZero)

            'Do the actual stuff
            For j = 0 To outimage.GetUpperBound(0)
                Dim totmis As Integer = 0
                Dim totclearpixels As Integer = 0
                Dim readvals() As Single = Nothing
                For i2 = 1 To filecounter
                    ' A value counts as present only when it lies outside
                    ' MissingValueFrom..MissingValueTo; with the defaults of -9999 for both, only
                    ' exactly -9999 is treated as missing.
                    If A_Flag(i2).arr(j) < MissingValueFrom Or A_Flag(i2).arr(j) > MissingValueTo Then

                        ReDim Preserve readvals(totclearpixels)
                        readvals(totclearpixels) = A_Flag(i2).arr(j)
                        totclearpixels += 1
                    End If
                Next i2

                ' Progress scales the pixel index against the last index, e.g. pixel 49 of 100
                ' gives 100*49/99, about 49.5.
                progRainfallAnalysisProgress_Value = 100 * j / outimage.GetUpperBound(0)

                ' MaxAllowedMissingPerPixel is really the minimum number of valid values needed:
                ' with 50 percent allowed and 7 files it is 3.5 rounded away from zero to 4, so a
                ' pixel with 3 valid values becomes MissingValueOut.
                If totclearpixels >= MaxAllowedMissingPerPixel AndAlso totclearpixels > 0 Then
                    For i2 = 0 To readvals.GetUpperBound(0)
                        ' Both limits are inclusive, so a value equal to RangeLowerLimit or
                        ' RangeUpperLimit is counted.
                        If readvals(i2) >= RangeLowerLimit And readvals(i2) <= RangeUpperLimit Then

                            totmis += 1
                        End If
                    Next
                    outimage(j) = totmis

                Else
                    ' Pixels with too few valid values, or with none, get the output missing code
                    ' rather than a count of zero.
                    outimage(j) = MissingValueOut
                End If
            Next j

            'write output data
            If writeoutputs Then
                Dim OUTHEADER As gisTypes.BilHeader

                OUTHEADER = ReferenceHeader
                OUTHEADER.nbits = 16
                OUTHEADER.byteorder = "I"
                ' WriteOutputsAsFloat picks the float writer; otherwise the integer writer is used
                ' for the same array and header.
                If WriteOutputsAsFloat Then
                    gisfunctions.MapIO.writeArrayTofltFile(outfilename, outimage, OUTHEADER)
                Else
                    gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(outfilename, outimage, OUTHEADER)
                End If

            End If
            progRainfallAnalysisProgress_Value = 100

        End If

    End Function
    ''' <summary>
    ''' Works like ImageListCountInRangeWithProgress but divides each pixel's count by Numyears and
    ''' multiplies by 10, giving occurrences per decade.
    ''' </summary>
    Private Function ImageListCountInRangePerDecadeWithProgress(ByVal imagenamelist As String(), ByVal RangeLowerLimit As Double, ByVal RangeUpperLimit As Double, ByVal Numyears As Integer, ByRef outimage() As Single, ByVal outfilename As String, ByVal ReferenceHeader As gisTypes.BilHeader, Optional ByVal MissingValueFrom As Integer = -9999, Optional ByVal MissingValueTo As Integer = -9999, Optional ByVal MissingValueOut As Integer = -9999, Optional ByVal MaxAllowedMissingPercentage As Integer = 50, Optional ByVal writeoutputs As Boolean = True, Optional ByVal WriteOutputsAsFloat As Boolean = False) As Boolean
        Dim i As Integer = 0
        Dim imageheader(-1) As gisfunctions.gisTypes.BilHeader
        Dim j As Integer
        Dim integerflag As Boolean = True
        Dim ffnames(-1) As String
        Dim filecounter As Integer = 0
        Dim l As Integer = 0

        For l = 0 To imagenamelist.GetUpperBound(0)
            If imagenamelist(l) <> "" Then
                If File.Exists(imagenamelist(l)) Then
                    filecounter += 1
                    ReDim Preserve imageheader(filecounter)
                    ReDim Preserve ffnames(filecounter)
                    imageheader(filecounter) = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(imagenamelist(l))
                    ffnames(filecounter) = imagenamelist(l)
                    If imageheader(filecounter).nbits = 33 Then
                        integerflag = False
                    End If

                End If

            End If

        Next
        If filecounter > 0 Then
            ReDim outimage(ReferenceHeader.ncols * ReferenceHeader.nrows - 1)
            Dim A_Flag As gisfunctions.ImageAlgebraFunctions.floatarrays()
            Dim countarray(ReferenceHeader.ncols * ReferenceHeader.nrows - 1) As Short

            ReDim A_Flag(filecounter)


            ReDim A_Flag(filecounter)

            Dim i2 As Integer

            For i2 = 1 To filecounter
                gisfunctions.MapIO.ReadClipResampleAnyBilImageTo1DArray(ffnames(i2), ReferenceHeader, A_Flag(i2).arr, MissingValueFrom, MissingValueTo, MissingValueOut)
            Next
            'do the computation

            Dim MaxAllowedMissingPerPixel As Integer = Math.Round((100 - MaxAllowedMissingPercentage) * filecounter / 100, 0, MidpointRounding.AwayFromZero)

            'Do the actual stuff
            For j = 0 To outimage.GetUpperBound(0)
                Dim totmis As Integer = 0
                Dim totclearpixels As Integer = 0
                Dim readvals() As Single = Nothing
                For i2 = 1 To filecounter
                    ' The same missing-value window as the plain count decides which values are
                    ' kept for the range test.
                    If A_Flag(i2).arr(j) < MissingValueFrom Or A_Flag(i2).arr(j) > MissingValueTo Then

                        ReDim Preserve readvals(totclearpixels)
                        readvals(totclearpixels) = A_Flag(i2).arr(j)
                        totclearpixels += 1
                    End If
                Next i2


                progRainfallAnalysisProgress_Value = 100 * j / outimage.GetUpperBound(0)

                ' The minimum-valid threshold is computed the same way as in
                ' ImageListCountInRangeWithProgress, so both outputs mark the same pixels as
                ' missing.
                If totclearpixels >= MaxAllowedMissingPerPixel AndAlso totclearpixels > 0 Then
                    For i2 = 0 To readvals.GetUpperBound(0)
                        If readvals(i2) >= RangeLowerLimit And readvals(i2) <= RangeUpperLimit Then

                            totmis += 1
                        End If
                    Next
                    ' For example, 6 values in range over 30 years gives 6 / 30 * 10 = 2 per
                    ' decade; the result can be fractional, which the float writer keeps exactly.
                    outimage(j) = totmis / Numyears * 10

                Else
                    outimage(j) = MissingValueOut
                End If
            Next j

            'write output data
            If writeoutputs Then
                Dim OUTHEADER As gisTypes.BilHeader

                OUTHEADER = ReferenceHeader
                ' The header settings match the plain count, so both outputs share the grid and
                ' format flags.
                OUTHEADER.nbits = 16
                OUTHEADER.byteorder = "I"
                If WriteOutputsAsFloat Then
                    gisfunctions.MapIO.writeArrayTofltFile(outfilename, outimage, OUTHEADER)
                Else
                    gisfunctions.MapIO.WriteArrayToOptimumIntBilFile(outfilename, outimage, OUTHEADER)
                End If

            End If
            ' Progress is forced to 100 at the end because the per-pixel value can stop short of
            ' it.
            progRainfallAnalysisProgress_Value = 100

        End If
    End Function

End Class
