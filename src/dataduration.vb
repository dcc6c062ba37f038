Public Enum DataDuration

    'IMPORTANT NOT TO CHANGE THE CURRENT ORDER AS THE WHOLE MESS WILL FLIP. NEW LEVELS CAN BE ADDED FROM INDEX HIGHER THAT 7
    Hour = 1
    Day = 2
    Week = 3
    Dekad = 4
    Hexadecikad = 5
    Month = 6
    Year = 7
    ''' <summary>
    ''' Pentad is numbered 8, after Year, so ordering by value puts it last rather than between Day
    ''' and Week.
    ''' </summary>
    Pentad = 8
End Enum
