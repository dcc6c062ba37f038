''' <summary>
''' Collects a single delimiter character from the user and stores it in Delimiter when OK is
''' pressed; closing any other way leaves Delimiter unchanged.
''' </summary>
Public Class frmDataText_SpecifyOtherDelimiter

    Public Delimiter As String

    Private Sub txtDelimiter_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtDelimiter.TextChanged
        btnOK.Enabled = (txtDelimiter.Text <> "")
        ' Longer text, such as "ab", is cut to its last character "b", so each new keystroke
        ' replaces the old character.
        If txtDelimiter.Text.Length > 1 Then
            txtDelimiter.Text = Microsoft.VisualBasic.Right(txtDelimiter.Text, 1)
        End If
    End Sub

    Private Sub frmDataText_SpecifyOtherDelimiter_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Delimiter = txtDelimiter.Text
        Me.Close()
    End Sub
End Class
