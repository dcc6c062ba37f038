Namespace gisTypes

    ''' <summary>
    ''' Same values as the program's LGPtype, WHCtype and TimeInterval, which are compared with
    ''' these by value.
    ''' </summary>
    Public Enum LGPtype
        Default_ = 1
        File = 2
        NumDekads = 3
    End Enum

    Public Enum WHCtype
        Default_ = 1
        File = 2
        millimeters = 3
    End Enum

    Public Enum TimeInterval
        Pentad = 2
        Dekad = 3
    End Enum

End Namespace
