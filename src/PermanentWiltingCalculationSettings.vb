''' <summary>
''' Three source flags and a threshold; nothing prevents several flags being set.
''' </summary>
Public Structure PermanentWiltingCalculationSettings

    Dim PermanentWiltingIsFromSWI As Boolean
    Dim PermanentWiltingIsFromWRSI As Boolean
    Dim PermanentWiltingIsFromPlantPhysiology As Boolean
    Dim ThresholdValue As Integer

End Structure
