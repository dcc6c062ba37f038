''' <summary>
''' Asks for one line of text in TextBox1, with the prompt in Label1. OK can refuse an empty entry
''' and one given entry.
''' </summary>
Public Class frmTextEntry
    Public RejectNullEntry As Boolean
    Public DisallowSpecificEntry As Boolean
    Public SpecificDisallowedEntry As String

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If RejectNullEntry AndAlso TextBox1.Text.Trim = "" Then
            MsgBox("Please enter a value", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' Names are compared without regard to case.
        If DisallowSpecificEntry AndAlso String.Equals(TextBox1.Text.Trim, SpecificDisallowedEntry, StringComparison.OrdinalIgnoreCase) Then
            MsgBox("'" & TextBox1.Text & "' cannot be used. Please enter a different value", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
