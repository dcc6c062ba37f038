' Menu handlers for the main form's analysis and conversion menus. Most handlers create a tool
' form, preset a mode flag or some control values, and show it modally; the kriging form and batch
' assistant are shown modelessly. Package installs fill 1-based compressionDataInfo arrays and
' hand them to a ConsoleWindow in "extract" or "extract-rename" mode. Region deletion, region
' selection and the settings-file writers read and replace shared state in the WRSI module:
' UserModelSettings, regionList and userMaps. OpenFileDialog1 is one form-level dialog that
' several handlers reuse, so each one resets the dialog properties it depends on before showing
' it.
Imports WRSI
Imports System.IO
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.OleDb
Imports GeoCLIM.FileCopy
Imports Microsoft.VisualBasic.ApplicationServices
Imports gisfunctions
Imports gisfunctions.MapIO
Imports gisfunctions.mapHandling
Imports gisfunctions.ZipAndUnzip
Imports gisfunctions.NumericalRoutines
Imports WRSI.MapTableFunctions
Imports gisfunctions.newLoadMap
Imports System.Threading


Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    ' Different functions.
    '-------------------------------------------	

    Private Sub MenuItemCopySamplesToGeoCLIMDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopySamplesToGeoCLIMDirectory.Click
        'fix possible error in tracking the output folder directories...
        Dim mydocfolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoCLIM\"
        ' The Samples folder under Documents\GeoCLIM is the only guard against reinstalling; if it
        ' exists, the user is told to delete it by hand instead of overwriting it.
        Dim samplesdir As String = mydocfolder & "Samples\"
        If Not System.IO.Directory.Exists(samplesdir) Then
            Dim selectsamplesdir As String = WRSI.Settings4Outputs.OutputFolder
            ' An upper bound of 1 gives indices 0 and 1, and only index 1 is filled, following the
            ' 1-based convention used for the other decompression arrays in this file.
            Dim decompressinfo((2 - 1)) As compressionDataInfo
            Dim acount As Integer
            Dim decompressiondialog = New ConsoleWindow()

            acount = 0
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Title = "Please select the Samples File (Samples.zip)"
            OpenFileDialog1.Filter = "Samples Zip files (Samples.zip)|Samples.zip"
            OpenFileDialog1.InitialDirectory = selectsamplesdir
            OpenFileDialog1.Multiselect = True
            ' Cancelling the dialog leaves everything untouched and installs nothing.
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim filechosen As String = OpenFileDialog1.FileName
                Dim samplesfileDirectory As String = Path.GetDirectoryName(filechosen)
                ' A trailing backslash is added so later code can join the directory and the
                ' archive name by plain concatenation.
                If Not samplesfileDirectory.EndsWith("\") Then samplesfileDirectory += "\"

                ' The filter only lists Samples.zip, so the fixed name matches the chosen file;
                ' only its directory comes from the dialog.
                decompressinfo(1).CompressedFileName = "Samples.zip"
                decompressinfo(1).CompressedFileDirectory = samplesfileDirectory
                ' Files are extracted straight into Documents\GeoCLIM with no separate staging
                ' folder, because the uncompressed and final directories are the same.
                decompressinfo(1).FinalDataDirectory = mydocfolder
                decompressinfo(1).UncompressedDatadirectory = decompressinfo(1).FinalDataDirectory
                decompressinfo(1).CompressionFormat = "zip"

                decompressiondialog.alldecompressioninfo = decompressinfo
                decompressiondialog.processfunction = "extract"
                decompressiondialog.ShowDialog()
            End If
        Else
            ' Shows the full Samples path so the user knows exactly which folder to remove before
            ' retrying.
            MsgBox("The Samples Folder already exists. If you want to reinstall the Samples Folder, please first delete the folder: " &
                   vbCrLf & samplesdir, MsgBoxStyle.Critical, "Cannot Overwrite Samples Folder")
        End If

    End Sub
    Private Sub MenuItemValidateRFE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemValidateRFE.Click
        Dim abform = New frmValidateRFE
        abform.ShowDialog()
    End Sub
    ''' <summary>
    ''' Installs an Unbias*.zip package into the current region's WRSI data folder, using the same
    ''' single-entry decompression setup as the samples install.
    ''' </summary>
    Private Sub MenuItemInstallRainfallUnbiasingFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selectSymbologyFileDir As String = WRSI.Settings4Outputs.OutputFolder
        Dim decompressinfo((2 - 1)) As compressionDataInfo
        Dim acount As Integer
        Dim decompressiondialog = New ConsoleWindow()

        acount = 0
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select the Unbiasing Zip File (Unbias*.zip)"
        OpenFileDialog1.Filter = "Unbiasing Zip file (Unbias*.zip)|Unbias*.zip"
        OpenFileDialog1.InitialDirectory = selectSymbologyFileDir
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim filechosen As String = OpenFileDialog1.FileName
            Dim symfileDirectory As String = Path.GetDirectoryName(filechosen)
            If Not symfileDirectory.EndsWith("\") Then symfileDirectory += "\"

            ' The filter allows a wildcard, so the archive name is taken from the chosen file
            ' rather than being fixed.
            decompressinfo(1).CompressedFileName = System.IO.Path.GetFileName(filechosen)
            decompressinfo(1).CompressedFileDirectory = symfileDirectory
            ' The destination depends on the region loaded at the time of the install, so
            ' switching regions first changes where the files go.
            decompressinfo(1).FinalDataDirectory = UserModelSettings.UserRegionSet.WRSIDataFolder
            decompressinfo(1).UncompressedDatadirectory = decompressinfo(1).FinalDataDirectory
            decompressinfo(1).CompressionFormat = "zip"

            decompressiondialog.alldecompressioninfo = decompressinfo
            decompressiondialog.processfunction = "extract"
            decompressiondialog.ShowDialog()

        End If
    End Sub

    Private Sub MenuItemImproveManyRainfallEstimates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImproveManyRainfallEstimates.Click
        ' Presets the batch option on the shared BatchAssistStep1 instance and shows it
        ' modelessly; a second click reuses that same instance.
        BatchAssistStep1.optCalcIRE.Checked = True
        BatchAssistStep1.Show()
    End Sub
    Private Sub MenuItemViewVariogram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemViewVariogram.Click
        Dim abform = New frmVariogramBuilder
        abform.ShowDialog()
    End Sub

    ''' <summary>
    ''' This form is shown modelessly, unlike most tools here, so the main form stays usable while
    ''' kriging runs.
    ''' </summary>
    Private Sub MenuItemKriging_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemKriging.Click
        Dim abform = New frmKrigingInterpolation
        abform.Show()
    End Sub
    Private Sub MenuItemBil2AsciiCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemBil2AsciiCSV.Click
        Dim abform = New frmBil2Ascii
        abform.ShowDialog()
    End Sub
    ''' <summary>
    ''' Each tick copies the shared progress value into the progress bar. At 100 or more, the timer
    ''' hides the form that hosts the bar and stops itself, so polling ends once loading reports
    ''' completion.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        WRSI.pptpetLoadProgress.Value = WRSI.pptpetLoadProgress_Value
        If WRSI.pptpetLoadProgress_Value >= 100 Then
            WRSI.pptpetLoadProgress.FindForm.Hide()
            Timer3.Stop()
        End If
    End Sub

    Private Sub MenuItemGridListOperations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemGridListOperations.Click
        Dim abform = New frmExtractStats
        ' One frmExtractStats form serves three menu items, each choosing its mode with a flag:
        ' grid operations here, reclassify, and clustering.
        abform.PerformGridOperations = True
        abform.ShowDialog()
    End Sub

    Private Sub MenuItemImportADDSdailyPPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim abform = New frmExtractADDSdailyData
        ' The PPT and PET import items open the same form and differ only in which data-type box
        ' is pre-ticked.
        abform.chkPPT.Checked = True
        abform.ShowDialog()
    End Sub
    Private Sub MenuItemImportADDSdailyPET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim abform = New frmExtractADDSdailyData
        abform.chkPET.Checked = True
        abform.ShowDialog()
    End Sub
    ''' <summary>
    ''' Deletes a region chosen by the user. The region's default maps are noted first, then its
    ''' .region file is deleted, region data is reloaded, those maps are removed from the in-memory
    ''' user maps, and the maps are reinitialised.
    ''' </summary>
    Private Sub MenuItemDeleteRegion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDeleteRegion.Click
        Dim regdir As String = WRSI.ProgramApplicationDataDirectory & "regions"
        readRegions()
        Dim acount As Integer
        Dim bcount As Integer
        Dim allusermaps() As gisfunctions.gisTypes.VectorMapSet
        Dim uniqueMapsinAllRegions() As gisfunctions.gisTypes.VectorMapSet
        Dim allsystemmapfiles() As String
        Dim abool As Boolean
        Dim acounter As Integer
        Dim asystemmapset As gisfunctions.gisTypes.VectorMapSet
        Dim aregionset() As gisfunctions.gisTypes.VectorMapSet
        Dim aregion As String
        Dim newregset, thisregset As RegionSet

        bcount = 0
        ' Builds a 1-based list of region keys without the current analysis region (compared
        ' case-insensitively), so the active region cannot be selected for deletion.
        For acount = 1 To WRSI.regionList.Count
            If Not WRSI.regionList(acount).Key.ToLower = WRSI.UserModelSettings.AnalysisRegion.ToLower Then
                bcount += 1
                ReDim Preserve allsystemmapfiles(bcount)
                allsystemmapfiles(bcount) = WRSI.regionList(acount).Key

            End If
        Next

        ' The selection comes back through the shared frmInput2 dialog result and WRSI.InputTexT,
        ' not as a return value.
        ShowSelectListBox("Select region to be deleted", allsystemmapfiles)
        If WRSI.frmInput2.DialogResult = DialogResult.OK Then
            aregion = WRSI.InputTexT

            thisregset = ReadARegion(UserModelSettings.AnalysisRegion)
            ' The region is read before its file is deleted because its defaultMapFile list is
            ' needed later to find the maps to unload.
            newregset = ReadARegion(aregion)
            acount = 0

            ' Only the .region definition file is removed; the region's data folders are not
            ' touched.
            Dim fileName = WRSI.ProgramApplicationDataDirectory & "regions\" & aregion & ".region"
            If File.Exists(fileName) Then
                File.Delete(fileName)
            End If

            ' Now Remove this region from memory..
            regionList.Clear()
            ' After regionList is cleared, the current region's settings are reread and the region
            ' list is reloaded from disk, so the deleted region no longer appears.
            UserModelSettings.UserRegionSet = ReadARegion(UserModelSettings.AnalysisRegion)
            readRegions()

            ' Remove any region-specific maps from the usermaps in memory
            Dim counter2 As Integer = 0
            ' Collects each loaded user map whose file name matches one of the deleted region's
            ' default maps, ignoring case. Duplicates are dropped, so if rivers.shp is loaded
            ' twice and listed once, it is removed once.
            For acount = 1 To userMaps.GetUpperBound(0)
                For bcount = 1 To newregset.defaultMapFile.GetUpperBound(0)
                    If userMaps(acount).MapFileName.ToLower = newregset.defaultMapFile(bcount).MapFileName.ToLower Then
                        'Check if user map is in uniqueusermaps
                        If Not IsNothing(uniqueMapsinAllRegions) Then
                            abool = False
                            For acounter = 1 To uniqueMapsinAllRegions.GetUpperBound(0)
                                If uniqueMapsinAllRegions(acounter).MapFileName.ToLower = userMaps(acount).MapFileName.ToLower Then
                                    abool = True
                                    Exit For
                                End If
                            Next
                            If Not abool Then
                                counter2 = counter2 + 1
                                ReDim Preserve uniqueMapsinAllRegions(counter2)
                                uniqueMapsinAllRegions(counter2).MapFileName = userMaps(acount).MapFileName
                            End If
                        Else
                            counter2 = counter2 + 1
                            ReDim Preserve uniqueMapsinAllRegions(counter2)
                            uniqueMapsinAllRegions(counter2).MapFileName = userMaps(acount).MapFileName
                        End If
                    End If
                Next
            Next
            ' The array stays Nothing when no loaded map matched, and then nothing is removed.
            If Not IsNothing(uniqueMapsinAllRegions) Then
                For bcount = 1 To uniqueMapsinAllRegions.GetUpperBound(0)
                    RemoveMap(uniqueMapsinAllRegions(bcount), "")
                Next
            End If
            ' Now read the maps and initialize them in userMaps
            initializeMaps()
            MsgBox("Region: " & aregion & " successfully deleted.", MsgBoxStyle.Information)
        ElseIf WRSI.frmInput2.DialogResult = DialogResult.Cancel Then
            aregion = ""
        Else
        End If

    End Sub

    ''' <summary>
    ''' Opens the same data-availability viewer as the Data Available menu item.
    ''' </summary>
    Private Sub MenuItemTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim abform = New frmViewGeoCLIMdata
        abform.ShowDialog()


    End Sub
    Private Sub MenuItemDataAvailable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDataAvailable.Click

        Dim abform = New frmViewGeoCLIMdata
        abform.ShowDialog()


    End Sub
    Private Sub MenuItemDefineOutputsToSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDefineOutputsToSave.Click

        Dim abform = New frmSettingsForSaving
        abform.ShowDialog()


    End Sub

    Private Sub MenuItemWRSIclimatologicalAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim abform = New frmClimatologicalAnalysis
        ' The climatological analysis form runs in water-balance mode here; the rainfall menu item
        ' opens the same form with the Rainfall data type.
        abform.DataType = frmClimatologicalAnalysis.ClimDataType.WaterBalance

        abform.ShowDialog()

    End Sub

    Private Sub MenuItemRenameFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRenameFiles.Click
        Dim abform = New frmRename
        abform.ShowDialog()

    End Sub

    Private Sub MenuItemReclassifyGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemReclassifyGrid.Click
        Dim abform = New frmExtractStats
        abform.PerformReclassify = True
        abform.ShowDialog()

    End Sub

    Private Sub MenuItemRainfallClimatologicalAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRainfallClimatologicalAnalysis.Click
        Dim abform = New frmClimatologicalAnalysis
        ' Manual start position with the main form's location places the dialog over the main
        ' window's top-left corner.
        abform.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        abform.Location = Me.Location
        abform.DataType = frmClimatologicalAnalysis.ClimDataType.Rainfall
        abform.ShowDialog()

    End Sub

    Private Sub MenuItemAnalyzeDrySpells_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemAnalyzeDrySpells.Click
        Dim abform = New frmViewDrySpells
        abform.ShowDialog()
    End Sub

    Private Sub MenuItemClearTempFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClearTempFiles.Click
        ClearTempFiles()
    End Sub
    ''' <summary>
    ''' A missing temp folder is skipped and a locked file is reported rather than thrown. The folder
    ''' is recreated empty so later writes still find it.
    ''' </summary>
    Private Sub ClearTempFiles()
        If MsgBox("This will delete all files in the GeoCLIM temp folder. Are you sure you want to continue?", MsgBoxStyle.YesNo, "GeoCLIM - Confirm Delete") = MsgBoxResult.Yes Then
            Dim botDir As String = WRSI.ProgramApplicationDataDirectory & "Temp"
            Try
                If System.IO.Directory.Exists(botDir) Then System.IO.Directory.Delete(botDir, True)
            Catch ex As IOException
                MsgBox("Some temp files could not be deleted: " & ex.Message, MsgBoxStyle.Exclamation, "GeoCLIM - Clear Temp Files")
            Catch ex As UnauthorizedAccessException
                MsgBox("Some temp files could not be deleted: " & ex.Message, MsgBoxStyle.Exclamation, "GeoCLIM - Clear Temp Files")
            End Try
            ' This runs after a successful delete and after a caught failure. If locked files kept
            ' the folder, CreateDirectory leaves it as it is, with those files still inside.
            System.IO.Directory.CreateDirectory(botDir)
        End If
    End Sub
    ''' <summary>
    ''' Same as ForceUserToSelectARegion but without loading the region into the display, for
    ''' callers that only need the settings updated.
    ''' </summary>
    Public Function ForceUserToSelectARegionButDontLoad() As String
        Dim fNum As Integer = FreeFile()
        Dim abform = New frmRegionSelection
        abform.ForceSelection = True
        abform.ShowDialog()

        'Update Program Settings
        WRSI.UserModelSettings.AnalysisRegion = abform.SelectedRegion
        ' Order matters: the analysis region is set first, its definition is read, the region list
        ' is refreshed, and the mask name is then taken from the newly read definition.
        WRSI.UserModelSettings.UserRegionSet = WRSI.ReadARegion(abform.SelectedRegion)
        WRSI.readRegions()
        WRSI.UserModelSettings.MaskName = WRSI.UserModelSettings.UserRegionSet.defaultMaskName

        Return abform.SelectedRegion
    End Function
    Public Function ForceUserToSelectARegion() As String
        Dim fNum As Integer = FreeFile()
        Dim abform = New frmRegionSelection
        abform.ForceSelection = True
        abform.ShowDialog()

        'Update Program Settings
        WRSI.UserModelSettings.AnalysisRegion = abform.SelectedRegion
        WRSI.UserModelSettings.UserRegionSet = WRSI.ReadARegion(abform.SelectedRegion)
        WRSI.readRegions()
        WRSI.UserModelSettings.MaskName = WRSI.UserModelSettings.UserRegionSet.defaultMaskName

        ' Unlike the no-load variant, this applies the chosen region to the menus and map display
        ' before returning its name.
        LoadSelectedMenuRegion()
        Return abform.SelectedRegion
    End Function

    ''' <summary>
    ''' Deletes every file in the regions folder but not subfolders; Directory.GetFiles throws if
    ''' the folder does not exist.
    ''' </summary>
    Public Sub DeleteAllRegionFiles()
        Dim regdir As String = WRSI.ProgramApplicationDataDirectory & "regions"
        Dim a1file As String
        Dim regfiles As String() = System.IO.Directory.GetFiles(regdir)
        For Each a1file In regfiles
            File.Delete(a1file)
        Next
    End Sub

    Public Sub DeleteAllCropFiles()
        Dim a1file As String
        ' Crop files live under the program settings directory, while region files live under the
        ' application data directory.
        Dim cropfiles As String() = System.IO.Directory.GetFiles(WRSI.ProgramSettingsFilesDirectory & "crops")
        For Each a1file In cropfiles
            File.Delete(a1file)
        Next
    End Sub

    ''' <summary>
    ''' Overwrites the map settings file with one line per default map, starting at index 1: name,
    ''' line thickness and red, green and blue from the first graphics entry, plus a trailing comma.
    ''' For example, "rivers.shp,1,0,0,255,".
    ''' </summary>
    Public Sub writeDefaultMapSettingsFile(ByVal aRegionSet As RegionSet)
        ''----------------------------------------------------------
        ''Write Default Map Settings
        '''-----------------------------------
        Dim fileName As String = ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt"
        Dim FileNumber = FreeFile()
        FileOpen(FileNumber, fileName, OpenMode.Output)

        Dim counter As Integer

        For counter = 1 To aRegionSet.defaultMapFile.GetUpperBound(0)
            ' Print adds no line break of its own, so vbCrLf ends each record.
            Print(FileNumber, aRegionSet.defaultMapFile(counter).MapFileName & "," & aRegionSet.defaultMapFile(counter).MapGraphics(1).LineThickness & "," & aRegionSet.defaultMapFile(counter).MapGraphics(1).LineRed & "," & aRegionSet.defaultMapFile(counter).MapGraphics(1).LineGreen & "," & aRegionSet.defaultMapFile(counter).MapGraphics(1).LineBlue & "," & vbCrLf)
        Next
        FileClose(FileNumber)
    End Sub

    ''' <summary>
    ''' Writes "key, path" lines that map each output type to a colour file. Most point into the
    ''' colors folder, several keys share one file, and sosClr uses the current region's default SOS
    ''' colour file.
    ''' </summary>
    Public Sub writeDefaultColorSettingsFile()
        Dim fileName As String = ProgramSettingsFilesDirectory & "GeoCLIM_ClrSettings.txt"
        Dim FileNumber = FreeFile()
        FileOpen(FileNumber, fileName, OpenMode.Output)
        Print(FileNumber, "WRSIClr, " & ProgramApplicationDataDirectory & "colors\WRSI.CLR" & vbCrLf)
        Print(FileNumber, "WRSIanomClr, " & ProgramApplicationDataDirectory & "colors\WRSI_ANO.CLR" & vbCrLf)
        Print(FileNumber, "pptClr, " & ProgramApplicationDataDirectory & "colors\RFE.CLR" & vbCrLf)
        Print(FileNumber, "petClr, " & ProgramApplicationDataDirectory & "colors\RFE.CLR" & vbCrLf)
        Print(FileNumber, "whcClr, " & ProgramApplicationDataDirectory & "colors\RFE.CLR" & vbCrLf)
        Print(FileNumber, "lgpClr, " & ProgramApplicationDataDirectory & "colors\LGP.CLR" & vbCrLf)
        Print(FileNumber, "sosClr, " & UserModelSettings.UserRegionSet.defaultSOSclr & vbCrLf)
        Print(FileNumber, "swiClr, " & ProgramApplicationDataDirectory & "colors\SOILWATR.CLR" & vbCrLf)
        Print(FileNumber, "phenClr, " & ProgramApplicationDataDirectory & "colors\lgp_frac.CLR" & vbCrLf)
        Print(FileNumber, "aetClr, " & ProgramApplicationDataDirectory & "colors\RFE_HIGH_cont.CLR" & vbCrLf)
        Print(FileNumber, "wDefClr, " & ProgramApplicationDataDirectory & "colors\RFE_HIGH_cont.CLR" & vbCrLf)
        Print(FileNumber, "wrClr, " & ProgramApplicationDataDirectory & "colors\RFE_HIGH_cont.CLR" & vbCrLf)
        Print(FileNumber, "wDefMaxClr, " & ProgramApplicationDataDirectory & "colors\RFE_cont.CLR" & vbCrLf)
        Print(FileNumber, "wSurClr, " & ProgramApplicationDataDirectory & "colors\RFE_HIGH_cont.CLR" & vbCrLf)
        Print(FileNumber, "wSurMaxClr, " & ProgramApplicationDataDirectory & "colors\RFE_cont.CLR" & vbCrLf)
        Print(FileNumber, "sosAnomClr, " & ProgramApplicationDataDirectory & "colors\SOS_ANO.CLR" & vbCrLf)

        FileClose(FileNumber)
    End Sub

    Private Sub MenuItemReprojectGrids_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemReprojectGrids.Click
        Dim abform = New frmReprojection
        abform.ShowDialog()

    End Sub

    Private Sub MenuItemEditAutoRunSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditAutoRunSettings.Click
        ' A default settings file is written first if none exists, so the editor always has a file
        ' to open.
        Dim filetoOpen As String = WRSI.ProgramSettingsFilesDirectory & "GeoCLIM_AutoBatchSettings.txt"
        If Not System.IO.File.Exists(filetoOpen) Then
            WRSI.WriteDefaultBatchAutoSettings()
        End If
        WRSI.OpenBatchTextEditorWithFile(filetoOpen)
        ' The settings are reread right after the editor call returns, picking up whatever the
        ' file holds at that point.
        WRSI.ReadBatchAutoSettings()
    End Sub

    Private Sub MenuItemDefineUploadOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDefineUploadOptions.Click
        Dim abform = New frmUploadResults
        abform.ShowDialog()

    End Sub

    Private Sub MenuItemViewNDVI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemViewNDVI.Click
        Dim fDescr As String = "Select the dates for generating NDVI summaries"
        Dim msgBoxName As String = "NDVI Data Selection"
        Dim frm = New frmViewBasicRainfallSummaries
        ' The ViewingNDVI flag turns the rainfall summaries form into an NDVI summary viewer
        ' before the date-selection dialog opens.
        frm.ViewingNDVI = True
        Dim fName = WRSI.ShowRainfallLatestFilesDialog(frm, fDescr, msgBoxName)
    End Sub

    Private Sub MenuItemImportAVHRR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImportAVHRR.Click
        Dim selectSymbologyFileDir As String = WRSI.Settings4Outputs.OutputFolder
        Dim decompressinfo() As compressionDataInfo
        Dim acount As Integer
        Dim decompressiondialog = New ConsoleWindow()

        acount = 0
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Please select NDVI zip File"
        OpenFileDialog1.Filter = "Zip files (*.zip)|*.zip|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = selectSymbologyFileDir
        OpenFileDialog1.Multiselect = True

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim filesChosen() As String = OpenFileDialog1.FileNames
            Dim CompressedFileDirectory As String
            ' With N files, ReDim gives indices 0..N, and entry count is filled from
            ' filesChosen(count - 1). For example, 3 files give entries 1 to 3 from files 0 to 2,
            ' and index 0 stays empty.
            acount = filesChosen.GetUpperBound(0) + 1
            ReDim decompressinfo(acount)
            For count As Integer = 1 To acount
                decompressinfo(count).CompressedFileName = System.IO.Path.GetFileName(filesChosen(count - 1))
                ' GetDirectoryName drops the trailing separator, so one is added to match how the
                ' other installs build the directory.
                decompressinfo(count).CompressedFileDirectory = System.IO.Path.GetDirectoryName(filesChosen(count - 1)) & "\"
                decompressinfo(count).FinalDataDirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\NDVI\"
                ' Files are extracted into the WRSI temp folder first; the "extract-rename" step
                ' then places them under the region's NDVI data folder.
                decompressinfo(count).UncompressedDatadirectory = WRSITempDir
                decompressinfo(count).CompressionFormat = "zip"
                decompressinfo(count).CompressedDataIsDekad = True
                decompressinfo(count).UncompressedDataIsDekad = True
                decompressinfo(count).FinalDataIsDekad = True
                decompressinfo(count).CompressedDataIsDay = False
                decompressinfo(count).UncompressedDataIsDay = False
                decompressinfo(count).FinalDataIsDay = False
                ' The extracted and final name patterns (prefix, date format, suffix) are passed
                ' as given; the console uses them to rename each extracted dekadal grid into the
                ' final naming scheme.
                decompressinfo(count).FinalDataDateFormat = "YYYYEK"
                decompressinfo(count).FinalDataPrefix = "ndvi17_"
                decompressinfo(count).FinalDataSuffix = ".bil"
                decompressinfo(count).UncompressedDataDateFormat = "YYMM0K"
                decompressinfo(count).UncompressedDataFormat = "windisp"
                decompressinfo(count).UncompressedDataPrefix = "AC"
                decompressinfo(count).UncompressedDataSuffix = ".IMG"
                decompressinfo(count).UncompressedDataProjection = "albers"
                decompressinfo(count).DataScaleFactor = 1

            Next
            decompressiondialog.alldecompressioninfo = decompressinfo
            ' Unlike the other installs, this mode renames files after extraction using the name
            ' patterns set above.
            decompressiondialog.processfunction = "extract-rename"
            decompressiondialog.ShowDialog()

        End If
    End Sub

    Private Sub MenuItemClimatologicalSOSEOSLGP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClimatologicalSOSEOSLGP.Click
        ' Start of Season (SOS), End of Season (EOS) and Length of Growing Period (LGP) climatology.
        Dim abform = New frmClimSOSEOSLGP
        abform.ShowDialog()

    End Sub


    Private Sub MenuItemClusteringKmeansRecursive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemClusteringKmeansRecursive.Click
        Dim abform = New frmExtractStats
        abform.PerformClustering = True
        abform.ShowDialog()

    End Sub

    Private Sub MenuItemMaskGridWithVector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemMaskGridWithVector.Click
        Dim abform = New frmMaskRasterWithVector_Generic
        abform.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        abform.Location = Me.Location
        ' Shows the inside/outside choice and defaults to masking outside the vector.
        abform.grpInsideOutside.Visible = True
        abform.optOutside.Checked = True

        abform.ShowDialog()

    End Sub
    Private Sub MenuItemFindPredictorRegions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFindPredictorRegions.Click
        ' Shell starts the external tool by relative name and returns without waiting for it to
        ' finish.
        Shell("GeoCOFtoolsV1.exe", AppWinStyle.NormalFocus)

    End Sub
    Private Sub MenuItemGridTimeSeriesClimatologies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemGridTimeSeriesClimatologies.Click
        Dim abForm As New frmGridClimatologies
        ' Date formats are loaded before the format combo's index is set, because an index can
        ' only be selected once items are present.
        abForm.LoadDateFormats()

        abForm.StartPosition = FormStartPosition.CenterParent
        abForm.cmbSeasonStart.SelectedIndex = 7
        abForm.cmbAnalysisMethod.SelectedIndex = 0
        abForm.cmbGridDateFormat.SelectedIndex = 7

        ' Example folders and name parts are prefilled as defaults that the user can edit in the
        ' form.
        abForm.txtDataFolder.Text = "C:\Work\Data\sst\"
        abForm.txtGridPrefix.Text = "sst"
        abForm.txtGridSuffix.Text = ".bil"
        abForm.txtOutputFolder.Text = "c:\test\output\"

        abForm.ShowDialog()
    End Sub
    Private Sub MenuItemCalcAnomalies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCalcAnomalies.Click

        Dim amonth As String
        Dim abForm = New frmCalcAnomalies
        ' The combos are filled first, then both ends of the date range start at the current month
        ' and year.
        abForm.LoadDateFormatsAndYears()
        amonth = ProgrammingUtilities.justify2digitstr(Now.Month)

        abForm.cmbMonthFrom.Text = amonth
        abForm.cmbYearFrom.Text = Now.Year
        abForm.cmbMonthTo.Text = amonth
        abForm.cmbYearTo.Text = Now.Year

        abForm.ShowDialog()
    End Sub

    Private Sub MenuItemShapefileToBNA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemShapefileToBNA.Click
        OpenFileDialog1.Title = "Please select Shapefile for conversion"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Dim shpfileName As String = OpenFileDialog1.FileName
            ' The output goes in the shapefile's folder under the same base name, so
            ' C:\maps\rivers.shp becomes C:\maps\rivers.bna.
            Dim bnafileName As String = System.IO.Path.GetDirectoryName(shpfileName) & "\" & System.IO.Path.GetFileNameWithoutExtension(shpfileName) & ".bna"
            Dim avectormap As gisfunctions.gisTypes.VectorMapSet
            ' ReadShapefile fills the vector map set, which write_bna then writes out in BNA
            ' format.
            gisfunctions.MapIO.ReadShapefile(avectormap, shpfileName)
            gisfunctions.MapIO.write_bna(avectormap, bnafileName)
        End If


    End Sub

    Private Sub MenuItemVectorToRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemVectorToRaster.Click
        Dim abForm = New frmImportVectortoRaster
        ' Sets the generic vector import form up for rasterising: the field selector and join
        ' option are shown, the inside/outside group is hidden, and the main form is passed back
        ' as the caller.
        abForm.UseSampleBilFile = True
        abForm.Label1.Text = "Select Vector File to convert into Raster"
        abForm.cmbField.Visible = True
        abForm.lblField.Visible = True
        abForm.chkJoin.Visible = True
        abForm.lblField.Text = "Data Field Containing Values to be Rasterized"
        abForm.grpInsideOutside.Visible = False
        abForm.CallingForm = Me
        abForm.ShowDialog()

    End Sub

    Private Sub MenuItemConvertRainRateToRainTotals_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemConvertRainRateToRainTotals.Click
        Dim abForm = New frmConvertMonthlyRainRateToRainTotals
        abForm.ShowDialog()
    End Sub

    Private Sub MenuItemBilToXYZcsv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemBilToXYZcsv.Click
        Dim abForm = New frmBilToXYZcsv
        abForm.ShowDialog()

    End Sub

    Private Sub MenuItemFloatToInteger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemFloatToInteger.Click
        Dim abForm = New frmFloatToIntegerGrids
        abForm.ShowDialog()

    End Sub
    Private Sub MenuItemResample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemResample.Click
        Dim abForm = New frmResampleGrids
        abForm.ShowDialog()

    End Sub

    Private Sub MenuItem60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem60.Click
        Dim frm As New PhotoPoint
        frm.ShowDialog()

    End Sub
End Class
