''' <summary>
''' Plain pentad period holder: pentad number, month and year, unvalidated.
''' </summary>
Public Structure PentadDate
    Dim Pentad As Integer
    Dim Month As Integer
    Dim Year As Integer
End Structure
