''' <summary>
''' Image series found by folder, prefix, date format and suffix; may average another set.
''' </summary>
Public Structure TimeSeriesImageSet

    Dim Name As String
    Dim FolderLocation As String
    Dim Prefix As String
    Dim Suffix As String
    Dim DateFormat As String
    Dim MissingValuesFrom As Integer
    Dim MissingValuesTo As Integer
    Dim IsAverage As Boolean
    Dim AverageOfName As String

End Structure
