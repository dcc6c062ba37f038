''' <summary>
''' What each entry of a map display's MapDisplayDataType list holds.
''' </summary>
Public Enum DisplayDataType
    Image = 1
    VectorMap = 2
End Enum
