' Handles the viewer's toolbar and menu commands: loading raster and vector layers, moving layers,
' showing the title and legend, zooming and stepping through the zoom history, saving the map as a
' PNG, and switching the vector and raster editing modes. The handlers share form-level state such
' as RasterMaps, VectorMaps, the MapDisplay index arrays, ZoomParameters, the zoom history arrays
' and the editing flags. Helper routines read and change that state, and are passed the form
' itself. Whenever the title or legend changes, checkFreeZoomParams and then
' CalculateFreeZoomHistory run before PictureBox1.Refresh, so that painting uses the refitted
' view.
Option Strict Off
Option Explicit On
Imports Ionic.Zip
Imports System.Drawing.Drawing2D
Imports System.IO 'for Path() method
Imports gisfunctions
Imports gisfunctions.gisTypes

Partial Public Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form



    Private Sub ToolStripButtonIdentify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonIdentify.Click
        ' Show is followed at once by Hide, so this handler leaves the identify form hidden.
        IdentifyForm.Show()
        IdentifyForm.Hide()
    End Sub

    Private Sub ToolStripButtonDisplayRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDisplayRaster.Click
        'For displaying a raster maps with color table.  
        Dim frmRasteropen As New frmSelectRasterImageForDisplay
        ' Only OK loads an image; any other result skips straight to disposing the dialog.
        Dim DialogResult As Boolean = (frmRasteropen.ShowDialog = System.Windows.Forms.DialogResult.OK)
        If DialogResult Then
            ' The current picture is replaced by a blank 10x10 bitmap. The old image is disposed
            ' only after the swap, so PictureBox1 never holds a disposed image while it paints.
            ContainsImage = False
            Dim bmp As New Bitmap(10, 10)
            Dim g As Graphics = Graphics.FromImage(bmp)
            g.Dispose()
            Dim oldImage As Image = PictureBox1.Image
            PictureBox1.Image = bmp
            If oldImage IsNot Nothing Then oldImage.Dispose()
            ' A named colour table takes priority. Otherwise the chosen colour ramp is used, and
            ' the classification combo's zero-based index is passed as a one-based code: the first
            ' entry gives 1.
            If frmRasteropen.ColorTableName <> "" Then
                LoadImage2(Me, frmRasteropen.ImageName, frmRasteropen.ImageType, frmRasteropen.ColorTableName)
            Else
                LoadImage2(frmRasteropen.ColorRamp, Me, frmRasteropen.ImageName, frmRasteropen.ImageType, frmRasteropen.cmbClassification.SelectedIndex + 1, frmRasteropen.NumColorClasses)
            End If
            PictureBox1.Refresh()
        End If
        frmRasteropen.Dispose()
    End Sub

    Private Sub ToolStripButtonDisplayVector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDisplayVector.Click

        Dim frmVectorMopen As New frmSelectVectorMapForDisplay
        Dim frmVectorClass As New frmViewVectorClassesMap
        ' ShowDialog returns a DialogResult, compared here as an Integer under Option Strict Off.
        Dim DialogResult As Integer = frmVectorMopen.ShowDialog
        Dim LoadedOK As Boolean = False

        ' OK loads a one-class map by name. Yes means the multi-class route, which needs a second
        ' dialog to be accepted. Any other result loads nothing.
        If DialogResult = Windows.Forms.DialogResult.OK Then
            LoadedOK = LoadUniClassVectorMap(Me, frmVectorMopen.MapName, frmVectorMopen)
        ElseIf DialogResult = Windows.Forms.DialogResult.Yes Then 'imported multiclass from text file
            If frmVectorMopen.txtVectorFile.Text <> "" Then 'user had the choice to enter a text file directly
                frmVectorClass.txtVectorFile.Text = frmVectorMopen.txtVectorFile.Text
            End If
            Dim ClassDialogResult As Integer = frmVectorClass.ShowDialog
            If ClassDialogResult = Windows.Forms.DialogResult.OK Then
                LoadedOK = LoadMultiClassVectorMap(Me, frmVectorClass.theMapset)
            End If
        End If

        If LoadedOK Then
            ' The map just loaded is taken to be the one at index NumberOfVectorMaps, the top of
            ' the display, and the view zooms to its extent. If nothing loaded, the view is left
            ' as it was.
            Dim MapOnTopOfDisplay As VectorMapSet = VectorMaps(NumberOfVectorMaps)
            ZoomMapExtent(Me, MapOnTopOfDisplay)
        End If
        ' Both dialogs are disposed on every path, including when the multi-class dialog was never
        ' shown.
        frmVectorMopen.Dispose()
        frmVectorClass.Dispose()
    End Sub

    Private Sub ToolStripMenuItemMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMoveUp.Click
        ' ClickedMap is the display layer chosen by the context-menu click; the helper reorders
        ' the layers around it.
        MoveLayer1Up(Me, ClickedMap)
    End Sub

    Private Sub ToolStripMenuItemMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMoveDown.Click
        MoveLayer1Down(Me, ClickedMap)
    End Sub

    Private Sub SetMaskImageNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetMaskImageNameToolStripMenuItem.Click
    End Sub

    Private Sub ZoomINToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomINToolStripMenuItem.Click
    End Sub

    Private Sub ZoomOutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomOutToolStripMenuItem.Click
    End Sub


    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim r As Integer
        Dim WinsysFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\"
        ' The Windows folder, where HH.EXE is found, for example C:\Windows\. The -mapid switch opens the help file at
        ' the topic with that map ID.
        Dim s As String = WinsysFolder & "HH.EXE -mapid 12051 """ & AppDomain.CurrentDomain.BaseDirectory & "help\geoclim.chm"""
        ' Shell is called with Wait set to False, so it returns the help viewer's process ID at
        ' once instead of waiting for the viewer to close.
        r = Shell(s, AppWinStyle.NormalFocus, False)
    End Sub


    Private Sub ToolStripButtonSaveGraphic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonSaveGraphic.Click

        Dim frmOutputType As New frmSaveMapAsGraphic

        ' The dialog starts with the current on-screen size, which the user may change before
        ' export.
        frmOutputType.HeightPixels = PictureBox1.Height
        frmOutputType.WidthPixels = PictureBox1.Width

        If frmOutputType.ShowDialog = System.Windows.Forms.DialogResult.OK Then ' Show the dialog.
            Dim OutPutWorking As New PictureBox
            Dim g As Graphics
            Dim bmp As Image

            'here we save output of size x,y that might be different than the image
            'size we used for display.
            Dim OutputFileName As String = frmOutputType.txtOutputFile.Text
            ' After this assignment PictureBoxForPrinting refers to this form, so the width and
            ' height below are set on the displayed PictureBox1 itself.
            Dim PictureBoxForPrinting As New frmSpatialDataViewer
            PictureBoxForPrinting = Me
            With PictureBoxForPrinting
                .PictureBox1.Width = CInt(frmOutputType.WidthPixels)
                .PictureBox1.Height = CInt(frmOutputType.HeightPixels)
            End With

            ' The bitmap takes the requested pixel size, and the shared paint routine draws the
            ' whole map into it through g. With 1200 x 800 chosen, a 1200 x 800 PNG is written to
            ' the path typed in the dialog.
            bmp = New Bitmap(PictureBoxForPrinting.PictureBox1.Width, PictureBoxForPrinting.PictureBox1.Height)
            g = Graphics.FromImage(bmp)
            PaintPicBoxByteGeneric0(g, PictureBoxForPrinting)
            bmp.Save(OutputFileName, System.Drawing.Imaging.ImageFormat.Png)

        End If

    End Sub

    Private Sub ShowMapTitleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowMapTitleToolStripMenuItem.Click
        ' The menu check mark and the ShowMapTitle field are kept equal; every click flips both.
        If ShowMapTitleToolStripMenuItem.Checked = True Then
            ShowMapTitleToolStripMenuItem.Checked = False
            ShowMapTitle = False
        Else
            ShowMapTitleToolStripMenuItem.Checked = True
            ShowMapTitle = True
        End If
        ' The view is fitted again to the map area the title leaves, before it is painted.
        checkFreeZoomParams(Me)
        CalculateFreeZoomHistory(Me)
        PictureBox1.Refresh()
    End Sub

    Private Sub ShowLegendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowLegendToolStripMenuItem.Click
        ' The menu check mark and ShowLegend are kept equal; every click flips both.
        If ShowLegendToolStripMenuItem.Checked = True Then
            ShowLegendToolStripMenuItem.Checked = False
            ShowLegend = False
        Else
            ShowLegendToolStripMenuItem.Checked = True
            ShowLegend = True
        End If
        ' The view is fitted again to the width the legend leaves, so the legend is drawn at once.
        checkFreeZoomParams(Me)
        CalculateFreeZoomHistory(Me)
        PictureBox1.Refresh()
    End Sub

    Private Sub EditMapTitleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditMapTitleToolStripMenuItem.Click
        Dim frmMapTitle As New frmTextBoxInput
        ' The dialog starts with the current title text and font, so cancelling leaves both
        ' unchanged.
        frmMapTitle.txtInput.Text = MapTitle
        frmMapTitle.textFont = MapTitleFont

        If frmMapTitle.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            MapTitle = frmMapTitle.txtInput.Text
            MapTitleFont = frmMapTitle.textFont
            ' Accepting a title always turns title display on and sets the menu check to match.
            ' The view is then refitted, because the title takes height from the map area.
            ShowMapTitle = True
            ShowMapTitleToolStripMenuItem.Checked = True
            checkFreeZoomParams(Me)
            CalculateFreeZoomHistory(Me)
            PictureBox1.Refresh()
        End If
    End Sub


    Private Sub ToolStripButtonStartEditing_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonStartEditing.CheckedChanged
        ' Runs whenever the Checked state changes, including when code sets it, as
        ' ToolStripButtonNewVectorFile_Click does. It switches only three of the editing buttons;
        ' the table button and the editing flags are handled by the Click handler.
        If ToolStripButtonStartEditing.Checked = True Then
            ToolStripButtonEditNew.Visible = True
            ToolStripButtonEditSave.Visible = True
            ToolStripButtonEditVertex.Visible = True
        Else
            ToolStripButtonEditNew.Visible = False
            ToolStripButtonEditSave.Visible = False
            ToolStripButtonEditVertex.Visible = False

        End If
    End Sub


    Private Sub ToolStripButtonStartEditing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonStartEditing.Click
        ' Checking shows all four editing buttons and turns on vector editing with an
        ' auto-incrementing first edit value. Unchecking hides the buttons but leaves
        ' EditingVectorMap and AutoIncrementEditValue1 as they were.
        If ToolStripButtonStartEditing.Checked = True Then
            ToolStripButtonEditNew.Visible = True
            ToolStripButtonEditSave.Visible = True
            ToolStripButtonEditVertex.Visible = True
            ToolStripButtonEditTable.Visible = True
            EditingVectorMap = True
            AutoIncrementEditValue1 = True
        Else
            ToolStripButtonEditNew.Visible = False
            ToolStripButtonEditSave.Visible = False
            ToolStripButtonEditVertex.Visible = False
            ToolStripButtonEditTable.Visible = False

        End If
    End Sub

    Private Sub ToolStripButtonEditSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditSave.Click

        'if necessary create subfeaturearrays
        Dim Step1 As Integer = VectorMaps(VectorMapIndexBeingEdited).NumFeatures
        ' Each feature is rebuilt as one subfeature: row k, column 1 gets the feature's vertex
        ' count and offset 1 (the part starts at the feature's first vertex). The arrays are set
        ' to Nothing first because ReDim Preserve may only change the last dimension of an
        ' existing array, while a Nothing array can take any shape. With NumFeatures = 3 both
        ' arrays become (0 To 3, 0 To 1), and only rows 1 to 3 of column 1 are filled.
        VectorMaps(VectorMapIndexBeingEdited).featureSubFeatureNumVertices = Nothing
        VectorMaps(VectorMapIndexBeingEdited).featureSubFeatureIndex = Nothing

        ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).featureSubFeatureNumVertices(Step1, 1)
        ReDim Preserve VectorMaps(VectorMapIndexBeingEdited).featureSubFeatureIndex(Step1, 1)

        For k As Integer = 1 To Step1
            VectorMaps(VectorMapIndexBeingEdited).featureSubFeatureNumVertices(k, 1) = VectorMaps(VectorMapIndexBeingEdited).featureNumberOfVertices(k)
            VectorMaps(VectorMapIndexBeingEdited).featureSubFeatureIndex(k, 1) = 1
        Next

        ' When the identify form reports an edited data table, its copy of the whole map set
        ' replaces the entry being edited, not just the table.
        If IdentifyForm.DataTableChanged Then
            VectorMaps(VectorMapIndexBeingEdited) = IdentifyForm.ActiveMapSet
        End If

        ' A map without an attribute table gets one built from its feature names, with columns
        ' Prim_ID and Sec_ID. Element 0 of ColumnHeader is left unset, following the one-based
        ' convention.
        If IsNothing(VectorMaps(VectorMapIndexBeingEdited).MapDataTable) Then
            Dim ColumnHeader(2) As String
            ColumnHeader(1) = "Prim_ID"
            ColumnHeader(2) = "Sec_ID"
            VectorMaps(VectorMapIndexBeingEdited).MapDataTable = MapIO.ReadDataTables.ReadColRowArrayToDataTable( _
                            VectorMaps(VectorMapIndexBeingEdited).Featurenames, ColumnHeader, False)
        End If

        ' The shapefile is written on a separate STA thread, so the click handler returns without
        ' waiting. ApartmentState has to be set before Start, because it cannot be changed once
        ' the thread runs.
        Dim SaveVectorThread As New Threading.Thread(AddressOf SaveNewVectorFileLastPart)
        SaveVectorThread.ApartmentState = Threading.ApartmentState.STA
        SaveVectorThread.Start()

    End Sub

    ''' <summary>
    ''' Writes the edited map to its shapefile; runs on the thread started by the save button.
    ''' </summary>
    Private Sub SaveNewVectorFileLastPart()
        ' VectorMaps and VectorMapIndexBeingEdited are read when the thread runs, not when it was
        ' started. A change to either before the write reaches this line changes what is saved.
        MapIO.WriteShapefile(VectorMaps(VectorMapIndexBeingEdited), VectorMaps(VectorMapIndexBeingEdited).MapFileName)
    End Sub

    Private Sub ToolStripButtonNewVectorFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonNewVectorFile.Click
        Dim frmVectorMopen As New frmSelectVectorMapForDisplay
        Dim frmVectorClass As New frmViewVectorClassesMap
        Dim frmNewVector As New frmNewVectorFile
        Dim VectorInitMapset As VectorMapSet
        ' The file name is read from the dialog whatever result it returned.
        Dim DialogResult As Integer = frmNewVector.ShowDialog

        VectorInitMapset.MapFileName = frmNewVector.txtOutputFileName.Text
        ' FileNameRef is the output name with no folder or extension: a path ending in roads.shp
        ' gives roads.
        VectorInitMapset.FileNameRef = Path.GetFileNameWithoutExtension(frmNewVector.txtOutputFileName.Text)
        GiveMapSetUniColor(VectorInitMapset, 0, 255, 255, 255, 255, 0, 0, 0, 2, 5, 1)
        ' The single category covers the value range 1 to 1 and draws points as squares. This fits
        ' EditValue_1 starting at 1 below.
        VectorInitMapset.MapGraphics(1).FromValue = 1
        VectorInitMapset.MapGraphics(1).ToValue = 1
        VectorInitMapset.MapGraphics(1).PointSymbol_Type = PointSymbolType.Square

        ' Editing is switched on in code. Setting Checked raises CheckedChanged, which shows the
        ' new, save and vertex buttons.
        EditingVectorMap = True
        ToolStripButtonStartEditing.Checked = True
        ToolStripButtonEditNew.Checked = True
        AutoIncrementEditValue1 = True
        AutoIncrementEditValue2 = True
        EditValue_1 = 1

        ' The loader appends the one new layer, and the edits go into it.
        LoadUniClassVectorMap(Me, VectorInitMapset.MapFileName, VectorInitMapset.MapGraphics(1))
        VectorMapIndexBeingEdited = NumberOfVectorMaps
        PictureBox1.Refresh()
    End Sub

    Private Sub SetImageListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetImageListToolStripMenuItem.Click

        Dim GraphImagesListForm As New frmListBuilder
        ' An in-memory list takes priority over the list file. The file is offered only if it
        ' exists on disk.
        If Not IsNothing(GraphImagesListArray) Then
            GraphImagesListForm.OpenWithArray = GraphImagesListArray
        Else
            If File.Exists(GraphImagesListFile) Then
                GraphImagesListForm.OpenWithFile = GraphImagesListFile
            End If
        End If
        GraphImagesListForm.ShowDialog()
        ' Both the file name and the array are taken back from the form after the dialog closes,
        ' whatever button closed it.
        GraphImagesListFile = GraphImagesListForm.filename
        GraphImagesListArray = GraphImagesListForm.listarray
    End Sub

    Private Sub ToolStripButtonEditVertex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditVertex.Click
        ' The vertex, new-feature and table buttons act as one exclusive mode: checking one
        ' unchecks the other two. Unchecking does not change the others.
        If ToolStripButtonEditVertex.Checked = True Then
            ToolStripButtonEditTable.Checked = False
            ToolStripButtonEditNew.Checked = False
        End If
    End Sub

    Private Sub ToolStripButtonEditNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditNew.Click
        If ToolStripButtonEditNew.Checked = True Then
            ToolStripButtonEditTable.Checked = False
            ToolStripButtonEditVertex.Checked = False

            'if we are editing a vector maps; we want to add features to it
            If MapDisplayDataType(SelectedMap) = DisplayDataType.VectorMap Then 'vector map
                VectorMapIndexBeingEdited = MapDisplayIndex(SelectedMap)

                Dim NumberOfFeatures As Integer = VectorMaps(VectorMapIndexBeingEdited).NumFeatures
                ' FeatureComplete covers indices 0 to NumberOfFeatures, and every existing feature
                ' is marked complete. With 4 features the array is 0..4, all True, and
                ' FeatureIndexBeingEdited is 4.
                ReDim FeatureComplete(NumberOfFeatures)
                FeatureIndexBeingEdited = NumberOfFeatures
                For i As Integer = 0 To NumberOfFeatures
                    FeatureComplete(i) = True
                Next

            End If

        End If
    End Sub

    Private Sub ToolStripButtonEditTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonEditTable.Click
        ' Same exclusive switching as the vertex and new-feature buttons.
        If ToolStripButtonEditTable.Checked = True Then
            ToolStripButtonEditNew.Checked = False
            ToolStripButtonEditVertex.Checked = False
        End If
    End Sub

    Private Sub ChangeLegendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeLegendToolStripMenuItem.Click

        ' Only raster layers are handled; choosing this on a vector layer does nothing.
        If MapDisplayDataType(ClickedMap) = DisplayDataType.Image Then 'then a raster map, not vector
            Dim frmRasteropen As New frmSelectRasterImageForDisplay
            frmRasteropen.txtRasterFile.Text = RasterMaps(MapDisplayIndex(ClickedMap)).MapFile
            frmRasteropen.ColorTableName = RasterMaps(MapDisplayIndex(ClickedMap)).ColourTableFile
            frmRasteropen.txtColorTable.Text = RasterMaps(MapDisplayIndex(ClickedMap)).ColourTableFile
            ' The raster file is fixed, so only the colour settings can change. The browse
            ' controls are disabled, and the colour table editor is offered.
            frmRasteropen.txtRasterFile.Enabled = False
            frmRasteropen.btnbrowseRaster.Enabled = False
            frmRasteropen.btnEditColorTable.Visible = True
            frmRasteropen.CatGraphics = RasterMaps(MapDisplayIndex(ClickedMap)).MapGraphics

            If frmRasteropen.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Three sources, in this order: graphics edited in the dialog, then a named colour
                ' table file, then a colour ramp with a classification code and class count. The
                ' classification code is the combo index plus 1.
                If frmRasteropen.ColorTableWasEdited = True Then
                    RasterMaps(MapDisplayIndex(ClickedMap)).MapGraphics = frmRasteropen.CatGraphics
                Else
                    If frmRasteropen.ColorTableName <> "" Then
                        RasterMaps(MapDisplayIndex(ClickedMap)).MapGraphics = ReadColorTableToCatGraphics(frmRasteropen.ColorTableName)
                    Else
                        ReadColorRampToRasterMapSet(RasterMaps(MapDisplayIndex(ClickedMap)), _
                                            frmRasteropen.ColorRamp, _
                                            frmRasteropen.cmbClassification.SelectedIndex + 1, _
                                            frmRasteropen.NumColorClasses)
                    End If
                End If

                ' The layer's screen image is rebuilt from the new graphics before the picture box
                ' repaints.
                Put_image_On_Screen_Process0(Me, MapDisplayIndex(ClickedMap), True)

                PictureBox1.Refresh()
            End If

        End If

    End Sub

    Private Sub frmFreeImageMapDisplay_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''
    Private Sub ToolStripButtonZoomExtent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoomExtent.Click

        ' When the legend is wider than the picture box, no map area is left, and the handler does
        ' nothing.
        If PictureBox1.Width - LegendWidth < 0 Then
            'getting a Windows generated error
        Else

            Dim z As Double = 1.0
            Dim zoomx, zoomy As Double
            Dim scalex, scaley As Double

            If ShowLegend = True Then
                ZoomParameters.AvailableWidth = PictureBox1.Width - LegendWidth
            Else
                ZoomParameters.AvailableWidth = PictureBox1.Width
            End If

            ' The legend occupies the strip from the right edge of the map area to the right edge
            ' of the picture box.
            LegendMinX = ZoomParameters.AvailableWidth
            LegendMaxX = PictureBox1.Width

            If ShowMapTitle Then
                MapTitleHeight = GetMapTitleHeight(Me)
                ZoomParameters.AvailableHeight = PictureBox1.Height - MapTitleHeight
            Else
                ZoomParameters.AvailableHeight = PictureBox1.Height
            End If

            ' The ratio is taken along whichever dimension changed more since the previous fit.
            ' The extent calculation below does not use it.
            If Math.Abs(ZoomParameters.PreviousAvailableWidth - ZoomParameters.AvailableWidth) < _
                            Math.Abs(ZoomParameters.PreviousAvailableHeight - ZoomParameters.AvailableHeight) Then
                z = ZoomParameters.AvailableWidth / ZoomParameters.PreviousAvailableWidth
            Else
                z = ZoomParameters.AvailableHeight / ZoomParameters.PreviousAvailableHeight
            End If

            ''find extent of raster maps and vector maps.
            Dim RightMapX As Double = Double.MinValue
            Dim UpperMapY As Double = Double.MinValue
            Dim LeftMapX As Double = Double.MaxValue
            Dim LowerMapY As Double = Double.MaxValue

            ' Maps are numbered from 1, so an upper bound of 0 means no raster is loaded. The same
            ' rule holds for vector maps below.
            If Not IsNothing(RasterMaps) AndAlso RasterMaps.GetUpperBound(0) > 0 Then

                For ThisMap As Integer = 1 To RasterMaps.GetUpperBound(0)

                    ' A raster's MapUL and MapLR are its outer cell centres; its extent runs half a
                    ' cell further, to the outer cell edges.
                    If RasterMaps(ThisMap).MapLR.X + RasterMaps(ThisMap).ImageHdr.xdim / 2 >= RightMapX Then
                        RightMapX = RasterMaps(ThisMap).MapLR.X + RasterMaps(ThisMap).ImageHdr.xdim / 2
                    End If

                    If RasterMaps(ThisMap).MapUL.Y + RasterMaps(ThisMap).ImageHdr.ydim / 2 >= UpperMapY Then
                        UpperMapY = RasterMaps(ThisMap).MapUL.Y + RasterMaps(ThisMap).ImageHdr.ydim / 2
                    End If

                    If RasterMaps(ThisMap).MapUL.X - RasterMaps(ThisMap).ImageHdr.xdim / 2 <= LeftMapX Then
                        LeftMapX = RasterMaps(ThisMap).MapUL.X - RasterMaps(ThisMap).ImageHdr.xdim / 2
                    End If

                    If RasterMaps(ThisMap).MapLR.Y - RasterMaps(ThisMap).ImageHdr.ydim / 2 <= LowerMapY Then
                        LowerMapY = RasterMaps(ThisMap).MapLR.Y - RasterMaps(ThisMap).ImageHdr.ydim / 2
                    End If

                Next

            End If

            ' Vector extents are used as stored, with no half-cell padding, and widen the box
            ' found for the rasters.
            If Not IsNothing(VectorMaps) AndAlso VectorMaps.GetUpperBound(0) > 0 Then

                For ThisMap As Integer = 1 To VectorMaps.GetUpperBound(0)

                    If VectorMaps(ThisMap).MapLR.X >= RightMapX Then
                        RightMapX = VectorMaps(ThisMap).MapLR.X
                    End If

                    If VectorMaps(ThisMap).MapUL.Y >= UpperMapY Then
                        UpperMapY = VectorMaps(ThisMap).MapUL.Y
                    End If

                    If VectorMaps(ThisMap).MapUL.X <= LeftMapX Then
                        LeftMapX = VectorMaps(ThisMap).MapUL.X
                    End If

                    If VectorMaps(ThisMap).MapLR.Y <= LowerMapY Then
                        LowerMapY = VectorMaps(ThisMap).MapLR.Y
                    End If

                Next

            End If

            ' The available width and height are set again as above, so they hold even though the
            ' extent search does not depend on them.
            If ShowLegend = True Then
                ZoomParameters.AvailableWidth = PictureBox1.Width - LegendWidth
            Else
                ZoomParameters.AvailableWidth = PictureBox1.Width
            End If

            If ShowMapTitle Then
                MapTitleHeight = GetMapTitleHeight(Me)
                ZoomParameters.AvailableHeight = PictureBox1.Height - MapTitleHeight
            Else
                ZoomParameters.AvailableHeight = PictureBox1.Height
            End If

            ZoomParameters.ZoomXlrGeo = CSng(RightMapX)
            ZoomParameters.ZoomYulGeo = CSng(UpperMapY)
            ZoomParameters.ZoomXulGeo = CSng(LeftMapX)
            ZoomParameters.ZoomYlrGeo = CSng(LowerMapY)

            '--------------------------------------
            zoomx = ZoomParameters.ZoomXlrGeo - ZoomParameters.ZoomXulGeo
            zoomy = ZoomParameters.ZoomYulGeo - ZoomParameters.ZoomYlrGeo
            scalex = ZoomParameters.AvailableWidth / zoomx
            ' scaley is the pixel height the full extent would need if fitted to the available
            ' width. When that is at least the available height, the height limits the fit.
            scaley = scalex * zoomy

            ' For example, 800 x 500 pixels with an extent 100 wide and 80 high gives scalex 8 and
            ' scaley 640. Height limits: ZoomFactor = 500/80 = 6.25, and the window runs in x from
            ' the left edge to left + 800/6.25 = left + 128.
            If scaley >= ZoomParameters.AvailableHeight Then
                ZoomParameters.WindowZoomULyGeo = ZoomParameters.ZoomYulGeo
                ZoomParameters.WindowZoomLRyGeo = ZoomParameters.ZoomYlrGeo
                ZoomParameters.ZoomFactor = ZoomParameters.AvailableHeight / _
                                        (ZoomParameters.WindowZoomULyGeo - ZoomParameters.WindowZoomLRyGeo)
                ZoomParameters.WindowZoomULxGeo = ZoomParameters.ZoomXulGeo
                ZoomParameters.WindowZoomLRxGeo = ZoomParameters.ZoomXulGeo + (ZoomParameters.AvailableWidth / ZoomParameters.ZoomFactor)
            Else
                ' Width limits here. For example, 800 x 500 pixels with an extent 100 wide and 50
                ' high gives ZoomFactor = 800/100 = 8, and the window runs down from the top edge
                ' to top - 500/8 = top - 62.5.
                ZoomParameters.WindowZoomULxGeo = ZoomParameters.ZoomXulGeo
                ZoomParameters.WindowZoomLRxGeo = ZoomParameters.ZoomXlrGeo
                ZoomParameters.ZoomFactor = ZoomParameters.AvailableWidth / _
                                        (ZoomParameters.WindowZoomLRxGeo - ZoomParameters.WindowZoomULxGeo)
                ZoomParameters.WindowZoomULyGeo = ZoomParameters.ZoomYulGeo
                ZoomParameters.WindowZoomLRyGeo = ZoomParameters.ZoomYulGeo - (ZoomParameters.AvailableHeight / ZoomParameters.ZoomFactor)
            End If

            ' The screen corner coordinates are derived from the new geographic window. The result
            ' is then checked and stored back into ZoomParameters before painting.
            CalcZoomXY_ULandLRfromGeo(ZoomParameters)

            ZoomParameters = checkFreeZoomParams(Me)
            PictureBox1.Refresh()

        End If

    End Sub


    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        ' A zoom rectangle is applied only on release after the first click, and only when it is
        ' more than 5 pixels in both width and height. A smaller drag leaves the first-click state
        ' set.
        If ZoomRectActive = True Then
            If zoomrectFirstClick Then
                If zoomrect.Width > 5 And zoomrect.Height > 5 Then
                    zoomrectFirstClick = False
                    zoomrectSecondClick = False
                    CheckFreeMouseDownForZoom(e, Me)
                    PictureBox1.Refresh()
                End If
            End If
        End If
        ' In vertex-edit mode, releasing the mouse clears the found-vertex state, so the next
        ' press has to find a vertex again.
        If ToolStripButtonStartEditing.Checked And _
                   ToolStripButtonEditVertex.Checked Then
            VertexFound = False
            VertexIndexToEdit = -99999
        End If
    End Sub


    Private Sub ToolStripButtonZoomPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoomPrevious.Click
        ' History slot 0 is not used. From index 2, Previous moves to 1. At index 1 the button is
        ' disabled instead of stepping.
        If ZoomHistoryIndex - 1 > 0 Then
            ToolStripButtonZoomNext.Enabled = True
            ZoomHistoryIndex = ZoomHistoryIndex - 1
            ZoomParameters.ZoomXulGeo = ZoomHistoryUL(ZoomHistoryIndex).X
            ZoomParameters.ZoomYulGeo = ZoomHistoryUL(ZoomHistoryIndex).Y
            ZoomParameters.ZoomXlrGeo = ZoomHistoryLR(ZoomHistoryIndex).X
            ZoomParameters.ZoomYlrGeo = ZoomHistoryLR(ZoomHistoryIndex).Y
            ' Only the geographic corners come from history. The rest of the view is rebuilt from
            ' them before the repaint.
            CalculateFreeZoomHistory(Me)

            PictureBox1.Refresh()
        Else
            ToolStripButtonZoomPrevious.Enabled = False

        End If
    End Sub

    Private Sub ToolStripButtonZoomNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonZoomNext.Click
        ' Steps forward to the last stored entry, then disables itself on the next click past the
        ' end.
        If ZoomHistoryIndex + 1 <= ZoomHistoryUL.GetUpperBound(0) Then
            ToolStripButtonZoomPrevious.Enabled = True
            ZoomHistoryIndex = ZoomHistoryIndex + 1

            ZoomParameters.ZoomXulGeo = ZoomHistoryUL(ZoomHistoryIndex).X
            ZoomParameters.ZoomYulGeo = ZoomHistoryUL(ZoomHistoryIndex).Y
            ZoomParameters.ZoomXlrGeo = ZoomHistoryLR(ZoomHistoryIndex).X
            ZoomParameters.ZoomYlrGeo = ZoomHistoryLR(ZoomHistoryIndex).Y
            CalculateFreeZoomHistory(Me)
            PictureBox1.Refresh()
        Else
            ToolStripButtonZoomNext.Enabled = False

        End If
    End Sub

    Private Sub ToolButtonRasterStartEditingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolButtonRasterStartEditingToolStripMenuItem.Click

        ' SelectedMap 0 means no layer is selected. Editing needs a selected raster image layer.
        If SelectedMap <> 0 AndAlso MapDisplayDataType(SelectedMap) = DisplayDataType.Image Then 'raster map
            ' The menu text holds the editing state. Each click swaps the text and sets
            ' IsEditingRaster to match.
            If ToolButtonRasterStartEditingToolStripMenuItem.Text = "Start Editing Raster" Then
                ToolButtonRasterStartEditingToolStripMenuItem.Text = "Stop Editing Raster"
                IsEditingRaster = True

                Dim frmEdRaster As New frmEditRaster
                ' A brush size of 0 means no earlier settings, so the dialog keeps its own
                ' defaults. Otherwise the last value and brush size are shown.
                If Not RasterEditBrushSize = 0 Then
                    frmEdRaster.txtEditValue.Text = CStr(RasterEditValue)
                    frmEdRaster.txtBrushSize.Text = CStr(RasterEditBrushSize)
                    frmEdRaster.HScrollBar1.Value = RasterEditBrushSize
                End If

                If frmEdRaster.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    RasterEditBrushSize = frmEdRaster.EditBrushSize
                    RasterEditValue = frmEdRaster.EditValue

                    'set brush color for drawing
                    Dim ThisCatG() As CategoryGraphics = RasterMaps(MapDisplayIndex(SelectedMap)).MapGraphics
                    ' The brush takes the fill colour of the first category whose From..To range
                    ' contains the edit value. If no category matches, the brush keeps its
                    ' previous colour.
                    For K As Integer = 1 To RasterMaps(MapDisplayIndex(SelectedMap)).MapGraphics.GetUpperBound(0)
                        If RasterEditValue >= ThisCatG(K).FromValue And _
                                    RasterEditValue <= ThisCatG(K).ToValue Then

                            RasterEditColor = Color.FromArgb(255, ThisCatG(K).FillRed, ThisCatG(K).FillGreen, ThisCatG(K).FillBlue)
                            RasterEditBrush.Color = RasterEditColor
                            Exit For
                        End If
                    Next
                End If
            Else
                ToolButtonRasterStartEditingToolStripMenuItem.Text = "Start Editing Raster"
                IsEditingRaster = False
            End If
        Else
            ' Without a raster selection, the text, flag and check mark are all reset to the
            ' not-editing state.
            MsgBox("Please select a raster image file before editing", MsgBoxStyle.Exclamation)
            ToolButtonRasterStartEditingToolStripMenuItem.Text = "Start Editing Raster"
            IsEditingRaster = False
            ToolButtonRasterStartEditingToolStripMenuItem.Checked = False
        End If

    End Sub


    Private Sub ToolButtonRasterChangeEditValueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolButtonRasterChangeEditValueToolStripMenuItem.Click

        ' Uses the same dialog as starting edits, but leaves the editing on or off state alone and
        ' changes only the value, brush size and brush colour.
        Dim frmEdRaster As New frmEditRaster
        If Not RasterEditBrushSize = 0 Then
            frmEdRaster.txtEditValue.Text = CStr(RasterEditValue)
            frmEdRaster.txtBrushSize.Text = CStr(RasterEditBrushSize)
            frmEdRaster.HScrollBar1.Value = RasterEditBrushSize
        End If

        If frmEdRaster.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            RasterEditBrushSize = frmEdRaster.EditBrushSize
            RasterEditValue = frmEdRaster.EditValue

            'set brush color for drawing
            Dim ThisCatG() As CategoryGraphics = RasterMaps(MapDisplayIndex(SelectedMap)).MapGraphics
            ' The colour is looked up in the selected layer's categories, and the first range that
            ' contains the value wins. For example, value 3 with categories 1..2 and 3..5 takes
            ' the colour of 3..5.
            For K As Integer = 1 To RasterMaps(MapDisplayIndex(SelectedMap)).MapGraphics.GetUpperBound(0)
                If RasterEditValue >= ThisCatG(K).FromValue And _
                            RasterEditValue <= ThisCatG(K).ToValue Then

                    RasterEditColor = Color.FromArgb(255, ThisCatG(K).FillRed, ThisCatG(K).FillGreen, ThisCatG(K).FillBlue)
                    RasterEditBrush.Color = RasterEditColor
                    Exit For
                End If
            Next
        End If
    End Sub

End Class
