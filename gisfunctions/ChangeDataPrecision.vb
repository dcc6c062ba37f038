Public Class ChangeDataPrecision

    ''' <summary>Each value rounded to a whole number, halves away from zero, as a 16-bit integer.</summary>
    Public Shared Sub ConvertTo16bit(ByVal Values() As Single, ByRef Converted() As Short)
        ReDim Converted(Values.Length - 1)
        For i As Integer = 0 To Values.Length - 1
            Converted(i) = CShort(Math.Round(Values(i), MidpointRounding.AwayFromZero))
        Next
    End Sub

End Class
