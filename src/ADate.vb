''' <summary>
''' Holds a day, month and year as plain integers, unvalidated.
''' </summary>
Public Structure ADate
    Dim Day As Integer
    Dim Month As Integer
    Dim Year As Integer
End Structure
