' Event handlers for the main form's menus and tool strips. Most handlers open a tool form
' modally, often placed at the main form's Location, and several toolbar buttons forward to a menu
' item through PerformClick, so a button and its menu item run the same handler. A few handlers do
' file work directly: converting fixed-width gridded text to BIL rasters, writing batch and rename
' scripts, rescaling PET octads and summing a list of dekadal average grids. State is shared
' through module-level objects: UserModelSettings, whose UserRegionSet (filled by
' LoadSelectedMenuRegion) supplies data folders and grid headers; OpenFileDialog1, which is reused
' and reconfigured by each handler; and InputTexT, which ShowInputTextBox fills.
Imports System.Math
Imports System.IO
Imports gisfunctions.gisTypes
Imports Ionic.Zip
Imports WindispLib
Imports gisfunctions
Imports System.Management

Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reloads the region set named by UserModelSettings.AnalysisRegion. Code that reads
    ''' UserRegionSet, such as its WRSIDataFolder or the header built by GetHeaderFromRegionSet,
    ''' sees the new region only after this has run.
    ''' </summary>
    Public Sub LoadSelectedMenuRegion()
        UserModelSettings.UserRegionSet = ReadARegion(UserModelSettings.AnalysisRegion)
    End Sub

    ''' <summary>
    ''' Runs the DEM-based crop cycle length calculation on a fixed DEM file and output folder. It
    ''' shows "Done!" once CalcCropCycleLengthFromDEM returns.
    ''' </summary>
    Private Sub MenuItemcalcCropCycleFromDEM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemcalcCropCycleFromDEM.Click
        Dim outputfolder As String = "C:\Work\Data\DEM\dembasedlgp\"
        Dim DEMfile As String = "C:\Work\Data\DEM\afdemgeo01.bil"
        ' These two constants are passed unchanged as the LGP type and pattern arguments of
        ' CalcCropCycleLengthFromDEM.
        Const lgpType As Integer = 18
        Const lgpPattern As Integer = 9
        CalcCropCycleLengthFromDEM(DEMfile, -9999, outputfolder, lgpType, lgpPattern)
        MsgBox("Done!", MsgBoxStyle.OkOnly, "Crop Cycle Lengths Calculation")
    End Sub

    Private Sub MenuItemCalcPreviousYearAnoms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCalcPreviousYearAnoms.Click
        Dim firstyear As Integer
        Dim success As String
        ' ShowInputTextBox leaves the typed value in the shared InputTexT field. The default shown
        ' is the first initial year from the user settings.
        ShowInputTextBox("Enter the year the WRSI run starts (Between 1900 and 2050)", CStr(UserModelSettings.InitialYears(1)))
        ' An empty InputTexT ends the handler without running anything.
        If InputTexT = "" Then Exit Sub
        ' Only the lower limit is checked here. A non-numeric entry makes CInt throw, and the
        ' Catch returns silently.
        Try
            If CInt(InputTexT) < 1900 Then
                MsgBox("Please select a value after 1900")
                Exit Sub
            End If
        Catch ex As Exception
            'only numbers should be entered so do nothing here
            Exit Sub
        End Try
        firstyear = CInt(InputTexT)
        ' The second argument is an empty string. The returned text is shown to the user
        ' unchanged.
        success = calcWRSIpreviousyearanoms(firstyear, "")
        MsgBox(success)
    End Sub

    Private Sub MenuItemLowPassFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLowPassFilter.Click
        Dim frmLowPass As New frmFilterLowPass
        frmLowPass.ShowDialog()
    End Sub

    Private Sub MenuItemNewWRSIcalculation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmNewWRSIcalc As New frmWRSIcalculator
        frmNewWRSIcalc.StartPosition = FormStartPosition.Manual
        frmNewWRSIcalc.Location = Location
        frmNewWRSIcalc.ShowDialog()
    End Sub

    Private Sub MenuItemDekadToPentad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDekadToPentad.Click
        DekadToPentadThis()
    End Sub

    Private Sub MenuItemPentadalPET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim InitialFolder As String = Settings4Outputs.OutputFolder
        Dim ConsoleWindow As New ConsoleWindow
        Dim numberOfFileToBeCompressed As Integer = 0
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Please select GeoCLIM Pentadal PET Archives"
        OpenFileDialog1.Filter = "GeoCLIM Pentadal PET archive files (*.ge5)|*.ge5|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = InitialFolder
        OpenFileDialog1.Multiselect = True
        Dim selectedfile As String
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim selectedfiles() As String = OpenFileDialog1.FileNames
            numberOfFileToBeCompressed = selectedfiles.GetUpperBound(0) + 1
            ' The array gets one more slot than there are files. The loop fills indices 1 to n
            ' from selectedfiles(i - 1), so slot 0 is left at its default value. For example, 3
            ' selected files give slots 1 to 3.
            Dim Decompressioninfo(numberOfFileToBeCompressed) As compressionDataInfo
            For i = 1 To numberOfFileToBeCompressed
                Decompressioninfo(i).CompressedFileName = Path.GetFileName(selectedfiles(i - 1))
                Decompressioninfo(i).CompressedFileDirectory = Path.GetDirectoryName(selectedfiles(i - 1)) & "\"
                ' The final and uncompressed folders are the same region PET folder, so extracted
                ' files land directly in WRSIDataFolder\Pentadal\PET\.
                Decompressioninfo(i).FinalDataDirectory = UserModelSettings.UserRegionSet.WRSIDataFolder & "\Pentadal\PET\"
                Decompressioninfo(i).UncompressedDatadirectory = UserModelSettings.UserRegionSet.WRSIDataFolder & "\Pentadal\PET\"
                Decompressioninfo(i).CompressionFormat = "zip"
            Next i
            ' ConsoleWindow receives the whole array and the "extract" mode before ShowDialog, so
            ' both are set when it opens.
            ConsoleWindow.alldecompressioninfo = Decompressioninfo
            ConsoleWindow.processfunction = "extract"
            ConsoleWindow.ShowDialog()
        End If
    End Sub

    Private Sub MenuItemPentadalPPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim InitialFolder As String = Settings4Outputs.OutputFolder
        Dim ConsoleWindow As New ConsoleWindow
        Dim numberOfFileToBeCompressed As Integer = 0
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Please select GeoCLIM Pentadal PPT Archives"
        OpenFileDialog1.Filter = "GeoCLIM Pentadal PPT archive files (*.gp5)|*.gp5|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = InitialFolder
        OpenFileDialog1.Multiselect = True
        Dim selectedfile As String
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim selectedfiles() As String = OpenFileDialog1.FileNames
            numberOfFileToBeCompressed = selectedfiles.GetUpperBound(0) + 1
            ' Sized the same way as the PET handler: slots 1 to n hold the selected archives, and
            ' they are extracted into the region's Pentadal\PPT folder.
            Dim Decompressioninfo(numberOfFileToBeCompressed) As compressionDataInfo
            For i = 1 To numberOfFileToBeCompressed
                Decompressioninfo(i).CompressedFileName = Path.GetFileName(selectedfiles(i - 1))
                Decompressioninfo(i).CompressedFileDirectory = Path.GetDirectoryName(selectedfiles(i - 1)) & "\"
                Decompressioninfo(i).FinalDataDirectory = UserModelSettings.UserRegionSet.WRSIDataFolder & "\Pentadal\PPT\"
                Decompressioninfo(i).UncompressedDatadirectory = UserModelSettings.UserRegionSet.WRSIDataFolder & "\Pentadal\PPT\"
                Decompressioninfo(i).CompressionFormat = "zip"
            Next i
            ConsoleWindow.alldecompressioninfo = Decompressioninfo
            ConsoleWindow.processfunction = "extract"
            ConsoleWindow.ShowDialog()
        End If
    End Sub


    ''' <summary>
    ''' OpenFileDialog1 is shared, so every property it relies on is reset here, including
    ''' Multiselect = False, because other handlers leave it set to True.
    ''' </summary>
    Private Sub MenuItemEditColorTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditColorTable.Click
        OpenFileDialog1.Title = "Select Color File To Edit"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "Color Files (*.clr)|*.clr|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim frmColorTable As New frmColorTableEditor
            ' The path is assigned before ShowDialog so the editor has it from the moment it
            ' opens.
            frmColorTable.OpenWithFile = OpenFileDialog1.FileName
            frmColorTable.ShowDialog()
        End If
    End Sub


    ''' <summary>
    ''' Writes a batch file that, for each of 100 sim folders, changes into the folder, renames the
    ''' .bil and .hdr files for indexes 4 to 15 (24 rename lines per folder), then returns with "cd
    ''' ..". The FileStream is created with FileMode.Create, so an existing script is overwritten.
    ''' </summary>
    Private Sub MenuItemRenameSimXToPPTx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemRenameSimXToPPTx.Click
        Dim fs As New FileStream("C:\Documents and Settings\Telvilix Alterio\Desktop\Alex Presentations and Research\Alex Scenarios Paper\simulations\renamer.bat", FileMode.Create, FileAccess.Write, FileShare.Read)
        Dim sw As New StreamWriter(fs)
        Dim i, j As Integer
        ' i gives the sim folder number and j gives the index inside each file name. The same
        ' padded strings build both the old name and the new name.
        For i = 0 To 99
            sw.WriteLine("cd sim" & justify3digitstr(i))
            For j = 4 To 15
                sw.WriteLine("rename simssn_" & justify2digitstr(j) & "_sim" & justify3digitstr(i) & ".bil ppt2010" & justify2digitstr(j) & ".bil")
                sw.WriteLine("rename simssn_" & justify2digitstr(j) & "_sim" & justify3digitstr(i) & ".hdr ppt2010" & justify2digitstr(j) & ".hdr")
            Next j
            sw.WriteLine("cd ..")
            sw.WriteLine()
        Next i
        sw.Close()
    End Sub

    Private Sub MenuItem68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem68.Click
        ' Writes a batch script of 100 blocks. Each block imports one sim zip as dekadal rainfall
        ' and then runs a WRSI calculation whose output file prefix is that sim's name, so the
        ' outputs of the runs do not collide.
        Dim fs As New FileStream("C:\Documents and Settings\Telvilix Alterio\Desktop\Alex Presentations and Research\Alex Scenarios Paper\simulations\RunSimulations.gbl", FileMode.Create, FileAccess.Write, FileShare.Read)
        Dim sw As New StreamWriter(fs)
        Dim i As Integer
        For i = 0 To 99
            ' Chr(34) puts double quotes around the archive path so the space-containing path
            ' stays one argument in the script.
            sw.WriteLine("IMPORT DEKADAL PPT FILE " & Chr(34) & "C:\Documents and Settings\Telvilix Alterio\Desktop\Alex Presentations and Research\Alex Scenarios Paper\simulations\sim" & justify3digitstr(i) & "\sim" & justify3digitstr(i) & ".zip" & Chr(34))
            sw.WriteLine("BEGIN CALCNEWWRSI")
            sw.WriteLine("  INITIALYEAR 2009")
            sw.WriteLine("  OUTPUTFILEPREFIX sim" & justify3digitstr(i) & "_")
            sw.WriteLine("  ISDEKADALRUN True")
            sw.WriteLine("  SIMULATECURRENTDEKAD True 15")
            sw.WriteLine("END CALCWRSI")
            sw.WriteLine()
        Next i
        sw.Close()
    End Sub



    Private Sub MenuItemEditLGP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmLGP As New frmEditSOSLGPWHC
        frmLGP.EditLGP = True
        frmLGP.ShowDialog()
    End Sub

    Private Sub MenuItemEditSOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Timer1.Stop()
        Timer2.Stop()
        Dim frmSOS As New frmEditSOSLGPWHC
        frmSOS.EditSOS = True
        frmSOS.ShowDialog()
        Timer1.Start()
        Timer2.Start()
    End Sub

    Private Sub MenuItemEditWHC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmWHC As New frmEditSOSLGPWHC
        frmWHC.EditWHC = True
        frmWHC.ShowDialog()
    End Sub

    Private Sub MenuItemReadTiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemReadTiff.Click
        Dim GrayScaleRaster As New gisfunctions.gisTypes.RasterMapSet
        ' Reads a fixed TIFF path into a new RasterMapSet. The raster is not used after it is
        ' read.
        gisfunctions.MapIO.ReadTiff(GrayScaleRaster, "c:\test\dsFCLIM.01.1.tif")
    End Sub

    Private Sub MenuItemEditMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frmMASK As New frmEditSOSLGPWHC
        frmMASK.EditMask = True
        frmMASK.ShowDialog()
    End Sub

    Private Sub MenuItemWBsetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UserModelSettings_TempCopy = CopyUserSettings(UserModelSettings)
        Dim WaterBalanceSetupForm As New frmSettings
        WaterBalanceSetupForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Toolbar buttons call PerformClick on their menu item, so the menu handler holds the only
    ''' copy of the logic. Disabling or renaming the menu item therefore affects the button as well.
    ''' </summary>
    Private Sub ToolStripButtonImportArchives_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonImportArchives.Click
        MenuItemImportClimateDataArchives.PerformClick()
    End Sub

    Private Sub ToolStripButtonDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonDownload.Click
        MenuItemGetLatestData.PerformClick()
    End Sub

    Private Sub ToolStripButtonOutputOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonOutputOptions.Click
        MenuItemDefineOutputsToSave.PerformClick()
    End Sub

    Private Sub ToolStripButtonViewAvailableData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonViewAvailableData.Click
        MenuItemDataAvailable.PerformClick()
    End Sub

    Private Sub ToolStripButtonWaterBalanceSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonWaterBalanceSetup.Click
        MenuItemWBsetup.PerformClick()
    End Sub

    Private Sub ToolStripButtonIRE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonIRE.Click
        MenuItemImproveManyRainfallEstimates.PerformClick()
    End Sub


    Private Sub ToolStripButtonViewRainfallSummaries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MenuItemViewRainfallSummaries.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens the summaries form at the main form's position, then hands it to
    ''' ShowRainfallLatestFilesDialog with this header and title. That dialog asks for the dates
    ''' before the summaries are produced.
    ''' </summary>
    Private Sub MenuItemViewRainfallSummaries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemViewRainfallSummaries.Click
        Dim messageTitle As String = "Rainfall Data Selection"
        Dim messageHeader As String = "Select the dates for generating rainfall summaries"
        Dim frmViewSummaries As New frmViewBasicRainfallSummaries
        frmViewSummaries.StartPosition = FormStartPosition.Manual
        frmViewSummaries.Location = Location
        Dim success As String = ShowRainfallLatestFilesDialog(frmViewSummaries, messageHeader, messageTitle)
    End Sub

    Private Sub ToolStripButtonClimatologicalRainfallAnalysis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonClimatologicalRainfallAnalysis.Click
        MenuItemRainfallClimatologicalAnalysis.PerformClick()
    End Sub

    Private Sub ToolStripButtonBatchAssistant_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBatchAssistant.Click
        MenuItemBatchProcessingAssistant.PerformClick()
    End Sub

    Private Sub ToolStripButtonViewSpatialData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonViewSpatialData.Click
        MenuItemViewMaps.PerformClick()
    End Sub


    Private Sub ToolStripButtonExtractStats_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonExtractStats.Click
        MenuItemExtractGridStats.PerformClick()
    End Sub


    Private Sub ToolStripButtonViewSpatialData_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ToolStripButtonViewSpatialData.DragDrop
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Lists every dropped path in one message box, one path per line. This handler does not set
    ''' e.Effect.
    ''' </summary>
    Private Sub ToolStripButtonViewSpatialData_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ToolStripButtonViewSpatialData.DragEnter
        Dim i As Integer
        Dim dropped As String
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim filesDropped() As String = e.Data.GetData(DataFormats.FileDrop)
            For i = 0 To filesDropped.Length - 1
                dropped = dropped & filesDropped(i) & vbCrLf
            Next
            MsgBox(dropped)
        End If
    End Sub

    ''' <summary>
    ''' Setting e.Effect to a non-None value on DragEnter is what lets Windows Forms raise DragDrop
    ''' for file drops on this tool strip. Other data formats leave the effect at None, so they
    ''' cannot be dropped.
    ''' </summary>
    Private Sub ToolStripMapTools_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ToolStripMapTools.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub ToolStripMapTools_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ToolStripMapTools.DragDrop
        Dim filesDropped, filesplit, FileExtension As String
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            Dim filesDroppedArray() As String = e.Data.GetData(DataFormats.FileDrop)
            ' Only the first dropped file is used. Any other files in the same drop are ignored.
            filesDropped = filesDroppedArray(0)
            FileExtension = Path.GetExtension(filesDropped)
            ' The extension is lowercased so ".SHP" and ".shp" match alike. Extensions other than
            ' .shp and .bil fall through without any action.
            Select Case FileExtension.ToLower
                Case ".shp"
                    Dim frmAMap As New frmSpatialDataViewer
                    DisplayFreeVectorMapGraphic(frmAMap, filesDropped, True, False, -9, 0, 0, 0, 0, -9, -9, -9, False)
                Case ".bil"
                    Dim frmADatamap As New frmSpatialDataViewer
                    ' Gives the new viewer a one-slot VectorMaps array before the raster is drawn
                    ' into it.
                    ReDim frmADatamap.VectorMaps(0)
                    ' The raster is shown with the named "Brown to Yellow to Green:8" colour
                    ' scheme. The remaining arguments are passed as fixed values.
                    DisplayFreeMapGraphic(frmADatamap, filesDropped, "Brown to Yellow to Green:8", True, False, "", False, "", -9, 0, 0, 0, 0, -9, -9, -9, False, False, False)
            End Select
        End If
    End Sub




    Private Sub ToolStripMapTools_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripMapTools.ItemClicked

    End Sub

    Private Sub MenuItemStartGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemStartGuide.Click

    End Sub

    Private Sub ToolStripButtonBatchTextEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonBatchTextEditor.Click
        MenuItemBatchProcessing.PerformClick()
    End Sub


    ''' <summary>
    ''' Converts fixed-width gridded text files into 12 BIL rasters per input file on a global
    ''' half-degree grid. Each line holds a cell's longitude, latitude and 12 values. The flow is:
    ''' choose an output folder, choose the input files, fill 12 grids per file, then write one .bil
    ''' per grid.
    ''' </summary>
    Private Sub MenuItemUnivDelToBil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemUnivDelToBil.Click

        Dim FileReader As StreamReader
        Dim FileStream As FileStream
        Dim OpenFileDialogA As OpenFileDialog
        Dim NewBilHeader As gisfunctions.gisTypes.BilHeader

        Dim currentline As String
        Dim xcurrent, ycurrent As Single
        Dim xindex, yindex, currentoffset As Integer
        Dim outputfolder, dataname, extension1, outputfile As String
        Dim ulx, uly, cellsize As Single
        Dim nc, nr, thismonth As Integer
        Dim PrecipDailyArray() As gisfunctions.gisTypes.GridVariable

        Dim FolderBrowserDialog1 As New FolderBrowserDialog
        FolderBrowserDialog1.Description = "Select Output Folder"
        FolderBrowserDialog1.ShowNewFolderButton = True
        ' Cancelling the folder dialog ends the handler before any input is chosen. A trailing
        ' backslash is added so the folder can be concatenated directly with file names.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            outputfolder = FolderBrowserDialog1.SelectedPath
            If outputfolder.EndsWith("\") = False Then
                outputfolder = outputfolder & "\"
            End If
        Else
            Exit Sub
        End If
        dataname = "precip"
        ' In the BIL header convention, byteorder "I" means little-endian (Intel) integers.
        ' Together with nbits = 16, this matches the short arrays written later.
        NewBilHeader.byteorder = "I"
        NewBilHeader.layout = "BIL"
        NewBilHeader.nbits = 16
        NewBilHeader.xdim = 1 / 2
        NewBilHeader.ydim = 1 / 2
        ' 720 columns × 0.5° = 360° of longitude, and 360 rows × 0.5° = 180° of latitude, so the
        ' grid spans the whole globe.
        NewBilHeader.ncols = 720
        NewBilHeader.nrows = 360
        NewBilHeader.nbands = 1
        ' The header holds the centre of the upper-left cell, as ulx and uly below do.
        NewBilHeader.ulxmap = -179.75
        NewBilHeader.ulymap = 89.75

        'these values I determined myself based on information from the file
        ulx = -179.75
        uly = 89.75
        cellsize = 1 / 2
        nc = 720
        nr = 360

        OpenFileDialogA = New OpenFileDialog
        OpenFileDialogA.Title = "Select Univ of Delaware Datasets to convert to Bil"
        OpenFileDialogA.Multiselect = True
        OpenFileDialogA.InitialDirectory = outputfolder
        If OpenFileDialogA.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Each selected file is handled independently: it gets fresh grids and its own 12
            ' output files.
            For i = 0 To OpenFileDialogA.FileNames.GetUpperBound(0)
                extension1 = Path.GetExtension(OpenFileDialogA.FileNames(i))
                ' The leading dot is removed from the extension and the rest must parse as an
                ' integer. CInt throws for a non-numeric extension, and this happens outside the
                ' Try below. The value is later passed to MakeMonthDate as its second argument.
                extension1 = extension1.Remove(0, 1)
                thismonth = CInt(extension1)
                FileStream = New FileStream(OpenFileDialogA.FileNames(i), FileMode.Open, FileAccess.Read)
                FileReader = New StreamReader(FileStream)
                ' Index 0 is unused; grids 1 to 12 line up with the 12 value columns of each line.
                ReDim PrecipDailyArray(12)
                For k = 1 To 12
                    ReDim PrecipDailyArray(k).VarShortArray(nc * nr - 1)
                    For k1 = 0 To PrecipDailyArray(k).VarShortArray.GetUpperBound(0)
                        ' Every cell starts at -1, so cells that have no line in the text file
                        ' stay -1 in the output rasters.
                        PrecipDailyArray(k).VarShortArray(k1) = -1
                    Next k1
                Next k
                Try
                While Not FileReader.EndOfStream

                    currentline = FileReader.ReadLine()
                    ' Blank lines are skipped so they do not reach the fixed-width parsing below.
                    If currentline.Trim() = "" Then Continue While

                    ' Columns 1 to 8 hold the longitude and columns 9 to 16 hold the latitude.
                    xcurrent = CSng(Strings.Left(currentline, 8))
                    ycurrent = CSng(Mid(currentline, 9, 8))
                    ' Coordinates map to grid indices measured from the centre of the upper-left
                    ' cell. For example, x = 0.25 gives (0.25 + 179.75) / 0.5 = 360, and y =
                    ' -89.75 gives (89.75 + 89.75) / 0.5 = 359, so the offset is 359 × 720 + 360 =
                    ' 258840.
                    xindex = CInt((xcurrent - ulx) / cellsize)
                    yindex = CInt((uly - ycurrent) / cellsize)
                    currentoffset = yindex * nc + xindex

                    For o = 1 To 12
                        ' Value o starts at column (o - 1) × 8 + 17. For example, o = 1 reads
                        ' columns 17 to 24 and o = 12 reads columns 105 to 112.
                        PrecipDailyArray(o).VarShortArray(currentoffset) = CSng(Mid(currentline, ((o - 1) * 8 + 1 + 16), 8))
                    Next o
                End While
                Catch ex As Exception
                    ' Any parse or index error stops the whole handler. The current file's grids
                    ' are not written, and later selected files are not processed.
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly, "GeoCLIM")
                    Exit Sub
                Finally
                    ' The Finally block closes the reader even when the Catch leaves through Exit
                    ' Sub.
                    FileReader.Close()
                End Try

                ' Grid d is written to a file named with the "YYYYMM" pattern, built from month d
                ' and the value taken from the extension. All 12 files use the same header.
                For d = 1 To 12
                    Dim currentdate As MonthDate = MakeMonthDate(d, thismonth)
                    outputfile = outputfolder & MakeMonthDateFileName("YYYYMM", currentdate, dataname, ".bil")
                    MapIO.writeArrayToBilFile(outputfile, PrecipDailyArray(d).VarShortArray, NewBilHeader)
                Next d
            Next i
        End If
    End Sub

    Private Sub MenuItemEditDownloadSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditDownloadSettings.Click
        ' Opens the download region settings text file in the system Notepad. Shell returns at
        ' once, so edits take effect only once the file has been saved and is read again
        ' elsewhere.
        Dim ConfigTextFile As String = ProgramApplicationDataDirectory & "ftpdataregion.txt"
        Dim notepadpath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.System) & "\notepad.exe"
        ' Both paths are wrapped in double quotes so paths containing spaces stay single
        ' command-line arguments.
        Dim thisReadFile As String = Chr(34) & notepadpath & Chr(34) & " " & Chr(34) & ConfigTextFile & Chr(34)
        Shell(thisReadFile, AppWinStyle.NormalFocus)
    End Sub

    Private Sub MenuItemWriteDefaultDownloadSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWriteDefaultDownloadSettings.Click
        ' Overwrites the region list file with defaults, then writes a default auto-download batch
        ' file with an empty first argument, dekadal duration and False.
        WriteDefaultFTPDataRegionsFile()
        WriteDefaultAutoDownLoadBatchFile("", DataDuration.Dekad, False)
        MsgBox("Default download settings have been written", MsgBoxStyle.OkOnly, "GeoCLIM")
    End Sub


    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Dim DC As ManagementObject
        Dim DriveLetter As String
        Dim mytotalFreeSpaceOnC As ULong
        Dim mytotalMemory As ULong
        Dim mytotalVirtualMemory As ULong
        mytotalMemory = My.Computer.Info.TotalPhysicalMemory
        mytotalVirtualMemory = My.Computer.Info.TotalVirtualMemory
        DriveLetter = "C"
        ' The WMI object path selects the logical disk whose DeviceID is "C:". Get() loads its
        ' properties before FreeSpace is read.
        DC = New System.Management.ManagementObject("Win32_LogicalDisk.DeviceID=" + Chr(34) + DriveLetter + ":" + Chr(34))
        DC.Get()
        mytotalFreeSpaceOnC = DC.Item("FreeSpace") 'in bytes
        ' Each byte count is divided by 1024 × 1024 = 1048576 and rounded to whole MB. For
        ' example, 8589934592 bytes of RAM shows as 8192 MB.
        MsgBox("Physical Memory (RAM) = " & Math.Round(mytotalMemory / (1024 * 1024)) & " MB" & vbCrLf & "Virtual Memory = " & Math.Round(mytotalVirtualMemory / (1024 * 1024)) & " MB" & vbCrLf & "Free space on " & DriveLetter & ": = " & Math.Round(mytotalFreeSpaceOnC / (1024 * 1024)) & " MB")  'convert to mb
    End Sub


    Private Sub MenuItemZipFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemZipFiles.Click
        Dim frmZip As New frmZipFiles
        frmZip.ShowDialog()
    End Sub


    Private Sub MenuItemPercentOfOther_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPercentOfOther.Click
        Dim frmPonO As New frmPercentOfOther
        frmPonO.ShowDialog()
    End Sub



    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Dim frmD4D As New frmDaysToDekads
        frmD4D.ShowDialog()
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        Dim frmIM As New frmImageCalculator
        ' Show is used rather than ShowDialog, so the image calculator stays open while the main
        ' form remains usable.
        frmIM.Show()
    End Sub

    ''' <summary>
    ''' Builds octadal PET grids from daily PET files in fixed folders. The octads are first written
    ''' to a temp folder under PETFolder. Each one is then read as floats, divided by 100 into a
    ''' short array, and written to PETFolder under the same file name with its original header.
    ''' Finally the temp folder is deleted.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim UserSpecifiedFolder As String = "C:\Work\Data\daily RFE and PET from EDC\Daily PET\unzipped"
        Dim PETFolder As String = "C:\Work\Data\PET Octadal\"
        Dim BaseShortArray() As Int16
        Dim BaseFloatArray() As Single
        Dim OriginalHeader As BilHeader
        If Not PETFolder.EndsWith("\") Then PETFolder = PETFolder & "\"
        ' The temp folder sits inside the output folder and is created if missing.
        ' MakeOctadsFromDaily writes its output there, not to the final folder.
        Dim temppath As String = Path.GetFullPath(PETFolder & "temp")
        If Not Directory.Exists(temppath) Then Directory.CreateDirectory(temppath)
        DateFunctions.MakeOctadsFromDaily(2001, 2011, UserSpecifiedFolder, "et", "YYMMDD", ".bil", temppath, "PEToct", "YYYYOC1", ".bil", -9999, -9999)
        ' Every .bil file in the temp folder is rescaled. Any .bil left in the temp folder from an
        ' earlier run would be picked up too.
        Dim monthlybasefiles() As String = Directory.GetFiles(temppath, "*.bil")
        Dim currentmonthlyfile As String
        For i = 0 To monthlybasefiles.GetUpperBound(0)
            ' The header is read from each source file, so the rescaled output keeps that file's
            ' grid size and georeferencing.
            OriginalHeader = MapIO.ReadBilOrFloat_Headerfile(monthlybasefiles(i))
            currentmonthlyfile = PETFolder & System.IO.Path.GetFileName(monthlybasefiles(i))
            MapIO.ReadAnyBilImageTo1D_FloatArray(monthlybasefiles(i), BaseFloatArray)
            ImageAlgebraFunctions.ImageDivide(BaseFloatArray, 100, BaseShortArray, -9999)
            MapIO.WriteArrayToOptimumIntBilFile(currentmonthlyfile, BaseShortArray, OriginalHeader) 'write raster
        Next i
        ' The recursive delete removes the temp folder and all its contents, including the
        ' unscaled octads.
        Directory.Delete(temppath, True)
    End Sub


    Private Sub MenuItemLongTermChgInAvgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemLongTermChgInAvgs.Click
        Dim frmChgInAvgs As New frmChangeInAverages
        frmChgInAvgs.StartPosition = FormStartPosition.Manual
        frmChgInAvgs.Location = Location
        frmChgInAvgs.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sums a fixed run of long-term average dekadal rainfall files into one grid, using the
    ''' current region's header.
    ''' </summary>
    Private Sub MenuItemSeasonalTotalToDekads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemSeasonalTotalToDekads.Click
        Dim LTavgpptFolder As String = "C:\Users\Admin\Documents\GeoCLIM\ProgramSettings\data\Africa\PPT\"
        Dim prefix4output As String = "ppt"
        Dim codename As String = "EK"
        Dim extension As String = ".bil"
        Dim ekstart As DekDate
        With ekstart
            .Dekad = 1
            .Month = 9
            .Year = 2000
        End With

        Dim ekend As DekDate
        With ekend
            .Dekad = 3
            .Month = 4
            .Year = 2001
        End With
        ' The loop below runs from 0 to this count inclusive, so the start and end dekads are both
        ' listed. For example, a difference of 3 gives 4 file names.
        Dim numberofitems As Integer = DateFunctions.Subtract2Dekads(ekend, ekstart)
        Dim EKfilelist(numberofitems) As String
        For i = 0 To numberofitems
            ' Each entry is the start dekad advanced by i dekads. The file name comes from the
            ' "EK" code, the "ppt" prefix and the .bil extension.
            Dim thisdekad As DekDate = DateFunctions.AddDekads(ekstart, i)
            EKfilelist(i) = LTavgpptFolder & MakeAvgDekadDateFileName(codename, thisdekad, prefix4output, extension)

        Next i
        ' The header comes from the active UserRegionSet, so LoadSelectedMenuRegion must already
        ' have loaded the intended region.
        Dim EKBilHeader As BilHeader = GetHeaderFromRegionSet(UserModelSettings.UserRegionSet)
        Dim EKppt() As Single
        Dim LTptitle As String

        ' "sum" adds the listed grids cell by cell into EKppt. The summed grid is not written out
        ' by this handler.
        ImageAlgebraFunctions.ImageListFunctionsNew(EKfilelist, "sum", EKppt, LTptitle, EKBilHeader, _
            -9999, -9999, -9999, 50, True, False)
    End Sub

    Private Sub MenuItemMakeGridContours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemMakeGridContours.Click
        Dim frmCon As New frmContoursByReclassAndSmooth
        frmCon.ShowDialog()
    End Sub

    Private Sub ToolStripButtonContouring_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonContouring.Click
        MenuItemMakeContours.PerformClick()
    End Sub


    ''' <summary>
    ''' Same contour form as MenuItemMakeGridContours, but opened at the main form's position. The
    ''' contouring toolbar button reaches it through PerformClick.
    ''' </summary>
    Private Sub MenuItemMakeContours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemMakeContours.Click
        Dim frmCon As New frmContoursByReclassAndSmooth
        frmCon.StartPosition = FormStartPosition.Manual
        frmCon.Location = Location
        frmCon.ShowDialog()
    End Sub

    Private Sub ToolStripButtonLongTermChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonLongTermChange.Click
        MenuItemLongTermChgInAvgs.PerformClick()
    End Sub

    Private Sub MenuItemEditDatasetDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditDatasetDefinition.Click
        Dim frmClimateDatasetSelector As New frmClimateDatasetsSelector
        If frmClimateDatasetSelector.ShowDialog = DialogResult.OK Then
        End If
    End Sub


    ''' <summary>
    ''' The current settings are copied into UserModelSettings_TempCopy before the setup form opens,
    ''' so the copy holds the settings as they were when the dialog started.
    ''' </summary>
    Private Sub MenuItemWBsetup_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWBsetup.Click
        UserModelSettings_TempCopy = CopyUserSettings(UserModelSettings)
        Dim WaterBalanceSetupForm As New frmSettings
        WaterBalanceSetupForm.ShowDialog()
    End Sub

    Private Sub ToolStripButtonViewRainfallSummaries_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButtonViewRainfallSummaries.Click
        MenuItemViewRainfallSummaries.PerformClick()
    End Sub

    Private Sub MenuItemNewDatasetDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNewDatasetDefinition.Click
        Dim frm As New frmDefineClimateDataset
        frm.ShowDialog()
    End Sub

    Private Sub MenuItemeleteDatasetDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemeleteDatasetDefinition.Click

    End Sub

    ''' <summary>
    ''' Attached to MenuItemImportClimateDataArchives, and reached from the import toolbar button
    ''' through PerformClick. The import form opens 50 pixels below the main form's top-left corner.
    ''' </summary>
    Private Sub MenuItemImportDatasetDefinition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImportClimateDataArchives.Click
        Dim frm As New frmImportArchives
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = New Point(Location.X, Location.Y + 50)
        frm.ShowDialog()
    End Sub

    Private Sub MenuItem71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem71.Click
        Dim frmWorkspace As New frmWorkspaceSettings
        frmWorkspace.ShowDialog()
    End Sub


    Private Sub MenuItemNetCDFfromBil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNetCDFfromBil.Click
        ' The converter's path is quoted because the startup folder may contain spaces.
        ' "bil2netcdf" is passed as its first argument.
        Dim commandstring As String = Chr(34) & Application.StartupPath & "\netCDFconverterV2.exe" & Chr(34) & " bil2netcdf"
        ' NormalFocus opens the converter in a normal window with focus. Shell does not wait for it to
        ' finish.
        Shell(commandstring, AppWinStyle.NormalFocus)
    End Sub

End Class
