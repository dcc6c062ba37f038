Imports System.IO
Imports System.Text.RegularExpressions
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Splits a multi-band ENVI image into one BIL grid per band, named after the image with "_b1",
''' "_b2" ... added. The ENVI header (the data file's name with .hdr in place of, or after, its
''' extension) gives the size, data type, interleave, byte order and map position.
''' </summary>
Public Class frmReadandsplitenvi

    ''' <summary>
    ''' Only fills txtEnviFile. btnSplit_Click reads that text box, so a path typed by hand works
    ''' the same way.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select the ENVI data file"
        OpenFileDialog1.Filter = "All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtEnviFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' The output folder may stay empty. btnSplit_Click then writes the grids beside the data file.
    ''' </summary>
    Private Sub btnBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSplit.Click
        Dim dataFile As String = txtEnviFile.Text
        ' For scene.img the header tried first is scene.hdr. If that file is absent, scene.img.hdr
        ' is tried.
        Dim headerFile As String = Path.ChangeExtension(dataFile, ".hdr")
        If Not File.Exists(headerFile) Then headerFile = dataFile & ".hdr"
        If Not File.Exists(dataFile) OrElse Not File.Exists(headerFile) Then
            MsgBox("Please select an ENVI data file that has a .hdr header file beside it", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Dim outFolder As String = If(txtOutputFolder.Text = "", Path.GetDirectoryName(dataFile), txtOutputFolder.Text)

        ' "key = value" lines; a value in braces may run over several lines.
        Dim keys As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' Multiline makes ^ match at each line start. Group 1 is the key, trimmed lazily before
        ' "=". Group 2 is either a braced block, which may span lines because [^}] also matches
        ' line breaks, or the rest of the line. Lines without "=" give no match. The dictionary
        ' ignores key case, and a repeated key keeps its last value.
        For Each m As Match In Regex.Matches(File.ReadAllText(headerFile), "^\s*([^=\r\n]+?)\s*=\s*(\{[^}]*\}|[^\r\n]*)", RegexOptions.Multiline)
            ' "{ UTM, 1, 1 }" becomes "UTM, 1, 1".
            keys(m.Groups(1).Value) = m.Groups(2).Value.Trim("{"c, "}"c, " "c)
        Next
        ' samples, lines, bands and data type must be present, because the dictionary indexer
        ' throws on a missing key.
        Dim samples As Integer = CInt(keys("samples"))
        Dim lines As Integer = CInt(keys("lines"))
        Dim bands As Integer = CInt(keys("bands"))
        ' The number of bytes skipped before the first cell of band 1.
        Dim offset As Integer = If(keys.ContainsKey("header offset"), CInt(keys("header offset")), 0)
        ' Lower-cased, so "BIL" matches below. Any value other than bil or bip is read as bsq.
        Dim interleave As String = If(keys.ContainsKey("interleave"), keys("interleave").ToLower, "bsq")
        ' When set, each cell's bytes are reversed below. Any other value, or no key, keeps the
        ' bytes as stored.
        Dim bigEndian As Boolean = keys.ContainsKey("byte order") AndAlso keys("byte order") = "1"
        ' ENVI data type codes 1 byte, 2 16-bit integer, 3 32-bit integer, 4 float, 5 double.
        Dim dataType As Integer = CInt(keys("data type"))
        ' Index 0 is Nothing, so ENVI code n maps straight to cellTypes(n).
        Dim cellTypes() As Type = {Nothing, GetType(Byte), GetType(Short), GetType(Integer), GetType(Single), GetType(Double)}
        ' The range test must come before cellTypes is indexed and sized.
        If dataType < 1 OrElse dataType > 5 Then
            MsgBox("ENVI data type " & dataType & " is not supported", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' Bytes per cell: 1, 2, 4, 4 and 8 for codes 1 to 5.
        Dim size As Integer = Runtime.InteropServices.Marshal.SizeOf(cellTypes(dataType))

        ' Without map information the cells are 1 unit squares from the origin.
        Dim hdr As BilHeader
        hdr.nrows = lines
        hdr.ncols = samples
        hdr.xdim = 1
        hdr.ydim = 1
        hdr.ulxmap = 0.5
        ' ulxmap and ulymap are the centre of the upper-left cell. With 100 lines, ulymap is 99.5,
        ' so the bottom row's centre is at y 0.5.
        hdr.ulymap = lines - 0.5
        If keys.ContainsKey("map info") Then
            ' {projection, reference pixel x, y (1-based, 1 = the image's outer edge), map x, y,
            ' pixel width, height, ...}
            Dim info() As String = keys("map info").Split(","c)
            ' Val reads a leading number and ignores spaces, so " 1.5" gives 1.5.
            Dim refX As Double = Val(info(1)), refY As Double = Val(info(2))
            hdr.xdim = Val(info(5))
            hdr.ydim = Val(info(6))
            ' With refX 1, map x 500000 and width 30, ulxmap = 500000 - 0 + 15 = 500015, the first
            ' cell's centre.
            hdr.ulxmap = Val(info(3)) - (refX - 1) * hdr.xdim + hdr.xdim / 2
            ' Rows step downward in y. With refY 1, map y 4000000 and height 30, ulymap = 4000000
            ' - 15 = 3999985.
            hdr.ulymap = Val(info(4)) + (refY - 1) * hdr.ydim - hdr.ydim / 2
        End If

        ' The whole file is held in memory, and every band is cut from this one array.
        Dim data() As Byte = File.ReadAllBytes(dataFile)
        ' Outputs become folder\scene_b1.bil, folder\scene_b2.bil, and so on.
        Dim baseName As String = Path.Combine(outFolder, Path.GetFileNameWithoutExtension(dataFile))
        For b As Integer = 0 To bands - 1
            ' One band in row-major order, allocated anew for each band.
            Dim bandBytes(lines * samples * size - 1) As Byte
            For r As Integer = 0 To lines - 1
                For c As Integer = 0 To samples - 1
                    Dim cell As Long
                    Select Case interleave
                        Case "bil"
                            ' CLng keeps the products in Long. With 3 bands and 4 samples, r 1, b
                            ' 2, c 0 gives (1*3+2)*4 = 20.
                            cell = (CLng(r) * bands + b) * samples + c
                        Case "bip"
                            ' With 4 samples and 3 bands, r 1, c 2, b 2 gives (1*4+2)*3+2 = 20.
                            cell = (CLng(r) * samples + c) * bands + b
                        Case Else
                            ' With 5 lines and 4 samples, b 2, r 1, c 0 gives (2*5+1)*4 = 44.
                            cell = (CLng(b) * lines + r) * samples + c
                    End Select
                    Dim target As Integer = (r * samples + c) * size
                    Array.Copy(data, offset + cell * size, bandBytes, target, size)
                    ' Buffer.BlockCopy below reads bytes in the machine's order, which is
                    ' little-endian on x86 and x64.
                    If bigEndian Then Array.Reverse(bandBytes, target, size)
                Next
            Next
            Dim cells As Array = Array.CreateInstance(cellTypes(dataType), lines * samples)
            ' Byte counts match, because cells holds lines*samples elements of size bytes each.
            Buffer.BlockCopy(bandBytes, 0, cells, 0, bandBytes.Length)
            ' Every band is written with the same header.
            MapIO.writeArrayToBilFile(baseName & "_b" & (b + 1) & ".bil", cells, hdr)
        Next
        MsgBox(bands & " BIL grids written to " & outFolder, MsgBoxStyle.Information, Me.Text)
    End Sub
End Class
