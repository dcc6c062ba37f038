''' <summary>
''' This structure is used to represent time periods in dekads for processing purposes.
''' </summary>
Public Structure DekDate
    ''' <summary>
    ''' Dekad is paired with Month because dekads are counted within each month.
    ''' </summary>
    Dim Dekad As Integer
    Dim Month As Integer
    Dim Year As Integer
End Structure
