''' <summary>
''' Integer codes 1 to 5 for the climate variable kinds a ClimateDataset carries.
''' </summary>
Public Enum ClimateDataType As Integer
    ppt = 1
    tav = 2
    tmn = 3
    tmx = 4
    pet = 5
End Enum
