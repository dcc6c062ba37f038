Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Reads the extent of a raster or a vector file as upper-left and lower-right longitude and
''' latitude. A raster's extent runs between the centres of its corner cells, as a region's
''' limits do. chkAdd5pct widens the extent by 5% of its width and height on each side.
''' </summary>
Public Class frmGetSpatialExtent
    ''' <summary>
    ''' The corners are set by OK and read by the caller afterwards; upper-left y is the larger
    ''' latitude, since the lower-right one is found by subtracting from it.
    ''' </summary>
    Public ext_ULxGeo As Double
    Public ext_ULyGeo As Double
    Public ext_LRxGeo As Double
    Public ext_LRyGeo As Double

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.CheckFileExists = True
        If optRaster.Checked Then
            OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
        Else
            OpenFileDialog1.Filter = "Vector files (*.shp;*.bna)|*.shp;*.bna|All files (*.*)|*.*"
        End If
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IO.File.Exists(txtFile.Text) Then
            MsgBox("Please select an existing file", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        If optRaster.Checked Then
            ' A header whose column count comes back as 0 is treated as one that could not be
            ' read.
            Dim hdr As BilHeader = MapIO.ReadBilOrFloat_Headerfile(txtFile.Text)
            If hdr.ncols = 0 Then
                MsgBox("The header of the raster file could not be read", MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
            ext_ULxGeo = hdr.ulxmap
            ext_ULyGeo = hdr.ulymap
            ' n cells have n-1 steps between the first and last centres: with ulxmap 10, xdim 0.5
            ' and 5 columns, the right edge is 10 + 4 * 0.5 = 12.
            ext_LRxGeo = hdr.ulxmap + (hdr.ncols - 1) * hdr.xdim
            ' Rows run downward from the top, so the row steps are subtracted from the upper
            ' latitude.
            ext_LRyGeo = hdr.ulymap - (hdr.nrows - 1) * hdr.ydim
        Else
            Dim amap As VectorMapSet
            ' When reading succeeds, amap carries the file's bounding corners in MapUL and MapLR.
            If Not MapIO.ReadVectorFile(amap, txtFile.Text) Then
                MsgBox("The vector file could not be read", MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
            ext_ULxGeo = amap.MapUL.X
            ext_ULyGeo = amap.MapUL.Y
            ext_LRxGeo = amap.MapLR.X
            ext_LRyGeo = amap.MapLR.Y
        End If
        If chkAdd5pct.Checked Then
            ' Dividing by 20 gives the margin: a width from 10 to 12 gives 0.1, so the extent
            ' becomes 9.9 to 12.1.
            Dim xdiff As Double = (ext_LRxGeo - ext_ULxGeo) / 20
            Dim ydiff As Double = (ext_ULyGeo - ext_LRyGeo) / 20
            ext_ULxGeo -= xdiff
            ext_LRxGeo += xdiff
            ext_ULyGeo += ydiff
            ext_LRyGeo -= ydiff
        End If
        ' Every failure path above exits before any corner is changed, so the fields only take new
        ' values together with an OK result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
