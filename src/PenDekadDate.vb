''' <summary>
''' Plain period holder: a PenDekad number with month and year.
''' </summary>
Public Structure PenDekadDate
    Dim PenDekad As Integer
    Dim Month As Integer
    Dim Year As Integer
End Structure
