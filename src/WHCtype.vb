Public Enum WHCtype As Integer
    ''' <summary>
    ''' Default_ avoids the VB Default keyword, and a value of 0 names no member.
    ''' </summary>
    Default_ = 1
    File = 2
    millimeters = 3
End Enum
