''' <summary>
''' Graphing settings: pixel or vector-map selection, optional mask, output folder, plus whole-graph
''' settings held inline and by file name.
''' </summary>
Public Structure GraphingEnvironmentSettings

    Dim GraphByPixel As Boolean
    Dim UseActiveRegionSettings As Boolean
    Dim VectorMapName As String
    Dim VectorField As String
    Dim UseMask As Boolean
    Dim MaskName As String
    Dim OutputDir As String

    Dim GraphsAllAtOnce As Boolean
    Dim WholeGraphSettingsFile As String

    Dim WholeGraph As WholeGraphSettings


End Structure
