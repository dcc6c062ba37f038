' Lets the user load a list of files through a frmListBuilder dialog and compress each listed file
' into its own zip beside it. The list dialog fills ImageListFile and ImageListArray, which
' btnOK_Click then reads. OK does nothing unless the zip option is checked and a list has been
' loaded first.
Imports System.IO
Imports Ionic.Zip
Imports ICSharpCode.SharpZipLib

Public Class frmZipFiles
    Public ImageListFile As String
    ''' <summary>
    ''' Read as (2, i): row 2 holds input paths, and the second dimension indexes the entries.
    ''' </summary>
    Public ImageListArray As String(,)

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Please specfy a zip output File"
        SaveFileDialog1.Filter = "Zip File (*.zip)|*.zip|All files (*.*)|*.*"
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.OverwritePrompt = True
        If (txtZip.Text <> "") Then
            ' The same text seeds both the starting folder and the proposed file name.
            SaveFileDialog1.InitialDirectory = txtZip.Text
            SaveFileDialog1.FileName = txtZip.Text
        Else
            SaveFileDialog1.FileName = ""
        End If
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtZip.Text = SaveFileDialog1.FileName
        End If
    End Sub

    Private Sub cmdLoadImageListFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadImageListFile.Click
        Dim ImageListBuilder As New frmListBuilder
        If System.IO.File.Exists(txtListFile.Text) Then
            ImageListBuilder.OpenWithFile = txtListFile.Text
            ImageListBuilder.FilesFilter = "All files (*.*)|*.*"
        End If
        ImageListBuilder.ShowDialog()

        ' These values are copied back however the dialog was closed.
        Me.ImageListFile = ImageListBuilder.filename
        txtListFile.Text = Me.ImageListFile
        Me.ImageListArray = ImageListBuilder.listarray
        ImageListBuilder.Dispose()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If rdoZip.Checked = True AndAlso Me.ImageListArray IsNot Nothing Then
            Dim strFile As String
            Dim strInputFile As String
            For i As Integer = 0 To Me.ImageListArray.GetUpperBound(1)
                strInputFile = Me.ImageListArray(2, i)
                ' For C:\img\a.tif this gives C:\img\a.zip.
                strFile = System.IO.Path.GetDirectoryName(strInputFile) + "\" + System.IO.Path.GetFileNameWithoutExtension(strInputFile) + ".zip"
                ' Each output path comes from its input file, not from txtZip.
                Compressing.Compress(Me.ImageListArray(2, i), strFile)
            Next
        End If
    End Sub
End Class
