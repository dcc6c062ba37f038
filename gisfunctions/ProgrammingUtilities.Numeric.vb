Partial Public Class ProgrammingUtilities

    ''' <summary>Rounds a value to the given number of significant digits, e.g. 12.3456789 to 7 gives 12.34568.</summary>
    Public Shared Function RoundToSignificant(ByVal Value As Double, ByVal Digits As Integer) As Double
        If Value = 0 OrElse Double.IsNaN(Value) OrElse Double.IsInfinity(Value) Then Return Value
        Dim decimals As Integer = Digits - 1 - CInt(Math.Floor(Math.Log10(Math.Abs(Value))))
        If decimals >= 0 AndAlso decimals <= 15 Then Return Math.Round(Value, decimals)
        Dim scale As Double = 10 ^ -decimals
        Return Math.Round(Value / scale) * scale
    End Function

    ''' <summary>Cells in row order (row by row from the top) to an array indexed (column, row).</summary>
    Public Shared Function Convert1DArrayTo2DArray(ByVal Values() As Single, ByVal Header As gisTypes.BilHeader) As Single(,)
        Dim result(Header.ncols - 1, Header.nrows - 1) As Single
        For r As Integer = 0 To Header.nrows - 1
            For c As Integer = 0 To Header.ncols - 1
                result(c, r) = Values(r * Header.ncols + c)
            Next
        Next
        Return result
    End Function

    ''' <summary>An array indexed (column, row) to its cells in row order.</summary>
    Public Shared Function Convert2DArrayTo1DArray_CR(Of T)(ByVal Values(,) As T) As T()
        Dim ncols As Integer = Values.GetLength(0), nrows As Integer = Values.GetLength(1)
        Dim result(ncols * nrows - 1) As T
        For r As Integer = 0 To nrows - 1
            For c As Integer = 0 To ncols - 1
                result(r * ncols + c) = Values(c, r)
            Next
        Next
        Return result
    End Function

End Class
