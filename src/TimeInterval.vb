''' <summary>
''' Represents the different time intervals used to categorise time intervals for methods that
''' require different time intervals. This is useful when allowing users to define periods for
''' various processes. The time interval is in order from day to year.
''' </summary>
Public Enum TimeInterval As Integer
    ''' <summary>
    ''' Time interval is a day in the Gregorian calendar system.
    ''' </summary>
    Day = 1
    ''' <summary>
    ''' Time interval is a pentad.
    ''' </summary>
    ''' <remarks>There are exactly 5 days in a pentad except the last pentad of each month which may be shorter
    ''' depending on the month.</remarks>
    Pentad = 2
    ''' <summary>
    ''' Time interval is a dekad.
    ''' </summary>
    ''' <remarks>There are exactly 10 days in a dekad except the last dekad of each month which may be shorter
    ''' depending on the month.</remarks>
    Dekad = 3
    ''' <summary>
    ''' Time interval is a month as identified by the Gregorian calendar.
    ''' </summary>
    Month = 4
    ''' <summary>
    ''' Time interval is a year as defined in the Gregorian calendar.
    ''' </summary>
    Year = 5
End Enum
