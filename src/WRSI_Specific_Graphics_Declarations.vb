' Module-level state for map drawing: colour table file names, per-product colour names, the
' active colour table with its pens and brushes, and image-editing values. As Public module
' fields, any code in the project can read and change them.
Imports System.Drawing

Module WRSI_Specific_Graphics_Declarations

    '<DO NOT CHANGE/>
    Public colorTableFiles(16, 2) As String
    '<DO NOT CHANGE/>

    Public WRSIClr As String
    Public WRSIanomClr As String
    Public pptClr As String
    Public petClr As String
    Public whcClr As String
    Public lgpClr As String
    Public sosClr As String
    Public swiClr As String
    Public phenClr As String
    Public aetClr As String
    Public wDefClr As String
    Public wrClr As String
    Public wDefMaxClr As String
    Public wSurClr As String
    Public wSurMaxClr As String
    Public sosAnomClr As String
    Public WriteFullTitle As Boolean

    ''' <summary>
    ''' Integer counterpart of the Double table in ColorTableInfo; the two aren't linked.
    ''' </summary>
    Public ColorTableNums(,) As Integer
    Public ColorTableLabels() As String
    Public ColorTableNumVals As Integer

    Public ColorTablePens() As Pen
    Public ColorTableBrushes() As SolidBrush

    Public EditValue As Integer
    Public EditBrush As SolidBrush
    Public EditWidth As Integer
    Public EditByteImage(,) As Byte
    Public EditShortImage(,) As Short
    Public ImageToEdit As String
End Module
