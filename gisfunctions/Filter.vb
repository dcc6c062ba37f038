''' <summary>Moving-window filters over grids.</summary>
Public Class Filter

    ''' <summary>
    ''' Replaces each cell by the statistic (the mean, the one StatisticType has) of the
    ''' WindowSize x WindowSize cells centred on it (the window is cut at the grid's edges) and writes the result rounded to the smallest integer
    ''' type. Cells equal to MissingValue stay missing unless FilterMissingCells; they are left out
    ''' of the windows when IgnoreMissingInWindow, otherwise a window holding one makes the cell
    ''' missing. A window with no valid cell gives MissingValue.
    ''' </summary>
    Public Shared Sub LowPassFilter(ByVal InputFile As String, ByVal OutputFile As String, ByVal WindowSize As Integer, ByVal Statistic As gisTypes.StatisticType, ByVal MissingValue As Integer, ByVal FilterMissingCells As Boolean, ByVal IgnoreMissingInWindow As Boolean)
        Dim hdr As gisTypes.BilHeader = MapIO.ReadBilOrFloat_Headerfile(InputFile)
        Dim cells() As Single = Nothing
        MapIO.ReadAnyBilImageTo1D_FloatArray(InputFile, cells)
        Dim result(cells.Length - 1) As Single
        Dim half As Integer = WindowSize \ 2
        For r As Integer = 0 To hdr.nrows - 1
            For c As Integer = 0 To hdr.ncols - 1
                Dim i As Integer = r * hdr.ncols + c
                result(i) = MissingValue
                If cells(i) = MissingValue AndAlso Not FilterMissingCells Then Continue For
                Dim total As Double = 0, count As Integer = 0, hasMissing As Boolean = False
                For rr As Integer = Math.Max(r - half, 0) To Math.Min(r + half, hdr.nrows - 1)
                    For cc As Integer = Math.Max(c - half, 0) To Math.Min(c + half, hdr.ncols - 1)
                        Dim v As Single = cells(rr * hdr.ncols + cc)
                        If v = MissingValue Then
                            hasMissing = True
                        Else
                            total += v
                            count += 1
                        End If
                    Next
                Next
                If count > 0 AndAlso (IgnoreMissingInWindow OrElse Not hasMissing) Then result(i) = CSng(total / count)
            Next
        Next
        MapIO.WriteArrayToOptimumIntBilFile(OutputFile, result, hdr)
    End Sub

End Class
