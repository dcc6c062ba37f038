' Holds the viewer form's handlers for saving edited rasters, loading dropped files, the legend's
' context menu (reordering, hiding, labels), adding a graduated vector layer and switching vector
' editing on and off. Layers live in VectorMaps and RasterMaps. The parallel arrays
' MapDisplayIndex, MapDisplayDataType and MapIsHidden are indexed by display position and say
' which layer, of which type, sits there; ResetViewerMaps leaves position 0 empty, so the first
' layer added goes to position 1. ClickedMap and SelectedMap pick the display position a menu
' command acts on, and handlers finish with PictureBox1.Refresh so the map redraws.
Imports gisfunctions
Imports gisfunctions.gisTypes

Partial Public Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form

    ' Editing variables


#Region "editing"

#Region "raster"
    ''' <summary>
    ''' Writes the selected raster's in-memory values back over its own file, using the header
    ''' loaded with the layer rather than one rebuilt from the array.
    ''' </summary>
    Private Sub ToolButtonRasterSaveEditsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolButtonRasterSaveEditsToolStripMenuItem.Click
        Dim bilFileName As String
        Dim hdr As BilHeader

        Dim byt() As Byte
        Dim shrt() As Short
        Dim intgr() As Integer
        Dim lng() As Long
        Dim sngl() As Single
        Dim dbl() As Double
        ' Both checks must pass; a vector layer or a viewer not in raster editing makes the click
        ' do nothing.
        If IsEditingRaster Then
            If Me.MapDisplayDataType(SelectedMap) = DisplayDataType.Image Then
                bilFileName = RasterMaps(MapDisplayIndex(SelectedMap)).MapFile
                hdr = Me.RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr
                ' The layer's in-memory data type picks which of its 2D arrays holds the edited
                ' values; a type not listed here writes nothing.
                Select Case Me.RasterMaps(MapDisplayIndex(SelectedMap)).RasterDataType
                    Case GisTypes.ImageDataType.byteImage
                        ' The grid is flattened to one dimension before writing, since the writer
                        ' takes a 1D array plus the header describing its rows and columns.
                        byt = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray)
                        MapIO.writeArrayToBilFile(bilFileName, byt, hdr)
                    Case GisTypes.ImageDataType.shortInt
                        shrt = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray)
                        MapIO.writeArrayToBilFile(bilFileName, shrt, hdr)
                    Case GisTypes.ImageDataType.longInt
                        intgr = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray)
                        MapIO.writeArrayToBilFile(bilFileName, intgr, hdr)
                    Case GisTypes.ImageDataType.veryLongInt
                        lng = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).LongArray)
                        MapIO.writeArrayToBilFile(bilFileName, lng, hdr)
                    Case GisTypes.ImageDataType.singleReal
                        sngl = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray)
                        MapIO.writeArrayToBilFile(bilFileName, sngl, hdr)
                    Case GisTypes.ImageDataType.doubleReal
                        dbl = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray)
                        MapIO.writeArrayToBilFile(bilFileName, dbl, hdr)

                End Select
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the selected raster's edited values to a new file chosen by the user, then re-reads
    ''' the layer from its original file and can optionally load the new file into the view.
    ''' </summary>
    Private Sub ToolButtonRasterSaveEditsAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolButtonRasterSaveEditsAsToolStripMenuItem.Click
        Dim indx As Integer

        Dim newFileName As String
        Dim oldFileName As String
        Dim NewName As String
        Dim Extension As String
        Dim FileNameOnly As String
        Dim OnlyName As String
        Dim ex As Exception
        Dim seq As Integer
        Dim path As String
        Dim byt() As Byte
        Dim shrt() As Short
        Dim intgr() As Integer
        Dim lng() As Long
        Dim sngl() As Single
        Dim dbl() As Double
        Dim AddToView As MsgBoxResult

        Dim dataLayerComment As String
        Dim imageHeader As BilHeader

        If IsEditingRaster Then
            If Me.MapDisplayDataType(SelectedMap) = DisplayDataType.Image Then
                ' The suggested name starts from the layer's current file, in the same folder.
                newFileName = RasterMaps(MapDisplayIndex(SelectedMap)).MapFile
                path = System.IO.Path.GetDirectoryName(newFileName)
                ' The separator is appended so the folder can be joined to the file name by plain
                ' concatenation.
                If path.EndsWith("\") = False Then
                    path = path & "\"
                End If
                OnlyName = System.IO.Path.GetFileNameWithoutExtension(newFileName)
                ' Takes the last three characters as a sequence number. For example, "rain005"
                ' gives base "rain" and seq 5. A name of three characters or fewer gives an empty base.
                FileNameOnly = Strings.Left(OnlyName, Math.Max(Len(OnlyName) - 3, 0))
                Extension = System.IO.Path.GetExtension(RasterMaps(MapDisplayIndex(SelectedMap)).MapFile)
                'for cases where the file name has no sequence number
                Try
                    ' CInt throws when the last three characters are not a number, so "data" (last
                    ' three "ata") makes the whole name the base.
                    seq = CInt(Strings.Right(OnlyName, 3))
                Catch ex
                    FileNameOnly = OnlyName
                    seq = 1
                End Try
                Dim t As Integer
                ' Tries t = 1 to 999, each formatted by justify3digitstr, and takes the first name
                ' not on disk. The parsed seq is not used here, so "rain005.bil" is offered the
                ' lowest free number, not 6. If all 999 names exist, the layer's own file name
                ' stays as the suggestion.
                For t = 1 To 999
                    NewName = path & FileNameOnly & ProgrammingUtilities.justify3digitstr(t) & Extension
                    If Not System.IO.File.Exists(NewName) Then
                        newFileName = NewName
                        Exit For
                    End If
                Next t

                ' The header, the original file name and the layer slot are captured before the
                ' dialog opens; indx is the slot re-read below.
                imageHeader = RasterMaps(MapDisplayIndex(SelectedMap)).ImageHdr
                oldFileName = RasterMaps(MapDisplayIndex(SelectedMap)).MapFile
                indx = MapDisplayIndex(SelectedMap)

                SaveFileDialog1.FileName = newFileName
                SaveFileDialog1.InitialDirectory = System.IO.Path.GetDirectoryName(newFileName)
                SaveFileDialog1.Filter = "Bil files (*.bil)|*.bil|All files (*.*)|*.*"
                ' The user may type a name that does not exist yet.
                SaveFileDialog1.CheckFileExists = False
                If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                    newFileName = SaveFileDialog1.FileName
                    ' Records the path actually written, as the form-level value other code of the
                    ' form can read.
                    EditedImageSavedAsName = newFileName
                    ' Same type switch as the plain save, but the target is the chosen path and
                    ' the header is the one captured before the dialog.
                    Select Case Me.RasterMaps(MapDisplayIndex(SelectedMap)).RasterDataType
                        Case GisTypes.ImageDataType.byteImage
                            byt = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).ByteArray)
                            MapIO.writeArrayToBilFile(newFileName, byt, imageHeader)
                        Case GisTypes.ImageDataType.shortInt
                            shrt = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).ShortArray)
                            MapIO.writeArrayToBilFile(newFileName, shrt, imageHeader)
                        Case GisTypes.ImageDataType.longInt
                            intgr = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).IntegerArray)
                            MapIO.writeArrayToBilFile(newFileName, intgr, imageHeader)
                        Case GisTypes.ImageDataType.veryLongInt
                            lng = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).LongArray)
                            MapIO.writeArrayToBilFile(newFileName, lng, imageHeader)
                        Case GisTypes.ImageDataType.singleReal
                            sngl = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).SingleArray)
                            MapIO.writeArrayToBilFile(newFileName, sngl, imageHeader)
                        Case GisTypes.ImageDataType.doubleReal
                            dbl = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(RasterMaps(MapDisplayIndex(SelectedMap)).DoubleArray)
                            MapIO.writeArrayToBilFile(newFileName, dbl, imageHeader)
                    End Select
                    ' After writing, the layer's arrays are re-read from the original file, so the
                    ' layer again holds that file's content, while the edited values exist in the
                    ' new file. The header's nbits picks the type and array: 1 and 8 go to the
                    ' byte array, 16 to short, 32 to the longInt (Integer) array, 33 to single and
                    ' 64 to the veryLongInt (Long) array. Any other value leaves the arrays as
                    ' they were.
                    Dim nbits As Integer = imageHeader.nbits

                    If nbits = 1 Then
                        Me.RasterMaps(indx).RasterDataType = GisTypes.ImageDataType.byteImage
                        ' A 1-bit file also goes into the byte array; the bil reader is given the
                        ' extra True argument for this case.
                        MapIO.ReadBilImageTo2DArray(oldFileName, Me.RasterMaps(indx).ByteArray, True)
                    ElseIf nbits = 8 Then
                        ' For 8 bits, a ".bil" extension in any case uses the bil reader; every
                        ' other extension uses ReadWindispImageTo2DArray.
                        If System.IO.Path.GetExtension(oldFileName).ToLower = ".bil" Then
                            Me.RasterMaps(indx).RasterDataType = GisTypes.ImageDataType.byteImage
                            MapIO.ReadBilImageTo2DArray(oldFileName, Me.RasterMaps(indx).ByteArray)
                        Else
                            Me.RasterMaps(indx).RasterDataType = GisTypes.ImageDataType.byteImage
                            MapIO.ReadWindispImageTo2DArray(oldFileName, Me.RasterMaps(indx).ByteArray)
                        End If

                    ElseIf nbits = 16 Then
                        Me.RasterMaps(indx).RasterDataType = GisTypes.ImageDataType.shortInt
                        MapIO.ReadBilImageTo2DArray(oldFileName, Me.RasterMaps(indx).ShortArray)
                    ElseIf nbits = 32 Then
                        Me.RasterMaps(indx).RasterDataType = GisTypes.ImageDataType.longInt
                        MapIO.ReadBilImageTo2DArray(oldFileName, Me.RasterMaps(indx).IntegerArray)
                    ElseIf nbits = 33 Then
                        Me.RasterMaps(indx).RasterDataType = GisTypes.ImageDataType.singleReal
                        MapIO.ReadFloatImageTo2D_FloatArray(oldFileName, Me.RasterMaps(indx).SingleArray)
                    ElseIf nbits = 64 Then
                        Me.RasterMaps(indx).RasterDataType = GisTypes.ImageDataType.veryLongInt
                        MapIO.ReadBilImageTo2DArray(oldFileName, Me.RasterMaps(indx).LongArray)
                    End If
                    ' Redraws slot indx from the arrays just reloaded.
                    RasterDisplayFunctions.Put_image_On_Screen_Process0(Me, indx, False)

                    ' Answering Yes loads the new file into the same layer's MapGraphics, passing
                    ' the current zoom window's corner coordinates. Answering No leaves the new
                    ' file only on disk.
                    AddToView = MsgBox("Add file to view?", MsgBoxStyle.YesNo)
                    If AddToView = MsgBoxResult.Yes Then

                        dataLayerComment = RasterMaps(indx).ColourTableFile
                        GraphicFuncsFree.LoadImage2(RasterMaps(indx).MapGraphics, Me, newFileName, 1, Me.ZoomParameters.ZoomXulGeo, Me.ZoomParameters.ZoomYulGeo, _
                                              Me.ZoomParameters.ZoomXlrGeo, Me.ZoomParameters.ZoomYlrGeo)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only sets the drop effect. Dropped files are loaded in the DragDrop handler.
    ''' </summary>
    Private Sub frmFreeImageMapDisplay_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter

        ' Any file drop is accepted here whatever its extension; unsupported types are ignored
        ' when the files are dropped.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If

    End Sub

    ''' <summary>
    ''' Loading happens here, when files are dropped on the form.
    ''' </summary>
    Private Sub frmFreeImageMapDisplay_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        Dim filename, ext As String
        Dim strarray() As String

        Dim success As Boolean

        Dim LoadedUniVectorMap As VectorMapSet
        Dim b As Bitmap
        Dim graphics2 As Graphics
        Dim imgType As ImageType
        Dim ext2 As String


        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only the first of several dropped files is loaded; the rest are ignored.
            strarray = e.Data.GetData(DataFormats.FileDrop)
            filename = strarray(0)
            ext = System.IO.Path.GetExtension(filename)
            ' The extension is lowercased so ".SHP" and ".shp" both match; extensions other than
            ' .shp and .bil fall through and load nothing.
            ext2 = ext.ToLower
            Select Case ext2
                Case ".shp"
                    success = False
                    success = LoadUniClassVectorMap(Me, filename)
                    If success Then
                        ' The new map set is taken to be the last one, at
                        ' VectorMaps(NumberOfVectorMaps), where the loader has placed it; the view
                        ' then zooms to its extent.
                        LoadedUniVectorMap = VectorMaps(NumberOfVectorMaps) 'the index of new map set
                        ZoomMapExtent(Me, LoadedUniVectorMap) 'apply zoom
                    End If
                Case ".bil"
                    ' Clears the picture before loading: the blank 10x10 bitmap is assigned first
                    ' and the old image is disposed only afterwards, so the PictureBox never
                    ' refers to a disposed image.
                    ContainsImage = False
                    b = New Bitmap(10, 10)
                    graphics2 = Graphics.FromImage(b)
                    graphics2.Dispose()
                    Dim oldImage As Image = Me.PictureBox1.Image
                    Me.PictureBox1.Image = b
                    If oldImage IsNot Nothing Then oldImage.Dispose()
                    imgType = gisTypes.ImageType.image

                    Dim CLRFile As String
                    Dim nclr As Integer

                    nclr = 1
                    ' Dropped rasters always get this fixed colour table name and nclr = 1, with
                    ' no user choice.
                    CLRFile = "Brown to Yellow to Green"
                    LoadImage2(CLRFile, Me, filename, imgType, nclr, 8, 0, 0, 0, 0)
                    Me.PictureBox1.Refresh()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Despite the item name, nothing is deleted: the clicked position swaps its layer index and
    ''' type with the position before it, moving the layer one place toward the start of the display
    ''' lists. For example, ClkMap = 3 swaps positions 2 and 3.
    ''' </summary>
    Private Sub ToolStripMenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDelete.Click
        Dim ClkMap As Integer
        Dim tempIndex, tempDataType As Integer
        ClkMap = ClickedMap
        With Me
            ' Position 1 has no position before it to swap with, so clicks there, or at 0, change
            ' nothing.
            If ClkMap > 1 Then
                tempIndex = .MapDisplayIndex(ClkMap - 1)
                tempDataType = .MapDisplayDataType(ClkMap - 1)
                .MapDisplayIndex(ClkMap - 1) = .MapDisplayIndex(ClkMap)
                .MapDisplayDataType(ClkMap - 1) = .MapDisplayDataType(ClkMap)
                .MapDisplayIndex(ClkMap) = tempIndex
                .MapDisplayDataType(ClkMap) = tempDataType
                .PictureBox1.Refresh()
            End If
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Toggles the hidden flag of the clicked display position only; the layer's data is untouched,
    ''' and the redraw applies the flag.
    ''' </summary>
    Private Sub ToolStripMenuItemHideMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHideMap.Click
        If Me.MapIsHidden(ClickedMap) Then
            Me.MapIsHidden(ClickedMap) = False
        Else
            MapIsHidden(ClickedMap) = True
        End If
        Me.PictureBox1.Refresh()
    End Sub

    ''' <summary>
    ''' Empties every layer list down to a single element at index 0 and zeroes the counters, so the
    ''' next add lands at index 1.
    ''' </summary>
    Public Sub ResetViewerMaps()
        ReDim VectorMaps(0)
        ReDim ShowLabel(0)
        ReDim RasterMaps(0)
        ReDim MapDisplayIndex(0)
        ReDim MapIsHidden(0)
        NumberOfImageMaps = 0
        NumberOfVectorMaps = 0
        TotalNumberOfMaps = 0
        Me.ShowMapTitle = True
    End Sub

    ''' <summary>
    ''' Appends a vector layer whose features are coloured by the values of one attribute column,
    ''' using the classes from a colour table file. The outline style is fixed to opaque black, 2
    ''' wide, for every class, and the point symbol size and type come from the caller.
    ''' </summary>
    Public Sub ReadGraduatedVectorMapToViewer(aVectorFile As String, aShapeFileColumn As String, clrFile As String, PointSymbolSize As Integer, PointSymbolType As Integer)
        Dim I As Integer
        Dim aMapSet As VectorMapSet

        MapIO.ReadVectorFileForDisplay(aMapSet, aVectorFile)

        Dim featureValues() As Double
        Dim indx, panelIndex As Integer

        ' One value is read per feature from the named column; the drawing code uses these values
        ' to pick each feature's colour class.
        featureValues = DataUtilities.ReadMapDataColumnToArray(aVectorFile, aShapeFileColumn, "", "", "", 0)

        aMapSet.FeatureValuesOfInterest = featureValues
        Dim lineColor As Color
        Dim lineAlpha As Integer
        Dim lineThickness As Integer

        lineColor = Color.Black
        lineAlpha = 255
        lineThickness = 2

        GraphicFuncsFree.ReadColortableToMapSetGraphics(aMapSet, clrFile)
        ' Overrides the line and point settings of every class the colour table created, leaving
        ' the fill colours from the table.
        For I = 0 To aMapSet.MapGraphics.GetUpperBound(0)
            aMapSet.MapGraphics(I).LineAlpha = lineAlpha
            aMapSet.MapGraphics(I).LineRed = lineColor.R
            aMapSet.MapGraphics(I).LineGreen = lineColor.G
            aMapSet.MapGraphics(I).LineBlue = lineColor.B
            aMapSet.MapGraphics(I).LineThickness = lineThickness
            aMapSet.MapGraphics(I).PointSize = PointSymbolSize
            aMapSet.MapGraphics(I).PointSymbol_Type = PointSymbolType
        Next I

        ' The new layer goes one past the current upper bound. Right after ResetViewerMaps the
        ' bound is 0, so the first layer lands at 1. ShowLabel grows in step so its indexes match
        ' VectorMaps.
        panelIndex = VectorMaps.GetUpperBound(0) + 1  '0 is base for first add
        ReDim Preserve VectorMaps(panelIndex) 'insert space for added one
        ReDim Preserve Me.ShowLabel(panelIndex)
        VectorMaps(panelIndex) = aMapSet
        indx = VectorMaps.GetUpperBound(0)
        VectorMaps(indx).MapFileName = aMapSet.MapFileName  'file added
        VectorMaps(indx).FileNameRef = aMapSet.FileNameRef

        If Not IsNothing(VectorMaps) Then
            ' Slot 0 is never used, so the upper bound equals the number of vector maps. For
            ' example, with two already loaded, the new one is at 3 and the count becomes 3.
            NumberOfVectorMaps = VectorMaps.GetUpperBound(0)

        Else
            NumberOfVectorMaps = 0 'no vector maps
        End If
        TotalNumberOfMaps = TotalNumberOfMaps + 1
        If NumberOfVectorMaps > 0 Then
            ' The three display arrays grow to the new total, and the last position is pointed at
            ' the new vector map before it is moved to the top of the legend.
            ReDim Preserve MapDisplayIndex(TotalNumberOfMaps)
            ReDim Preserve MapIsHidden(TotalNumberOfMaps)
            ReDim Preserve MapDisplayDataType(TotalNumberOfMaps)
            MapDisplayIndex(MapDisplayIndex.GetUpperBound(0)) = NumberOfVectorMaps 'index is 1 smaller than number
            MapDisplayDataType(MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap ' vector
            MoveLayerToTopOfLegend(Me, MapDisplayIndex.GetUpperBound(0))
            ' Then positions 1 through NumberOfVectorMaps are rewritten to vector maps 1, 2, 3 and
            ' so on, so after this loop those positions are in load order whatever
            ' MoveLayerToTopOfLegend did to them.
            For I = 1 To VectorMaps.GetUpperBound(0)
                MapDisplayIndex(I) = I 'index is 1 smaller than number
                MapDisplayDataType(I) = DisplayDataType.VectorMap ' vector
            Next I
        End If


    End Sub

    ''' <summary>
    ''' Toggles labels for the clicked vector layer. Turning them on asks for the field and font,
    ''' then computes a position and text for every feature. The menu text is one item shared by all
    ''' layers, so it shows the state set by the last click.
    ''' </summary>
    Private Sub ToolStripMenuItemShowLabels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemShowLabels.Click

        Dim I As Integer
        Dim labelColumn As String
        Dim frm As frmDefineLabels
        Dim pt As MapPoint

        If Me.MapDisplayDataType(ClickedMap) = DisplayDataType.VectorMap Then ' vector layer
            If ShowLabel(MapDisplayIndex(ClickedMap)) Then 'stop showing
                ShowLabel(MapDisplayIndex(ClickedMap)) = False
                VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.ShowLabel = False
                ToolStripMenuItemShowLabels.Text = "Show Labels"
            Else ' define labels
                frm = New frmDefineLabels
                frm.Fields = VectorMaps(MapDisplayIndex(ClickedMap)).MapDataTable ' pass data table
                ' A layer whose LabelLocations already exist has had labels defined before, so the
                ' dialog opens with those settings.
                If Not IsNothing(VectorMaps(MapDisplayIndex(ClickedMap)).LabelLocations) Then
                    frm.PreLoaded = True
                    frm.PreLoadingLabelInfo = VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo
                End If

                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.FontColor = frm.FontColor
                    ' The font size comes from the combo box text and is converted on assignment.
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.FontSize = frm.cmbFontSize.Text
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.FontType = frm.cmbFontName.Text
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.IsBold = frm.chkBold.Checked
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.IsItalic = frm.chkItalics.Checked
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.IsUnderLined = frm.chkUnderline.Checked
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.IsStrikeOut = frm.chkStrikeThrough.Checked
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.FontStyle = frm.FontStyle
                    VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.LabelFieldName = frm.FieldName

                    ' Both arrays are sized to NumFeatures; features are numbered from 1, so index
                    ' 0 is unused. Data table rows start at 0, hence Rows(I - 1).
                    ReDim VectorMaps(MapDisplayIndex(ClickedMap)).LabelLocations(2, VectorMaps(MapDisplayIndex(ClickedMap)).NumFeatures)
                    ReDim VectorMaps(MapDisplayIndex(ClickedMap)).Labels(VectorMaps(MapDisplayIndex(ClickedMap)).NumFeatures)
                    labelColumn = VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.LabelFieldName

                    For I = 1 To VectorMaps(MapDisplayIndex(ClickedMap)).NumFeatures
                        ' Point features are labelled at their own coordinates, polygons at their
                        ' centroid. Any other feature type gets no position or text, leaving the
                        ' zeroed location and an empty label.
                        If VectorMaps(MapDisplayIndex(ClickedMap)).MapFeaturesType = GisTypes.ShapeType.point Then

                            VectorMaps(MapDisplayIndex(ClickedMap)).LabelLocations(1, I) = VectorMaps(MapDisplayIndex(ClickedMap)).FeatureVertices(1, I)
                            VectorMaps(MapDisplayIndex(ClickedMap)).LabelLocations(2, I) = VectorMaps(MapDisplayIndex(ClickedMap)).FeatureVertices(2, I)
                            ' A null attribute leaves that feature's label as Nothing instead of
                            ' failing the conversion.
                            If Not IsDBNull(VectorMaps(MapDisplayIndex(ClickedMap)).MapDataTable.Rows(I - 1).Item(labelColumn)) Then

                                VectorMaps(MapDisplayIndex(ClickedMap)).Labels(I) = _
                                    VectorMaps(MapDisplayIndex(ClickedMap)).MapDataTable.Rows(I - 1).Item(labelColumn) 'rows index is I-1
                            End If

                        ElseIf VectorMaps(MapDisplayIndex(ClickedMap)).MapFeaturesType = GisTypes.ShapeType.polygon Then
                            pt = Topology.PolygonCentroid(VectorMaps(MapDisplayIndex(ClickedMap)), I)
                            VectorMaps(MapDisplayIndex(ClickedMap)).LabelLocations(1, I) = pt.X
                            VectorMaps(MapDisplayIndex(ClickedMap)).LabelLocations(2, I) = pt.Y
                            If Not IsDBNull(VectorMaps(MapDisplayIndex(ClickedMap)).MapDataTable.Rows(I - 1).Item(labelColumn)) Then

                                VectorMaps(MapDisplayIndex(ClickedMap)).Labels(I) = _
                                    VectorMaps(MapDisplayIndex(ClickedMap)).MapDataTable.Rows(I - 1).Item(labelColumn) 'rows index is I-1
                            End If
                        End If
                    Next I
                Else
                    ' Cancelling leaves labels off and returns before the redraw, so nothing
                    ' changes.
                    Exit Sub
                End If
                ShowLabel(MapDisplayIndex(ClickedMap)) = True
                VectorMaps(MapDisplayIndex(ClickedMap)).LabelGraphicsInfo.ShowLabel = True
                ToolStripMenuItemShowLabels.Text = "Hide Labels"


            End If
        End If
        Me.PictureBox1.Refresh()
    End Sub
#End Region
#Region "New Code for editing"
    ''' <summary>
    ''' The check state and the visibility of the five editing toolbar items switch together, so
    ''' they always show or hide as a group.
    ''' </summary>
    Private Sub ShowEditingToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowEditingToolsToolStripMenuItem.Click

        If ShowEditingToolsToolStripMenuItem.Checked = False Then
            ShowEditingToolsToolStripMenuItem.Checked = True

            ToolStripButtonStartEditing.Visible = True
            ToolStripDropDownButtonEditRaster.Visible = True
            ToolStripButtonNewVectorFile.Visible = True
            ToolStripSeparator2.Visible = True
            ToolStripSeparator3.Visible = True
        Else
            ShowEditingToolsToolStripMenuItem.Checked = False

            ToolStripButtonStartEditing.Visible = False
            ToolStripDropDownButtonEditRaster.Visible = False
            ToolStripButtonNewVectorFile.Visible = False
            ToolStripSeparator2.Visible = False
            ToolStripSeparator3.Visible = False
        End If

    End Sub

#Region "editing"
    ''' <summary>
    ''' Starts or stops editing of a vector layer, depending on the menu item's current text.
    ''' </summary>
    Private Sub StartEditingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartEditingToolStripMenuItem.Click

        If Me.StartEditingToolStripMenuItem.Text = "Start Editing" Then
            ' A ClickedMap of 0 keeps the previous SelectedMap, so a command not started from the
            ' legend acts on the last selection.
            If ClickedMap <> 0 Then
                Me.SelectedMap = Me.ClickedMap
            End If
            ' Only vector layers enter editing here; for a raster only SelectedMap changes, since
            ' this handler does not change the menu text.
            If Me.MapDisplayDataType(SelectedMap) = DisplayDataType.VectorMap Then
                Me.IdentifyForm.ActiveMapSet = VectorMaps(MapDisplayIndex(SelectedMap))
                Me.IdentifyForm.CallingForm = Me
                ' The identify form and the index of the edited map set are set together, so
                ' identify results apply to the layer being edited.
                Me.VectorMapIndexBeingEdited = MapDisplayIndex(SelectedMap)
                Me.EditingTick.Visible = True
                ' A control has a single parent in Windows Forms, so adding the tick to GroupBox1
                ' right after the form moves it there. Its position is 40 pixels left of
                ' LegendMaxX, at the vertical middle of the layer's legend entry.
                Me.Controls.Add(Me.EditingTick)
                Me.GroupBox1.Controls.Add(Me.EditingTick)
                Me.EditingTick.Location = New Drawing.Point(Me.LegendMaxX - 40, Me.Legend(SelectedMap).UL_Y + Me.Legend(SelectedMap).Height / 2)
                Me.EditingTick.BringToFront()
                Me.Update()
            End If

        End If

        ' This runs only when the text is already "Stop Editing"; the start branch above does not
        ' change the text, so one click never does both.
        If Me.StartEditingToolStripMenuItem.Text = "Stop Editing" Then
            ' Resets the edited-map index to -99999 and detaches the tick from both containers
            ' before the redraw.
            Me.VectorMapIndexBeingEdited = -99999
            Me.EditingTick.Visible = False
            Me.Controls.Remove(Me.EditingTick)
            Me.GroupBox1.Controls.Remove(Me.EditingTick)
            Me.StartEditingToolStripMenuItem.Text = "Start Editing"
            Me.PictureBox1.Refresh()
        End If

    End Sub

#End Region
#End Region
    ''' <summary>
    ''' Has no body; clicks on PictureBox1 do nothing through this handler.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
    End Sub

End Class
