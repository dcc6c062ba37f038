''' <summary>
''' A dialog that builds an ordered list of files, each row a label and a path, from Browse picks, a
''' loaded list file or an array supplied by the caller. On Load the caller's array or file fills
''' ListView1, and filename and listarray are snapshotted from it so that Cancel hands back the
''' opening state. OK rebuilds both from the rows as they stand through ListToArray. Between those
''' points rows can be appended, moved one step, deleted, relabeled, and saved as "label,path" text
''' lines.
''' </summary>
Public Class frmListBuilder
    ''' <summary>
    ''' Set by the caller before showing: a list file to open, or a list in the listarray layout
    ''' (the array wins when both are set), and a file filter for Browse.
    ''' </summary>
    Public OpenWithFile As String
    Public OpenWithArray(,) As String
    Public FilesFilter As String
    ''' <summary>
    ''' Read by the caller after the dialog closes: the list file name shown in the dialog, and the
    ''' rows with row 1 the labels and row 2 the paths, one column per file from column 0 (Nothing
    ''' for an empty list). Cancel returns both as they were when the dialog opened.
    ''' </summary>
    Public filename As String
    Public listarray(,) As String
    ''' <summary>
    ''' Set from the Browse filter index: 1 for the first filter and 2 for the second.
    ''' </summary>
    Dim imagetype As Integer
    ''' <summary>
    ''' Scratch list in the listarray layout, filled by Browse and by loading a list file.
    ''' </summary>
    Dim imagesarray(,) As String
    ''' <summary>
    ''' Sized in Load with index 0 unused, matching the 1-based rows of the list arrays.
    ''' </summary>
    Dim ColumnHeaders() As String
    Dim ColumnWidths() As Integer
    Dim totalColWidth As Integer

    Private Sub btnbrowseRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbrowseRaster.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Raster files for extraction"
        ' A caller-supplied filter replaces the default, but its first two entries still map to
        ' imagetype 1 and 2 below.
        If String.IsNullOrEmpty(FilesFilter) Then
            OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|Windisp image files (*.*)|*.*|All files (*.*)|*.*"
        Else
            OpenFileDialog1.Filter = FilesFilter
        End If
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.FileName = ""
        Dim filenames(,) As String
        Dim i, j, k, istart As Integer
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim lstvwitem As ListViewItem
            ' One less than the number of picked files, so no picks gives -1 and the guard below
            ' skips everything.
            k = OpenFileDialog1.FileNames.GetUpperBound(0)
            If k >= 0 Then
                ' Labels continue after the existing rows: with 3 rows and 2 picks the new labels
                ' are "4" and "5".
                istart = ListView1.Items.Count
                ReDim imagesarray(2, k)
                For i = 0 To k
                    imagesarray(1, i) = istart + i + 1
                    imagesarray(2, i) = OpenFileDialog1.FileNames(i)
                Next i
                'image type
                If OpenFileDialog1.FilterIndex = 1 Then 'BIL type
                    imagetype = 1
                ElseIf OpenFileDialog1.FilterIndex = 2 Then 'Windisp type
                    imagetype = 2
                End If
                filenames = imagesarray
                ListView1.BeginUpdate()
                ' Row 1 becomes the item text and rows 2 and up become subitems, which here is
                ' just the path; new rows are appended, never replacing existing ones.
                For j = 0 To filenames.GetUpperBound(1)
                    lstvwitem = New ListViewItem(filenames(1, j))
                    If filenames.GetUpperBound(1) >= 0 Then
                        For k = 2 To filenames.GetUpperBound(0)
                            lstvwitem.SubItems.Add(filenames(k, j))
                        Next
                        ListView1.Items.Add(lstvwitem)
                    End If
                Next j
                ListView1.EndUpdate()

            End If
        End If
    End Sub

    Private Sub cmdListItemUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListItemUp.Click

        If ListView1.SelectedItems.Count > 0 Then
            Dim itemIndex As Integer = ListView1.SelectedItems(0).Index
            Dim AboveItem, CurrentItem As ListViewItem
            ' Clones are written back rather than the items themselves, because an item already in
            ' the list cannot be placed at a second index. Only the first selected row moves.
            CurrentItem = ListView1.SelectedItems(0).Clone
            If itemIndex > 0 Then
                AboveItem = ListView1.Items(itemIndex - 1).Clone
                ListView1.BeginUpdate()
                ListView1.Items(itemIndex) = AboveItem
                ListView1.Items(itemIndex - 1) = CurrentItem
                ListView1.EndUpdate()
                ListView1.Focus()
                ListView1.Items(itemIndex - 1).Selected = True
            Else
                ListView1.Focus()
                ListView1.Items(itemIndex).Selected = True
            End If
        End If
    End Sub

    Private Sub cmdListItemDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListItemDown.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim itemIndex As Integer = ListView1.SelectedItems(0).Index
            Dim BelowItem, CurrentItem As ListViewItem
            CurrentItem = ListView1.SelectedItems(0).Clone
            ' The last row cannot move down and falls through to simple reselection.
            If itemIndex < ListView1.Items.Count - 1 Then
                BelowItem = ListView1.Items(itemIndex + 1).Clone
                ListView1.BeginUpdate()
                ListView1.Items(itemIndex) = BelowItem
                ListView1.Items(itemIndex + 1) = CurrentItem
                ListView1.EndUpdate()
                ' Focus comes first so the restored selection is shown as active.
                ListView1.Focus()
                ListView1.Items(itemIndex + 1).Selected = True
            Else
                ListView1.Focus()
                ListView1.Items(itemIndex).Selected = True
            End If
        End If
    End Sub

    Private Sub frmRasterFilelist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReDim ColumnHeaders(2)
        ReDim ColumnWidths(2)
        ColumnHeaders(1) = "Row"
        ColumnHeaders(2) = "FileName"
        ColumnWidths(1) = 50
        ColumnWidths(2) = 340
        ' Relabel mode starts at numbering by position.
        cmbFixRowNames.SelectedIndex = 0
        ' The caller's array is used over the file when both are set; a file name that does not
        ' exist leaves the list empty.
        If Not IsNothing(OpenWithArray) Then
            ShowList(OpenWithArray)
        ElseIf Not String.IsNullOrEmpty(OpenWithFile) AndAlso IO.File.Exists(OpenWithFile) Then
            txtImageListFile.Text = OpenWithFile
            LoadListFile(OpenWithFile)
        End If
        ' Snapshot of the opening state; Cancel never touches these two fields, so the caller gets
        ' them back unchanged.
        filename = txtImageListFile.Text
        listarray = ListToArray()
    End Sub

    Private Sub cmdDeleteFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFiles.Click
        If ListView1.SelectedItems.Count > 0 Then
            ' Index of the first selected row, taken before removal, so selection can land on the
            ' row that slides into its place.
            Dim itemIndex As Integer = ListView1.SelectedItems(0).Index
            ListView1.BeginUpdate()
            ' Walks backwards because each removal shrinks SelectedItems and would shift later
            ' indices.
            For i As Integer = ListView1.SelectedItems.Count - 1 To 0 Step -1
                ListView1.Items.Remove(ListView1.SelectedItems(i))
            Next
            ListView1.EndUpdate()
            ListView1.Focus()
            ' Clamps to the new last row: deleting index 4 of 5 rows leaves 4 rows and selects
            ' index 3. An emptied list gives -1, and nothing is selected.
            If itemIndex >= ListView1.Items.Count - 1 Then itemIndex = ListView1.Items.Count - 1
            If itemIndex >= 0 Then
                ListView1.Items(itemIndex).Selected = True
            End If
        End If
    End Sub

    Private Sub cmdLoadImageListFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadImageListFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select an Image List File \"
        OpenFileDialog1.Filter = "List File (*.lst)|*.lst|Text File(*.txt)|*.txt|All files (*.*)|*.*"
        If txtImageListFile.Text <> "" Then
            ' The current list path seeds both the start location and the file name of the dialog.
            OpenFileDialog1.InitialDirectory = txtImageListFile.Text
            OpenFileDialog1.FileName = txtImageListFile.Text
        Else
            OpenFileDialog1.FileName = ""
        End If
        OpenFileDialog1.Multiselect = False
        Dim strfile As String
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            strfile = OpenFileDialog1.FileName
            txtImageListFile.Text = OpenFileDialog1.FileName
            ' Replaces every row, unlike Browse, which appends.
            LoadListFile(strfile)
        End If
    End Sub

    Private Sub LoadListFile(ByVal strfile As String)
        ' The result must be in the listarray layout, since ShowList reads rows 1 and 2 column by
        ' column; Nothing shows an empty list.
        imagesarray = LoadListFileToArray(strfile)
        ShowList(imagesarray)
    End Sub

    ''' <summary>
    ''' Replaces the rows with the columns of a list array (row 1 labels, row 2 paths); Nothing empties
    ''' the list.
    ''' </summary>
    Private Sub ShowList(ByVal alist(,) As String)
        ListView1.BeginUpdate()
        ListView1.Items.Clear()
        If Not IsNothing(alist) Then
            ' One row per column of the array; row 0 is never read.
            For i As Integer = 0 To alist.GetUpperBound(1)
                Dim lstvwitem As New ListViewItem(alist(1, i))
                lstvwitem.SubItems.Add(alist(2, i))
                ListView1.Items.Add(lstvwitem)
            Next
        End If
        ListView1.EndUpdate()
    End Sub

    Private Function ListToArray() As String(,)
        ' An empty list gives Nothing, not a zero-width array, which is what the caller receives
        ' after OK.
        If ListView1.Items.Count = 0 Then Return Nothing
        ' Bounds (2, n - 1) leave row 0 empty: 3 rows give columns 0 to 2 with labels in row 1 and
        ' paths in row 2.
        Dim alist(2, ListView1.Items.Count - 1) As String
        For i As Integer = 0 To ListView1.Items.Count - 1
            ' SubItems(0) is the item's own text, the label column.
            alist(1, i) = ListView1.Items(i).SubItems(0).Text
            alist(2, i) = ListView1.Items(i).SubItems(1).Text
        Next
        Return alist
    End Function

    Private Sub cmdSaveImageListFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveImageListFile.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Please Select an Image List File \"
        SaveFileDialog1.Filter = "List File (*.lst)|*.lst|Text File(*.txt)|*.txt|All files (*.*)|*.*"
        ' The dialog asks before overwriting, and the file is then truncated by FileMode.Create.
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.AddExtension = True
        If txtImageListFile.Text <> "" Then
            SaveFileDialog1.InitialDirectory = txtImageListFile.Text
            SaveFileDialog1.FileName = txtImageListFile.Text
        Else
            SaveFileDialog1.FileName = ""
        End If
        Dim strfile As String
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            strfile = SaveFileDialog1.FileName
            txtImageListFile.Text = SaveFileDialog1.FileName
            ' With no rows nothing is written, even though the text box already shows the chosen
            ' name.
            If ListView1.Items.Count > 0 Then
                Dim fs As New System.IO.FileStream(strfile, IO.FileMode.Create)
                Dim sr As New System.IO.StreamWriter(fs)
                Dim strline As String
                Dim i As Integer

                For i = 0 To ListView1.Items.Count - 1
                    ' Each row becomes one "label,path" line in list order.
                    strline = ListView1.Items(i).SubItems(0).Text & "," & ListView1.Items(i).SubItems(1).Text
                    sr.WriteLine(strline)
                Next
                ' Closing the writer flushes it and closes the underlying stream.
                sr.Close()
            End If
        End If

    End Sub

    Private Sub cmdFixRowNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFixRowNames.Click
        If ListView1.Items.Count > 0 Then
            Dim i As Integer
            ' Choice 0 numbers rows 1 to n in their current order, for example after moving rows
            ' around.
            If cmbFixRowNames.SelectedIndex = 0 Then
                For i = 0 To ListView1.Items.Count - 1
                    ListView1.Items(i).SubItems(0).Text = i + 1
                Next
            ElseIf cmbFixRowNames.SelectedIndex = 1 Then
                ' Choice 1 uses the file name without folder or extension, so
                ' "C:\data\scene01.bil" becomes "scene01".
                For i = 0 To ListView1.Items.Count - 1
                    ListView1.Items(i).SubItems(0).Text = IO.Path.GetFileNameWithoutExtension(ListView1.Items(i).SubItems(1).Text)
                Next
            End If
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Captures the rows as currently ordered and labeled, not as they were when loaded or
        ' saved.
        filename = txtImageListFile.Text
        listarray = ListToArray()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Leaves filename and listarray as the Load snapshot.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
