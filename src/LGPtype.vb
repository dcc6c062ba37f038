Public Enum LGPtype
    ''' <summary>
    ''' The trailing underscore keeps this name clear of the VB Default keyword.
    ''' </summary>
    Default_ = 1
    File = 2
    NumDekads = 3
    ''' <summary>
    ''' Other names of the members above, as the settings editor calls them.
    ''' ToString may give either name of such a value, so settings are written with LGPtypeToString.
    ''' </summary>
    Calculate = Default_
    UserSetConstant = NumDekads
End Enum
