' Handles every mouse press on the map picture box of the viewer form, running up to three
' independent stages in order: a legend hit test, a tool stage for clicks inside
' ZoomParameters.AvailableWidth, and raster cell painting when IsEditingRaster is set. The tool
' stage picks its behaviour from the checked toolbar buttons: zoom, identify, photo viewing,
' digitizing new polygon features, attribute editing or vertex selection. Clicks are converted
' between screen pixels and map coordinates through GeoXfree, GeoYfree, ScreenXfree and
' ScreenYfree, each given this form. Form-level state such as SelectedMap,
' VectorMapIndexBeingEdited, FeatureIndexBeingEdited, FeatureComplete and the zoom-rectangle flags
' persists between presses, so a sequence of clicks builds a zoom box or a polygon one vertex at a
' time. IsDisplayedVectorMap checks that the layer being edited is shown as a vector layer before
' attribute or vertex work starts.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Exception
Imports gisfunctions.gisTypes
Imports System.ComponentModel
Imports gisfunctions.FileIO
Imports gisfunctions.NumericalMethods
Imports gisfunctions.CoordinateConversion
Imports gisfunctions.Topology
Imports gisfunctions.GraphicFuncsFree
Imports gisfunctions.Buffer
Imports gisfunctions.Projections
Imports gisfunctions.ASCIIfiles
Imports gisfunctions.ArraySorting
Imports System.Runtime.InteropServices
Imports Ionic
Imports System.ComponentModel.Design
Imports System.Drawing.Imaging
Imports System.Data.SqlClient

Partial Public Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form

#Region "   Form Layout"

    ''' <summary>
    ''' The three stages are separate If blocks rather than one chain, so a single press can pass
    ''' through several of them: a click whose x lies both in the legend band and within
    ''' AvailableWidth runs the legend logic and then the tool logic, and the raster stage at the
    ''' end runs whatever the tool stage did, unless an Exit Sub in the attribute or vertex branches
    ''' leaves early.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim lay As Integer
        ' The legend is hit-tested only while it is shown and the click's x lies between
        ' LegendMinX and LegendMaxX inclusive; the vertical test is done per entry below.
        If (ShowLegend = True) Then
            If (e.X >= LegendMinX) And (e.X <= LegendMaxX) Then
                ' Legend entries are used from index 1 upward, so an upper bound of 0 means there
                ' are no layer entries and the whole legend block is skipped.
                If Legend.GetUpperBound(0) > 0 Then
                    ' ClickedMap is reset to 0, meaning no entry was hit, and the loop keeps the
                    ' first entry whose band UL_Y to UL_Y + Height contains e.Y. Example: an entry
                    ' with UL_Y 40 and Height 20 covers y 40 to 60, so a click at y 55 gives that
                    ' entry's index.
                    ClickedMap = 0
                    For lay = 1 To Legend.GetUpperBound(0)
                        If (e.Y >= Legend(lay).UL_Y) And (e.Y <= Legend(lay).UL_Y + Legend(lay).Height) Then
                            ClickedMap = lay
                            Exit For
                        End If
                    Next lay

                    ' A left click selects the hit layer. When no entry was hit, SelectedMap keeps
                    ' its earlier value, so the tick below is placed again on the layer that was
                    ' already selected.
                    If e.Button = MouseButtons.Left Then
                        If Not ClickedMap = 0 Then
                            SelectedMap = ClickedMap
                        End If
                        ' For a vector layer the identify form is handed the layer's map set and
                        ' this form, so later identify and edit clicks work on the newly selected
                        ' layer.
                        If MapDisplayDataType(SelectedMap) = DisplayDataType.VectorMap Then
                            IdentifyForm.ActiveMapSet = VectorMaps(MapDisplayIndex(SelectedMap))
                            IdentifyForm.CallingForm = Me
                            ' In new-feature editing mode the selected layer becomes the
                            ' digitizing target. FeatureComplete is sized for indices 0 to
                            ' nFeatures and filled with True, and FeatureIndexBeingEdited is set
                            ' to nFeatures, so the next left click on the map takes the
                            ' completed-feature branch and starts feature nFeatures + 1. Example:
                            ' a layer with 4 features gets a 5-slot array, index 4, and the next
                            ' click begins feature 5.
                            If ToolStripButtonEditNew.Checked = True Then
                                VectorMapIndexBeingEdited = MapDisplayIndex(SelectedMap)
                                Dim nFeatures As Integer = VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                                ReDim Me.FeatureComplete(nFeatures)
                                FeatureIndexBeingEdited = nFeatures
                                For lay = 0 To nFeatures
                                    FeatureComplete(lay) = True
                                Next lay
                            End If
                        End If
                        ' A WinForms control has one parent, so adding SelectedTick to GroupBox1
                        ' after adding it to the form leaves it inside GroupBox1. It is placed 40
                        ' pixels left of the legend's right edge at the vertical middle of the
                        ' selected entry; with UL_Y 40 and Height 20 its top is at y 50.
                        SelectedTick.Visible = True
                        Me.Controls.Add(SelectedTick)
                        GroupBox1.Controls.Add(SelectedTick)
                        SelectedTick.Location = New Point(LegendMaxX - 40, Legend(SelectedMap).UL_Y + (Legend(SelectedMap).Height / 2))
                        SelectedTick.BringToFront()
                        ' Update forces any pending repaint now so the moved tick appears before
                        ' the handler continues.
                        Me.Update()
                    ElseIf e.Button = MouseButtons.Right Then
                        ' The legend context menu opens only for clicks within LegendHeight. Its
                        ' item texts are rewritten from the current state of the clicked layer
                        ' each time, so a single menu serves every layer and always offers the
                        ' opposite of the present hidden or labelled state.
                        If e.Y <= LegendHeight Then
                            If MapIsHidden(ClickedMap) Then
                                ToolStripMenuItemHideMap.Text = "Show Map"
                            Else
                                ToolStripMenuItemHideMap.Text = "Hide Map"
                            End If
                            ' Label and editing items are refreshed only for vector layers. The
                            ' editing item is shown only while the Start Editing button is on, and
                            ' reads Stop Editing only when the clicked layer is the one currently
                            ' being edited.
                            If MapDisplayDataType(ClickedMap) = DisplayDataType.VectorMap Then
                                If ShowLabel(MapDisplayIndex(ClickedMap)) = True Then
                                    ToolStripMenuItemShowLabels.Text = "Hide Labels"
                                Else
                                    ToolStripMenuItemShowLabels.Text = "Show Labels"
                                End If
                                If ToolStripButtonStartEditing.Checked = True Then
                                    If VectorMapIndexBeingEdited = MapDisplayIndex(ClickedMap) Then
                                        StartEditingToolStripMenuItem.Text = "Stop Editing"
                                    Else
                                        StartEditingToolStripMenuItem.Text = "Start Editing"
                                    End If
                                    StartEditingToolStripMenuItem.Visible = True
                                Else
                                    StartEditingToolStripMenuItem.Visible = False
                                End If
                            End If
                            ' The menu opens at the click position, given relative to PictureBox1.
                            ContextMenuStripLegend.Show(PictureBox1, e.X, e.Y)
                        End If

                    End If
                End If
            End If
        End If

        ' The tool stage handles only clicks whose x is within ZoomParameters.AvailableWidth.
        ' Zooming is tested first as its own If, and the tools after it form a separate ElseIf
        ' chain, so the first checked tool in the order identify, photo, new feature, table edit,
        ' vertex edit decides the action.
        If e.X <= ZoomParameters.AvailableWidth Then
            ' Zoom in, zoom out and pan are handled completely by CheckFreeMouseDownForZoom, which
            ' receives the event and this form; the refresh then redraws the map at the new
            ' extent.
            If ZoomInActive Or ZoomOutActive Or ZoomPanActive Then
                CheckFreeMouseDownForZoom(e, Me)
                PictureBox1.Refresh()
            ElseIf ZoomRectActive = True Then
                If zoomrectFirstClick = False And zoomrectSecondClick = False Then
                    zoomrectFirstClick = True
                ElseIf zoomrectFirstClick = True Then
                    zoomrectSecondClick = True
                End If
                If zoomrectFirstClick = True Then
                    If zoomrectSecondClick = False Then
                        ' The rectangle starts with zero size at the click, and
                        ' zoomrect_firstpoint keeps the anchor separately from zoomrect.
                        zoomrect.Width = 0
                        zoomrect.Height = 0
                        zoomrect.X = e.X
                        zoomrect.Y = e.Y
                        zoomrect_firstpoint.X = e.X
                        zoomrect_firstpoint.Y = e.Y
                    End If
                    If zoomrectSecondClick = True Then
                        ' Both flags are cleared before the zoom call so the next click is treated
                        ' as the first corner of a new rectangle.
                        zoomrectFirstClick = False
                        zoomrectSecondClick = False
                        CheckFreeMouseDownForZoom(e, Me)
                        PictureBox1.Refresh()
                    End If
                End If
            End If
            ' Identify works only when the selected layer is a vector layer; the identify form is
            ' brought forward and shown after the search even when no feature was found, in which
            ' case it lists only the column headers.
            If ToolStripButtonIdentify.Checked = True Then
                If MapDisplayDataType(SelectedMap) = DisplayDataType.VectorMap Then

                    Dim ColumnEntries(1) As String
                    If NumberOfVectorMaps > 0 Then
                        ' The click is converted from screen pixels to map coordinates for the
                        ' polygon test; the point test further down works in screen pixels
                        ' instead.
                        Dim X1 As Double = GeoXfree(e.X, Me)
                        Dim Y1 As Double = GeoYfree(e.Y, Me)
                        Dim CheckPoly As String
                        Dim ptinpoly As Integer
                        Dim NumberOfValues As Integer
                        Dim InPoly As Boolean = False
                        With IdentifyForm
                            ' Clear removes both items and columns from the list, so the headers
                            ' from ColumnHeaders, used from index 1, are added again on every
                            ' identify click.
                            .ListView1.Clear()
                            For lay = 1 To .ColumnHeaders.GetUpperBound(0)
                                .ListView1.Columns.Add(.ColumnHeaders(lay), .ColumnWidths(lay), HorizontalAlignment.Center)
                            Next lay
                            Dim listitem As ListViewItem
                            Select Case VectorMaps(MapDisplayIndex(SelectedMap)).MapFeaturesType
                                Case gisfunctions.gisTypes.ShapeType.Polygon, gisfunctions.gisTypes.ShapeType.PolygonM, gisfunctions.gisTypes.ShapeType.PolygonZ
                                    ' Features are numbered from 1 while the attribute table's
                                    ' rows start at 0, so feature lay corresponds to row lay - 1.
                                    ' The loop stops at the first polygon containing the point, so
                                    ' where polygons overlap the lowest-numbered one is reported.
                                    For lay = 1 To VectorMaps(MapDisplayIndex(SelectedMap)).NumFeatures
                                        InPoly = gisfunctions.Topology.IsPointinMapPolygon(VectorMaps(MapDisplayIndex(SelectedMap)), lay, X1, Y1)
                                        ' The update button's visibility follows the table-editing
                                        ' button, and that visibility then decides which map set
                                        ' the attributes below are read from.
                                        If ToolStripButtonEditTable.Checked = True Then
                                            .btnUpdate.Visible = True
                                        Else
                                            .btnUpdate.Visible = False
                                        End If
                                        If InPoly = True Then
                                            ptinpoly = lay
                                            ' ActiveRecordIndex records the 1-based feature number
                                            ' of the hit polygon on the identify form.
                                            .ActiveRecordIndex = lay
                                            'Polygon is identified. 
                                            .ListView1.BeginUpdate()
                                            ' With the update button hidden the attributes come
                                            ' straight from VectorMaps; with it shown they come
                                            ' from IdentifyForm.ActiveMapSet, which the attribute
                                            ' dialog replaces after an OK. Either way the list
                                            ' gets one item with the file name, then one item per
                                            ' column holding a blank first cell, the column name
                                            ' and the value, with DBNull shown as an empty string.
                                            If Not (IdentifyForm.btnUpdate.Visible = True) Then
                                                listitem = New ListViewItem(VectorMaps(MapDisplayIndex(SelectedMap)).FileNameRef)
                                                .ListView1.Items.Add(listitem)
                                                .ListView1.EndUpdate()
                                                For mapf = 0 To VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns.Count - 1
                                                    listitem = New ListViewItem("")
                                                    listitem.SubItems.Add(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns(mapf).ColumnName)
                                                    If IsDBNull(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(ptinpoly - 1).Item(mapf)) Then
                                                        CheckPoly = ""
                                                    Else
                                                        ' Option Strict Off lets the Object returned by Item
                                                        ' convert implicitly to String here.
                                                        CheckPoly = VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(ptinpoly - 1).Item(mapf)
                                                    End If
                                                    listitem.SubItems.Add(CheckPoly)
                                                    .ListView1.Items.Add(listitem)
                                                Next mapf
                                            Else
                                                listitem = New ListViewItem(IdentifyForm.ActiveMapSet.FileNameRef)
                                                .ListView1.Items.Add(listitem)
                                                .ListView1.EndUpdate()
                                                For mapf = 0 To IdentifyForm.ActiveMapSet.MapDataTable.Columns.Count - 1
                                                    listitem = New ListViewItem("")
                                                    listitem.SubItems.Add(IdentifyForm.ActiveMapSet.MapDataTable.Columns(mapf).ColumnName)
                                                    If IsDBNull(IdentifyForm.ActiveMapSet.MapDataTable.Rows(ptinpoly - 1).Item(mapf)) Then
                                                        CheckPoly = ""
                                                    Else
                                                        CheckPoly = IdentifyForm.ActiveMapSet.MapDataTable.Rows(ptinpoly - 1).Item(mapf)
                                                    End If
                                                    listitem.SubItems.Add(CheckPoly)
                                                    .ListView1.Items.Add(listitem)
                                                Next mapf

                                            End If

                                            Exit For
                                        End If
                                    Next lay

                                ' Point layers are hit-tested in screen space. The point of
                                ' feature lay is read from vertex column lay of FeatureVertices,
                                ' which relies on a point layer holding one vertex per feature in
                                ' feature order. Unlike the polygon branch, ActiveRecordIndex and
                                ' btnUpdate are not set here.
                                Case gisfunctions.gisTypes.ShapeType.Point, gisfunctions.gisTypes.ShapeType.PointM, gisfunctions.gisTypes.ShapeType.PointZ
                                    'If editing tools are on: If user clicks on existing point, then the clicked point will become active point for editing
                                    'If user clicks on empty canvas then a new point will be added to the layer at that location. 
                                    Dim distfromclick As Double
                                    Dim DistFromPoint As Double
                                    Dim MinimumPointDistance As Double = Double.MaxValue

                                    MinimumPointDistance = 0
                                    ' The tolerance is a square box of 5 pixels on each side of
                                    ' the point, both differences strictly below 5. Example: a
                                    ' point drawn at (100, 200) is hit by a click at (103, 196)
                                    ' but not by one at (105, 200). The first point in feature
                                    ' order that passes wins.
                                    distfromclick = 5
                                    For lay = 1 To VectorMaps(MapDisplayIndex(SelectedMap)).NumFeatures
                                        Dim CurPointX As Double = VectorMaps(MapDisplayIndex(SelectedMap)).FeatureVertices(1, lay)
                                        Dim CurPointY As Double = VectorMaps(MapDisplayIndex(SelectedMap)).FeatureVertices(2, lay)
                                        Dim pt1_x As Double = ScreenXfree(CurPointX, Me)
                                        Dim pt1_y As Double = ScreenYfree(CurPointY, Me)
                                        If (Abs(pt1_x - e.X) < distfromclick) And Abs(pt1_y - e.Y) < distfromclick Then
                                            'point identified
                                            ptinpoly = lay
                                            With IdentifyForm
                                                .ListView1.BeginUpdate()
                                                listitem = New ListViewItem(VectorMaps(MapDisplayIndex(SelectedMap)).FileNameRef)
                                                .ListView1.Items.Add(listitem)
                                                .ListView1.EndUpdate()
                                                For mapf = 0 To VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns.Count - 1
                                                    listitem = New ListViewItem("")
                                                    listitem.SubItems.Add(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns(mapf).ColumnName)
                                                    If IsDBNull(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(ptinpoly - 1).Item(mapf)) Then
                                                        CheckPoly = ""
                                                    Else
                                                        CheckPoly = VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(ptinpoly - 1).Item(mapf)
                                                    End If
                                                    listitem.SubItems.Add(CheckPoly)
                                                    .ListView1.Items.Add(listitem)
                                                Next mapf
                                            End With
                                            Exit For
                                        End If

                                    Next lay
                            End Select
                        End With
                    End If
                    IdentifyForm.BringToFront()
                    IdentifyForm.Show()
                End If
            ElseIf ToolStripButtonViewPhoto.Checked = True Then
                ' Photo viewing uses the same polygon and point hit tests as identify, but instead
                ' of listing attributes it reads the two columns whose names equal PhotoDirColumn
                ' and PhotoNameColumn, compared case-insensitively through ToLower on both sides.
                If MapDisplayDataType(SelectedMap) = DisplayDataType.VectorMap Then
                    Dim ColumnEntries(1) As String

                    If NumberOfVectorMaps > 0 Then
                        Dim X1 As Double = GeoXfree(e.X, Me)
                        Dim Y1 As Double = GeoYfree(e.Y, Me)
                        Dim InPoly As Boolean = False
                        Dim Directory As String
                        Dim FileName As String
                        Select Case VectorMaps(MapDisplayIndex(SelectedMap)).MapFeaturesType
                            Case gisfunctions.gisTypes.ShapeType.Polygon, gisfunctions.gisTypes.ShapeType.PolygonM, gisfunctions.gisTypes.ShapeType.PolygonZ
                                For lay = 1 To VectorMaps(MapDisplayIndex(SelectedMap)).NumFeatures
                                    InPoly = IsPointinMapPolygon(VectorMaps(MapDisplayIndex(SelectedMap)), lay, X1, Y1)
                                    If InPoly = True Then
                                        Dim polyindex As Integer = lay
                                        For ff = 0 To VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns.Count - 1
                                            If VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns(ff).ColumnName.ToLower = PhotoDirColumn.ToLower Then
                                                ' A DBNull directory cell becomes an empty string;
                                                ' when no feature is hit or the column is absent,
                                                ' Directory stays Nothing.
                                                If IsDBNull(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)) Then
                                                    Directory = ""
                                                Else
                                                    Directory = VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)
                                                End If
                                            End If
                                            If VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns(ff).ColumnName.ToLower = PhotoNameColumn.ToLower Then
                                                If IsDBNull(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)) Then
                                                    FileName = ""
                                                Else
                                                    FileName = VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)
                                                End If
                                            End If
                                        Next ff
                                        Exit For
                                    End If
                                Next lay

                            Case gisfunctions.gisTypes.ShapeType.Point, gisfunctions.gisTypes.ShapeType.PointM, gisfunctions.gisTypes.ShapeType.PointZ
                                'If editing tools are on: If user clicks on existing point, then the clicked point will become active point for editing
                                'If user clicks on empty canvas then a new point will be added to the layer at that location. 
                                Dim distfromclick As Double
                                Dim DistFromPoint As Double
                                Dim MinimumPointDistance As Double = Double.MaxValue

                                MinimumPointDistance = 0
                                distfromclick = 5
                                For lay = 1 To VectorMaps(MapDisplayIndex(SelectedMap)).NumFeatures
                                    Dim CurPointX As Double = VectorMaps(MapDisplayIndex(SelectedMap)).FeatureVertices(1, lay)
                                    Dim CurPointY As Double = VectorMaps(MapDisplayIndex(SelectedMap)).FeatureVertices(2, lay)
                                    Dim pt1_x As Double = ScreenXfree(CurPointX, Me)
                                    Dim pt1_y As Double = ScreenYfree(CurPointY, Me)
                                    If (Abs(pt1_x - e.X) < distfromclick) And Abs(pt1_y - e.Y) < distfromclick Then
                                        'point identified
                                        Dim polyindex As Integer = lay
                                        For ff = 0 To VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns.Count - 1
                                            If VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns(ff).ColumnName.ToLower = PhotoDirColumn.ToLower Then
                                                If IsDBNull(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)) Then
                                                    Directory = ""
                                                Else
                                                    Directory = VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)
                                                End If
                                            End If
                                            If VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Columns(ff).ColumnName.ToLower = PhotoNameColumn.ToLower Then
                                                If IsDBNull(VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)) Then
                                                    FileName = ""
                                                Else
                                                    FileName = VectorMaps(MapDisplayIndex(SelectedMap)).MapDataTable.Rows(polyindex - 1).Item(ff)
                                                End If
                                            End If
                                        Next ff
                                        Exit For
                                    End If
                                Next lay
                        End Select
                        ' In Visual Basic, = treats a Nothing string as equal to "", so the photo
                        ' is opened only when both the directory and the file name were found and
                        ' are non-empty.
                        If Not ((Directory = "") Or (FileName = "")) Then
                            ' A missing trailing backslash is added before joining, so a directory
                            ' "C:\photos" and a name "a.jpg" give "C:\photos\a.jpg"; a directory
                            ' that already ends in a backslash is used as is.
                            If Directory.EndsWith("\") = False Then
                                Directory += "\"
                            End If
                            Dim PhotoFile As String = Directory + FileName
                            ' Bitmap.FromFile throws if the file is missing or is not a readable
                            ' image; a message is shown then and no photo is displayed. The file
                            ' stays locked for as long as the Image object is alive.
                            Dim newimage As Image = Nothing
                            Try
                                newimage = Bitmap.FromFile(PhotoFile)
                            Catch ex As Exception
                                MsgBox("Unable to open photo " & PhotoFile, MsgBoxStyle.Information, "View Photo")
                            End Try
                            If Not IsNothing(newimage) Then
                                ' The previous image is taken before the new one is assigned and
                                ' disposed only afterwards, so the picture box never holds a
                                ' disposed image; disposing it also releases the lock on its file.
                                Dim oldimage As Image = PhotoForm.PictureBox1.Image
                                PhotoForm.PictureBox1.SizeMode = PictureBoxSizeMode.Zoom
                                PhotoForm.PictureBox1.Image = newimage
                                If Not IsNothing(oldimage) Then oldimage.Dispose()

                                PhotoForm.BringToFront()
                                PhotoForm.Show()
                            End If
                        End If
                    End If
                End If

            ElseIf ToolStripButtonEditNew.Checked = True And ToolStripButtonStartEditing.Checked = True Then
                ' When ZoomFactor is NaN or both vertical window extents are 0, no map has set the
                ' view yet, so a whole-world extent of -180 to 180 by -90 to 90 is set up for
                ' drawing a new file. ZoomFactor is then AvailableHeight / 180; with
                ' AvailableHeight 540 that is 3 pixels per map unit.
                If Single.IsNaN(ZoomParameters.ZoomFactor) Or ((ZoomParameters.WindowZoomULyGeo = 0.0) And (ZoomParameters.WindowZoomLRyGeo = 0.0)) Then
                    ' Geographic extents not set. Edit new file
                    ZoomParameters.maxGeoX = 180.0
                    ZoomParameters.maxGeoY = 90.0
                    ZoomParameters.minGeoX = -180.0
                    ZoomParameters.minGeoY = -90.0
                    ZoomParameters.nCols = PictureBox1.Width
                    ZoomParameters.nRows = PictureBox1.Height
                    ZoomParameters.ZoomXdim = 0.01
                    ZoomParameters.ZoomYdim = 0.01
                    ZoomParameters.WindowZoomULyGeo = ZoomParameters.maxGeoY
                    ZoomParameters.WindowZoomLRyGeo = ZoomParameters.minGeoY
                    ZoomParameters.WindowZoomULxGeo = ZoomParameters.minGeoX
                    ZoomParameters.WindowZoomLRxGeo = ZoomParameters.maxGeoX
                    ZoomParameters.ZoomFactor = CSng(ZoomParameters.AvailableHeight / (ZoomParameters.WindowZoomULyGeo - ZoomParameters.WindowZoomLRyGeo))
                End If
                Dim ColumnEntries(1) As String

                ' The click is converted to map coordinates once and stored as Single; every
                ' vertex added below uses these two values.
                Dim EditX As Single = CType(GeoXfree(e.X, Me), Single)
                Dim EditY As Single = CType(GeoYfree(e.Y, Me), Single)
                If e.Button = MouseButtons.Left Then
                    'Assigning the coordinate value. 
                    If VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices = 0 Then
                        'New File with 1 image being edited. 
                        VectorMaps(VectorMapIndexBeingEdited).MapFeaturesType = gisfunctions.gisTypes.ShapeType.Polygon
                        ' An empty map (TotalNumVertices 0) is turned into a polygon layer with
                        ' one feature holding one vertex. The plain ReDims discard earlier arrays
                        ' and size them for index 1, leaving index 0 unused. FeatureComplete is
                        ' sized without filling, so its entries are False and feature 1 is treated
                        ' as open on the following clicks.
                        VectorMaps(VectorMapIndexBeingEdited).NumFeatures = 1
                        VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices = 1
                        Dim nFeatures As Integer = VectorMaps(VectorMapIndexBeingEdited).NumFeatures

                        ReDim Me.FeatureComplete(nFeatures)
                        FeatureIndexBeingEdited = 1
                        ReDim VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures)
                        ReDim VectorMaps(VectorMapIndexBeingEdited).featureIndex(nFeatures)
                        ReDim VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(nFeatures)
                        ReDim VectorMaps(VectorMapIndexBeingEdited).FeatureLR(nFeatures)
                        ReDim VectorMaps(VectorMapIndexBeingEdited).FeatureUL(nFeatures)
                        ReDim VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(nFeatures)

                        VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(nFeatures) = 1
                        ' An EditValue_1 of -99999 is treated here as no value given: with
                        ' auto-increment on the first feature is named "1", otherwise its name is
                        ' left unset. The second name slot follows the same rule with EditValue_2.
                        If Not EditValue_1 = -99999 Then
                            VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = EditValue_1
                        Else
                            If AutoIncrementEditValue1 = True Then
                                VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = "1"
                            End If
                        End If

                        If Not EditValue_2 = -99999 Then
                            VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = EditValue_2
                        Else
                            If AutoIncrementEditValue2 = True Then
                                VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = "1"
                            End If
                        End If

                        ' featureIndex stores the 1-based column in FeatureVertices where a
                        ' feature's first vertex sits, so the first feature starts at 1.
                        ' FeatureVertices keeps x in row 1 and y in row 2 with one column per
                        ' vertex.
                        VectorMaps(VectorMapIndexBeingEdited).featureIndex(nFeatures) = 1
                        ' ReDim Preserve also works when the array is Nothing, creating it at the
                        ' requested size.
                        ReDim Preserve Me.VectorMaps(VectorMapIndexBeingEdited).featureNumberOfSubFeatures(nFeatures)
                        VectorMaps(VectorMapIndexBeingEdited).featureNumberOfSubFeatures(nFeatures) = 1
                        VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(nFeatures) = 1.0
                        ReDim VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, 1)
                        VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, 1) = EditX
                        VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, 1) = EditY

                    ElseIf VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices > 0 Then
                        ' A map that already has vertices but no FeatureComplete array starts a
                        ' new feature immediately: the feature count grows by one, the click
                        ' becomes its first vertex at the end of FeatureVertices, and featureIndex
                        ' points at that vertex.
                        If IsNothing(FeatureComplete) Then
                            'A new Image has to be started since the previous image had ended. New image also may be a new file. 
                            VectorMaps(VectorMapIndexBeingEdited).NumFeatures += 1
                            Dim nFeatures As Integer = VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                            ' The newly sized FeatureComplete is all False, so the open-feature
                            ' test that follows runs in the same click, appends the click position
                            ' once more and raises this feature's vertex count to 2.
                            ReDim Me.FeatureComplete(nFeatures)
                            FeatureIndexBeingEdited = nFeatures
                            VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices += 1
                            Dim tv As Integer = VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices
                            ' ReDim Preserve may only change the last dimension of an array, which
                            ' is why features and vertices are laid out along the second index of
                            ' Featurenames and FeatureVertices while the first dimension stays at
                            ' 2.
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).featureIndex(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureLR(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureUL(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(nFeatures)
                            VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(nFeatures) = 1
                            If Not EditValue_1 = -99999 Then
                                VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = EditValue_1
                            Else
                                If AutoIncrementEditValue1 = True Then
                                    VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = "1"
                                End If
                            End If
                            If Not EditValue_2 = -99999 Then
                                VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = EditValue_2
                            Else
                                If AutoIncrementEditValue2 = True Then
                                    VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = "1"
                                End If
                            End If
                            VectorMaps(VectorMapIndexBeingEdited).featureIndex(nFeatures) = tv
                            ReDim Preserve Me.VectorMaps(VectorMapIndexBeingEdited).featureNumberOfSubFeatures(nFeatures)
                            VectorMaps(VectorMapIndexBeingEdited).featureNumberOfSubFeatures(nFeatures) = 1

                            VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(nFeatures) = 1.0
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv)
                            VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, tv) = EditX
                            VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv) = EditY
                        End If

                        ' An open feature gains the click as its next vertex. Example: a feature
                        ' whose vertices are columns 5 to 7 with TotalNumVertices 7 gets column 8
                        ' and a count of 4, and a segment is drawn from vertex 7 to the click.
                        If FeatureComplete(FeatureIndexBeingEdited) = False Then
                            'The previous Image number did not end. This is a point which is part of the previous Image.
                            VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(FeatureIndexBeingEdited) += 1
                            VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices += 1
                            Dim tv As Integer = VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv)
                            VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, tv) = EditX
                            VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv) = EditY

                            'Image is being completed.
                            'Drw Image segment by segment
                            Dim Xpt1 As Single = ScreenXfree(VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, tv - 1), Me)
                            ' The previous vertex is converted back to screen pixels, while the
                            ' new end of the segment uses the raw click position.
                            Dim Ypt1 As Single = ScreenYfree(VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv - 1), Me)

                            Dim FeaturePen As Pen = GetFeaturePen(VectorMaps(VectorMapIndexBeingEdited), _
                                FeatureIndexBeingEdited, VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(FeatureIndexBeingEdited))

                            Dim rec As Rectangle = New Rectangle(PictureBox1.Left, PictureBox1.Top, PictureBox1.Width, PictureBox1.Height)
                            ' The segment is drawn straight onto the picture box through
                            ' CreateGraphics; the PaintEventArgs only wraps that Graphics. Such
                            ' drawing is not kept by the control, and the next full refresh
                            ' redraws the feature from the vertex arrays.
                            Dim ee As PaintEventArgs = New PaintEventArgs(PictureBox1.CreateGraphics(), rec)
                            Dim g As Graphics = ee.Graphics

                            g.DrawLine(FeaturePen, Xpt1, Ypt1, e.X, e.Y)
                            g.Dispose()

                        ElseIf FeatureComplete(FeatureIndexBeingEdited) = True Then
                            ' After a completed feature a left click begins the next one: the
                            ' feature count and FeatureIndexBeingEdited both grow by one and
                            ' FeatureComplete gets a new False slot. featureNumberOfVertices is
                            ' indexed by FeatureIndexBeingEdited and the other arrays by
                            ' nFeatures, so the two are expected to be equal, as they are when the
                            ' legend selection set FeatureIndexBeingEdited to the feature count.
                            VectorMaps(VectorMapIndexBeingEdited).NumFeatures += 1
                            Dim nFeatures As Integer = VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                            VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices += 1
                            Dim tv As Integer = VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices
                            FeatureIndexBeingEdited += 1

                            ReDim Preserve FeatureComplete(FeatureIndexBeingEdited)
                            FeatureComplete(FeatureIndexBeingEdited) = False


                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).featureIndex(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureLR(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureUL(nFeatures)
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(nFeatures)
                            VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(FeatureIndexBeingEdited) = 1

                            ' With auto-increment the new name is the previous feature's name plus
                            ' one. Under Option Strict Off the string converts to Integer, so a
                            ' previous name "7" gives "8"; a name that is not a number makes the
                            ' conversion throw, and the catch falls back to EditValue_1. Without
                            ' auto-increment EditValue_1 is stored as given.
                            If Not EditValue_1 = -99999 Then
                                If AutoIncrementEditValue1 = True Then
                                    Try
                                        Dim incrementvalue As Integer = VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures - 1)
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = incrementvalue + 1
                                    Catch ex As Exception
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = EditValue_1
                                    End Try

                                Else
                                    VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = EditValue_1
                                End If
                            Else
                                ' With no EditValue_1 the auto-increment fallback is "1" instead,
                                ' and without auto-increment the name is an empty string.
                                If AutoIncrementEditValue1 = True Then
                                    Try
                                        Dim incrementvalue As Integer = VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures - 1)
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = incrementvalue + 1
                                    Catch ex As Exception
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = "1"
                                    End Try
                                Else
                                    VectorMaps(VectorMapIndexBeingEdited).Featurenames(1, nFeatures) = ""
                                End If
                            End If

                            ' The second name slot follows the same four cases using EditValue_2
                            ' and the previous feature's second name.
                            If Not EditValue_2 = -99999 Then
                                If AutoIncrementEditValue2 = True Then
                                    Try
                                        Dim incrementvalue As Integer = VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures - 1)
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = incrementvalue + 1
                                    Catch ex As Exception
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = EditValue_2
                                    End Try

                                Else
                                    VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = EditValue_2
                                End If
                            Else
                                If AutoIncrementEditValue2 = True Then
                                    Try
                                        Dim incrementvalue As Integer = VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures - 1)
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = incrementvalue + 1
                                    Catch ex As Exception
                                        VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = "1"
                                    End Try
                                Else
                                    VectorMaps(VectorMapIndexBeingEdited).Featurenames(2, nFeatures) = ""
                                End If
                            End If

                            ' The new feature begins at the vertex appended in this click, which
                            ' is the last column of FeatureVertices.
                            VectorMaps(VectorMapIndexBeingEdited).featureIndex(nFeatures) = tv
                            ReDim Preserve Me.VectorMaps(VectorMapIndexBeingEdited).featureNumberOfSubFeatures(nFeatures)
                            VectorMaps(VectorMapIndexBeingEdited).featureNumberOfSubFeatures(nFeatures) = 1
                            VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(nFeatures) = 1.0
                            ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv)
                            VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, tv) = EditX
                            VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv) = EditY
                        End If
                    End If
                ElseIf e.Button = MouseButtons.Right AndAlso Not IsNothing(FeatureComplete) AndAlso FeatureComplete(FeatureIndexBeingEdited) = False Then
                    ' Right mouse click. This is the beginning of the next route.
                    'Ending the current Image number. The next time the user clicks on the map, a new Image number will be set in the code for left mouse click. This is { next route}
                    'Or a new file can be started by clicking on {start new file} from the menu
                    FeatureComplete(FeatureIndexBeingEdited) = True

                    ' A right click closes the open feature: it is marked complete and one more
                    ' vertex is appended holding a copy of the feature's first vertex, so the ring
                    ' ends where it started. Example: a feature whose first vertex is column 5 and
                    ' last is column 8 gets column 9 equal to column 5 and a count of 5.
                    VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(FeatureIndexBeingEdited) += 1
                    VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices += 1
                    Dim tv As Integer = VectorMaps(VectorMapIndexBeingEdited).TotalNumVertices
                    ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv)
                    ' When the map has an attribute table, a row is added for the closed feature.
                    ' Each column is made writable and set to "0"; the first and second columns
                    ' get the new row count as text instead when their edit value is given and
                    ' auto-increment is on, so a table that had 3 rows gives the new row "4".
                    If Not IsNothing(VectorMaps(VectorMapIndexBeingEdited).MapDataTable) Then
                        Dim newrow As DataRow
                        newrow = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows.Add
                        Dim nrows As Integer = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows.Count

                        For ff = 0 To VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Columns.Count - 1
                            VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Columns(ff).ReadOnly = False
                            VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows(nrows - 1).Item(ff) = "0"
                            If ff = 0 Then
                                If Not EditValue_1 = -99999 And AutoIncrementEditValue1 = True Then
                                    VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows(nrows - 1).Item(ff) = CStr(nrows)
                                End If
                            End If
                            If ff = 1 Then
                                If Not EditValue_2 = -99999 And AutoIncrementEditValue2 = True Then
                                    If AutoIncrementEditValue2 = True Then
                                        VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows(nrows - 1).Item(ff) = CStr(nrows)
                                    End If
                                End If
                            End If
                        Next ff
                    End If
                    Dim AStart As Integer = VectorMaps(VectorMapIndexBeingEdited).featureIndex(FeatureIndexBeingEdited)
                    Dim lastCordX As Single = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, AStart)
                    Dim lastCordY As Single = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, AStart)

                    VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, tv) = lastCordX
                    VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv) = lastCordY
                    ' The map extent takes in the closed feature, so Zoom Full Extent frames it. A
                    ' map without an earlier feature starts from this feature's first vertex.
                    If VectorMaps(VectorMapIndexBeingEdited).NumFeatures = 1 Then
                        VectorMaps(VectorMapIndexBeingEdited).MapUL = New MapPoint With {.X = lastCordX, .Y = lastCordY}
                        VectorMaps(VectorMapIndexBeingEdited).MapLR = VectorMaps(VectorMapIndexBeingEdited).MapUL
                    End If
                    ' The extent grows over every vertex of the closed feature with y increasing
                    ' upward: MapUL keeps the smallest x and largest y, MapLR the largest x and
                    ' smallest y. Example: vertices (2, 5) and (4, 1) give MapUL (2, 5) and MapLR
                    ' (4, 1).
                    For v As Integer = AStart To tv
                        VectorMaps(VectorMapIndexBeingEdited).MapUL.X = Min(VectorMaps(VectorMapIndexBeingEdited).MapUL.X, VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, v))
                        VectorMaps(VectorMapIndexBeingEdited).MapUL.Y = Max(VectorMaps(VectorMapIndexBeingEdited).MapUL.Y, VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, v))
                        VectorMaps(VectorMapIndexBeingEdited).MapLR.X = Max(VectorMaps(VectorMapIndexBeingEdited).MapLR.X, VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, v))
                        VectorMaps(VectorMapIndexBeingEdited).MapLR.Y = Min(VectorMaps(VectorMapIndexBeingEdited).MapLR.Y, VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, v))
                    Next

                    'Ending the current Image number.Drw the Image segment
                    Dim Xpt1 As Single = ScreenXfree(VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, tv - 1), Me)
                    ' The closing segment runs from the last clicked vertex to the copy of the
                    ' first vertex, both converted to screen pixels, and is drawn the same
                    ' temporary way as the other segments.
                    Dim Ypt1 As Single = ScreenYfree(VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv - 1), Me)
                    Dim Xpt2 As Single = ScreenXfree(VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, tv), Me)
                    Dim Ypt2 As Single = ScreenYfree(VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, tv), Me)
                    Dim FeaturePen As Pen = GetFeaturePen(VectorMaps(VectorMapIndexBeingEdited), _
                        FeatureIndexBeingEdited, VectorMaps(VectorMapIndexBeingEdited).FeatureValuesOfInterest(FeatureIndexBeingEdited))

                    Dim rec As Rectangle = New Rectangle(PictureBox1.Left, PictureBox1.Top, PictureBox1.Width, PictureBox1.Height)
                    Dim ee As PaintEventArgs = New PaintEventArgs(PictureBox1.CreateGraphics(), rec)
                    Dim g As Graphics = ee.Graphics

                    g.DrawLine(FeaturePen, Xpt1, Ypt1, Xpt2, Ypt2)
                    g.Dispose()

                End If
                ' Saving is enabled only while the current feature is complete, and the refresh
                ' then redraws the whole map from the vertex arrays over the temporary segments;
                ' while a feature is open, saving stays disabled.
                If Not IsNothing(FeatureComplete) AndAlso FeatureComplete(FeatureIndexBeingEdited) = True Then
                    ToolStripButtonEditSave.Enabled = True
                    PictureBox1.Refresh()
                Else
                    ToolStripButtonEditSave.Enabled = False
                End If
            ElseIf ToolStripButtonStartEditing.Checked = True And ToolStripButtonEditTable.Checked = True Then
                ' Enbale data table editing. User can click on a polygon and edit the values.
                If VectorMapIndexBeingEdited = -99999 Then
                    ' VectorMapIndexBeingEdited of -99999 means no vector map is selected for
                    ' editing; Exit Sub leaves the whole handler, so the raster stage is skipped
                    ' as well.
                    MsgBox("Please select a Vector Map to edit before continuing", MsgBoxStyle.Information, "No Vector File Bein Edited")
                    Exit Sub
                End If
                ' Here VectorMapIndexBeingEdited is used as an index into VectorMaps, and the
                ' layer must be shown as a vector layer.
                If IsDisplayedVectorMap(VectorMapIndexBeingEdited) Then
                    ' The same polygon and point hit tests are used, but the attributes of the hit
                    ' feature are collected into ColumnNames and ColumnValues with one slot per
                    ' column from index 1, leaving index 0 empty. Example: a table with 3 columns
                    ' gives arrays with bounds 0 to 3, filled at 1, 2 and 3.
                    Dim ColumnEntries(1) As String
                    Dim ColumnNames() As String
                    Dim ColumnValues() As String
                    If NumberOfVectorMaps > 0 Then
                        Dim X1 As Double = GeoXfree(e.X, Me)
                        Dim Y1 As Double = GeoYfree(e.Y, Me)

                        Dim InPoly As Boolean = False
                        Dim ptinpoly As Integer
                        Dim ptfound As Boolean = False
                        Select Case VectorMaps(VectorMapIndexBeingEdited).MapFeaturesType
                            Case gisfunctions.gisTypes.ShapeType.Polygon, gisfunctions.gisTypes.ShapeType.PolygonM, gisfunctions.gisTypes.ShapeType.PolygonZ
                                For lay = 1 To VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                                    InPoly = gisfunctions.Topology.IsPointinMapPolygon(VectorMaps(VectorMapIndexBeingEdited), lay, X1, Y1)
                                    If InPoly = True Then
                                        ptfound = True
                                        ptinpoly = lay
                                        Dim nCols As Integer = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Columns.Count
                                        ReDim ColumnNames(nCols)
                                        ReDim ColumnValues(nCols)

                                        For mapf = 0 To nCols - 1
                                            ColumnNames(mapf + 1) = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Columns(mapf).ColumnName
                                            Dim CheckPoly As String
                                            If IsDBNull(VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows(ptinpoly - 1).Item(mapf)) Then
                                                CheckPoly = ""
                                            Else
                                                CheckPoly = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows(ptinpoly - 1).Item(mapf)
                                            End If
                                            ColumnValues(mapf + 1) = CheckPoly
                                        Next mapf
                                        Exit For
                                    End If
                                Next lay
                            Case gisfunctions.gisTypes.ShapeType.Point, gisfunctions.gisTypes.ShapeType.PointM, gisfunctions.gisTypes.ShapeType.PointZ
                                'If editing tools are on: If user clicks on existing point, then the clicked point will become active point for editing
                                'If user clicks on empty canvas then a new point will be added to the layer at that location. 
                                Dim distfromclick As Double
                                Dim DistFromPoint As Double
                                Dim MinimumPointDistance As Double = Double.MaxValue

                                MinimumPointDistance = 0
                                distfromclick = 5
                                For lay = 1 To VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                                    Dim CurPointX As Double = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, lay)
                                    Dim CurPointY As Double = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, lay)
                                    Dim pt1_x As Double = ScreenXfree(CurPointX, Me)
                                    Dim pt1_y As Double = ScreenYfree(CurPointY, Me)
                                    If (Abs(pt1_x - e.X) < distfromclick) And Abs(pt1_y - e.Y) < distfromclick Then
                                        'point identified
                                        ptinpoly = lay
                                        ptfound = True
                                        Dim nCols As Integer = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Columns.Count
                                        ReDim ColumnNames(nCols)
                                        ReDim ColumnValues(nCols)

                                        For mapf = 0 To nCols - 1
                                            ColumnNames(mapf + 1) = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Columns(mapf).ColumnName
                                            Dim CheckPoly As String
                                            If IsDBNull(VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows(ptinpoly - 1).Item(mapf)) Then
                                                CheckPoly = ""
                                            Else
                                                CheckPoly = VectorMaps(VectorMapIndexBeingEdited).MapDataTable.Rows(ptinpoly - 1).Item(mapf)
                                            End If
                                            ColumnValues(mapf + 1) = CheckPoly
                                        Next mapf
                                        Exit For
                                    End If
                                Next lay
                        End Select
                        ' The attribute dialog receives the 1-based arrays, the feature number and
                        ' the map set, and runs modally. On OK the identify form is marked as
                        ' changed and takes the dialog's map set, which the identify list then
                        ' reads while its update button is visible.
                        If ptfound = True Then
                            Dim EditAttributesForm As frmIdentifyEdit = New frmIdentifyEdit
                            EditAttributesForm.SelFeature_ColNames = ColumnNames
                            EditAttributesForm.SelFeature_ColEntries = ColumnValues
                            EditAttributesForm.ActiveRecordIndex = ptinpoly
                            EditAttributesForm.ActiveMapSet = VectorMaps(VectorMapIndexBeingEdited)
                            If EditAttributesForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                                IdentifyForm.DataTableChanged = True
                                IdentifyForm.ActiveMapSet = EditAttributesForm.ActiveMapSet
                            End If
                        End If

                    End If
                End If

            ElseIf ToolStripButtonStartEditing.Checked = True And ToolStripButtonEditVertex.Checked = True Then
                ' VertexFound and VertexIndexToEdit are reset on every click, -99999 meaning no
                ' vertex chosen, so they describe only the latest press.
                VertexFound = False
                VertexIndexToEdit = -99999
                If VectorMapIndexBeingEdited = -99999 Then
                    MsgBox("Please select a Vector Map to edit before continuing", MsgBoxStyle.Information, "No Vector File Bein Edited")
                    Exit Sub
                End If
                If IsDisplayedVectorMap(VectorMapIndexBeingEdited) Then
                    Dim ColumnEntries(1) As String
                    If NumberOfVectorMaps > 0 Then
                        Dim X1 As Double = GeoXfree(e.X, Me)
                        Dim Y1 As Double = GeoYfree(e.Y, Me)
                        Dim InPoly As Boolean = False
                        Dim VertexIsPartOfPoly As Boolean = False
                        Select Case VectorMaps(VectorMapIndexBeingEdited).MapFeaturesType
                            Case gisfunctions.gisTypes.ShapeType.Polygon, gisfunctions.gisTypes.ShapeType.PolygonM, gisfunctions.gisTypes.ShapeType.PolygonZ
                                ' For polygons, once a feature is selected its own vertices are
                                ' searched from featureIndex to featureIndex + count - 1 with the
                                ' 5-pixel box. Example: featureIndex 10 with 4 vertices checks
                                ' columns 10 to 13. The first hit is stored as a column of
                                ' FeatureVertices in VertexIndexToEdit.
                                If Not FeatureIndexBeingEdited = 0 Then
                                    Dim featureindex As Integer = VectorMaps(VectorMapIndexBeingEdited).featureIndex(FeatureIndexBeingEdited)
                                    Dim MaxVertexIndex As Integer = featureindex + VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(FeatureIndexBeingEdited) - 1

                                    For ff = featureindex To MaxVertexIndex
                                        Dim distfromclick As Double = 5
                                        Dim CurPointX As Double = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, ff)
                                        Dim CurPointY As Double = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, ff)
                                        Dim pt1_x As Double = ScreenXfree(CurPointX, Me)
                                        Dim pt1_y As Double = ScreenYfree(CurPointY, Me)
                                        If (Abs(pt1_x - e.X) < distfromclick) And Abs(pt1_y - e.Y) < distfromclick Then
                                            'point identified
                                            Dim VertexIndex As Integer = lay
                                            VertexFound = True
                                            VertexIndexToEdit = ff
                                            Exit For
                                        End If
                                    Next ff
                                End If
                                ' Without a vertex hit, a click inside a polygon selects the first
                                ' polygon containing it and a click outside every polygon clears
                                ' the selection to 0, each followed by a redraw. Selecting a
                                ' vertex therefore takes two clicks: one to pick the polygon and
                                ' one on its vertex.
                                If VertexFound = False Then
                                    VertexIsPartOfPoly = False
                                    For lay = 1 To VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                                        InPoly = gisfunctions.Topology.IsPointinMapPolygon(VectorMaps(VectorMapIndexBeingEdited), lay, X1, Y1)
                                        If InPoly = True Then
                                            VertexIsPartOfPoly = True
                                            Dim VertexIndex As Integer = lay
                                            FeatureIndexBeingEdited = lay
                                            PictureBox1.Refresh()
                                            Exit For
                                        End If
                                    Next lay
                                    If VertexIsPartOfPoly = False Then
                                        FeatureIndexBeingEdited = 0
                                        PictureBox1.Refresh()
                                    End If
                                End If
                            Case gisfunctions.gisTypes.ShapeType.Point, gisfunctions.gisTypes.ShapeType.PointM, gisfunctions.gisTypes.ShapeType.PointZ
                                'If editing tools are on: If user clicks on existing point, then the clicked point will become active point for editing
                                'If user clicks on empty canvas then a new point will be added to the layer at that location. 
                                Dim distfromclick As Double
                                Dim DistFromPoint As Double
                                Dim MinimumPointDistance As Double = Double.MaxValue

                                MinimumPointDistance = 0
                                distfromclick = 5
                                ' For point layers a hit only sets VertexIsPartOfPoly; no vertex
                                ' index is stored and VertexFound stays False.
                                For lay = 1 To VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                                    Dim CurPointX As Double = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(1, lay)
                                    Dim CurPointY As Double = VectorMaps(VectorMapIndexBeingEdited).FeatureVertices(2, lay)
                                    Dim pt1_x As Double = ScreenXfree(CurPointX, Me)
                                    Dim pt1_y As Double = ScreenYfree(CurPointY, Me)
                                    If (Abs(pt1_x - e.X) < distfromclick) And Abs(pt1_y - e.Y) < distfromclick Then
                                        'point identified
                                        Dim VertexIndex As Integer = lay
                                        VertexIsPartOfPoly = True
                                        Exit For

                                    End If
                                Next lay
                        End Select
                        If VertexIsPartOfPoly = True Then
                            'This vertex which was clicked on will now become the active vertex. The user may now drag it to a different location or delete the vertex

                        End If
                    End If
                End If

            End If
        End If
        ' Raster painting runs after the tool stage for any click while IsEditingRaster is set.
        ' The Graphics is created before the branches and disposed once at the end, whichever
        ' branch ran.
        If IsEditingRaster = True Then
            Dim rec As Rectangle = New Rectangle(PictureBox1.Left, PictureBox1.Top, PictureBox1.Width, PictureBox1.Height)
            Dim ee As PaintEventArgs = New PaintEventArgs(PictureBox1.CreateGraphics(), rec)
            Dim g As Graphics = ee.Graphics
            ' When both horizontal zoom extents are 0 there is no georeferenced view yet, so the
            ' status labels are cleared and nothing is painted.
            If Not ((ZoomParameters.ZoomXulGeo = 0) And (ZoomParameters.ZoomXlrGeo = 0)) Then
                Dim X As Single = CType(GeoXfree(e.X, Me), Single)
                Dim Y As Single = CType(GeoYfree(e.Y, Me), Single)

                ' The status bar shows the click's map y as latitude and map x as longitude.
                StatusLabel_Latitude.Text = "Lat: " & Y
                StatusLabel_Longitude.Text = "Long: " & X
                ' Only layers displayed as images are painted; for other layers only the
                ' coordinates are shown.
                If MapDisplayDataType(SelectedMap) = DisplayDataType.Image Then
                    Dim zoomULx, zoomULy As Double
                    Dim zoomCol, zoomRow As Integer
                    Dim zoomfact As Double
                    zoomULx = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomULxGeo
                    zoomULy = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomULyGeo
                    zoomCol = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomCol
                    zoomRow = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomRow
                    zoomfact = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageZoomFactor
                    Dim EditRowIndex As Integer
                    Dim EditColIndex As Integer
                    ' EditRowIndex follows the horizontal position and is bounded by ncols, while
                    ' EditColIndex follows the vertical position and is bounded by nrows, so the
                    ' raster arrays are indexed (x, y). Int drops the fraction, since the target
                    ' rectangle runs from the edge of the first cell. With Source_Rect.X 100, Width
                    ' 200, Target_Rect.X 0, Width 400 and e.X 150, the cell is 100 + 200*150/400 =
                    ' 175. With e.X 151 the result is 175.5, still cell 175.
                    EditRowIndex = Int(RasterMaps(MapDisplayIndex(SelectedMap)).Source_Rect.X + RasterMaps(MapDisplayIndex(SelectedMap)).Source_Rect.Width * (e.X - RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.X) / RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Width)
                    EditColIndex = Int(RasterMaps(MapDisplayIndex(SelectedMap)).Source_Rect.Y + RasterMaps(MapDisplayIndex(SelectedMap)).Source_Rect.Height * (e.Y - RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Y) / RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Height)

                    Dim numrowChanged, numColsChanged As Integer
                    numColsChanged = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageLRzoomCol - RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomCol + 1
                    numrowChanged = RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageLRzoomRow - RasterMaps(MapDisplayIndex(SelectedMap)).ZoomParams.ImageULzoomRow + 1

                    ' A cell is edited only when the click lies inside the target rectangle and
                    ' the computed indices fall within ncols and nrows; otherwise the value label
                    ' is cleared.
                    If e.X >= RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Left And e.X <= RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Left + RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Width And e.Y >= RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Y And e.Y <= RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Y + RasterMaps(MapDisplayIndex(SelectedMap)).Target_Rect.Height _
                            And EditRowIndex >= 0 And EditColIndex >= 0 And EditRowIndex <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1 And EditColIndex <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1 Then


                        ' Each data type has its own array, so the case first checks the indices
                        ' against that array's bounds and then the edit value against the type's
                        ' range before writing.
                        Select Case RasterMaps(MapDisplayIndex(SelectedMap)).RasterDataType
                            Case gisfunctions.gisTypes.ImageDataType.ByteType
                                If Not ((EditRowIndex > RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray.GetUpperBound(0)) Or (EditColIndex > RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray.GetUpperBound(1))) Then

                                    ' Byte cells accept only 0 to 255; the value is range-checked
                                    ' before CType so the conversion cannot overflow.
                                    If RasterEditValue >= 0 And RasterEditValue <= 255 Then
                                        RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray(EditRowIndex, EditColIndex) = CType(RasterEditValue, Byte)
                                        ' A brush size above 1 paints a square of cells from -size
                                        ' to +size around the clicked cell, each clipped to the
                                        ' raster, so size 2 covers 5 by 5 = 25 cells. Each painted
                                        ' cell draws the same square centred on the click, with
                                        ' side size * 2 * ZoomFactor * xdim pixels; size 2,
                                        ' ZoomFactor 3 and xdim 0.5 give 6 pixels.
                                        If RasterEditBrushSize > 1 Then
                                            For yy = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                For xx = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    If (EditRowIndex + xx <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1) And (EditRowIndex + xx >= 0) Then
                                                        If (EditColIndex + yy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) And (EditColIndex + yy >= 0) Then
                                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray(EditRowIndex + xx, EditColIndex + yy) = CType(RasterEditValue, Byte)
                                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                                        End If
                                                    End If
                                                Next xx
                                            Next yy
                                        Else
                                            ' A brush size of 1 or less writes only the clicked
                                            ' cell and draws a square of side size * ZoomFactor *
                                            ' xdim; size 1, ZoomFactor 3 and xdim 0.5 give 1.5,
                                            ' which CInt rounds to even, 2 pixels.
                                            RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray(EditRowIndex, EditColIndex) = CType(RasterEditValue, Byte)
                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                        End If
                                    Else
                                        MsgBox("Edit Value is outside permissible range of 0-255. Please change edit value")
                                    End If

                                End If
                            Case gisfunctions.gisTypes.ImageDataType.ShortType

                                If Not ((EditRowIndex > RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray.GetUpperBound(0)) Or (EditColIndex > RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray.GetUpperBound(1))) Then

                                    ' Short cells are range-checked against Short.MinValue and
                                    ' Short.MaxValue before CType; with a large brush the clicked
                                    ' cell is written by the loop itself at offset 0, 0.
                                    If RasterEditValue >= Short.MinValue And RasterEditValue <= Short.MaxValue Then
                                        If RasterEditBrushSize > 1 Then
                                            For yy = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                For xx = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    If (EditRowIndex + xx <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1) And (EditRowIndex + xx >= 0) Then
                                                        If (EditColIndex + yy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) And (EditColIndex + yy >= 0) Then
                                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray(EditRowIndex + xx, EditColIndex + yy) = CType(RasterEditValue, Short)
                                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                                        End If
                                                    End If
                                                Next xx
                                            Next yy
                                        Else
                                            RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray(EditRowIndex, EditColIndex) = CType(RasterEditValue, Short)
                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                        End If
                                    Else
                                        MsgBox("Edit Value is outside permissible range of " & Short.MinValue & " to " & Short.MaxValue & ". Please change edit value")
                                    End If

                                End If
                            ' Integer cells follow the same checks and brush rules and store
                            ' RasterEditValue directly.
                            Case gisfunctions.gisTypes.ImageDataType.IntegerType
                                If Not ((EditRowIndex > RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray.GetUpperBound(0)) Or (EditColIndex > RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray.GetUpperBound(1))) Then

                                    If RasterEditValue >= Integer.MinValue And RasterEditValue <= Integer.MaxValue Then
                                        If RasterEditBrushSize > 1 Then
                                            For yy = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                For xx = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    If (EditRowIndex + xx <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1) And (EditRowIndex + xx >= 0) Then
                                                        If (EditColIndex + yy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) And (EditColIndex + yy >= 0) Then
                                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray(EditRowIndex + xx, EditColIndex + yy) = RasterEditValue
                                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                                        End If
                                                    End If
                                                Next xx
                                            Next yy
                                        Else
                                            RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray(EditRowIndex, EditColIndex) = RasterEditValue
                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                        End If
                                    Else
                                        MsgBox("Edit Value is outside permissible range of " & Integer.MinValue & " to " & Integer.MaxValue & ". Please change edit value")
                                    End If

                                End If
                            ' Long cells follow the same pattern, converting RasterEditValue with
                            ' CType.
                            Case gisfunctions.gisTypes.ImageDataType.LongType
                                If Not ((EditRowIndex > RasterMaps(MapDisplayIndex(SelectedMap)).LongArray.GetUpperBound(0)) Or (EditColIndex > RasterMaps(MapDisplayIndex(SelectedMap)).LongArray.GetUpperBound(1))) Then

                                    If RasterEditValue >= Long.MinValue And RasterEditValue <= Long.MaxValue Then
                                        If RasterEditBrushSize > 1 Then
                                            For yy = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                For xx = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    If (EditRowIndex + xx <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1) And (EditRowIndex + xx >= 0) Then
                                                        If (EditColIndex + yy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) And (EditColIndex + yy >= 0) Then
                                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).LongArray(EditRowIndex + xx, EditColIndex + yy) = CType(RasterEditValue, Long)
                                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                                        End If
                                                    End If
                                                Next xx
                                            Next yy
                                        Else
                                            RasterMaps(MapDisplayIndex(SelectedMap)).LongArray(EditRowIndex, EditColIndex) = CType(RasterEditValue, Long)
                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                        End If
                                    Else
                                        MsgBox("Edit Value is outside permissible range of " & Long.MinValue & " to " & Long.MaxValue & ". Please change edit value")
                                    End If
                                End If
                            Case gisfunctions.gisTypes.ImageDataType.SingleType
                                If Not ((EditRowIndex > RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray.GetUpperBound(0)) Or (EditColIndex > RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray.GetUpperBound(1))) Then

                                    ' Single cells take their value from RasterSingleEditValue
                                    ' rather than RasterEditValue, with the same brush rules.
                                    If RasterSingleEditValue >= Single.MinValue And RasterSingleEditValue <= Single.MaxValue Then
                                        If RasterEditBrushSize > 1 Then
                                            For yy = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                For xx = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    If (EditRowIndex + xx <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1) And (EditRowIndex + xx >= 0) Then
                                                        If (EditColIndex + yy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) And (EditColIndex + yy >= 0) Then
                                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray(EditRowIndex + xx, EditColIndex + yy) = RasterSingleEditValue
                                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                                        End If
                                                    End If
                                                Next xx
                                            Next yy
                                        Else
                                            RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray(EditRowIndex, EditColIndex) = RasterSingleEditValue
                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                        End If
                                    Else
                                        MsgBox("Edit Value is outside permissible range of " & Single.MinValue & " to " & Single.MaxValue & ". Please change edit value")
                                    End If

                                End If
                            Case gisfunctions.gisTypes.ImageDataType.DoubleType
                                If Not ((EditRowIndex > RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray.GetUpperBound(0)) Or (EditColIndex > RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray.GetUpperBound(1))) Then

                                    ' Double cells take their value from RasterDoubleEditValue,
                                    ' with the same bounds check and brush rules.
                                    If RasterDoubleEditValue >= Double.MinValue And RasterDoubleEditValue <= Double.MaxValue Then
                                        If RasterEditBrushSize > 1 Then
                                            For yy = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                For xx = -1 * RasterEditBrushSize To RasterEditBrushSize
                                                    If (EditRowIndex + xx <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.ncols - 1) And (EditRowIndex + xx >= 0) Then
                                                        If (EditColIndex + yy <= RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.nrows - 1) And (EditColIndex + yy >= 0) Then
                                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * 2 * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                                            RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray(EditRowIndex + xx, EditColIndex + yy) = RasterDoubleEditValue
                                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                                        End If
                                                    End If
                                                Next xx
                                            Next yy
                                        Else
                                            RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray(EditRowIndex, EditColIndex) = RasterDoubleEditValue
                                            Dim brushsize As Integer = CInt(RasterEditBrushSize * ZoomParameters.ZoomFactor * RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr.xdim)
                                            Dim UpperX As Single = CSng(e.X - 0.5 * brushsize)
                                            Dim UpperY As Single = CSng(e.Y - 0.5 * brushsize)
                                            g.FillRectangle(RasterEditBrush, UpperX, UpperY, brushsize, brushsize)
                                        End If

                                    Else
                                        MsgBox("Edit Value is outside permissible range of " & Double.MinValue & " to " & Double.MaxValue & ". Please change edit value")

                                    End If

                                End If


                        End Select
                    Else
                        StatusLabel_Value.Text = ""
                    End If
                Else
                    StatusLabel_Value.Text = ""
                End If


            Else
                ' Without a georeferenced view all three status labels are blanked.
                StatusLabel_Latitude.Text = ""
                StatusLabel_Longitude.Text = ""
                StatusLabel_Value.Text = ""
            End If
            ' Disposing releases the Graphics obtained from CreateGraphics; whatever was painted
            ' on the control remains until the next refresh.
            g.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Returns True when a display layer of type 2 refers to the given VectorMaps index.
    ''' </summary>
    Private Function IsDisplayedVectorMap(ByVal vectorIndex As Integer) As Boolean
        ' Every display slot from 0 is scanned and the first slot that is a vector layer pointing
        ' at vectorIndex returns True; with no such slot the result is False, so an index not
        ' shown on the map stops the attribute and vertex editing branches.
        For d As Integer = 0 To MapDisplayDataType.GetUpperBound(0)
            If MapDisplayDataType(d) = DisplayDataType.VectorMap AndAlso MapDisplayIndex(d) = vectorIndex Then
                Return True
            End If
        Next d
        Return False
    End Function
#End Region

End Class
