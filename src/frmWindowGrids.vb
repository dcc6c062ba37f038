''' <summary>
''' Clips grids to a longitude/latitude window through ConsoleWindow's WindowGridwithFileName.
''' Each output is named output folder + prefix + input file name.
''' </summary>
Public Class frmWindowGrids

    ''' <summary>
    ''' Multiselect lets several grids be picked at once; AddRange appends them after any already
    ''' listed, so a file chosen twice appears twice.
    ''' </summary>
    Private Sub btnAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFiles.Click
        OpenFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then lstFiles.Items.AddRange(OpenFileDialog1.FileNames)
    End Sub

    ''' <summary>
    ''' An emptied list makes the next OK stop at its check.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        lstFiles.Items.Clear()
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ''' <summary>
    ''' The worker reads columns 0 to the upper bound - 1 of row 2 of the file list, so the list
    ''' gets one spare column.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Or evaluates both tests; either an empty list or an empty folder box shows the message
        ' and builds no worker.
        If lstFiles.Items.Count = 0 Or txtOutputFolder.Text = "" Then
            MsgBox("Please add the grids to window and give the output folder.", MsgBoxStyle.Exclamation, "Window Grids")
            Exit Sub
        End If
        Dim worker As New ConsoleWindow.WrapFTPfunctions
        ' With three files this makes a 3 by 4 array: row 2, columns 0 to 2, gets the paths and
        ' column 3 stays Nothing; rows 0 and 1 are left empty.
        ReDim worker.window_filelistarray(2, lstFiles.Items.Count)
        For i As Integer = 0 To lstFiles.Items.Count - 1
            worker.window_filelistarray(2, i) = CStr(lstFiles.Items(i))
        Next
        ' Val reads the leading number of each box, so a blank or non-numeric bound becomes 0
        ' rather than an error.
        worker.window_minlon = Val(txtMinLon.Text)
        worker.window_maxlon = Val(txtMaxLon.Text)
        worker.window_minlat = Val(txtMinLat.Text)
        worker.window_maxlat = Val(txtMaxLat.Text)
        worker.window_outputfolder = txtOutputFolder.Text
        worker.window_outputprefix = txtOutputPrefix.Text
        worker.WindowGridwithFileName()
        ' The count is of listed files, reported once the worker's call returns.
        lblStatus.Text = "Windowed " & lstFiles.Items.Count & " grid(s) into " & worker.window_outputfolder
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
