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
        InProcess = False
    End Sub
End Class
