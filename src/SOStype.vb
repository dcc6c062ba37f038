Public Enum SOStype
    ''' <summary>
    ''' Starts at 1, so a default of 0 names no SOStype member.
    ''' </summary>
    Calculated = 1
    File = 2
    Dekad = 3
    Climatological = 4
End Enum
