''' <summary>
''' Converts each image in a user-built list into a comma-separated text file. The browse button
''' opens the list builder dialog and keeps its file name and 2-D list array in the public fields.
''' The convert button reads that shared array and sends each image to the gisfunctions extraction
''' routine, one at a time. Convert does nothing until a list has been loaded.
''' </summary>
Public Class frmBilToXYZcsv

    Public ImageListFile As String
    ''' <summary>
    ''' Row 2 holds the image paths, one column per image, as the convert loop reads it.
    ''' </summary>
    Public ImageListArray(,) As String

#Region "Open and Save Image List"

    Private Sub btnBrowsePredictantList_Click(sender As Object, e As EventArgs) Handles btnBrowseList.Click

        Dim frmListBuilder As New frmListBuilder
        If IO.File.Exists(txtListFile.Text) Then
            frmListBuilder.OpenWithFile = txtListFile.Text
        End If
        frmListBuilder.ShowDialog()


        ' Copied whenever the dialog closes, however it was closed.
        ImageListFile = frmListBuilder.filename
        txtListFile.Text = ImageListFile

        ImageListArray = frmListBuilder.listarray

    End Sub
#End Region

    Private Sub cmdBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseOutputFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnConvert_Click(sender As Object, e As EventArgs) Handles btnConvert.Click


        Dim outpath As String

        ' With no list loaded, no files are written and no message is shown.
        If Not IsNothing(ImageListArray) Then
            Dim i As Integer
            Dim outfile As String

            'if no output folder is given, the folder of the images is used
            If txtOutputFolder.Text = "" Then
                ' Uses the first image's folder, so every CSV goes beside image 0.
                outpath = System.IO.Path.GetDirectoryName(ImageListArray(2, 0))
            Else
                outpath = txtOutputFolder.Text
            End If
            ' A trailing backslash lets the file name be joined on directly.
            If Not outpath.EndsWith("\") Then
                outpath = outpath & "\"
            End If

            For i = 0 To ImageListArray.GetUpperBound(1)
                ' For example, C:\data\a.bil with output folder C:\out gives C:\out\a.csv. Images
                ' with the same base name get the same CSV path.
                outfile = outpath & System.IO.Path.GetFileNameWithoutExtension(ImageListArray(2, i)) & ".csv"
                gisfunctions.ExtractStats.ExtractValueAtEachPixelAndWriteOutputs(ImageListArray(2, i), outfile, ",")
            Next

            MsgBox("Conversion Complete!", MsgBoxStyle.OkOnly)
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
