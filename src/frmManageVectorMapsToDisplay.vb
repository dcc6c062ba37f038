Imports gisfunctions.gisTypes

''' <summary>
''' Keeps a list of vector map files drawn as outlines, each with its own line width and colour.
''' The caller passes the list in VectorMaps (used from index 1, as in RegionSet.defaultMapFile)
''' and reads it back on OK; an empty list comes back as Nothing.
''' </summary>
Public Class frmManageVectorMapsToDisplay
    Public VectorMaps() As VectorMapSet
    ''' <summary>
    ''' Set when the maps are a region's: a region needs at least one map, so OK then refuses an
    ''' empty list.
    ''' </summary>
    Public EditingGeoCLIMregionMaps As Boolean
    Private MapList As New List(Of VectorMapSet)

    Private Sub frmManageVectorMapsToDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListView1.Columns.Add("Map file", 250)
        ListView1.Columns.Add("Width", 45)
        ListView1.Columns.Add("Colour", 60)
        If Not IsNothing(VectorMaps) Then
            For i As Integer = 1 To VectorMaps.GetUpperBound(0)
                MapList.Add(VectorMaps(i))
            Next
        End If
        ShowMaps()
    End Sub

    Private Sub ShowMaps()
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        For Each amap As VectorMapSet In MapList
            Dim item As New ListViewItem(amap.MapFileName)
            item.SubItems.Add(CStr(amap.MapGraphics(1).LineThickness))
            item.SubItems.Add("")
            item.UseItemStyleForSubItems = False
            item.SubItems(2).BackColor = Color.FromArgb(255, amap.MapGraphics(1).LineRed, amap.MapGraphics(1).LineGreen, amap.MapGraphics(1).LineBlue)
            ListView1.Items.Add(item)
        Next
        ListView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' The new map takes the file, line width and line colour chosen in the vector map dialog.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim selector As New frmSelectVectorMapForDisplay
        If selector.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim amap As New VectorMapSet
            SetMapGraphicsForOverlay(amap, selector)
            MapList.Add(amap)
            ShowMaps()
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If ListView1.SelectedIndices.Count > 0 Then
            MapList.RemoveAt(ListView1.SelectedIndices(0))
            ShowMaps()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If MapList.Count = 0 Then
            If EditingGeoCLIMregionMaps Then
                MsgBox("A region needs at least one map file. Please add one", MsgBoxStyle.Exclamation, "Map Files")
                Exit Sub
            End If
            VectorMaps = Nothing
        Else
            ReDim VectorMaps(MapList.Count)
            For i As Integer = 1 To MapList.Count
                VectorMaps(i) = MapList(i - 1)
            Next
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
