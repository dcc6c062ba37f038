Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Burns a vector file (shapefile or BNA) into a grid. ConvertType "Mask" writes a byte mask
''' (1 = cell kept, 0 = masked out) on the active region's grid; "SOS", "WHC" and "LGP" write the
''' chosen field's values as a byte grid on that grid; with UseSampleBilFile the field's values go
''' as a float grid on the layout of a sample .bil. A cell takes the first feature whose polygon
''' holds its centre.
''' </summary>
Public Class frmImportVectortoRaster

    Public ConvertType As String = ""
    Public CallingForm As GeoCLIMmainForm
    Public UserSettingsCopy As UserSetting
    ''' <summary>
    ''' When True the region comes from UserSettingsCopy, else from WRSI.UserModelSettings.
    ''' </summary>
    Public UseLocalUserSettings As Boolean
    Public UseSampleBilFile As Boolean

    Private Sub frmImportVectortoRaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblSampleBil.Visible = UseSampleBilFile
        txtSampleBil.Visible = UseSampleBilFile
        btnBrowseSampleBil.Visible = UseSampleBilFile
    End Sub

    ''' <summary>
    ''' For each cell of the grid, the number (from 1) of the first feature containing the cell
    ''' centre, or 0. Cell centres run from ulxmap/ulymap by xdim and ydim.
    ''' </summary>
    Public Shared Function FeatureAtEachCell(ByVal amap As VectorMapSet, ByVal hdr As BilHeader) As Integer()
        Dim cells(hdr.nrows * hdr.ncols - 1) As Integer
        For r As Integer = 0 To hdr.nrows - 1
            Dim y As Double = hdr.ulymap - r * hdr.ydim
            For c As Integer = 0 To hdr.ncols - 1
                Dim x As Double = hdr.ulxmap + c * hdr.xdim
                For f As Integer = 1 To amap.NumFeatures
                    If Topology.IsPointinMapPolygon(amap, f, x, y) Then
                        cells(r * hdr.ncols + c) = f
                        Exit For
                    End If
                Next
            Next
        Next
        Return cells
    End Function

    Private Sub btnBrowseVector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseVector.Click
        OpenFileDialog1.Filter = "Vector files (*.shp;*.bna)|*.shp;*.bna|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        txtVectorFile.Text = OpenFileDialog1.FileName
        Dim amap As VectorMapSet
        If cmbField.Visible AndAlso MapIO.ReadVectorFile(amap, txtVectorFile.Text) AndAlso Not IsNothing(amap.MapDataTable) Then
            cmbField.Items.Clear()
            For Each col As DataColumn In amap.MapDataTable.Columns
                cmbField.Items.Add(col.ColumnName)
            Next
        End If
    End Sub

    Private Sub btnBrowseSampleBil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSampleBil.Click
        OpenFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtSampleBil.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        SaveFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutput.Text = SaveFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' The grid the vector is burnt into: the sample grid's layout or the region's.
    ''' </summary>
    Protected Function TargetHeader() As BilHeader
        If UseSampleBilFile Then Return MapIO.ReadBilOrFloat_Headerfile(txtSampleBil.Text)
        If UseLocalUserSettings Then Return GetHeaderFromRegionSet(UserSettingsCopy.UserRegionSet)
        Return GetHeaderFromRegionSet(WRSI.UserModelSettings.UserRegionSet)
    End Function

    ''' <summary>
    ''' For a mask, True for the cells that stay: inside the shapes when "Outside" (masking out
    ''' what lies outside) is chosen, outside them when "Inside" is.
    ''' </summary>
    Protected Function KeptCells(ByVal features() As Integer) As Boolean()
        Dim kept(features.GetUpperBound(0)) As Boolean
        For i As Integer = 0 To features.GetUpperBound(0)
            kept(i) = (features(i) > 0) = optOutside.Checked
        Next
        Return kept
    End Function

    ''' <summary>
    ''' Writes the output grid; returns False (with a message) when the inputs are unusable.
    ''' </summary>
    Protected Overridable Function WriteOutput(ByVal amap As VectorMapSet, ByVal hdr As BilHeader) As Boolean
        Dim features() As Integer = FeatureAtEachCell(amap, hdr)
        If ConvertType = "Mask" Then
            Dim kept() As Boolean = KeptCells(features)
            Dim mask(features.GetUpperBound(0)) As Byte
            For i As Integer = 0 To mask.GetUpperBound(0)
                If kept(i) Then mask(i) = 1
            Next
            MapIO.writeArrayToBilFile(txtOutput.Text, mask, hdr)
            Return True
        End If
        If IsNothing(amap.MapDataTable) OrElse Not amap.MapDataTable.Columns.Contains(cmbField.Text) Then
            MsgBox("Please select the field that holds the values.", MsgBoxStyle.Exclamation, "Vector to Raster")
            Return False
        End If
        ' With "join", cells outside the shapes keep the values of the existing output grid.
        Dim values() As Single
        If chkJoin.Checked AndAlso IO.File.Exists(txtOutput.Text) Then
            MapIO.ReadAnyBilImageTo1D_FloatArray(txtOutput.Text, values)
        Else
            ReDim values(features.GetUpperBound(0))
        End If
        For i As Integer = 0 To values.GetUpperBound(0)
            If features(i) > 0 Then
                values(i) = CSng(Val(amap.MapDataTable.Rows(features(i) - 1)(cmbField.Text)))
            ElseIf UseSampleBilFile And Not chkJoin.Checked Then
                values(i) = -9999
            End If
        Next
        If UseSampleBilFile Then
            MapIO.writeArrayToBilFile(txtOutput.Text, values, hdr)
        Else
            Dim bytevalues(values.GetUpperBound(0)) As Byte
            For i As Integer = 0 To values.GetUpperBound(0)
                bytevalues(i) = CByte(Math.Min(255, Math.Max(0, values(i))))
            Next
            MapIO.writeArrayToBilFile(txtOutput.Text, bytevalues, hdr)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the vector file into amap; False when it cannot be read.
    ''' </summary>
    Protected Overridable Function ReadVectorInput(ByRef amap As VectorMapSet) As Boolean
        Return MapIO.ReadVectorFile(amap, txtVectorFile.Text)
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim amap As VectorMapSet
        If txtOutput.Text = "" OrElse Not ReadVectorInput(amap) Then
            MsgBox("Please select a readable vector file and an output file.", MsgBoxStyle.Exclamation, "Vector to Raster")
            Exit Sub
        End If
        If Not WriteOutput(amap, TargetHeader()) Then Exit Sub
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
