''' <summary>
''' Holds a colour table's numbers, labels, value count, pens and brushes; array lengths aren't tied
''' to the count.
''' </summary>
Public Structure ColorTableInfo
    Dim ColorTableDoubleNums(,) As Double
    Dim ColorTableLabels() As String
    Dim ColorTableNumVals As Integer
    Dim ColorTablePens() As Pen
    Dim ColorTableBrushes() As SolidBrush
End Structure
