''' <summary>
''' Geolocates the photos of a folder from a GPS track: DoStuff.RunStuff runs
''' PhotoModule.GetPhotoInfo on a worker thread, which writes the photo coordinates to the output
''' text file and a point shapefile beside it, while a timer shows the progress.
''' </summary>
Public Class PhotoPoint

    Private Runner As DoStuff

    Private Sub BrowseFile(ByVal abox As TextBox)
        OpenFileDialog1.Filter = "All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then abox.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnBrowsePhotoFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePhotoFolder.Click
        FolderBrowserDialog1.SelectedPath = txtPhotoFolder.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtPhotoFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub btnBrowseTrackFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTrackFile.Click
        BrowseFile(txtTrackFile)
    End Sub

    Private Sub btnBrowseTrackDefFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseTrackDefFile.Click
        BrowseFile(txtTrackDefFile)
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        SaveFileDialog1.Filter = "Text files (*.txt)|*.txt"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutputFile.Text = SaveFileDialog1.FileName
    End Sub

    ''' <summary>
    ''' The arguments go in the order GetPhotoInfo reads them: photo folder, output file, track
    ''' file, camera-GPS seconds offset, GMT hours offset, maximum seconds difference, interpolate,
    ''' track file type and its definition file; no photo copies are written (the last four).
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        If Not IO.Directory.Exists(txtPhotoFolder.Text) Or Not IO.File.Exists(txtTrackFile.Text) Or txtOutputFile.Text = "" Or WRSI.InProcess Then
            MsgBox("Please give the photo folder, the track file and the output file.", MsgBoxStyle.Exclamation, "PhotoPoint")
            Exit Sub
        End If
        Runner = New DoStuff
        Runner.batcharray = New String() {txtPhotoFolder.Text, txtOutputFile.Text, txtTrackFile.Text, CStr(CInt(Val(txtSecondsOffset.Text))),
                                          CStr(CInt(Val(txtGMTHoursOffset.Text))), CStr(CInt(Val(txtMaxSecondsDiff.Text))), CStr(chkInterpolate.Checked),
                                          cmbTrackFileType.Text, txtTrackDefFile.Text, "False", "", "0", "False"}
        WRSI.InProcess = True
        Dim worker As New Threading.Thread(AddressOf Runner.RunStuff)
        worker.IsBackground = True
        worker.Start()
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If WRSI.InProcess Then
            lblStatus.Text = "Processing " & Runner.photos.PhotoBeingProcessed & " (" & Runner.photos.NumberPhotosProcessed & " of " & Runner.photos.TotalNumberPhotosToProcess & ")"
        Else
            Timer1.Stop()
            lblStatus.Text = Runner.photos.NumberPhotosProcessed & " photos processed"
            ' Shown here, on the form's thread, once the worker has finished.
            MsgBox("Processing Complete" & Chr(13) & Chr(10) & Runner.photos.NumberPhotosProcessed & " photos processed", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
