' A form that extracts one or more chosen climate data archives into an output folder and then
' registers the extracted dataset in the dataset options file. The browse handler either stores a
' multi-file selection in InputFiles and disables the path box, or puts a single path in the box;
' the import handler uses whichever applies. Extraction runs in a modal ConsoleWindow, after which
' the dataset description file is read, name clashes with registered datasets are resolved, and
' the options file is rewritten and reloaded.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.IO
Imports Ionic.Zip
Public Class frmImportArchives
    ''' <summary>
    ''' Holds the multi-file selection; it is read only while txtInputFile is disabled.
    ''' </summary>
    Private InputFiles() As String
#Region "File Button Clicks"
    Private Sub btnImportDekadalPPT_Click(sender As System.Object, e As System.EventArgs) Handles btnImport.Click
        ' Only a single typed or browsed path is validated; a multi-file selection disables the
        ' box and skips this check.
        If txtInputFile.Enabled AndAlso (txtInputFile.Text = "" OrElse Not File.Exists(txtInputFile.Text)) Then
            MsgBox("Please specify a valid archive to import", vbOKOnly + vbInformation, "Invalid archive specified")
            btnBrowseInputFile.PerformClick()
            ' Resetting DialogResult to None keeps the dialog open so the user can correct the
            ' input.
            Me.DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If

        Dim t As New ConsoleWindow
        Dim i As Integer = 0
        ' The stored selection is used when several archives were chosen, otherwise the text box
        ' path, so every selected archive is extracted.
        Dim ifiles() As String = If(txtInputFile.Enabled, New String() {txtInputFile.Text}, InputFiles)
        ' The record array is sized to the archive count, so indices run 0 to count and slot 0 is
        ' left unused; for 3 archives the upper bound is 2, i becomes 3, and records 1 to 3 are
        ' filled.
        i = ifiles.GetUpperBound(0) + 1
        Dim rrec(i) As compressionDataInfo
        Dim outputfolder As String = txtOutputFolder.Text
        If Not outputfolder.EndsWith("\") Then outputfolder &= "\"
        ' The dataset file is looked for in a folder named after the first selected archive,
        ' without its extension. A trailing backslash is ensured on the folder because the name
        ' is appended directly.
        Dim outputdirectory As String = outputfolder & Path.GetFileNameWithoutExtension(ifiles(0)) & "\"
        If Directory.Exists(outputdirectory) Then
            If MsgBox("The dataset with this name already exists. Do you want to overwrite it?", vbYesNo, "Dataset already Exists") = vbYes Then
                ' Files are deleted before the recursive directory delete, and only top-level
                ' files are listed here.
                Dim oldfiles() As String = Directory.GetFiles(outputdirectory, "*.*")
                For ofc As Integer = 0 To oldfiles.GetUpperBound(0)
                    File.Delete(oldfiles(ofc))
                Next
                Directory.Delete(outputdirectory, True)
            Else : Me.DialogResult = Windows.Forms.DialogResult.None : Exit Sub
            End If
        End If
        For i2 As Integer = 1 To i
            rrec(i2).CompressedFileName = Path.GetFileName(ifiles(i2 - 1))
            rrec(i2).CompressedFileDirectory = Path.GetDirectoryName(ifiles(i2 - 1)) & "\"
            ' Both target directories are the shared output folder, not the per-archive dataset
            ' folder.
            rrec(i2).FinalDataDirectory = outputfolder
            rrec(i2).UncompressedDatadirectory = outputfolder
            rrec(i2).CompressionFormat = "zip"
        Next
        t.alldecompressioninfo = rrec
        t.processfunction = "extract"
        ' ShowDialog blocks until the extraction window closes, so the dataset file lookup below
        ' runs after extraction.
        t.ShowDialog()
        Dim importerror As Integer = 1
        'Import the dataset in this folder
        'NOW READ THE DATASET INFO FILE
        Dim datasetfile As String = outputdirectory & "_dataset"
        ' Falls back to the .txt name; if neither file exists nothing is registered and
        ' DialogResult is left unchanged.
        If File.Exists(datasetfile) = False Then datasetfile = outputdirectory & "_dataset.txt"
        If File.Exists(datasetfile) Then
            Dim ds As ClimateDataset = ReadClimateDatasetSingleFile(datasetfile)
            ds.DataFolder = outputdirectory
            Dim exdssets() As ClimateDataset = ReadClimateDatasetOptionsFile()
            Dim loopnow As Boolean

            ' The pass repeats after any rename so the new name is checked against every
            ' registered entry again; it ends only when a whole pass finds no match.
            Do
                loopnow = False
                If IsNothing(exdssets) = False Then
                    ' Index 0 of the options array is skipped, matching the 1-based layout used
                    ' when appending below.
                    For dsi As Integer = 1 To exdssets.GetUpperBound(0)
                        If exdssets(dsi).DatasetName.ToLower = ds.DatasetName.ToLower Then
                            loopnow = True
                            ' Merging is offered only when type, prefix, date format and suffix
                            ' all match the registered entry.
                            'if the dataset already exists - allow them to merge data/overwrite info
                            If (exdssets(dsi).DataType = ds.DataType And exdssets(dsi).DataPrefix = ds.DataPrefix And exdssets(dsi).DataDateFormat = ds.DataDateFormat And exdssets(dsi).DataSuffix = ds.DataSuffix) AndAlso MsgBox("The Dataset Name already exists. Are you purposefully adding new data to an existing dataset with the same settings?", vbYesNo, "Dataset Name Already Exists") = vbYes Then
                                MsgBox("Data Importing Complete.", vbInformation, "Data Importing Complete")
                                Me.DialogResult = Windows.Forms.DialogResult.OK
                                Exit Sub
                            Else
                                Dim dnewform As New frmTextEntry
                                dnewform.Text = "Dataset Name Already Exists"
                                dnewform.RejectNullEntry = True
                                dnewform.DisallowSpecificEntry = True
                                dnewform.SpecificDisallowedEntry = ds.DatasetName
                                dnewform.Label1.Text = "Please Specify a Different DataSet Name for the dataset being imported"
                                dnewform.TextBox1.Text = ds.DatasetName
                                If dnewform.ShowDialog = Windows.Forms.DialogResult.OK Then
                                    ds.DatasetName = dnewform.TextBox1.Text
                                Else
                                    ' Cancelling leaves the extracted files in place and the
                                    ' dataset unregistered.
                                    MsgBox("You have cancelled. The new data may not be fully registered for GeoCLIM, or may have been merged with the currently registered same-named dataset if you specified the same data directory (in which case ignore this message)", vbOKOnly, "Incomplete registration")
                                    Exit Sub
                                End If
                            End If
                        End If
                    Next dsi
                Else : ReDim exdssets(0)
                End If
            Loop While loopnow

            ReDim Preserve exdssets(exdssets.GetUpperBound(0) + 1)
            exdssets(exdssets.GetUpperBound(0)) = ds
            ' An upper bound above 1 means another dataset is already registered; for a first
            ' dataset at index 1 no default prompt is shown.
            If exdssets.GetUpperBound(0) > 1 Then
                If MsgBox("Do you want to make this new dataset the default dataset?", vbYesNo, "Make Dataset Default?") = vbYes Then
                    For dsi As Integer = 1 To exdssets.GetUpperBound(0)
                        ' Only datasets of the same type lose their default flag, so each data
                        ' type keeps its own default.
                        If exdssets(dsi).DataType = ds.DataType Then
                            exdssets(dsi).IsDefault = False
                        End If
                    Next
                    exdssets(exdssets.GetUpperBound(0)).IsDefault = True
                End If
            Else

            End If
            WriteClimateDatasetOptionsFile(exdssets)
            ' Reloading after writing keeps the in-memory settings consistent with the file just
            ' saved.
            ReadClimateDatasetSettingsFromFile()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
#End Region

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnBrowseInputFile_Click(sender As System.Object, e As System.EventArgs) Handles btnBrowseInputFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Please select Climate Data Archive"
        OpenFileDialog1.Filter = "GeoTools Rainfall archive files (*.climdata)|*.climdata|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' An upper bound above 0 means more than one file was chosen.
            If OpenFileDialog1.FileNames.GetUpperBound(0) > 0 Then
                txtInputFile.Text = "Multiple Files"
                txtInputFile.Enabled = False
                InputFiles = OpenFileDialog1.FileNames
            Else
                txtInputFile.Enabled = True
                txtInputFile.Text = OpenFileDialog1.FileNames(0)
            End If

        End If
    End Sub

    Private Sub frmImportArchives_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Default extraction folder under the application data directory; the import handler adds
        ' a trailing backslash if the user removes it.
        txtOutputFolder.Text = ProgramApplicationDataDirectory & "data\Climate\"
    End Sub
End Class
