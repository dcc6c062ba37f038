Imports System.Globalization
Imports gisfunctions.gisTypes

Partial Public Class ProgrammingUtilities

    ''' <summary>
    ''' Decimal degrees to degrees, minutes and seconds. The sign goes on the first non-zero part,
    ''' so -10.5 gives -10° 30' 0" and -0.5 gives 0° -30' 0".
    ''' </summary>
    Public Shared Function DDD2DMS(ByVal decimalDegrees As Double) As DMS
        Dim result As DMS
        Dim minutes As Double = Math.Abs(decimalDegrees) * 60
        result.Degree = CInt(Math.Floor(minutes / 60))
        minutes -= result.Degree * 60
        result.Minute = CInt(Math.Floor(minutes))
        result.Second = (minutes - result.Minute) * 60
        If decimalDegrees < 0 Then
            If result.Degree <> 0 Then
                result.Degree = -result.Degree
            ElseIf result.Minute <> 0 Then
                result.Minute = -result.Minute
            Else
                result.Second = -result.Second
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Guesses the missing-value code of a delimited data file: the most frequent negative value
    ''' (whole numbers only when wholeNumbersOnly) that occurs at least minCount times. The first
    ''' line is left out when hasHeader. Returns 0 when no value qualifies.
    ''' </summary>
    Public Shared Function EstimateMissingValueFromCSV(ByVal filename As String, ByVal hasHeader As Boolean, ByVal minCount As Integer, ByVal delimiter As String, ByVal wholeNumbersOnly As Boolean) As Integer
        Dim counts As New Dictionary(Of Double, Integer)
        Dim d As Double
        For Each line As String In File.ReadLines(filename).Skip(If(hasHeader, 1, 0))
            For Each field As String In line.Split({delimiter}, StringSplitOptions.None)
                If Double.TryParse(field.Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, d) AndAlso d < 0 AndAlso (Not wholeNumbersOnly OrElse d = Math.Floor(d)) Then
                    counts(d) = If(counts.ContainsKey(d), counts(d), 0) + 1
                End If
            Next
        Next
        Dim best = counts.Where(Function(kv) kv.Value >= minCount).OrderByDescending(Function(kv) kv.Value).FirstOrDefault()
        Return CInt(best.Key)
    End Function

End Class
