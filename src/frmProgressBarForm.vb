''' <summary>
''' Empty window for a progress bar: the callers add the bar and set the caption through
''' showprogressbar, then update it. The window hides itself once a bar is full, as most callers
''' leave it open, and closing it (by the user or by a caller) only hides it, so that a caller that
''' keeps one window shows it again on its next run.
''' </summary>
Public Class frmProgressBarForm

    Private WithEvents FullBarTimer As New System.Windows.Forms.Timer With {.Interval = 100}

    Private Sub frmProgressBarForm_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        FullBarTimer.Enabled = Visible
    End Sub

    Private Sub FullBarTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles FullBarTimer.Tick
        If Controls.OfType(Of ProgressBar)().Any(Function(bar) bar.Value = bar.Maximum) Then Hide()
    End Sub

    Private Sub frmProgressBarForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
