Imports Ionic.Zip

Module Compressing

    ''' <summary>
    ''' Writes srcFile alone, without its folders, into a new zip archive zipFile; an existing
    ''' zipFile is replaced.
    ''' </summary>
    Public Sub Compress(ByVal srcFile As String, ByVal zipFile As String)
        Using zip As New ZipFile
            zip.AddFile(srcFile, "")
            zip.Save(zipFile)
        End Using
    End Sub

End Module
