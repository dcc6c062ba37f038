Public Enum SOStype
    ''' <summary>
    ''' Starts at 1, so a default of 0 names no SOStype member.
    ''' </summary>
    Calculated = 1
    File = 2
    Dekad = 3
    Climatological = 4
    ''' <summary>
    ''' Other names of the members above, as the settings editor calls them.
    ''' ToString may give either name of such a value, so settings are written with SOStypeToString.
    ''' </summary>
    Calculate = Calculated
    UserSetConstant = Dekad
    DefaultClimatologicalSOS = Climatological
End Enum
