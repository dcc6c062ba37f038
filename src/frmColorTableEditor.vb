' Edits a color table held as the rows of ListView1, where each row has seven cells in this order:
' From, To, Red, Green, Blue, Label and a blank swatch cell whose background shows the RGB color.
' Rows come in at Load from CatGraphicsInfo if the caller set it, otherwise from the file named by
' OpenWithFile; the browse button can replace them from any file later. The buttons and drag
' handlers then add, remove, reorder, recolor and reclassify rows in place. Rows go back out as a
' 1-based CategoryGraphics array, stored in CatGraphicsInfo by OK or written to a file by Save As.
Imports gisfunctions.gisTypes

Public Class frmColorTableEditor
    ''' <summary>
    ''' Snapshot of the rows from the last LoadFile or LoadCategoryGraphics, with indices 1 to 6 of
    ''' the first dimension holding From, To, Red, Green, Blue and Label and the second dimension
    ''' indexing rows; index 0 of the first dimension stays empty, and later edits change only the
    ''' ListView, not this array.
    ''' </summary>
    Public listarray(,) As String
    ''' <summary>
    ''' Path of the last file that LoadFile read through to the end; it is set only after every line
    ''' has been parsed and colored.
    ''' </summary>
    Public filename As String
    ''' <summary>
    ''' File loaded at Load when CatGraphicsInfo is Nothing; also the default name and folder for
    ''' Save As, and replaced by the path chosen there.
    ''' </summary>
    Public OpenWithFile As String
    ''' <summary>
    ''' Read at Load as the table to show (element 0 ignored, rows from element 1), and overwritten
    ''' by btnOK with the edited rows in the same 1-based layout.
    ''' </summary>
    Public CatGraphicsInfo() As CategoryGraphics
    ''' <summary>
    ''' Filled from index 1 upward; index 0 is never used, so the loop in Load starts at 1.
    ''' </summary>
    Private ColumnHeaders() As String
    Private ColumnWidths() As Integer
    ''' <summary>
    ''' Sum of the column widths added in Load: 5 × 45 + 170 + 40 = 435.
    ''' </summary>
    Private totalColWidth As Integer
    ''' <summary>
    ''' Guards the one-time column setup, so a later Load on the same instance does not add the
    ''' seven columns a second time.
    ''' </summary>
    Public WasLoadedBefore As Boolean = False
    Public LegendColors() As PictureBox
    Private Sub frmColorTableEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        ' Columns are built only once, but the row loading below runs on every Load, so each Load
        ' replaces the rows with fresh data.
        If Not WasLoadedBefore Then
            ReDim ColumnHeaders(7)
            ReDim ColumnWidths(7)
            ColumnHeaders(1) = "From"
            ColumnHeaders(2) = "To"
            ColumnHeaders(3) = "Red"
            ColumnHeaders(4) = "Green"
            ColumnHeaders(5) = "Blue"
            ColumnHeaders(6) = "Label"
            ColumnHeaders(7) = "Color"
            ColumnWidths(1) = 45
            ColumnWidths(2) = 45
            ColumnWidths(3) = 45
            ColumnWidths(4) = 45
            ColumnWidths(5) = 45
            ColumnWidths(6) = 170
            ColumnWidths(7) = 40
            ListView1.GridLines = True
            ListView1.View = View.Details
            ' Adds headers 1 to 7 as ListView columns 0 to 6, which is why every cell index in
            ' this form is one less than its header index.
            For i = 1 To ColumnHeaders.GetUpperBound(0)
                ListView1.Columns.Add(ColumnHeaders(i), ColumnWidths(i), HorizontalAlignment.Center)
                totalColWidth = totalColWidth + ColumnWidths(i)
            Next i
            ListView1.Columns(1).TextAlign = HorizontalAlignment.Left
            ListView1.FullRowSelect = True

            WasLoadedBefore = True
        End If
        ' A supplied CatGraphicsInfo takes priority; OpenWithFile is tried only when it is
        ' Nothing, and only if the path is non-empty and exists.
        If Not IsNothing(CatGraphicsInfo) Then
            LoadCategoryGraphics(CatGraphicsInfo)
        Else
            If Not OpenWithFile = "" AndAlso IO.File.Exists(OpenWithFile) Then
                LoadFile(OpenWithFile)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads a tab-separated file into the rows, keeping only lines with exactly six fields whose
    ''' first five pass CInt; any other line is skipped without notice.
    ''' </summary>
    Public Sub LoadFile(ByVal aclrfile As String)
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        Dim aTableFileStream As New IO.FileStream(aclrfile, IO.FileMode.Open, IO.FileAccess.Read)
        Dim values() As String, aString As String
        Dim aTableStreamReader As New IO.StreamReader(aTableFileStream)
        ' Rows are stored along the second dimension because ReDim Preserve can only grow the last
        ' dimension of an array.
        ReDim listarray(6, 0)
        Dim i As Integer, j As Integer = 0
        Dim temp As Integer
        Try
        Do While aTableStreamReader.EndOfStream = False
            aString = aTableStreamReader.ReadLine
            ' Six fields give an upper bound of 5. For example,
            ' "0<tab>10<tab>255<tab>0<tab>0<tab>Low" becomes one row with a red swatch.
            values = aString.Split(vbTab)
            If aString <> "" And (values.GetUpperBound(0) = 5) Then
                Try
                    ' These CInt calls only test that the five numeric fields convert; a failure
                    ' jumps to the empty Catch, so the line is dropped before j is incremented or
                    ' anything is stored.
                    temp = CInt(values(0))
                    temp = CInt(values(1))
                    temp = CInt(values(2))
                    temp = CInt(values(3))
                    temp = CInt(values(4))
                    j = j + 1
                    ReDim Preserve listarray(6, j - 1)
                    listarray(1, j - 1) = values(0)
                    listarray(2, j - 1) = values(1)
                    listarray(3, j - 1) = values(2)
                    listarray(4, j - 1) = values(3)
                    listarray(5, j - 1) = values(4)
                    listarray(6, j - 1) = values(5)
                    Dim lvi As New ListViewItem(listarray(1, j - 1))
                    For i = 2 To listarray.GetUpperBound(0)
                        lvi.SubItems.Add(listarray(i, j - 1))
                    Next i
                    ' The seventh cell is left blank and only its BackColor is set later, in the
                    ' loop below.
                    lvi.SubItems.Add("")
                    ListView1.Items.Add(lvi)
                Catch ex As Exception
                End Try
            End If
        Loop
        ' Each row needs UseItemStyleForSubItems set to False; otherwise the item's own style
        ' overrides the cell BackColor and the swatch does not show. Color.FromArgb throws for any
        ' channel outside 0 to 255, and that exception leaves this method after the Finally block
        ' runs.
        For i = 0 To j - 1
            ListView1.Items(i).UseItemStyleForSubItems = False
            Dim r As Integer = CInt(ListView1.Items(i).SubItems(2).Text)
            Dim g As Integer = CInt(ListView1.Items(i).SubItems(3).Text)
            Dim b As Integer = CInt(ListView1.Items(i).SubItems(4).Text)
            ListView1.Items(i).SubItems(6).BackColor = Color.FromArgb(255, r, g, b)
        Next i
        ' Reached only when every accepted row has been colored without an exception.
        filename = aclrfile
        Finally
        ' Runs on success and on failure, so the list is always redrawn and the reader, with the
        ' stream it wraps, is closed.
        ListView1.EndUpdate()
        aTableStreamReader.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Fills the rows from a 1-based array: element j + 1 becomes row j and element 0 is ignored,
    ''' which matches the layout that CopyListViewToCategoryGraphics produces. An array with upper
    ''' bound 3 therefore gives three rows.
    ''' </summary>
    Public Sub LoadCategoryGraphics(ByVal categorygraphics() As CategoryGraphics)
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        Dim values() As String, aString As String
        ReDim listarray(6, 0)
        Dim i As Integer, j As Integer
        Dim num As Integer = categorygraphics.GetUpperBound(0)
        ' Resizes the snapshot to exactly num rows, columns 0 to num - 1.
        ReDim Preserve listarray(6, num - 1)
        For j = 0 To num - 1
            listarray(1, j) = categorygraphics(j + 1).FromValue
            listarray(2, j) = categorygraphics(j + 1).ToValue
            listarray(3, j) = categorygraphics(j + 1).FillRed
            listarray(4, j) = categorygraphics(j + 1).FillGreen
            listarray(5, j) = categorygraphics(j + 1).FillBlue
            listarray(6, j) = categorygraphics(j + 1).CategoryLabel
            Dim lvi As New ListViewItem(listarray(1, j))
            For i = 2 To listarray.GetUpperBound(0)
                lvi.SubItems.Add(listarray(i, j))
            Next i
            lvi.SubItems.Add("")
            ListView1.Items.Add(lvi)
        Next j
        ' Same coloring step as in LoadFile, and it likewise needs RGB text that converts to 0 to
        ' 255.
        For i = 0 To num - 1
            ListView1.Items(i).UseItemStyleForSubItems = False
            Dim r As Integer = CInt(ListView1.Items(i).SubItems(2).Text)
            Dim g As Integer = CInt(ListView1.Items(i).SubItems(3).Text)
            Dim b As Integer = CInt(ListView1.Items(i).SubItems(4).Text)
            ListView1.Items(i).SubItems(6).BackColor = Color.FromArgb(255, r, g, b)
        Next i
        ListView1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Moves the selected rows to the row under the cursor by inserting a clone at the new position
    ''' and then removing the original.
    ''' </summary>
    Private Sub ListView1_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragDrop
        If ListView1.SelectedItems.Count() = 0 Then Exit Sub
        ' Drop location.
        Dim clicked_point As Point = ListView1.PointToClient(New Point(e.X, e.Y))
        ' The drop point arrives in screen coordinates and is converted to client coordinates
        ' above; GetItemAt returns Nothing when the point is below the last row.
        Dim objNewLocation As ListViewItem
        objNewLocation = ListView1.GetItemAt(clicked_point.X, clicked_point.Y)

        ' If the drop position does not correspond to an item, exit sub.
        If objNewLocation Is Nothing Then Exit Sub

        Dim NewIndex As Integer = objNewLocation.Index

        ' Makes a clone of "dragged" items.
        Dim objDragSelectedItems(ListView1.SelectedItems.Count()) As ListViewItem
        Dim i As Integer
        For i = 0 To ListView1.SelectedItems.Count() - 1
            objDragSelectedItems(i) = ListView1.SelectedItems(i)
        Next
        For i = 0 To ListView1.SelectedItems.Count() - 1
            Dim objSelItemOfListView As ListViewItem = objDragSelectedItems(i)
            Dim DropIndex As Integer = NewIndex
            ' If the drop location correspond to one of the selected
            ' items to be moved, the  drop is cancelled.
            If DropIndex = objSelItemOfListView.Index Then Exit Sub
            ' Moving down: the clone is inserted one past the target, and removing the original
            ' then shifts it back up. With A,B,C,D and A dropped on C (NewIndex 2), the clone goes
            ' to index 3 and the list ends as B,C,A,D. Moving up: the clone is inserted at
            ' NewIndex + i, so D dropped on B gives A,D,B,C, and later selected rows follow in
            ' order.
            If objSelItemOfListView.Index < DropIndex Then
                DropIndex += 1
            Else
                DropIndex = NewIndex + i
            End If

            ' Create a duplicate of item "currently dragged".
            Dim objCloneItem As ListViewItem = objSelItemOfListView.Clone()
            ' Inserts the element in the new position.
            ListView1.Items.Insert(DropIndex, objCloneItem)
            ' Deletes the old item from the list.
            ListView1.Items.Remove(objSelItemOfListView)
        Next i
    End Sub

    ''' <summary>
    ''' Allows a Move effect only when the drag carries the ListView's selected-item collection,
    ''' which is the object ItemDrag passes; any other drag keeps the default effect of None, so
    ''' DragDrop is not raised for it.
    ''' </summary>
    Private Sub ListView1_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListView1.DragEnter
        Dim i As Integer
        For i = 0 To (e.Data.GetFormats.Length() - 1)
            If e.Data.GetFormats()(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                ' You can manage different Drag formats, contained
                ' in  GetFormat() array.
                e.Effect = DragDropEffects.Move
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Starts the drag with the live SelectedItems collection; DragDrop reads the selection again
    ''' from the ListView, not from this data.
    ''' </summary>
    Private Sub ListView1_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListView1.ItemDrag
        ListView1.DoDragDrop(ListView1.SelectedItems, DragDropEffects.Move)
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
    End Sub
    ''' <summary>
    ''' Opens the single-row dialog loaded with the first selected row's six text cells, copies the
    ''' values back only when the dialog returns OK, and recolors the swatch from the new RGB text.
    ''' </summary>
    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim dlg As New frmColorTableEdit1Item
        Dim R As Integer, G As Integer, B As Integer
        If ListView1.SelectedItems.Count <> 0 Then
            dlg.txtFrom.Text = ListView1.SelectedItems(0).SubItems(0).Text
            dlg.txtTo.Text = ListView1.SelectedItems(0).SubItems(1).Text
            dlg.numRed.Text = ListView1.SelectedItems(0).SubItems(2).Text
            dlg.numGreen.Text = ListView1.SelectedItems(0).SubItems(3).Text
            dlg.numBlue.Text = ListView1.SelectedItems(0).SubItems(4).Text
            dlg.txtLabel.Text = ListView1.SelectedItems(0).SubItems(5).Text
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ListView1.SelectedItems(0).SubItems(0).Text = dlg.txtFrom.Text
                ListView1.SelectedItems(0).SubItems(1).Text = dlg.txtTo.Text
                ListView1.SelectedItems(0).SubItems(2).Text = dlg.numRed.Text
                ListView1.SelectedItems(0).SubItems(3).Text = dlg.numGreen.Text
                ListView1.SelectedItems(0).SubItems(4).Text = dlg.numBlue.Text
                ListView1.SelectedItems(0).SubItems(5).Text = dlg.txtLabel.Text
                ListView1.SelectedItems(0).UseItemStyleForSubItems = False
                ' The dialog's numeric text must convert with CInt and fall in 0 to 255, or
                ' Color.FromArgb below throws.
                R = CInt(dlg.numRed.Text)
                G = CInt(dlg.numGreen.Text)
                B = CInt(dlg.numBlue.Text)
                ListView1.SelectedItems(0).SubItems(6).BackColor = Color.FromArgb(255, R, G, B)
            End If
            ' The row is deselected whether the dialog was accepted or cancelled.
            ListView1.SelectedItems(0).Selected = False
        End If
    End Sub
    Private Sub ListView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Appends one new row per selected row, or one row if none is selected. Each new row has From,
    ''' To and RGB set to "0", an empty label and a black swatch, and it goes at the end of the
    ''' list, not next to the selection.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim numtoadd As Integer
        If ListView1.SelectedItems.Count = 0 Then
            numtoadd = 1
        Else
            numtoadd = ListView1.SelectedItems.Count
        End If
        ListView1.BeginUpdate()
        For k As Integer = 1 To numtoadd
            Dim ListViewItem1 As New ListViewItem("0")
            For i As Integer = 1 To 4
                ListViewItem1.SubItems.Add("0")
            Next i
            ListViewItem1.SubItems.Add("")
            ListViewItem1.SubItems.Add("")
            ListViewItem1.UseItemStyleForSubItems = False
            Dim R As Integer = CInt(ListViewItem1.SubItems(2).Text)
            Dim G As Integer = CInt(ListViewItem1.SubItems(3).Text)
            Dim B As Integer = CInt(ListViewItem1.SubItems(4).Text)
            ListViewItem1.SubItems(6).BackColor = Color.FromArgb(255, R, G, B)
            ListView1.Items.Add(ListViewItem1)
        Next k
        ListView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Removes every selected row, then selects the row now at the first removed position, moved
    ''' back to the last row when the list has become shorter than that position.
    ''' </summary>
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim itemIndex As Integer = ListView1.SelectedItems(0).Index

            ListView1.BeginUpdate()
            ' Runs backwards because each removal shrinks SelectedItems; going from the top index
            ' down keeps the remaining indices valid.
            For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
                ListView1.Items.Remove(ListView1.SelectedItems(i))
            Next i
            ListView1.EndUpdate()
            ListView1.Focus()
            ' For example, with five rows and rows 3 and 4 removed, three remain and itemIndex 3
            ' becomes 2. An emptied list gives -1, and nothing is selected.
            If itemIndex >= ListView1.Items.Count - 1 Then
                itemIndex = ListView1.Items.Count - 1
            End If
            If itemIndex >= 0 Then
                ListView1.Items(itemIndex).Selected = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Colors the whole list, or only the selected rows, from the ramp named in cmbSelectColorRamp:
    ''' brush i + 1 from the returned table goes to row i.
    ''' </summary>
    Private Sub btnColorRamp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColorRamp.Click
        Dim i As Integer, num As Integer
        If ListView1.SelectedItems.Count = 0 Then
            num = ListView1.Items.Count
        Else
            num = ListView1.SelectedItems.Count
        End If
        ' ValueArray has num + 1 slots (0 to num), matching the 1-based brush indexing used below.
        Dim ValueArray(num) As Double, ColorTable As ColorTableInfo = GraphicFuncsFree.ReadColorRampToColorTableInfo(cmbSelectColorRamp.Text, ValueArray)
        ' Nothing changes unless the ramp table has brushes beyond index 0.
        If Not IsNothing(ColorTable.ColorTableBrushes) AndAlso ColorTable.ColorTableBrushes.GetUpperBound(0) > 0 Then
            If ListView1.SelectedItems.Count = 0 Then
                ListView1.BeginUpdate()
                For i = 0 To num - 1
                    ' Color.R, G and B are Bytes and are converted implicitly to text, so the RGB
                    ' cells stay consistent with the swatch set on the next line.
                    ListView1.Items(i).SubItems(2).Text = ColorTable.ColorTableBrushes(i + 1).Color.R
                    ListView1.Items(i).SubItems(3).Text = ColorTable.ColorTableBrushes(i + 1).Color.G
                    ListView1.Items(i).SubItems(4).Text = ColorTable.ColorTableBrushes(i + 1).Color.B
                    ListView1.Items(i).SubItems(6).BackColor = ColorTable.ColorTableBrushes(i + 1).Color
                Next i
                ListView1.EndUpdate()
            Else
                ListView1.BeginUpdate()
                For i = 0 To num - 1
                    ListView1.SelectedItems(i).SubItems(2).Text = ColorTable.ColorTableBrushes(i + 1).Color.R
                    ListView1.SelectedItems(i).SubItems(3).Text = ColorTable.ColorTableBrushes(i + 1).Color.G
                    ListView1.SelectedItems(i).SubItems(4).Text = ColorTable.ColorTableBrushes(i + 1).Color.B
                    ListView1.SelectedItems(i).SubItems(6).BackColor = ColorTable.ColorTableBrushes(i + 1).Color
                Next i
                ListView1.EndUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection one row at a time, always unselecting index 0, until SelectedItems is
    ''' empty.
    ''' </summary>
    Private Sub btnDeselect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeselect.Click
        Dim i As Integer
        If ListView1.SelectedItems.Count > 0 Then
            ListView1.BeginUpdate()
            i = ListView1.SelectedItems.Count - 1
            Do
                ListView1.SelectedItems(0).Selected = False
            Loop While ListView1.SelectedItems.Count <> 0
            ListView1.EndUpdate()
        End If
    End Sub

    Private Sub btnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        ' The rows are converted before the dialog opens, so they are taken as they stand when
        ' Save As is clicked, even if the dialog is then cancelled.
        Dim aColorGraphics() As CategoryGraphics = CopyListViewToCategoryGraphics(ListView1)
        If Not OpenWithFile = "" Then
            SaveFileDialog1.FileName = OpenWithFile
            SaveFileDialog1.InitialDirectory = IO.Path.GetDirectoryName(OpenWithFile)
        End If
        SaveFileDialog1.Filter = "Color Table Files (*.clr)|*.clr|All Files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            GraphicFuncsFree.SaveCatGraphicsToColorTableFile(aColorGraphics, SaveFileDialog1.FileName)
            ' Remembers the saved path, so the next Save As starts from the same name and folder.
            OpenWithFile = SaveFileDialog1.FileName
        End If
    End Sub
    ''' <summary>
    ''' Builds a ColorTableInfo whose arrays are 1-based: row i - 1 fills index i, and index 0 stays
    ''' default. ColorTableDoubleNums columns 1 to 5 hold From, To, Red, Green and Blue as Doubles.
    ''' </summary>
    Public Function CopyListViewToColorTableInfo(ByVal aColorTableListView As ListView) As ColorTableInfo
        Dim NumUniqueValues As Integer = aColorTableListView.Items.Count, _
            aColorTable As New ColorTableInfo
        ReDim aColorTable.ColorTableDoubleNums(NumUniqueValues, 5), _
            aColorTable.ColorTableBrushes(NumUniqueValues), _
            aColorTable.ColorTableLabels(NumUniqueValues), _
            aColorTable.ColorTablePens(NumUniqueValues)

        Dim i As Integer, j As Integer
        Dim red As Byte, green As Byte, blue As Byte, pen As New Pen(Color.Black), brush As New Drawing.SolidBrush(Color.Black)

        For i = 1 To NumUniqueValues
            aColorTable.ColorTableDoubleNums(i, 1) = CDbl(aColorTableListView.Items(i - 1).SubItems(0).Text)
            aColorTable.ColorTableDoubleNums(i, 2) = CDbl(aColorTableListView.Items(i - 1).SubItems(1).Text)
            aColorTable.ColorTableDoubleNums(i, 3) = CDbl(aColorTableListView.Items(i - 1).SubItems(2).Text)
            aColorTable.ColorTableDoubleNums(i, 4) = CDbl(aColorTableListView.Items(i - 1).SubItems(3).Text)
            aColorTable.ColorTableDoubleNums(i, 5) = CDbl(aColorTableListView.Items(i - 1).SubItems(4).Text)
            aColorTable.ColorTableLabels(i) = aColorTableListView.Items(i - 1).SubItems(5).Text
            ' Assigning to Byte throws an OverflowException for values outside 0 to 255, so the
            ' RGB cells must already be in that range.
            red = CInt(aColorTableListView.Items(i - 1).SubItems(2).Text)
            green = CInt(aColorTableListView.Items(i - 1).SubItems(3).Text)
            blue = CInt(aColorTableListView.Items(i - 1).SubItems(4).Text)
            ' Each entry gets its own clone of the black template, recolored, so that disposing
            ' the templates at the end leaves the stored brushes and pens usable.
            aColorTable.ColorTableBrushes(i) = brush.Clone
            aColorTable.ColorTableBrushes(i).Color = Color.FromArgb(255, red, green, blue)
            aColorTable.ColorTablePens(i) = pen.Clone
            aColorTable.ColorTablePens(i).Color = Color.FromArgb(255, red, green, blue)
        Next i
        pen.Dispose()
        brush.Dispose()
        Return aColorTable
    End Function

    ''' <summary>
    ''' Converts the rows into a 1-based CategoryGraphics array (upper bound equal to the row count,
    ''' element 0 left at its default). This is the layout LoadCategoryGraphics reads back, so OK
    ''' followed by a reload round-trips the table.
    ''' </summary>
    Public Function CopyListViewToCategoryGraphics(ByVal aColorTableListView As ListView) As CategoryGraphics()
        Dim NumUniqueValues As Integer = aColorTableListView.Items.Count, _
            aCatGraphic() As CategoryGraphics

        ReDim aCatGraphic(NumUniqueValues)

        Dim i As Integer, j As Integer
        Dim red As Byte, green As Byte, blue As Byte, pen As New Pen(Color.Black), brush As New Drawing.SolidBrush(Color.Black)

        For i = 1 To NumUniqueValues
            aCatGraphic(i).FromValue = aColorTableListView.Items(i - 1).SubItems(0).Text
            aCatGraphic(i).ToValue = aColorTableListView.Items(i - 1).SubItems(1).Text
            aCatGraphic(i).FillRed = CDbl(aColorTableListView.Items(i - 1).SubItems(2).Text)
            aCatGraphic(i).FillGreen = CDbl(aColorTableListView.Items(i - 1).SubItems(3).Text)
            aCatGraphic(i).FillBlue = CDbl(aColorTableListView.Items(i - 1).SubItems(4).Text)
            aCatGraphic(i).CategoryLabel = aColorTableListView.Items(i - 1).SubItems(5).Text
            ' Fill is fully opaque, and the outline is always opaque black whatever the row's
            ' color.
            aCatGraphic(i).FillAlpha = 255
            aCatGraphic(i).LineAlpha = 255
            aCatGraphic(i).LineRed = 0
            aCatGraphic(i).LineGreen = 0
            aCatGraphic(i).LineBlue = 0
        Next i
        pen.Dispose()
        brush.Dispose()
        Return aCatGraphic
    End Function
    ''' <summary>
    ''' Moves only the first selected row up one place by writing clones of it and its upper
    ''' neighbor into each other's positions, then selects it again at its new index so repeated
    ''' clicks keep moving the same row.
    ''' </summary>
    Private Sub cmdListItemUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListItemUp.Click
        Dim lvi1 As ListViewItem
        If ListView1.SelectedItems.Count > 0 Then
            Dim itemIndex As Integer = ListView1.SelectedItems(0).Index
            lvi1 = ListView1.SelectedItems(0).Clone
            ' At the top row nothing moves; the row is only refocused and selected.
            If itemIndex > 0 Then
                Dim lvi2 As ListViewItem = ListView1.Items(itemIndex - 1).Clone
                ListView1.BeginUpdate()
                ListView1.Items(itemIndex) = lvi2
                ListView1.Items(itemIndex - 1) = lvi1
                ListView1.EndUpdate()
                ListView1.Focus()
                ListView1.Items(itemIndex - 1).Selected = True
            Else
                ListView1.Focus()
                ListView1.Items(itemIndex).Selected = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the Up handler: swaps the first selected row with the row below, and only
    ''' reselects when it is already last.
    ''' </summary>
    Private Sub cmdListItemDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListItemDown.Click
        Dim lvi1 As ListViewItem
        If ListView1.SelectedItems.Count > 0 Then
            Dim itemIndex As Integer = ListView1.SelectedItems(0).Index
            lvi1 = ListView1.SelectedItems(0).Clone
            If itemIndex < ListView1.Items.Count - 1 Then
                Dim lvi2 As ListViewItem = ListView1.Items(itemIndex + 1).Clone
                ListView1.BeginUpdate()
                ListView1.Items(itemIndex) = lvi2
                ListView1.Items(itemIndex + 1) = lvi1
                ListView1.EndUpdate()
                ListView1.Focus()
                ListView1.Items(itemIndex + 1).Selected = True
            Else
                ListView1.Focus()
                ListView1.Items(itemIndex).Selected = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Stores the edited rows in CatGraphicsInfo; because Load prefers that field, showing this
    ''' instance again reloads these rows instead of OpenWithFile.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        CatGraphicsInfo = CopyListViewToCategoryGraphics(ListView1)
    End Sub
    ''' <summary>
    ''' Loads the chosen file into the rows and shows its path in txtColorTable; OpenWithFile is
    ''' left unchanged.
    ''' </summary>
    Private Sub cmdLoadImageListFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles cmdBrowseColorTable.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Color Table File"
        OpenFileDialog1.Filter = "Windisp color files (*.clr)|*.clr|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtColorTable.Text = OpenFileDialog1.FileName
            LoadFile(Me.txtColorTable.Text)
        End If
    End Sub

    ''' <summary>
    ''' Splits a value range into equal intervals across all rows, or across the selected rows only,
    ''' writing boundary i to From and boundary i + 1 to To, so neighboring rows share an edge.
    ''' </summary>
    Private Sub btnClassifyRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClassifyRange.Click
        ' With no image source, the range comes from the rows themselves, so an empty list has
        ' nothing to read.
        If Not chkFromImage.Checked AndAlso ListView1.Items.Count = 0 Then Exit Sub
        ListView1.BeginUpdate()
        Dim SelectedIntervals() As Double, i As Integer, num As Integer
        Dim lowval As Double, highval As Double
        ' The image path reads the minimum and maximum from a BIL file. If its dialog is
        ' cancelled, lowval and highval remain 0.
        If chkFromImage.Checked Then
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Title = "Please select Image File"
            OpenFileDialog1.Filter = "BIL image file (*.bil)|*.bil|All files (*.*)|*.*"
            OpenFileDialog1.Multiselect = False
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim g As New gisfunctions.ImageGlobalStatistics
                Dim h As gisfunctions.gisTypes.BilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(OpenFileDialog1.FileName)
                ' A header nbits of 33 selects the Single reader; any other value reads the data
                ' as Int16. Both paths pass -9999 and True to CalcImgMinMax.
                If h.nbits = 33 Then
                    Dim thefloat() As Single
                    gisfunctions.MapIO.ReadAnyBilImageTo1D_FloatArray(OpenFileDialog1.FileName, thefloat)
                    gisfunctions.ImageGlobalStatistics.CalcImgMinMax(thefloat, lowval, highval, -9999.0!, True)
                Else
                    Dim thefloat() As Int16
                    gisfunctions.MapIO.ReadAnyBilImageTo1D_ShortArray(OpenFileDialog1.FileName, thefloat)
                    gisfunctions.ImageGlobalStatistics.CalcImgMinMax(thefloat, lowval, highval, -9999.0!, True)
                End If
            End If
        ElseIf ListView1.SelectedItems.Count = 0 Then
            num = ListView1.Items.Count
            ' The range runs from the first row's From to the last row's To, so the rows must
            ' already hold numeric bounds in that order.
            lowval = CDbl(ListView1.Items(0).SubItems(0).Text)
            highval = CDbl(ListView1.Items(num - 1).SubItems(1).Text)
        Else
            num = ListView1.SelectedItems.Count
            lowval = CDbl(ListView1.SelectedItems(0).SubItems(0).Text)
            highval = CDbl(ListView1.SelectedItems(num - 1).SubItems(1).Text)
        End If
        ' num is worked out again here, because the image path above does not set it.
        If ListView1.SelectedItems.Count = 0 Then
            num = ListView1.Items.Count
            SelectedIntervals = GraphicFuncsFree.CalculateEqualIntervals(lowval, highval, num)
            For i = 0 To num - 1
                ListView1.Items(i).SubItems(0).Text = SelectedIntervals(i)
                ListView1.Items(i).SubItems(1).Text = SelectedIntervals(i + 1)
                If chkAutoLabel.Checked Then
                    ' CInt rounds half to even, so boundaries 12.5 and 25 give the label "12 -
                    ' 25".
                    ListView1.Items(i).SubItems(5).Text = CInt(SelectedIntervals(i)) & " - " & CInt(SelectedIntervals(i + 1))
                End If
            Next i
        Else
            num = ListView1.SelectedItems.Count
            SelectedIntervals = GraphicFuncsFree.CalculateEqualIntervals(lowval, highval, num)
            For i = 0 To num - 1
                ListView1.SelectedItems(i).SubItems(0).Text = SelectedIntervals(i)
                ListView1.SelectedItems(i).SubItems(1).Text = SelectedIntervals(i + 1)
                If chkAutoLabel.Checked Then
                    ListView1.SelectedItems(i).SubItems(5).Text = CInt(SelectedIntervals(i)) & " - " & CInt(SelectedIntervals(i + 1))
                End If
            Next i
        End If
        ListView1.EndUpdate()
    End Sub
    ''' <summary>
    ''' Recomputes a row's swatch from its RGB text. The swatch only shows if
    ''' UseItemStyleForSubItems is already False, which the load, add and edit paths set.
    ''' </summary>
    Public Sub UpdateItemColor(ByVal objItem As ListViewItem)
        Dim R As Integer = CInt(objItem.SubItems(2).Text)
        Dim G As Integer = CInt(objItem.SubItems(3).Text)
        Dim B As Integer = CInt(objItem.SubItems(4).Text)
        objItem.SubItems(6).BackColor = Color.FromArgb(255, R, G, B)
    End Sub
    ''' <summary>
    ''' Reverses the order of the colors over all rows, or over the selected rows only, while
    ''' leaving From, To and Label where they are: colors c0, c1, c2 become c2, c1, c0.
    ''' </summary>
    Private Sub btnInvertColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInvertColors.Click
        Dim i As Integer, temp(,) As String
        If ListView1.SelectedItems.Count = 0 Then
            Dim num As Integer = ListView1.Items.Count
            ' The RGB text is copied first because the loop below overwrites the same rows it
            ' would otherwise read from.
            ReDim temp(3, num - 1)
            For i = 0 To num - 1
                temp(1, i) = ListView1.Items(i).SubItems(2).Text
                temp(2, i) = ListView1.Items(i).SubItems(3).Text
                temp(3, i) = ListView1.Items(i).SubItems(4).Text
            Next i
            For i = 0 To num - 1
                ListView1.Items(i).SubItems(2).Text = temp(1, num - 1 - i)
                ListView1.Items(i).SubItems(3).Text = temp(2, num - 1 - i)
                ListView1.Items(i).SubItems(4).Text = temp(3, num - 1 - i)
                UpdateItemColor(ListView1.Items(i))
            Next i
        Else
            Dim num As Integer = ListView1.SelectedItems.Count
            ReDim temp(3, num - 1)
            For i = 0 To num - 1
                temp(1, i) = ListView1.SelectedItems(i).SubItems(2).Text
                temp(2, i) = ListView1.SelectedItems(i).SubItems(3).Text
                temp(3, i) = ListView1.SelectedItems(i).SubItems(4).Text
            Next i
            For i = 0 To num - 1
                ListView1.SelectedItems(i).SubItems(2).Text = temp(1, num - 1 - i)
                ListView1.SelectedItems(i).SubItems(3).Text = temp(2, num - 1 - i)
                ListView1.SelectedItems(i).SubItems(4).Text = temp(3, num - 1 - i)
                UpdateItemColor(ListView1.SelectedItems(i))
            Next i
        End If
        ListView1.EndUpdate()
    End Sub
End Class
