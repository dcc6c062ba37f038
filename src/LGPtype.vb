Public Enum LGPtype
    ''' <summary>
    ''' The trailing underscore keeps this name clear of the VB Default keyword.
    ''' </summary>
    Default_ = 1
    File = 2
    NumDekads = 3
End Enum
