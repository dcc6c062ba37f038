''' <summary>
''' Statistics over all cells of a grid array of any numeric type and rank (1-D or 2-D). Cells equal
''' to the missing value are left out.
''' </summary>
Public Class ImageGlobalStatistics

    ''' <summary>The valid cells of a grid as Doubles, in array order.</summary>
    Friend Shared Function ValidValues(ByVal values As Array, ByVal MissingValue As Double, Optional ByVal IgnoreMissing As Boolean = True) As List(Of Double)
        Dim result As New List(Of Double)
        If values Is Nothing Then Return result
        For Each v As Object In values
            Dim d As Double = CDbl(v)
            If Not (IgnoreMissing AndAlso d = MissingValue) AndAlso Not Double.IsNaN(d) Then result.Add(d)
        Next
        Return result
    End Function

    ''' <summary>Lowest and highest valid cell. Both stay unchanged when no cell is valid.</summary>
    Public Shared Sub CalcImgMinMax(ByVal values As Array, ByRef Min As Double, ByRef Max As Double, Optional ByVal MissingValue As Double = -9999, Optional ByVal IgnoreMissing As Boolean = True, Optional ByVal ExcludeZero As Boolean = False)
        Dim vals As List(Of Double) = ValidValues(values, MissingValue, IgnoreMissing)
        If ExcludeZero Then vals.RemoveAll(Function(d) d = 0)
        If vals.Count = 0 Then Return
        Min = vals.Min
        Max = vals.Max
    End Sub

    Public Shared Function Maximum(ByVal values As Array, ByVal MissingValue As Double, Optional ByVal IgnoreMissing As Boolean = True) As Double
        Dim vals As List(Of Double) = ValidValues(values, MissingValue, IgnoreMissing)
        Return If(vals.Count = 0, MissingValue, vals.Max)
    End Function

    Public Shared Function Minimum(ByVal values As Array, ByVal MissingValue As Double, Optional ByVal IgnoreMissing As Boolean = True) As Double
        Dim vals As List(Of Double) = ValidValues(values, MissingValue, IgnoreMissing)
        Return If(vals.Count = 0, MissingValue, vals.Min)
    End Function

    ''' <summary>Mean of the valid cells; the missing value when there are none.</summary>
    Public Shared Function Average(ByVal values As Array, ByVal MissingValue As Double) As Double
        Dim vals As List(Of Double) = ValidValues(values, MissingValue)
        Return If(vals.Count = 0, MissingValue, vals.Average)
    End Function

    Public Shared Function Sum(ByVal values As Array, ByVal MissingValue As Double) As Double
        Return ValidValues(values, MissingValue).Sum
    End Function

    ''' <summary>Most frequent valid value, the smallest one on a tie; IgnoreValue when none is valid.</summary>
    Public Shared Function Mode(ByVal values As Array, ByVal IgnoreValue As Double) As Double
        Dim best = ValidValues(values, IgnoreValue).GroupBy(Function(d) d).
            OrderByDescending(Function(g) g.Count).ThenBy(Function(g) g.Key).FirstOrDefault
        Return If(best Is Nothing, IgnoreValue, best.Key)
    End Function

    ''' <summary>Ascending rank of a value among the valid cells: 1 plus the number of smaller cells, so ties share a rank.</summary>
    Public Shared Function Rank(ByVal values As Array, ByVal Value As Double, ByVal MissingValue As Double) As Integer
        Return 1 + ValidValues(values, MissingValue).Where(Function(d) d < Value).Count
    End Function

    ''' <summary>
    ''' Value below which Pct percent of the valid cells lie, interpolated linearly between the
    ''' sorted cells (position Pct/100 * (n - 1)); the missing value when no cell is valid.
    ''' </summary>
    Public Shared Function Percentile(ByVal values As Array, ByVal Pct As Double, ByVal MissingValue As Double) As Double
        Dim vals As List(Of Double) = ValidValues(values, MissingValue)
        If vals.Count = 0 Then Return MissingValue
        vals.Sort()
        Return PercentileOfSorted(vals, Pct)
    End Function

    Friend Shared Function PercentileOfSorted(ByVal sorted As IList(Of Double), ByVal Pct As Double) As Double
        Dim pos As Double = Math.Min(Math.Max(Pct, 0), 100) / 100 * (sorted.Count - 1)
        Dim k As Integer = CInt(Math.Floor(pos))
        If k >= sorted.Count - 1 Then Return sorted(sorted.Count - 1)
        Return sorted(k) + (pos - k) * (sorted(k + 1) - sorted(k))
    End Function

    ''' <summary>Inverse of PercentileOfSorted: the percentile at which Quantity lies, 0 to 100.</summary>
    Friend Shared Function PercentRankOfSorted(ByVal sorted As IList(Of Double), ByVal Quantity As Double) As Double
        Dim n As Integer = sorted.Count
        If Quantity < sorted(0) Then Return 0
        If Quantity >= sorted(n - 1) Then Return 100
        Dim k As Integer = 0
        While sorted(k + 1) <= Quantity
            k += 1
        End While
        Return 100 * (k + (Quantity - sorted(k)) / (sorted(k + 1) - sorted(k))) / (n - 1)
    End Function

End Class
