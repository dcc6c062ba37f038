''' <summary>
''' Empty window for a progress bar: the callers add the bar and set the caption through
''' showprogressbar, then update and close it themselves.
''' </summary>
Public Class frmProgressBarForm

End Class
