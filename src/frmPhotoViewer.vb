''' <summary>
''' Shows a photo in PictureBox1. The map viewer keeps one instance and shows it again for each
''' photo, so closing only hides it.
''' </summary>
Public Class frmPhotoViewer

    Private Sub frmPhotoViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
