' Converts each grid file in a user-built list into an integer BIL file written to an output
' folder under the same file name. The list button opens frmListBuilder and keeps its file name
' and list array, which the convert button then reads. For each listed path it reads the header
' and the pixel data, as Int16 when the force box is checked and as Single otherwise, and passes
' both to WriteArrayToOptimumIntBilFile. A list has to be loaded before converting, or nothing is
' written.
Imports gisfunctions.MapIO
Imports gisfunctions.gisTypes
Imports gisfunctions.ProjTransformations
Imports gisfunctions.GeoTiff
Imports gisfunctions.gisUtilities
Public Class frmFloatToIntegerGrids

    Public ImageListFile As String
    ''' <summary>
    ''' Row 2 holds each file's path and the second dimension indexes the files, as btnConvert_Click
    ''' reads them.
    ''' </summary>
    Public ImageListArray(,) As String

    Private Sub btnBrowsePredictantList_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseList.Click
        Dim fn As New frmListBuilder

        ' Reopens the builder on the current list only when that file still exists on disk.
        If System.IO.File.Exists(txtListFile.Text) Then
            fn.OpenWithFile = txtListFile.Text
        End If

        fn.ShowDialog()
        ImageListFile = fn.filename
        txtListFile.Text = ImageListFile
        ImageListArray = fn.listarray

    End Sub

    Private Sub cmdBrowseOutputFolder_Click(sender As System.Object, e As System.EventArgs) Handles cmdBrowseOutputFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        If (FolderBrowserDialog1.ShowDialog() = DialogResult.OK) Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnConvert_Click(sender As System.Object, e As System.EventArgs) Handles btnConvert.Click

        Dim OutputFolder As String
        If (Not IsNothing(ImageListArray)) Then
            If (txtOutputFolder.Text = "") Then
                ' A blank output folder falls back to the first listed file's directory, so
                ' C:\data\a.bil gives C:\data.
                OutputFolder = IO.Path.GetDirectoryName(ImageListArray(2, 0))
            Else : OutputFolder = txtOutputFolder.Text
            End If
            ' Output paths are joined by plain concatenation, so the folder needs the trailing
            ' backslash.
            If Not OutputFolder.EndsWith("\") Then OutputFolder = OutputFolder & "\"

            For i As Integer = 0 To ImageListArray.GetUpperBound(1)
                Dim hdr As BilHeader = ReadBilOrFloat_Headerfile(ImageListArray(2, i))
                Dim OutputFile As String = OutputFolder & IO.Path.GetFileName(ImageListArray(2, i))
                ' Checked, the data is read as Int16; unchecked, it stays Single for the writer.
                If chkForceTo16Bit.Checked Then
                    Dim ShortArray() As Int16
                    ReadAnyBilImageTo1D_ShortArray(ImageListArray(2, i), ShortArray)
                    WriteArrayToOptimumIntBilFile(OutputFile, ShortArray, hdr)
                Else
                    Dim FLTarray() As Single
                    ReadAnyBilImageTo1D_FloatArray(ImageListArray(2, i), FLTarray)
                    WriteArrayToOptimumIntBilFile(OutputFile, FLTarray, hdr)
                End If

            Next
        End If

        ' This message shows even when no list was loaded.
        MsgBox("Conversion Complete!")

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
