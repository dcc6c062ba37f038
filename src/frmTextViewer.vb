''' <summary>
''' Shows text in RichTextBox1 and saves it to a file; the caller proposes the file name and
''' extension.
''' </summary>
Public Class frmTextViewer
    Public DefaultExtension As String
    Public FileName As String

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        SaveFileDialog1.DefaultExt = DefaultExtension
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.FileName = FileName
        SaveFileDialog1.Filter = "Text files (*" & DefaultExtension & ")|*" & DefaultExtension & "|All files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            IO.File.WriteAllText(SaveFileDialog1.FileName, RichTextBox1.Text)
            FileName = SaveFileDialog1.FileName
        End If
    End Sub
End Class
