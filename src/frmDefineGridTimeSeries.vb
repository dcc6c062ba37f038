''' <summary>
''' Lets the user pick an existing data folder in a folder browser that opens at the typed path and
''' writes the chosen path back into the text box.
''' </summary>
Public Class frmDefineGridTimeSeries

    Private Sub frmDefineGridTimeSeries_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    Private Sub btnBrowseDataFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDataFolder.Click
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        Me.FolderBrowserDialog1.SelectedPath = Me.txtDataFolder.Text
        ' Cancelling the dialog leaves the text box unchanged.
        If (Me.FolderBrowserDialog1.ShowDialog() = DialogResult.OK) Then
            Me.txtDataFolder.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub
End Class
