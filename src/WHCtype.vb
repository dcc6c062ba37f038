Public Enum WHCtype As Integer
    ''' <summary>
    ''' Default_ avoids the VB Default keyword, and a value of 0 names no member.
    ''' </summary>
    Default_ = 1
    File = 2
    millimeters = 3
    ''' <summary>
    ''' Other names of the members above, as the settings editor calls them.
    ''' ToString may give either name of such a value, so settings are written with WHCtypeToString.
    ''' </summary>
    Calculate = Default_
    UserSetConstant = millimeters
End Enum
