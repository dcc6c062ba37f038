''' <summary>
''' Axis limits and flags for one graph, with an array of per-series settings giving each series'
''' list, colour, width and type.
''' </summary>
Public Structure GraphListsSet2

    Dim Xmin As Single
    Dim Xmax As Single
    Dim Ymin As Single
    Dim Ymax As Single
    Dim AutoAxes As Boolean
    Dim SquareAxes As Boolean
    ''' <summary>
    ''' Starts as Nothing; copies of the structure share this array.
    ''' </summary>
    Dim GraphSets() As GraphSettings2

End Structure

Public Structure GraphSettings2

    Dim GraphName As String
    Dim ListFileName As String
    Dim ListArray(,) As String
    Dim MissingValueFrom As Integer
    Dim MissingValueTo As Integer
    Dim LineColor As System.Drawing.Color
    Dim LineRed As Integer
    Dim LineGreen As Integer
    Dim LineBlue As Integer
    Dim LineWidth As Single
    Dim TypeOfGraph As GraphType
    Dim ScatterPartnerName As String
    Dim ScatterOnYaxis As Boolean
    Dim YvaluesOnRightAxis As Boolean

End Structure
