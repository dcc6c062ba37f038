''' <summary>
''' Edits a line of text in txtInput and the font it is drawn with.
''' </summary>
Public Class frmTextBoxInput
    Public textFont As Font

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        If Not IsNothing(textFont) Then FontDialog1.Font = textFont
        If FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            textFont = FontDialog1.Font
        End If
    End Sub
End Class
