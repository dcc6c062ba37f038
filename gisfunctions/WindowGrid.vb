Imports gisfunctions.gisTypes

Public Class WindowGrid

    ''' <summary>
    ''' Writes the cells of InputFile that lie in the box MinLon..MaxLon, MinLat..MaxLat as a new
    ''' BIL grid of the same cell type. With IncludePartialCells every cell the box touches is
    ''' kept, otherwise only cells whose centres lie in the box. Returns False, writing nothing,
    ''' when the grid cannot be read or no cell is in the box.
    ''' </summary>
    Public Shared Function WindowGeoCoords(ByVal InputFile As String, ByVal OutputFile As String, ByVal MinLon As Double, ByVal MinLat As Double, ByVal MaxLon As Double, ByVal MaxLat As Double, Optional ByVal IncludePartialCells As Boolean = False) As Boolean
        Dim hdr As BilHeader
        Dim cells As Array = MapIO.ReadCells(InputFile, hdr)
        If cells Is Nothing Then Return False
        ' Box edges in cell units, whole numbers at cell centres; half a cell wider for partial cells.
        Dim slack As Double = If(IncludePartialCells, 0.5, 0)
        Dim c0 As Integer = CInt(Math.Max(0, Math.Ceiling((MinLon - hdr.ulxmap) / hdr.xdim - slack)))
        Dim c1 As Integer = CInt(Math.Min(hdr.ncols - 1, Math.Floor((MaxLon - hdr.ulxmap) / hdr.xdim + slack)))
        Dim r0 As Integer = CInt(Math.Max(0, Math.Ceiling((hdr.ulymap - MaxLat) / hdr.ydim - slack)))
        Dim r1 As Integer = CInt(Math.Min(hdr.nrows - 1, Math.Floor((hdr.ulymap - MinLat) / hdr.ydim + slack)))
        If c1 < c0 OrElse r1 < r0 Then Return False
        Dim width As Integer = c1 - c0 + 1
        Dim window As Array = Array.CreateInstance(cells.GetType.GetElementType, width * (r1 - r0 + 1))
        For r As Integer = r0 To r1
            Array.Copy(cells, r * hdr.ncols + c0, window, (r - r0) * width, width)
        Next
        hdr.ulxmap += c0 * hdr.xdim
        hdr.ulymap -= r0 * hdr.ydim
        hdr.ncols = width
        hdr.nrows = r1 - r0 + 1
        MapIO.writeArrayToBilFile(OutputFile, window, hdr)
        Return True
    End Function

End Class
