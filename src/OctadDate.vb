''' <summary>
''' Identifies an octad by number, its starting Julian day, and year.
''' </summary>
Public Structure OctadDate
    Dim OctadNumber As Integer
    Dim JulianDateStart As Integer
    Dim Year As Integer
End Structure
