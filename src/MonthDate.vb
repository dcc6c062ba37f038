''' <summary>
''' This structure is used to represent time periods in months for processing purposes.
''' </summary>
Public Structure MonthDate
    ''' <summary>
    ''' Month and Year default to 0, which matches no calendar month.
    ''' </summary>
    Dim Month As Integer
    Dim Year As Integer
End Structure
