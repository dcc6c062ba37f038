Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Masks any grid with a vector file: the cells masked out (outside or inside the shapes) get
''' -9999 and the others keep their values. It is the vector-to-raster form working on the grid
''' to mask instead of a new grid.
''' </summary>
Public Class frmMaskRasterWithVector_Generic
    Inherits frmImportVectortoRaster

    Public Sub New()
        MyBase.New()
        UseSampleBilFile = True
        Text = "Mask Grid with Vector File"
        Label1.Text = "Select the vector file to mask the grid with"
        lblSampleBil.Text = "Grid to mask"
        cmbField.Visible = False
        lblField.Visible = False
        chkJoin.Visible = False
        chkApplyChanges.Visible = False
    End Sub

    Protected Overrides Function WriteOutput(ByVal amap As VectorMapSet, ByVal hdr As BilHeader) As Boolean
        Dim kept() As Boolean = KeptCells(FeatureAtEachCell(amap, hdr))
        Dim values() As Single
        MapIO.ReadAnyBilImageTo1D_FloatArray(txtSampleBil.Text, values)
        For i As Integer = 0 To values.GetUpperBound(0)
            If Not kept(i) Then values(i) = -9999
        Next
        MapIO.writeArrayToBilFile(txtOutput.Text, values, hdr)
        Return True
    End Function
End Class
