''' <summary>
''' Asks the user how to get climate data, offering download, import or cancel. A caller may set
''' message before the form loads to replace the default prompt. Download closes the form with Yes
''' once a download has started, and import closes it with No once the import form reports OK, so
''' the caller can tell which path was taken.
''' </summary>
Public Class frmMessageBoxNoClimateData
    Public message As String
    Private Sub frmDatasetsMessageBox_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Nothing also compares equal to an empty string in VB, so an unset message selects the
        ' default text.
        If message = "" Then
            Me.RichTextBox1.Text = "There are no Climate Datasets registered in this installation of GeoCLIM. You will not be able to perform any analyses without data. Do you want to download the CHIRPS dataset or import some other datasets? If you choose 'Cancel' you can always import or download at a later time."

        Else
            Me.RichTextBox1.Text = message
        End If

    End Sub

    Private Sub btnDownload_Click(sender As Object, e As EventArgs) Handles btnDownload.Click
        Dim p As DownloadOptions
        p = WRSI.mainform.ShowDownloadLatestFilesDialog("Select the dates for which data should be downloaded", "Download selection")
        ' Without DataParameters nothing is downloaded and the form stays open.
        If Not IsNothing(p.DataParameters) Then
            Call InternetFunctions.DownloadDatasets(p, False)
            Me.DialogResult = Windows.Forms.DialogResult.Yes
            Me.Close()
        End If

    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Dim importForm = New frmImportArchives
        importForm.StartPosition = FormStartPosition.Manual
        ' Offsets the import form 50 pixels below this form's top-left corner.
        importForm.Location = New Point(Me.Location.X, Me.Location.Y + 50)
        Dim importResult As DialogResult
        importResult = importForm.ShowDialog()
        If importResult = Windows.Forms.DialogResult.OK Then
            Me.DialogResult = Windows.Forms.DialogResult.No
            Me.Close()

        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        MsgBox("You have cancelled GeoCLIM data entry. You can import or download at a later time using the download or the import tools on the toolbar.", MsgBoxStyle.Information, "Data Entry Cancelled")
    End Sub
End Class
