Imports System.Globalization
Imports gisfunctions.gisTypes

''' <summary>Conversions between BIL grids, WinDisp images and delimited text.</summary>
Public Class ConvertImgDataTypes

    ''' <summary>
    ''' The BIL header of the 8-bit grid a WinDisp image holds. A geographic image (projection 3)
    ''' is placed in degrees; a projected one in the projection's own units from its centre.
    ''' </summary>
    Public Shared Sub ConvertWindispHeader2BilHeader(ByVal Windisp As WindispHeader, ByRef Bil As BilHeader)
        Dim geographic As Boolean = (Windisp.Projection = 3)
        Bil.ncols = Windisp.Width
        Bil.nrows = Windisp.Height
        Bil.nbits = 8
        Bil.nbands = 1
        Bil.byteorder = "I"
        Bil.layout = "bil"
        Bil.xdim = Windisp.DX
        Bil.ydim = Windisp.DY
        Bil.ulxmap = If(geographic, Windisp.LongCenter, 0) - Windisp.XCenter * Windisp.DX
        Bil.ulymap = If(geographic, Windisp.LatCenter, 0) + Windisp.yCenter * Windisp.DY
    End Sub

    ''' <summary>Writes a WinDisp image as an 8-bit BIL grid. An unreadable image writes nothing.</summary>
    Public Shared Sub Windisp2Bil(ByVal WindispFile As String, ByVal BilFile As String)
        Dim cells() As Byte
        MapIO.ReadWindispImageTo1DArray(WindispFile, cells)
        If cells Is Nothing Then Return
        Dim bil As BilHeader
        ConvertWindispHeader2BilHeader(MapIO.ReadWindispheader(WindispFile), bil)
        MapIO.writeArrayToBilFile(BilFile, cells, bil)
    End Sub

    ''' <summary>
    ''' Writes a BIL grid of byte values as the WinDisp image of the same name with extension
    ''' .img, under the given header. An unreadable grid writes nothing.
    ''' </summary>
    Public Shared Sub Bil2Windisp(ByVal BilFile As String, ByVal Header As WindispHeader)
        Dim cells() As Byte
        MapIO.ReadAnyBilImageTo1D_ByteArray(BilFile, cells)
        If cells Is Nothing Then Return
        Using image As FileStream = File.Create(Path.ChangeExtension(BilFile, ".img"))
            image.Write(MapIO.WindispHeaderBytes(Header), 0, 512)
            image.Write(cells, 0, cells.Length)
        End Using
    End Sub

    ''' <summary>Writes a grid as text, one line per row, values separated by Delimiter.</summary>
    Public Shared Sub Bil2Ascii(ByVal BilFile As String, ByVal OutputFile As String, ByVal Delimiter As String)
        Dim hdr As BilHeader
        Dim cells As Array = MapIO.ReadCells(BilFile, hdr)
        If cells Is Nothing Then Return
        Using text As New StreamWriter(OutputFile)
            Dim row(hdr.ncols - 1) As String
            For r As Integer = 0 To hdr.nrows - 1
                For c As Integer = 0 To hdr.ncols - 1
                    row(c) = Convert.ToString(cells.GetValue(r * hdr.ncols + c), CultureInfo.InvariantCulture)
                Next
                text.WriteLine(String.Join(Delimiter, row))
            Next
        End Using
    End Sub

End Class
