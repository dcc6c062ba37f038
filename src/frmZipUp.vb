Imports Ionic.Zip

''' <summary>
''' Zips every file and subfolder of txtFolderName into txtZipFile. With autocalled set by the
''' caller, the zip is made as soon as the form shows, and the form then closes itself.
''' </summary>
Public Class frmZipUp
    Public autocalled As Boolean

    Private Sub frmZipUp_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If autocalled Then
            Me.Refresh()
            ZipFolder()
            Me.Close()
        End If
    End Sub

    Private Sub btnBrowseFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFolder.Click
        FolderBrowserDialog1.SelectedPath = txtFolderName.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFolderName.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnBrowseZip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseZip.Click
        SaveFileDialog1.Filter = "Zip files (*.zip)|*.zip|All files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.FileName = txtZipFile.Text
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtZipFile.Text = SaveFileDialog1.FileName
        End If
    End Sub

    Private Sub btnZip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZip.Click
        If ZipFolder() Then MsgBox("Zip file created: " & txtZipFile.Text, MsgBoxStyle.Information, "Zip Folder")
    End Sub

    ''' <summary>
    ''' Paths inside the archive are relative to the folder; an existing zip file is replaced.
    ''' Returns False, after a message, when the folder does not exist or no zip file is named.
    ''' </summary>
    Private Function ZipFolder() As Boolean
        If Not IO.Directory.Exists(txtFolderName.Text) OrElse txtZipFile.Text = "" Then
            MsgBox("Please select an existing folder and a zip file name", MsgBoxStyle.Exclamation, "Zip Folder")
            Return False
        End If
        Using zip As New ZipFile
            zip.AddDirectory(txtFolderName.Text)
            zip.Save(txtZipFile.Text)
        End Using
        Return True
    End Function
End Class
