' Menu handlers of the main form that list which dekadal data files exist, download and import
' climate data, edit batch files, convert vector maps to rasters or shapefiles, and reset program
' settings. Most handlers set up a dialog form's controls and show it. When it returns, they read
' back a DialogResult, checkbox or text box and pass it to a loader. The two data-listing handlers
' scan the region's PPT and PET folders for files named by year and dekad-of-year. They fill
' 1-based two-dimensional string arrays, with the column as the first index, and hand them to
' ShowListViewBox. State is shared through OpenFileDialog1, which each handler reconfigures before
' use, and through the WRSI and UserModelSettings settings.
Option Strict Off
Imports System.Windows.Forms
Imports gisfunctions
Imports Ionic
Imports Ionic.Zip
Imports System.Drawing
Imports Microsoft.VisualBasic.ControlChars
Imports System.IO

Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

#Region " Available Data from local directory"



    ''' <summary>
    ''' Lists every PET file in the region's PET folder with its year, month, dekad, dekad-of-year
    ''' and whether IsBilInRegion accepts it for the analysis region; rows and columns start at
    ''' index 1 and index 0 of each dimension stays empty.
    ''' </summary>
    Private Sub MenuItemavailablepet_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SearchString As String
        Dim searchdir As String
        Dim AllFilesFound() As String
        Dim SearchFilter As String
        Dim NumberOfFilesfound As Integer = 0
        Dim DataArray(,) As String
        ' Index 0 of both header arrays is left unset; columns 1 to 5 carry the titles and pixel
        ' widths.
        Dim DaInfo(5) As String, kolwithar(5) As Integer
        DaInfo(1) = "Year" : DaInfo(2) = "Month" : DaInfo(3) = "Dekad" : DaInfo(4) = "Dekad-in-Year" : DaInfo(5) = "Covers Region"
        kolwithar(1) = 50 : kolwithar(2) = 50 : kolwithar(3) = 50 : kolwithar(4) = 80 : kolwithar(5) = 90

        'participating dekads
        Dim bildatastring() As String

        SearchFilter = "pet??????.bil"
        searchdir = UserModelSettings.UserRegionSet.WRSIDataFolder + "\PET\"
        ' A '?' in a GetFiles pattern can match zero or one character, so shorter names can be
        ' returned too; the length test below keeps only names of exactly 13 characters: 'pet',
        ' six digits and '.bil'.
        AllFilesFound = System.IO.Directory.GetFiles(searchdir, SearchFilter)
        Dim filecount As Integer
        For filecount = 0 To AllFilesFound.GetUpperBound(0)
            SearchString = (New System.IO.FileInfo(AllFilesFound(filecount))).Name
            If Len(SearchString) = 13 Then
                NumberOfFilesfound += 1
                ' Grown one slot at a time so the first kept name lands at index 1, matching the
                ' 1-based rows of DataArray.
                ReDim Preserve bildatastring(NumberOfFilesfound)
                bildatastring(NumberOfFilesfound) = SearchString

            End If

        Next filecount

        ' The second dimension is the row; with no matching files only the unused row 0 exists and
        ' the fill loop below does not run.
        ReDim DataArray(5, NumberOfFilesfound)

        Dim filenumber, aYear, aMonth, aMod As Integer
        Dim kountr As Integer
        Dim CurrDate As DekDate


        Dim DekNumber As Integer

        For kountr = 1 To NumberOfFilesfound
            ' Characters 4 to 7 hold the year and 8 to 9 the dekad of the year, so 'pet202115.bil'
            ' gives 2021 and 15; CInt throws if these are not digits.
            Dim ayr As String = bildatastring(kountr).Substring(3, 4)
            aYear = CInt(ayr)
            Dim amod1 As String = bildatastring(kountr).Substring(7, 2)
            aMod = CInt(amod1)

            ' EK2YMK turns the dekad-of-year and year into a DekDate whose Month and Dekad fill
            ' columns 2 and 3.
            CurrDate = EK2YMK(aMod, aYear)


            DataArray(1, kountr) = CStr(aYear)
            DataArray(2, kountr) = CStr(CurrDate.Month)
            DataArray(3, kountr) = CStr(CurrDate.Dekad)
            DataArray(4, kountr) = CStr(aMod)

            ' bildatastring holds bare names, so the folder is prepended to form the full path.
            If IsBilInRegion(searchdir & bildatastring(kountr), UserModelSettings.AnalysisRegion) Then
                DataArray(5, kountr) = "ok"
            Else
                DataArray(5, kountr) = "OFF-REGION"

            End If


        Next
        ShowListViewBox("Available Evapotranspiration Data", DataArray, DaInfo, kolwithar, 5, "ok", "<>", 1, 5)

    End Sub

    ''' <summary>
    ''' Downloads only when the dialog returned filled options; a cancelled dialog yields a
    ''' structure whose DataParameters is Nothing, so nothing is fetched.
    ''' </summary>
    Private Sub MenuItemGetLatestData_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemGetLatestData.Click
        Dim titletext As String = "Select the dates for which data should be downloaded"
        Dim formtext As String = "Download selection"
        Dim downloadinfo As DownloadOptions
        downloadinfo = ShowDownloadLatestFilesDialog(titletext, formtext)
        If Not IsNothing(downloadinfo.DataParameters) Then
            InternetFunctions.DownloadDatasets(downloadinfo, False)
            Return
        End If
    End Sub
    Public Function ShowDownloadLatestFilesDialog(ByVal titletext As String, ByVal formtext As String) As DownloadOptions
        ' shows the form For getting the dates To download. if cancelled, returns an empty structure
        Dim bb As New frmDownloadClimateData
        Dim curyr As Integer = Date.Today.Year

        Dim ikount As Integer
        ' The year lists run from the current year back 90 years, 91 entries each, newest first;
        ' with current year Y the last entry is Y - 90.
        For ikount = 0 To 90
            bb.cmbYearTo.Items.Add(CStr(curyr - ikount))
            bb.cmbYearFrom.Items.Add(CStr(curyr - ikount))
        Next
        Dim cd As Integer
        Dim currdate As ADate
        currdate.Day = Date.Today.Day : currdate.Month = Date.Today.Month : currdate.Year = Date.Today.Year
        ' Today's date becomes a Julian day number, which Jdaytodekad maps to a dekad of the year
        ' using the leap-year flag; EK2YMK then turns that dekad into a month and dekad.
        cd = DMY2JulianDate(currdate)
        Dim curdekad As DekDate
        curdekad = EK2YMK(Jdaytodekad(cd, IsLeapYear(currdate.Year)), currdate.Year)
        ' fill in initial selection with the previous dekad

        Dim prevdekad As DekDate
        ' Both the From and To selections start on the dekad before today's.
        prevdekad = SubtractDekads(curdekad, 1)


        bb.cmbDekadTo.SelectedItem = CStr(prevdekad.Dekad)
        ' Month items are matched as two-digit strings from justify2digitstr, while dekad and year
        ' items are plain numbers.
        bb.cmbMonthTo.SelectedItem = justify2digitstr(prevdekad.Month)
        bb.cmbYearTo.SelectedItem = CStr(prevdekad.Year)
        bb.cmbDekadFrom.SelectedItem = CStr(prevdekad.Dekad)
        bb.cmbMonthFrom.SelectedItem = justify2digitstr(prevdekad.Month)
        bb.cmbYearFrom.SelectedItem = CStr(prevdekad.Year)
        bb.txtNumDekads.Text = CStr(0)

        bb.Text = formtext
        bb.lblTitle.Text = titletext

        bb.StartPosition = FormStartPosition.CenterParent
        bb.ShowDialog()
        ' DownloadInfo is read only after an OK result; any other close returns a default
        ' DownloadOptions, which callers detect through DataParameters.
        If bb.DialogResult = Windows.Forms.DialogResult.OK Then
            Return bb.DownloadInfo
        Else
            Dim downloadinfo As DownloadOptions 'empty structure
            Return downloadinfo
        End If
    End Function

#End Region


    ''' <summary>
    ''' Lets the user pick several CA rainfall zip files and builds one record per file describing
    ''' how it is unzipped into the temp folder and renamed into the region's PPT folder as 'ppt'
    ''' plus a YYYYEK date and '.bil'; ConsoleWindow then does the work under the 'extract-rename'
    ''' process function.
    ''' </summary>
    Private Sub MenuItemImportCArain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImportCArain.Click
        Dim opendir As String = WRSI.Settings4Outputs.OutputFolder
        Dim getter As New ConsoleWindow
        ' find out the number of files to be imported

        OpenFileDialog1.CheckFileExists = True
        Dim ikount As Integer, numdnld As Integer = 0

        OpenFileDialog1.FileName = ""

        OpenFileDialog1.Title = "Please select CA rainfall files"
        OpenFileDialog1.Filter = "CA rainfall zip files (CA*.zip)|CA*.zip|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = opendir
        OpenFileDialog1.Multiselect = True

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then


            Dim filenames() As String = OpenFileDialog1.FileNames
            numdnld = filenames.GetUpperBound(0) + 1

            ' Sized numdnld + 1 so records sit at 1 to numdnld while filenames is 0-based; record
            ' ikount comes from filenames(ikount - 1).
            Dim getinfo(numdnld) As compressionDataInfo


            For ikount = 1 To numdnld
                getinfo(ikount).CompressedFileName = Path.GetFileName(filenames(ikount - 1))
                ' The directory is stored with a trailing backslash so a file name can be appended
                ' directly.
                getinfo(ikount).CompressedFileDirectory = Path.GetDirectoryName(filenames(ikount - 1)) + "\"

                getinfo(ikount).CompressedDataDateFormat = "YYMMK"
                getinfo(ikount).CompressedDataPrefix = "CA"
                getinfo(ikount).CompressionFormat = "zip"

                getinfo(ikount).FinalDataDirectory = UserModelSettings.UserRegionSet.WRSIDataFolder & "\PPT\"
                getinfo(ikount).FinalDataDateFormat = "YYYYEK"
                getinfo(ikount).FinalDataPrefix = "ppt"
                getinfo(ikount).FinalDataSuffix = ".bil"

                getinfo(ikount).UncompressedDatadirectory = WRSI.WRSITempDir
                getinfo(ikount).UncompressedDataDateFormat = "YYMMK"
                getinfo(ikount).UncompressedDataFormat = "bil"
                getinfo(ikount).UncompressedDataPrefix = "CA"
                getinfo(ikount).UncompressedDataSuffix = ""
                ' The dekad is read from the zip's own name with the YYMMK format and CA prefix
                ' assigned above, so those two fields must be set before this call.
                getinfo(ikount).ReferenceDekDate = GetDekadFromFileName(filenames(ikount - 1), getinfo(ikount).CompressedDataDateFormat, getinfo(ikount).CompressedDataPrefix)


            Next

            ' The records and process function are assigned before ShowDialog because that call
            ' blocks; anything set afterwards would reach the window only after it closed.
            getter.alldecompressioninfo = getinfo

            getter.processfunction = "extract-rename"
            getter.ShowDialog()

        End If

    End Sub

    Private Sub MenuItemOutputFilePrefix_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' ShowInputTextBox leaves the entered text in WRSI.InputTexT, which is read straight after
        ' it returns and then saved with the other user settings.
        ShowInputTextBox("Specify Prefix For all output files", WRSI.Settings4Outputs.OutputPrefix)
        WRSI.Settings4Outputs.OutputPrefix = WRSI.InputTexT
        WRSI.saveUserSettings()
    End Sub
    Public Sub BatchRun()

    End Sub
    ''' <summary>
    ''' Opens the batch text editor on a chosen batch file or, when the dialog is cancelled, on an
    ''' empty untitled document, which is how a new batch file is started.
    ''' </summary>
    Private Sub MenuItemBatchProcessing_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemBatchProcessing.Click
        Dim opendir As String = WRSI.Settings4Outputs.OutputFolder
        Dim filename As String

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select Batch File (Press Cancel For New File)"
        OpenFileDialog1.Filter = "GeoCLIM Batch Files (*.gbl)|*.gbl|Text files (*.txt)|*.txt|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = opendir
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""

        Dim texter As New frmTextEditor


        texter.RichTextBox1.Font = New Font("Courier New", 10)

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

            filename = OpenFileDialog1.FileName
            ' Opened for reading with FileShare.Read, so a file that another process has open for
            ' reading can still be loaded.
            Dim fstr As New FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim sr As New StreamReader(fstr)
            Dim FileText As String = sr.ReadToEnd()
            sr.Close()
            texter.RichTextBox1.Text = FileText
            ' currentFile keeps the path for later saving; an empty string marks the untitled
            ' case.
            texter.currentFile = filename
            texter.Text = "GeoCLIM Batch Text Editor - " & Path.GetFileName(filename)

        Else

            texter.currentFile = ""
            texter.Text = "GeoCLIM Batch Text Editor - Untitled"
            texter.RichTextBox1.Text = ""


        End If

        ' Reset after the text has been loaded so the editor opens with no pending changes.
        texter.UnsavedChanges = False

        texter.ExitAfterRunToolStripMenuItem.Checked = True

        ' The editor gets a reference back to this form and is shown modally, so this handler
        ' returns only when the editor closes.
        texter.callingForm = Me

        texter.StartPosition = FormStartPosition.CenterParent

        texter.ShowDialog()

    End Sub
    ''' <summary>
    ''' Opens the single-run interpolation form with the background grid option on and its browse
    ''' button shown; MenuItemInterpolate_Click opens the same form with the opposite settings.
    ''' </summary>
    Private Sub MenuItemRunIREonce_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tionMonthsToDekads.Click
        Dim runire As New frmRunIREOnce

        runire.chkUseBackgroundGrid.Checked = True
        runire.btnbrowsebil.Visible = True

        runire.ShowDialog()

    End Sub


    Private Sub MenuItemWBPP_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Shell starts the program without waiting for it to exit; the bare name is resolved
        ' through the working directory and search path.
        Shell("wbpp.exe", AppWinStyle.NormalFocus, False)
    End Sub
    ''' <summary>
    ''' Converts a vector file into a mask raster: the field chooser, its label and the join option
    ''' are hidden, and the inside/outside group is shown with Outside preselected; after the modal
    ''' dialog closes, the file in txtOutput is loaded only if chkApplyChanges is checked.
    ''' </summary>
    Private Sub MenuItemImportBNAtoMask_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemImportBNAtoMask.Click
        Dim convertfile As New frmImportVectortoRaster
        convertfile.ConvertType = "Mask"
        convertfile.Label1.Text = "Select Vector File to import into Mask File"
        convertfile.cmbField.SelectedItem = "N/A"
        convertfile.cmbField.Visible = False
        convertfile.lblField.Visible = False
        convertfile.chkJoin.Visible = False
        convertfile.grpInsideOutside.Visible = True
        convertfile.optOutside.Checked = True
        convertfile.CallingForm = Me

        convertfile.ShowDialog()
        If convertfile.chkApplyChanges.Checked Then
            ReadSelectedMaskfile(convertfile.txtOutput.Text, True)
        End If

    End Sub
    ''' <summary>
    ''' Same conversion form as the mask import, but ConvertType 'SOS' shows the field chooser and
    ''' join option and hides the inside/outside group; an applied result is loaded with
    ''' ReadSelectedSOSfile.
    ''' </summary>
    Private Sub MenuItemImportBNAtoSOS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim convertfile As New frmImportVectortoRaster
        convertfile.ConvertType = "SOS"
        convertfile.Label1.Text = "Select Vector File to convert into SOS image"
        convertfile.cmbField.Visible = True
        convertfile.lblField.Visible = True
        convertfile.chkJoin.Visible = True
        convertfile.lblField.Text = "Data Field Containing SOS Values"
        convertfile.grpInsideOutside.Visible = False

        convertfile.CallingForm = Me

        convertfile.ShowDialog()
        If convertfile.chkApplyChanges.Checked Then
            ReadSelectedSOSfile(convertfile.txtOutput.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' WHC variant of the vector-to-raster conversion; only the type, labels and loader differ from
    ''' the SOS handler.
    ''' </summary>
    Private Sub MenuItemImportBNAtoWHC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim convertfile As New frmImportVectortoRaster
        convertfile.ConvertType = "WHC"
        convertfile.Label1.Text = "Select Vector File to convert into WHC image"
        convertfile.cmbField.Visible = True
        convertfile.lblField.Visible = True
        convertfile.chkJoin.Visible = True
        convertfile.lblField.Text = "Data Field Containing WHC Values"
        convertfile.grpInsideOutside.Visible = False

        convertfile.CallingForm = Me

        convertfile.ShowDialog()
        If convertfile.chkApplyChanges.Checked Then
            ReadSelectedWHCfile(convertfile.txtOutput.Text, True)
        End If
    End Sub
    ''' <summary>
    ''' LGP variant; as with SOS and WHC, the output path is read from txtOutput only when
    ''' chkApplyChanges is checked.
    ''' </summary>
    Private Sub MenuItemImportBNAtoLGP_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim convertfile As New frmImportVectortoRaster
        convertfile.ConvertType = "LGP"
        convertfile.Label1.Text = "Select Vector File to convert into LGP image"
        convertfile.cmbField.Visible = True
        convertfile.lblField.Visible = True
        convertfile.chkJoin.Visible = True
        convertfile.lblField.Text = "Field Containing LGP Values"
        convertfile.grpInsideOutside.Visible = False

        convertfile.CallingForm = Me

        convertfile.ShowDialog()
        If convertfile.chkApplyChanges.Checked Then
            ReadSelectedLGPfile(convertfile.txtOutput.Text, True)
        End If
    End Sub


    ''' <summary>
    ''' Shows the attribute table of a map file, choosing the reader by the lower-cased extension so
    ''' '.BNA' and '.bna' both match; any other extension shows nothing.
    ''' </summary>
    Private Sub MenuItemViewMapTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemViewMapTable.Click
        OpenFileDialog1.Title = "Please select Map File"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|BNA map files (*.bna)|*.bna|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        Dim viewer As New DataTable
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

            Dim filename As String = OpenFileDialog1.FileName

            Dim mapReader As New MapIO
            Dim thisdt As New DataTable

            If Path.GetExtension(filename).ToLower() = ".bna" Then
                Dim mymap As gisTypes.VectorMapSet
                ' A BNA file is read into a VectorMapSet and shown through ShowMapDataTable, while
                ' a shapefile's table comes back directly as a DataTable.
                MapIO.ReadBNA(mymap, filename)
                ShowMapDataTable("Map Table for " & Path.GetFileName(filename), mymap)

            ElseIf Path.GetExtension(filename).ToLower() = ".shp" Then

                thisdt = MapIO.ReadShapefileTable(filename)
                ShowDataTable(filename, thisdt)

            End If

        End If


    End Sub
    ''' <summary>
    ''' After a Yes/No confirmation, deletes the files in the application data folder and points
    ''' output to Documents\GeoCLIM\output. It then makes the user pick a region and rewrites user
    ''' settings for it, recreates missing settings files and reinitialises the maps.
    ''' </summary>
    Private Sub MenuItemResetProgramSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemResetProgramSettings.Click
        Dim response As Integer = MsgBox("This Action will delete all the settings you had created on the GeoCLIM and resotre default settings. Are you sure you want to continue?", MsgBoxStyle.YesNo, "Restore Default Program Settings!")
        ' Only a No answer stops here, since the box offers only Yes and No.
        If response = MsgBoxResult.No Then Return

        ' GetFiles without a search option lists only the top level, so subfolders and their files
        ' are kept.
        Dim files() As String = IO.Directory.GetFiles(WRSI.ProgramApplicationDataDirectory)

        For Each fq As String In files
            File.Delete(fq)
        Next

        WRSI.Settings4Outputs.OutputFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoCLIM\output"


        ' Check for user setting files and restore if don't exist
        Dim whatToSaveFile = WRSI.ProgramSettingsFilesDirectory & "GeoCLIM_WhatToSave.txt"
        ' Each default file from here on is written only when absent from
        ' ProgramSettingsFilesDirectory, so existing ones there are kept.
        If Not File.Exists(whatToSaveFile) Then WRSI.WriteDefaultSettingsForSavingOutputs()

        Dim whichRegion = New frmRegionSelection
        ' ForceSelection is set before the dialog is shown; SelectedRegion is read after it closes
        ' to load the region set and store it as the analysis region.
        whichRegion.ForceSelection = True
        whichRegion.ShowDialog()

        WRSI.UserModelSettings.UserRegionSet = WRSI.ReadARegion(whichRegion.SelectedRegion)
        WRSI.UserModelSettings.AnalysisRegion = whichRegion.SelectedRegion

        WRSI.WriteDefaultUserSettingsFile(whichRegion.SelectedRegion)

        ' Clear out the temp files, open the region selection dialog to ensure a region has been selected,
        ' then create default map settings and the ftpdataregions if they don't exist
        ClearTempFiles()
        ' A second region prompt runs here, and its result names the region used for the default
        ' map settings and user settings files if either is missing.
        Dim regionName As String = ForceUserToSelectARegionButDontLoad()
        Dim mapsettingsFile As String = WRSI.ProgramSettingsFilesDirectory & "GeoCLIM_mapSettings.txt"
        If Not File.Exists(mapsettingsFile) Then writeDefaultMapSettingsFile(WRSI.ReadARegion(regionName))
        Dim regionSettingsFile As String = WRSI.ProgramSettingsFilesDirectory + "GeoCLIM_userSettings.txt"
        If Not File.Exists(regionSettingsFile) Then WRSI.WriteDefaultUserSettingsFile(regionName)
        Dim colorSettingsFile As String = WRSI.ProgramSettingsFilesDirectory & "GeoCLIM_ClrSettings.txt"
        If Not File.Exists(colorSettingsFile) Then writeDefaultColorSettingsFile()
        ' The FTP data regions file is written unconditionally, unlike the files above.
        WRSI.WriteDefaultFTPDataRegionsFile()

        ' Maps are reinitialised only after the settings files are in place, then the colour
        ' tables are rewritten for the region.
        GISfuncs.initializeMaps()
        GISfuncs.reWriteParamColorTablesFileForNewRegion()

    End Sub
    Private Sub MenuItemAutoDownloadDaily_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemAutoDownloadDaily.Click
        ' Open the Auto download batch file for editing
        Dim batchFile As String = WRSI.ProgramSettingsFilesDirectory & "autodownload.gbl"
        ' A missing batch file is first created with default contents so the editor has a file to
        ' open.
        If Not File.Exists(batchFile) Then WRSI.WriteDefaultAutoDownLoadBatchFile("", DataDuration.Dekad, False)
        WRSI.OpenBatchTextEditorWithFile(batchFile)
    End Sub

    Private Sub MenuItemBatchProcessingWizard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemBatchProcessingAssistant.Click
        ' Show is modeless, so the wizard's first step stays open alongside the main form.
        WRSI.BatchAssistStep1.Show()

    End Sub
    ''' <summary>
    ''' Lists dekads with no PPT or no PET file between the first and last PPT dates. Each folder's
    ''' names become year, month and dekad rows, and rows whose file fails IsBilInRegion are
    ''' blanked. Every dekad after the first PPT date up to the last is then searched for, and each
    ''' miss adds a row to MissingArray tagged 'PPT' or 'PET'.
    ''' </summary>
    Private Sub MenuItemViewMissingData_Click(ByVal sender As Object, ByVal e As System.EventArgs)


        ' for PPT Data
        Dim FirstDataValue, LastDataValue, NextDataValue As DekDate


        Dim SearchString As String
        Dim searchdir As String
        Dim AllFilesFound() As String
        Dim SearchFilter As String
        Dim NumberOfFilesfound As Integer = 0
        Dim DataArray(,) As String
        Dim DaInfo(5) As String, kolwithar(5) As Integer
        DaInfo(1) = "Year" : DaInfo(2) = "Month" : DaInfo(3) = "Dekad" : DaInfo(4) = "Dekad-in-Year" : DaInfo(5) = "Data Type"
        kolwithar(1) = 50 : kolwithar(2) = 50 : kolwithar(3) = 50 : kolwithar(4) = 80 : kolwithar(5) = 90

        ' MissingArray grows one row at a time; MissingArrayFilled is its highest used row,
        ' starting from 1.
        Dim MissingArray(,) As String, MissingArrayFilled As Integer = 0

        'participating dekads
        Dim bildatastring() As String

        SearchFilter = "ppt??????.bil"
        searchdir = UserModelSettings.UserRegionSet.WRSIDataFolder + "\PPT\"
        ' Same scan and 13-character filter as the PET listing, applied to 'ppt' files in the PPT
        ' folder.
        AllFilesFound = System.IO.Directory.GetFiles(searchdir, SearchFilter)
        Dim filecount As Integer
        NumberOfFilesfound = 0
        For filecount = 0 To AllFilesFound.GetUpperBound(0)
            SearchString = (New System.IO.FileInfo(AllFilesFound(filecount))).Name
            If Len(SearchString) = 13 Then
                NumberOfFilesfound += 1
                ReDim Preserve bildatastring(NumberOfFilesfound)
                bildatastring(NumberOfFilesfound) = SearchString

            End If

        Next filecount

        ReDim DataArray(5, NumberOfFilesfound)

        Dim filenumber, aYear, aMonth, aMod As Integer
        Dim kountr As Integer
        Dim CurrDate As DekDate


        Dim DekNumber As Integer

        For kountr = 1 To NumberOfFilesfound
            Dim ayr As String = bildatastring(kountr).Substring(3, 4)
            aYear = CInt(ayr)
            Dim amod1 As String = bildatastring(kountr).Substring(7, 2)
            aMod = CInt(amod1)

            CurrDate = EK2YMK(aMod, aYear)


            DataArray(1, kountr) = CStr(aYear)
            DataArray(2, kountr) = CStr(CurrDate.Month)
            DataArray(3, kountr) = CStr(CurrDate.Dekad)
            DataArray(4, kountr) = CStr(aMod)

            ' The first row sets FirstDataValue, which the PPT search advances, and a copy in
            ' NextDataValue, which restores the start for the PET search; first and last are taken
            ' by position in the GetFiles result.
            If kountr = 1 Then
                FirstDataValue.Year = CInt(DataArray(1, 1))
                FirstDataValue.Month = CInt(DataArray(2, 1))
                FirstDataValue.Dekad = CInt(DataArray(3, 1))
                NextDataValue.Year = CInt(DataArray(1, 1))
                NextDataValue.Month = CInt(DataArray(2, 1))
                NextDataValue.Dekad = CInt(DataArray(3, 1))
            End If
            ' The last row's date is captured before the blanking below, so it is kept even when
            ' that file is off-region.
            If kountr = NumberOfFilesfound Then
                LastDataValue.Year = CInt(DataArray(1, kountr))
                LastDataValue.Month = CInt(DataArray(2, kountr))
                LastDataValue.Dekad = CInt(DataArray(3, kountr))
            End If

            If IsBilInRegion(searchdir & bildatastring(kountr), UserModelSettings.AnalysisRegion) Then

            Else
                ' Blanking all five columns keeps the row but stops it from equalling any date
                ' string, so an off-region file counts as missing.
                DataArray(1, kountr) = "" : DataArray(2, kountr) = "" : DataArray(3, kountr) = "" : DataArray(4, kountr) = "" : DataArray(5, kountr) = ""

            End If


        Next

        ' The end of the range comes from the last PPT file, read before any blanking. The PET
        ' pass reuses this same end.
        If DataArray(1, DataArray.GetUpperBound(1)) <> "" Then
            ' Reached only when the last row was not blanked, and then rereads the values already
            ' captured in the loop.
            LastDataValue.Year = CInt(DataArray(1, DataArray.GetUpperBound(1)))
            LastDataValue.Month = CInt(DataArray(2, DataArray.GetUpperBound(1)))
            LastDataValue.Dekad = CInt(DataArray(3, DataArray.GetUpperBound(1)))
        End If

        ' If Subtract2Dekads returns n, the loop tests the n dekads after the first date, stepping
        ' before each lookup, so the first date itself is never tested; with n = 2 from dekad 1 of
        ' a month, dekads 2 and 3 are checked.
        Dim numberofmissingdates As Integer = Subtract2Dekads(LastDataValue, FirstDataValue)

        Dim ikount As Integer

        For ikount = 0 To numberofmissingdates - 1
            FirstDataValue = AddDekads(FirstDataValue, 1)
            Dim nevyear, nevmonth, nevdekad As String
            nevyear = CStr(FirstDataValue.Year)
            nevmonth = CStr(FirstDataValue.Month)
            nevdekad = CStr(FirstDataValue.Dekad)
            Dim foundit As Boolean = False
            Dim dcounter As Integer
            For dcounter = 1 To DataArray.GetUpperBound(1)
                ' VB's And evaluates all three comparisons, and each dekad scans every row
                ' linearly.
                If nevyear = DataArray(1, dcounter) And nevmonth = DataArray(2, dcounter) And nevdekad = DataArray(3, dcounter) Then

                    foundit = True
                    Exit For
                End If
            Next
            If Not foundit Then

                MissingArrayFilled += 1
                ReDim Preserve MissingArray(5, MissingArrayFilled)
                MissingArray(1, MissingArrayFilled) = nevyear
                MissingArray(2, MissingArrayFilled) = nevmonth
                MissingArray(3, MissingArrayFilled) = nevdekad
                ' Dekad of the year from month and dekad: month 4, dekad 2 gives (4 - 1) * 3 + 2 =
                ' 11.
                MissingArray(4, MissingArrayFilled) = CStr((CInt(nevmonth) - 1) * 3 + CInt(nevdekad))
                MissingArray(5, MissingArrayFilled) = "PPT"


            End If
        Next

        ' for PET

        SearchFilter = "pet??????.bil"
        searchdir = UserModelSettings.UserRegionSet.WRSIDataFolder + "\PET\"
        AllFilesFound = System.IO.Directory.GetFiles(searchdir, SearchFilter)
        ' The PET pass reuses bildatastring, DataArray and the counters; resetting the count makes
        ' new names overwrite from index 1.
        NumberOfFilesfound = 0
        For filecount = 0 To AllFilesFound.GetUpperBound(0)
            SearchString = (New System.IO.FileInfo(AllFilesFound(filecount))).Name
            If Len(SearchString) = 13 Then
                NumberOfFilesfound += 1
                ReDim Preserve bildatastring(NumberOfFilesfound)
                bildatastring(NumberOfFilesfound) = SearchString

            End If

        Next filecount

        ' Recreated without Preserve, so no PPT rows remain to match against PET dates.
        ReDim DataArray(5, NumberOfFilesfound)


        For kountr = 1 To NumberOfFilesfound
            Dim ayr As String = bildatastring(kountr).Substring(3, 4)
            aYear = CInt(ayr)
            Dim amod1 As String = bildatastring(kountr).Substring(7, 2)
            aMod = CInt(amod1)

            CurrDate = EK2YMK(aMod, aYear)


            DataArray(1, kountr) = CStr(aYear)
            DataArray(2, kountr) = CStr(CurrDate.Month)
            DataArray(3, kountr) = CStr(CurrDate.Dekad)
            DataArray(4, kountr) = CStr(aMod)

            If IsBilInRegion(searchdir & bildatastring(kountr), UserModelSettings.AnalysisRegion) Then

            Else
                DataArray(1, kountr) = "" : DataArray(2, kountr) = "" : DataArray(3, kountr) = "" : DataArray(4, kountr) = "" : DataArray(5, kountr) = ""

            End If


        Next

        ' The PET search starts from the first PPT date saved in NextDataValue and ends at the
        ' same LastDataValue, so PET gaps are sought only within the PPT range.
        FirstDataValue = NextDataValue

        numberofmissingdates = Subtract2Dekads(LastDataValue, FirstDataValue)

        For ikount = 0 To numberofmissingdates - 1
            FirstDataValue = AddDekads(FirstDataValue, 1)
            Dim nevyear, nevmonth, nevdekad As String
            nevyear = CStr(FirstDataValue.Year)
            nevmonth = CStr(FirstDataValue.Month)
            nevdekad = CStr(FirstDataValue.Dekad)
            Dim foundit As Boolean = False
            Dim dcounter As Integer
            For dcounter = 1 To DataArray.GetUpperBound(1)
                If nevyear = DataArray(1, dcounter) And nevmonth = DataArray(2, dcounter) And nevdekad = DataArray(3, dcounter) Then

                    foundit = True
                    Exit For
                End If
            Next
            If Not foundit Then

                MissingArrayFilled += 1
                ReDim Preserve MissingArray(5, MissingArrayFilled)
                MissingArray(1, MissingArrayFilled) = nevyear
                MissingArray(2, MissingArrayFilled) = nevmonth
                MissingArray(3, MissingArrayFilled) = nevdekad
                MissingArray(4, MissingArrayFilled) = CStr((CInt(nevmonth) - 1) * 3 + CInt(nevdekad))
                MissingArray(5, MissingArrayFilled) = "PET"
            End If
        Next


        ' MissingArray is still Nothing here when no dekad was missing.
        ShowListViewBox("Missing Precipitation and Evapotranspiration Data", MissingArray, DaInfo, kolwithar, 5, "", "=", 1, 5)


    End Sub

    ''' <summary>
    ''' Opens the spatial viewer modelessly at the main form's position with an empty map list:
    ''' RasterMaps is reset to one slot, the count to zero, and drag and drop is enabled.
    ''' </summary>
    Private Sub MenuItemViewMaps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemViewMaps.Click
        Dim viewmaps As New frmSpatialDataViewer
        viewmaps.StartPosition = FormStartPosition.Manual
        viewmaps.Location = Me.Location

        ReDim viewmaps.RasterMaps(0)
        viewmaps.NumberOfImageMaps = 0

        viewmaps.AllowDrop = True
        viewmaps.Show()

    End Sub
    ''' <summary>
    ''' Reuses the single-run form as a plain interpolation tool: no background or sample grid, the
    ''' background field relabelled as output pixel size in degrees, and the browse button hidden.
    ''' </summary>
    Private Sub MenuItemInterpolate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemInterpolate.Click
        Dim runire As New frmRunIREOnce

        runire.chkUseBackgroundGrid.Checked = False
        runire.chkSampleGrid.Checked = False
        runire.lblBackgroundOrPixelsize.Text = "Pixel Size of output file (in degrees)"
        runire.btnbrowsebil.Visible = False

        runire.ShowDialog()

    End Sub


    Private Sub MenuItemBNAtoShapefile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemBNAtoShapefile.Click
        OpenFileDialog1.Title = "Please select BNA File for conversion"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "BNA files (*.bna)|*.bna|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        Dim FileName As String, ShapefileName As String
        Dim mymap As gisTypes.VectorMapSet

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

            FileName = OpenFileDialog1.FileName

            ' The shapefile goes next to the BNA file with the same base name, so 'roads.bna'
            ' becomes 'roads.shp' in that folder.
            ShapefileName = Path.GetDirectoryName(FileName) & "\" & Path.GetFileNameWithoutExtension(FileName) & ".shp"

            ' Read with ReadBNAandSplitHoles, not the ReadBNA used for the table view, before
            ' WriteShapefile writes it.
            MapIO.ReadBNAandSplitHoles(mymap, FileName)
            MapIO.WriteShapefile(mymap, ShapefileName)

        End If
    End Sub

    Private Sub MenuItemExtractGridStats_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemExtractGridStats.Click
        Dim extstattool As New frmExtractStats

        ' Manual start position placed at the main form's top-left corner; shown modally.
        extstattool.StartPosition = FormStartPosition.Manual
        extstattool.Location = Me.Location

        extstattool.ShowDialog()

    End Sub
    Private Sub MenuItemWindowGrids_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemWindowGrids.Click
        Dim windowgrids As New frmWindowGrids


        windowgrids.ShowDialog()

    End Sub

    ''' <summary>
    ''' PerformClick raises the Click event of MenuItemImportBNAtoMask, so this entry runs
    ''' MenuItemImportBNAtoMask_Click and both share one code path.
    ''' </summary>
    Private Sub MenuItem_ImportMaskFromVectorFile_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        'Call the menu item responsible for creating the mask:
        MenuItemImportBNAtoMask.PerformClick()
    End Sub



End Class
