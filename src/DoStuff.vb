Public Class DoStuff
    Public opfil1 As Integer
    Public batchstatement As String
    Public batchfile As String
    Public batcharray() As String

    Public Sub RunStuff()
        ProcessingThreadRunning = True
        PhotoModule.GetPhotoInfo(batcharray)
        MsgBox("Processing Complete" & Chr(13) & Chr(10) & photos.NumberPhotosProcessed & " photos processed",MsgBoxStyle.Information)
        ' Cleared only after the message box is dismissed, because MsgBox blocks this thread.
        ProcessingThreadRunning = False
    End Sub
End Class
