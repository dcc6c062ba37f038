Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Masks any grid with a vector file or a mask grid: the cells masked out (outside or inside the
''' shapes; where a .bil mask is 0 or missing) get -9999 and the others keep their values. It is
''' the vector-to-raster form working on the grid to mask instead of a new grid.
''' </summary>
Public Class frmMaskRasterWithVector_Generic
    Inherits frmImportVectortoRaster

    Public Sub New()
        MyBase.New()
        UseSampleBilFile = True
        Text = "Mask Grid with Raster or Vector"
        Label1.Text = "Select the mask grid (.bil) or vector file to mask the grid with"
        lblSampleBil.Text = "Grid to mask"
        cmbField.Visible = False
        lblField.Visible = False
        chkJoin.Visible = False
        chkApplyChanges.Visible = False
    End Sub

    Private Function IsMaskGrid() As Boolean
        Return IO.Path.GetExtension(txtVectorFile.Text).ToLower = ".bil"
    End Function

    Protected Overrides Function ReadVectorInput(ByRef amap As VectorMapSet) As Boolean
        Return IsMaskGrid() OrElse MyBase.ReadVectorInput(amap)
    End Function

    Protected Overrides Function WriteOutput(ByVal amap As VectorMapSet, ByVal hdr As BilHeader) As Boolean
        Dim kept() As Boolean
        If IsMaskGrid() Then
            ' Each cell takes the mask cell under its centre; -9999 is the missing value.
            Dim mask() As Single
            MapIO.ReadClipResampleAnyBilImageTo1DArray(txtVectorFile.Text, hdr, mask, -9999, -9999, 0)
            If mask Is Nothing Then
                MsgBox("The mask grid does not cover the grid to mask.", MsgBoxStyle.Exclamation, Text)
                Return False
            End If
            kept = mask.Select(Function(m) m <> 0).ToArray
        Else
            kept = KeptCells(FeatureAtEachCell(amap, hdr))
        End If
        Dim values() As Single
        MapIO.ReadAnyBilImageTo1D_FloatArray(txtSampleBil.Text, values)
        For i As Integer = 0 To values.GetUpperBound(0)
            If Not kept(i) Then values(i) = -9999
        Next
        MapIO.writeArrayToBilFile(txtOutput.Text, values, hdr)
        Return True
    End Function
End Class
