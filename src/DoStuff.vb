Public Class DoStuff
    Public opfil1 As Integer
    Public batchstatement As String
    Public batchfile As String
    Public batcharray() As String
    ''' <summary>
    ''' Its counts read the photo locator shared by every PhotoModule.
    ''' </summary>
    Public photos As New PhotoModule

    Public Sub RunStuff()
        InProcess = True
        PhotoModule.GetPhotoInfo(batcharray)
        MsgBox("Processing Complete" & Chr(13) & Chr(10) & photos.NumberPhotosProcessed & " photos processed",MsgBoxStyle.Information)
        ' Cleared only after the message box is dismissed, because MsgBox blocks this thread.
        InProcess = False
    End Sub
End Class
