' Lets the user pick daily PET or rainfall (PPT) data and whether it comes as compressed archives
' or as loose bil files, keeping the window title and the source label in step with those check
' boxes. Browsing stores the chosen paths in FilesToImport, which is the only state the browse and
' OK handlers share. On OK, and only when the compressed option is checked, it builds one
' compressionDataInfo record per chosen archive and empties and recreates the temporary extraction
' folder. It then passes the records and a process name to a ConsoleWindow shown modally. OK does
' nothing until a browse has filled FilesToImport.
Imports System.IO
Public Class frmExtractADDSdailyData
    ''' <summary>
    ''' Keeps its previous value when a file dialog is cancelled, so OK can still act on an earlier
    ''' selection.
    ''' </summary>
    Public FilesToImport() As String
    Private Sub frmExtractADDSdailyData_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' PET wins over PPT when both are checked; if neither is checked, the designer title
        ' stays.
        If chkPET.Checked = True Then
            Me.Text = "Import ADDS Daily PET Data"
        ElseIf chkPPT.Checked = True Then
            Me.Text = "Import ADDS Daily Rainfall Data"
        End If
        If chkDataInCompressedFile.Checked = True Then
            lblDataSource.Text = "Select the compressed file containing the daily data to be imported"
        ElseIf chkDataInFolder.Checked = True Then
            lblDataSource.Text = "Select the daily bil data files to be imported"
        End If
    End Sub

    Private Sub btnBrowseDataSource_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseDataSource.Click
        If chkDataInCompressedFile.Checked = True Then
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Title = "Select the compressed file containing the daily data to be imported"
            OpenFileDialog1.Filter = ".gz files (*.gz)|*.gz|Zip files (*.zip)|*.zip|All files (*.*)|*.*"
            OpenFileDialog1.FileName = ""
            ' Several archives may be chosen; each later becomes its own record in btnOK_Click.
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FilesToImport = OpenFileDialog1.FileNames
            End If
            ' Joins the paths with ", " after every entry except the last, so "a.gz" and "b.zip"
            ' become "a.gz, b.zip". FileNames starts as Nothing, which VB concatenation treats as
            ' an empty string.
            Dim i As Integer
            Dim FileNames As String
            If FilesToImport IsNot Nothing Then
                For i = 0 To FilesToImport.GetUpperBound(0)
                    If Not i = FilesToImport.GetUpperBound(0) Then
                        FileNames = FileNames & FilesToImport(i) & ", "
                    Else
                        FileNames = FileNames & FilesToImport(i)
                    End If
                Next
            End If
            ' With no selection FileNames is still Nothing, so the text box ends up empty.
            txtDataSource.Text = FileNames
        Else
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Title = "Select the daily bil data files to be imported"
            OpenFileDialog1.Filter = "Bil Files (*.bil)|*.bil|All files (*.*)|*.*"
            OpenFileDialog1.FileName = ""
            OpenFileDialog1.Multiselect = True
            OpenFileDialog1.FileName = ""
            ' The chosen bil paths are stored in FilesToImport only.
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                FilesToImport = OpenFileDialog1.FileNames
            End If
        End If

    End Sub

    Private Sub chkDataInCompressedFile_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDataInCompressedFile.CheckedChanged
        ' Both source handlers run the same test, so the label follows whichever box changed, and
        ' the compressed option wins when both are checked.
        If chkDataInCompressedFile.Checked = True Then
            lblDataSource.Text = "Select the compressed file containing the daily data to be imported"
        ElseIf chkDataInFolder.Checked = True Then
            lblDataSource.Text = "Select the daily bil data files to be imported"
        End If
    End Sub

    Private Sub chkDataInFolder_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDataInFolder.CheckedChanged
        If chkDataInCompressedFile.Checked = True Then
            lblDataSource.Text = "Select the compressed file containing the daily data to be imported"
        ElseIf chkDataInFolder.Checked = True Then
            lblDataSource.Text = "Select the daily bil data files to be imported"
        End If
    End Sub

    Private Sub chkPPT_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPPT.CheckedChanged
        ' Same precedence as the load handler, so the title is right whichever data-type box
        ' fires.
        If chkPET.Checked = True Then
            Me.Text = "Import ADDS Daily PET Data"
        ElseIf chkPPT.Checked = True Then
            Me.Text = "Import ADDS Daily Rainfall Data"
        End If
    End Sub

    Private Sub chkPET_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPET.CheckedChanged
        If chkPET.Checked = True Then
            Me.Text = "Import ADDS Daily PET Data"
        ElseIf chkPPT.Checked = True Then
            Me.Text = "Import ADDS Daily Rainfall Data"
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' The loose-bil source is not handled here, so OK has no effect unless the compressed
        ' option is checked.
        If chkDataInCompressedFile.Checked = True Then
            Dim ConsoleMods As New ConsoleWindow
            Dim UnCompressionInfo() As compressionDataInfo
            Dim NumberOfFiles As Integer = 0
            If FilesToImport IsNot Nothing AndAlso Not FilesToImport.Length = 0 Then
                ' ReDim takes an upper bound, so 3 files give an array of 4 with indices 0 to 3.
                ' The loop fills 1 to 3 from FilesToImport(0) to (2), and slot 0 keeps its
                ' default.
                NumberOfFiles = FilesToImport.GetUpperBound(0) + 1
                ReDim UnCompressionInfo(NumberOfFiles)
                Dim i As Integer
                For i = 1 To NumberOfFiles
                    ' PET takes precedence here, matching the title logic.
                    If chkPET.Checked = True Then
                        UnCompressionInfo(i).CompressedFileName = Path.GetFileName(FilesToImport(i - 1))
                        ' The trailing backslash lets directory fields be joined directly to file
                        ' names.
                        UnCompressionInfo(i).CompressedFileDirectory = Path.GetDirectoryName(FilesToImport(i - 1)) & "\"
                        UnCompressionInfo(i).FinalDataDirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\Daily\PET\"
                        ' Every record points at the same extraction folder under WRSITempDir.
                        UnCompressionInfo(i).UncompressedDatadirectory = WRSI.WRSITempDir & "xw7301_19_" & "\"
                        ' The extension match ignores case; any other extension, such as a file picked
                        ' under "All files", leaves CompressionFormat unset.
                        If Path.GetExtension(UnCompressionInfo(i).CompressedFileName).ToLowerInvariant() = ".zip" Then
                            UnCompressionInfo(i).CompressionFormat = "zip"
                        ElseIf Path.GetExtension(UnCompressionInfo(i).CompressedFileName).ToLowerInvariant() = ".gz" Then
                            UnCompressionInfo(i).CompressionFormat = "gztar"
                        End If
                        ' These naming fields are the same for both data types; only
                        ' FinalDataPrefix and FinalDataDirectory differ.
                        UnCompressionInfo(i).FinalDataIsDay = True
                        UnCompressionInfo(i).FinalDataDateFormat = "YYYYMMDD"
                        UnCompressionInfo(i).FinalDataPrefix = "pet"
                        UnCompressionInfo(i).FinalDataSuffix = ""
                        UnCompressionInfo(i).UncompressedDataFormat = "bil"
                    ElseIf chkPPT.Checked = True Then
                        UnCompressionInfo(i).CompressedFileName = Path.GetFileName(FilesToImport(i - 1))
                        UnCompressionInfo(i).CompressedFileDirectory = Path.GetDirectoryName(FilesToImport(i - 1)) & "\"
                        UnCompressionInfo(i).FinalDataDirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\Daily\PPT\"
                        UnCompressionInfo(i).UncompressedDatadirectory = WRSI.WRSITempDir & "xw7301_19_" & "\"
                        If Path.GetExtension(UnCompressionInfo(i).CompressedFileName).ToLowerInvariant() = ".zip" Then
                            UnCompressionInfo(i).CompressionFormat = "zip"
                        ElseIf Path.GetExtension(UnCompressionInfo(i).CompressedFileName).ToLowerInvariant() = ".gz" Then
                            UnCompressionInfo(i).CompressionFormat = "gztar"
                        End If
                        UnCompressionInfo(i).FinalDataIsDay = True
                        UnCompressionInfo(i).FinalDataDateFormat = "YYYYMMDD"
                        UnCompressionInfo(i).FinalDataPrefix = "ppt"
                        UnCompressionInfo(i).FinalDataSuffix = ""
                        UnCompressionInfo(i).UncompressedDataFormat = "bil"
                    End If
                    Dim FilesInfolder() As String
                    Dim NextFolder As String
                    Dim NextFileName As String
                    ' Files and subfolders are removed; each subfolder is deleted with all its
                    ' contents.
                    If Directory.Exists(UnCompressionInfo(i).UncompressedDatadirectory) = True Then
                        FilesInfolder = Directory.GetFiles(UnCompressionInfo(i).UncompressedDatadirectory)
                        For Each NextFileName In FilesInfolder
                            File.Delete(NextFileName)
                        Next
                        Dim DirectoriesInDirectory() As String
                        DirectoriesInDirectory = Directory.GetDirectories(UnCompressionInfo(i).UncompressedDatadirectory)
                        For Each NextFolder In DirectoriesInDirectory
                            FilesInfolder = Directory.GetFiles(NextFolder)
                            For Each NextFileName In FilesInfolder
                                File.Delete(NextFileName)
                            Next
                            ' The recursive delete removes anything nested deeper than the files
                            ' cleared just above.
                            Directory.Delete(NextFolder, True)
                        Next
                        ' A non-recursive delete suffices because every file and subfolder was
                        ' removed above.
                        Directory.Delete(UnCompressionInfo(i).UncompressedDatadirectory)
                    End If
                    ' Leaves an empty folder in place for extraction, whether or not one existed
                    ' before.
                    Directory.CreateDirectory(UnCompressionInfo(i).UncompressedDatadirectory)
                Next
                ' The process name is chosen by testing PPT first, unlike the record fields above,
                ' which test PET first.
                If chkPPT.Checked = True Then
                    ConsoleMods.processfunction = "extract_adds_daily_ppt"
                Else
                    ConsoleMods.processfunction = "extract_adds_daily_pet"
                End If
                ' The whole array, including the unused slot 0, is handed over.
                ConsoleMods.alldecompressioninfo = UnCompressionInfo
                ConsoleMods.ShowDialog()
                ' ShowDialog does not dispose the form when it closes, so it is disposed
                ' explicitly here.
                ConsoleMods.Dispose()
            End If
        End If
    End Sub
End Class
