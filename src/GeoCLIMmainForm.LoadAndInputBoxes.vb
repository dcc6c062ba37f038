' Runs the main form's startup and the dialogs it builds at run time. A timer runs scheduled batch
' files at their set minute. The Load handler prepares folders, folder permissions, registered
' components and settings, then checks that climate datasets exist. The dialog helpers rebuild
' controls on the shared frmInput2 and frmInput3 forms on every call. Results come back through
' shared fields, not return values: InputTexT for text entry, and MapDataTable with
' MapDataTableMapSet for the table dialogs, which the save and export handlers read later.
Imports gisfunctions
Imports System.IO
Imports Ionic.Zip
Imports System.Threading
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports Microsoft.Win32
Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick checks every schedule against the current clock minute. For example, a RunTime of
    ''' 06:30 is 390 minutes. At 06:30 the file runs once and HasRunToday is set, so later ticks in
    ''' that same minute skip it. At 06:31 the count is 391, which is not 390, so the flag clears
    ''' and the schedule can fire again the next day at 06:30. If the timer interval is longer than
    ''' a minute, a tick may miss the scheduled minute, and that day's run does not happen.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim i As Integer
        ' Nothing means no schedules are loaded, so the tick does nothing.
        If IsNothing(BatchAutoSettings) = False Then
            For i = 0 To (BatchAutoSettings.GetUpperBound(0))
                ' The flag is cleared in any minute other than the run minute, so it only blocks
                ' repeat runs within the run minute itself.
                If (((BatchAutoSettings(i).RunTime.Hour * 60) + BatchAutoSettings(i).RunTime.Minute) <> ((Now.Hour * 60) + Now.Minute)) Then
                    BatchAutoSettings(i).HasRunToday = False
                End If
                If BatchAutoSettings(i).HasRunToday = False Then
                    If (BatchAutoSettings(i).RunTime.Hour = Now.Hour) And (BatchAutoSettings(i).RunTime.Minute = Now.Minute) Then
                        ' If the batch file is missing, the flag stays False, so every tick in
                        ' that minute checks for the file again.
                        If File.Exists(BatchAutoSettings(i).BatchFile) Then
                            BatchAutoSettings(i).HasRunToday = True
                            RunBatchFile(BatchAutoSettings(i).BatchFile)
                        End If
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Pads a number to at least two characters with a leading zero when it is below 10. For
    ''' example, 7 gives "07" and 12 gives "12".
    ''' </summary>
    Public Function Strdd(ByVal anumber As Single) As String
        If anumber < 10 Then
            Strdd = "0" & CType(anumber, String)
        Else
            Strdd = CType(anumber, String)
        End If
        If anumber = 0 Then
            Strdd = "00"
        End If
    End Function

    ''' <summary>
    ''' Startup order matters here. On a first run, a region is chosen and default settings are
    ''' written before they are read. The data folder is taken from WRSIDataDir.set, and the temp
    ''' and output folders are created. Settings are read, with a full reset if reading fails. Then
    ''' regions, maps and rainfall file details load, and finally the dataset count is checked.
    ''' FinishedLoading is set only if the handler reaches its end.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MaximizeBox = False
        ' The output folder sits under the user's Documents folder. CreateDirectory below leaves
        ' it alone if it already exists.
        Dim outputDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\GeoCLIM\output"

        ' Clears attributes such as read-only on the application data folder before it is written
        ' to.
        File.SetAttributes(ProgramApplicationDataDirectory, FileAttributes.Normal)
        ' Shows the main window before the region and error prompts below, so they appear over it.
        Me.Show()
        Dim ret As Integer
        Dim ret2 As Integer

        Dim adirectory As DirectorySecurity
        Dim rule As FileSystemAccessRule
        ' Grants the local Users group Modify rights on the application data folder, so settings
        ' can be written there. Any failure, such as lacking rights to change the folder's access
        ' list, is ignored and startup goes on.
        Try
            adirectory = Directory.GetAccessControl(ProgramApplicationDataDirectory)
            rule = New FileSystemAccessRule(New NTAccount("BUILTIN", "Users"), _
            FileSystemRights.Modify, _
            AccessControlType.Allow)
            adirectory.AddAccessRule(rule)
            Directory.SetAccessControl(ProgramApplicationDataDirectory, adirectory)
        Catch ex As Exception
        End Try

        ' Passing True waits for regsvr32 to finish, so the components are registered before
        ' anything below uses them. /s suppresses the result message boxes. Where regsvr32 cannot
        ' be run, the failure is swallowed like the one above, so startup continues.
        Try
            ret = Shell("regsvr32 /s """ & System.AppDomain.CurrentDomain.BaseDirectory & "albersInverse.dll""", 6, True)
            ret2 = Shell("regsvr32 /s """ & System.AppDomain.CurrentDomain.BaseDirectory & "Windisp2Bil.dll""", 1, True)
        Catch ex As Exception
        End Try

        ' The FirstTime marker triggers the region prompt and default settings. It is deleted only
        ' after the settings read succeeds. The reset path deletes only files directly in the data
        ' folder, so the marker in regions\ survives a failed read.
        If File.Exists(ProgramApplicationDataDirectory & "regions\FirstTime") Then
            ForceUserToSelectARegion()
            WriteDefaultUserSettingsFile(UserModelSettings.AnalysisRegion)
        End If
        Dim appDataFile As String = readWRSIDir(ProgramSettingsFilesDirectory & "WRSIDataDir.set")
        ' readWRSIDir returns the text "False" when no custom data folder is set. The data
        ' subfolder of the application data directory is then used.
        If appDataFile = "False" Then
            UserModelSettings.UserRegionSet.WRSIDataFolder = ProgramApplicationDataDirectory & "data"
        Else
            UserModelSettings.UserRegionSet.WRSIDataFolder = appDataFile
        End If

        WRSITempDir = ProgramApplicationDataDirectory & "Temp\"

        If Directory.Exists(WRSITempDir) Then
            Dim Fileslist() As String
            Fileslist = Directory.GetFiles(WRSITempDir)
            If Fileslist.GetUpperBound(0) > 0 Then
            End If
        Else
            ' The temp folder is created only when missing. An existing one is kept with its
            ' contents.
            Directory.CreateDirectory(WRSITempDir)
        End If
        Directory.CreateDirectory(outputDirectory)

        Try
            readUserSettings(Me)
            If File.Exists(ProgramApplicationDataDirectory & "regions\FirstTime") Then
                File.Delete(ProgramApplicationDataDirectory & "regions\FirstTime")
            End If
            ReadClimateDatasetSettingsFromFile()

        Catch ex As Exception
            ' Recovery path: every file directly in the application data folder is deleted
            ' (subfolders are kept). The user picks a region, and default map, user, color and
            ' download-region settings are rewritten from it. Then the settings are read again.
            MsgBox("There was an error reading the user settings. GeoCLIM will now proceed to reset all program settings", MsgBoxStyle.Critical, "GeoCLIM User Settings Error")
            Dim fls() As String
            fls = Directory.GetFiles(ProgramApplicationDataDirectory)
            For Each fl As String In fls
                File.Delete(fl)
            Next
            Dim defaultregion As String
            defaultregion = ForceUserToSelectARegion()

            writeDefaultMapSettingsFile(ReadARegion(defaultregion))
            WriteDefaultUserSettingsFile(defaultregion)
            writeDefaultColorSettingsFile()
            WriteDefaultFTPDataRegionsFile()
            readUserSettings()
            reWriteParamColorTablesFileForNewRegion()
            ' Startup then continues with every step below, including readRegions, initializeMaps
            ' and the dataset check.
        End Try
        ' Runs on both the normal path and the recovery path, after the Try block.
        ReadSaveSettings()

        readRegions()

        ' Pushes the settings just read into this form's controls, after regions have been loaded.
        refreshUserSettings(Me)
        SeasonInitialized = False

        ' Color tables are read only when the save-selection file exists.
        If File.Exists(ProgramApplicationDataDirectory & "GeoCLIM_WhatToSave.txt") Then
            readParamColorTables()
        End If
        initializeMaps()
        initializeRainFileDetails(anIREstr.MULTISTATIONFILEDETAILS)
        Dim clidataFile As String
        clidataFile = ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt"
        ' The dataset definitions file is written with defaults only when it is absent. An
        ' existing file is never overwritten here.
        If Not File.Exists(clidataFile) Then
            WriteDefaultClimateDatasetsFile()
        End If
        ' With zero data items, the user is offered download or import. The Yes and No answers
        ' take no action in this handler. Only Cancel writes the default definitions. If that
        ' write returns False, Load exits early, leaving FinishedLoading unset and the form not
        ' brought to front.
        Dim numTotalDataItemsLoaded As Integer = GetNumTotalDataItemsInAllDatasets()
        If numTotalDataItemsLoaded = 0 Then
            Dim frmmesgboxnodataitems As New frmMessageBoxNoClimateData
            frmmesgboxnodataitems.message = "There are no Climate Datasets registered in this installation of GeoCLIM. You will not be able to perform any analyses without data. Do you want to download the CHIRPS dataset or import some other datasets? If you choose 'Cancel' you can always import or download at a later time."
            Dim result As DialogResult = frmmesgboxnodataitems.ShowDialog()
            If result = DialogResult.Yes Then

            ElseIf result = DialogResult.No Then

            ElseIf result = DialogResult.Cancel Then
                If WriteDefaultClimateDatasetsFile() = False Then
                    Exit Sub
                End If
            End If

        Else

        End If

        FinishedLoading = True

        Me.BringToFront()

        Me.Focus()
        Me.Refresh()
    End Sub

    Private Sub NAColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ColorDialog.ShowDialog()

    End Sub

    ''' <summary>
    ''' Closes the main form from the menu.
    ''' </summary>
    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the About dialog in code: an image from help\about.PNG under the startup folder and a
    ''' label with a link text. After the modal dialog returns, the image, form and font are
    ''' disposed. Disposing the image also releases the file, which Image.FromFile keeps open.
    ''' </summary>
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        Dim frmaboutGeoCLIM As New Form
        Dim pctpiccontainer As New PictureBox
        Dim website As New Label
        Dim font1 As New Font("Verdana", 8, FontStyle.Underline)
        frmaboutGeoCLIM.Width = 672
        frmaboutGeoCLIM.Height = 492
        frmaboutGeoCLIM.BackColor = Color.White
        pctpiccontainer.Width = 662
        pctpiccontainer.Height = 442
        website.Width = 300
        website.Height = 30

        website.Text = "http://geoclim-wiki.example/wiki/GeoCLIM"
        website.Font = font1
        website.ForeColor = Color.Blue
        ' Image.FromFile throws if about.PNG is missing, so the dialog then never opens.
        pctpiccontainer.Image = Image.FromFile(IO.Path.Combine(Application.StartupPath, "help", "about.PNG"))
        pctpiccontainer.Location = New Point(1, 1)
        website.Location = New Point(170, 422)
        frmaboutGeoCLIM.Text = "About"
        frmaboutGeoCLIM.MaximizeBox = False
        frmaboutGeoCLIM.MinimizeBox = False
        frmaboutGeoCLIM.Controls.Add(pctpiccontainer)
        frmaboutGeoCLIM.Controls.Add(website)
        frmaboutGeoCLIM.ShowDialog()
        pctpiccontainer.Image.Dispose()
        frmaboutGeoCLIM.Dispose()
        font1.Dispose()

    End Sub
    ''' <summary>
    ''' Opens the compiled help file with hh.exe from the Windows folder. It does not wait for the
    ''' help window to close.
    ''' </summary>
    Private Sub MenuItem20_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        Dim ret As Integer
        Dim environmentpath As String
        ' The Windows folder, e.g. C:\Windows\, where hh.exe is looked up.
        environmentpath = System.Environment.GetFolderPath(Environment.SpecialFolder.Windows) & "\"
        ret = Shell(environmentpath & "hh.exe """ & System.AppDomain.CurrentDomain.BaseDirectory & "help\geoclim.chm""", 1, False)
    End Sub
    ''' <summary>
    ''' Shows a modal text prompt on the shared frmInput2 with the shared txtInput and lblInput,
    ''' which ResetText clears of earlier values. Because ShowDialog blocks, the caller reads
    ''' InputTexT after this returns: OK copies the box, and Cancel or Escape go through
    ''' cmdInputCancel_Click and set an empty string. An empty entry and a cancel therefore look the
    ''' same to the caller.
    ''' </summary>
    Private Function ShowInputTextBox(ByVal labeltext As String, ByVal defaulttext As String)
        'set up the input textbox form and buttons
        Dim cmdInputOK As New Button
        Dim cmdInputCancel As New Button
        frmInput2.Width = 400
        frmInput2.Height = 200

        cmdInputOK.Text = "OK"
        cmdInputCancel.Text = "Cancel"
        cmdInputOK.Location = New Point(70, 100)
        cmdInputCancel.Location = New Point(180, 100)
        txtInput.Location = New Point(70, 50)
        lblInput.Location = New Point(10, 10)
        txtInput.ResetText()
        lblInput.ResetText()
        txtInput.Text = defaulttext
        lblInput.Text = labeltext
        txtInput.Refresh()
        lblInput.Refresh()
        lblInput.Width = 390
        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = cmdInputOK
        frmInput2.CancelButton = cmdInputCancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(txtInput)
        txtInput.Focus()
        frmInput2.Controls.Add(cmdInputOK)
        frmInput2.Controls.Add(cmdInputCancel)
        frmInput2.Controls.Add(lblInput)

        ' The buttons are new on each call, so their handlers are attached to fresh controls every
        ' time.
        AddHandler cmdInputOK.Click, AddressOf cmdInputOK_Click
        AddHandler cmdInputCancel.Click, AddressOf cmdInputCancel_Click
        ' Removing before adding keeps exactly one closing handler on the reused form, however
        ' many times this runs. RemoveHandler does nothing when the handler is not attached.
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2TextClosing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2TextClosing_Click
        frmInput2.Update()
        frmInput2.ShowDialog()
    End Function
    ''' <summary>
    ''' Clearing removes this call's controls from the reused form, so the next helper can add its
    ''' own set. Clear does not dispose the removed controls.
    ''' </summary>
    Private Sub cmdInputOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        InputTexT = txtInput.Text
        frmInput2.Controls.Clear()
        frmInput2.Close()

    End Sub
    ''' <summary>
    ''' Cancel reports an empty string through InputTexT, then empties and closes the form like OK
    ''' does.
    ''' </summary>
    Private Sub cmdInputCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
        InputTexT = ""
        frmInput2.Controls.Clear()
        frmInput2.Close()
    End Sub
    ''' <summary>
    ''' Shows a modal list on frmInput2 built from ArrayToDisplay. The selection is handled by
    ''' cmdSelectListOK_Click, which runs for both OK and a double-click on an item. For example,
    ''' with the array {"x","a","b"} and any other title, only "a" and "b" are listed.
    ''' </summary>
    Function ShowSelectListBox(ByVal frmTitle As String, ByRef ArrayToDisplay() As String) As String
        Dim cmdInputOK As New Button
        Dim cmdInputCancel As New Button
        Dim alistbox As New ListBox
        Dim i As Integer
        frmInput2.Width = 350
        frmInput2.Height = 200

        cmdInputOK.Text = "OK"
        cmdInputCancel.Text = "Cancel"
        alistbox.Location = New Point(30, 30)
        alistbox.Width = 280
        alistbox.Height = 100
        ' The comparison is exact text. Only these two titles list the array from index 0; every
        ' other title starts at index 1 and leaves element 0 out.
        If frmTitle = "Precipitation data that is available" Or frmTitle = "Evapotranspiration data that is available" Then
            For i = 0 To ArrayToDisplay.GetUpperBound(0)
                alistbox.Items.Add(ArrayToDisplay(i))
            Next

        Else
            For i = 1 To ArrayToDisplay.GetUpperBound(0)
                alistbox.Items.Add(ArrayToDisplay(i))
            Next

        End If
        cmdInputOK.Location = New Point(40, 140)
        cmdInputCancel.Location = New Point(140, 140)
        lblInput.Location = New Point(10, 10)

        lblInput.Text = frmTitle
        lblInput.Width = 390
        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = cmdInputOK
        frmInput2.CancelButton = cmdInputCancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(alistbox)
        frmInput2.Controls.Add(cmdInputOK)
        frmInput2.Controls.Add(cmdInputCancel)
        frmInput2.Controls.Add(lblInput)

        AddHandler cmdInputOK.Click, AddressOf cmdSelectListOK_Click
        AddHandler alistbox.DoubleClick, AddressOf cmdSelectListOK_Click
        AddHandler cmdInputCancel.Click, AddressOf cmdSelectListCancel_Click
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        frmInput2.Update()
        frmInput2.ShowDialog()
    End Function
    ''' <summary>
    ''' Same layout and index rule as ShowSelectListBox, but on frmInput3 with its own ...3
    ''' handlers. lblInput is the same label frmInput2 uses. A control has one parent, so adding it
    ''' here moves it off frmInput2.
    ''' </summary>
    Function ShowSelectListBox3(ByVal frmTitle As String, ByRef ArrayToDisplay() As String) As String
        Dim cmdInputOK As New Button
        Dim cmdInputCancel As New Button
        Dim alistbox As New ListBox
        Dim i As Integer
        frmInput3.Width = 350
        frmInput3.Height = 200

        cmdInputOK.Text = "OK"
        cmdInputCancel.Text = "Cancel"
        alistbox.Location = New Point(30, 30)
        alistbox.Width = 280
        alistbox.Height = 100
        If frmTitle = "Precipitation data that is available" Or frmTitle = "Evapotranspiration data that is available" Then
            For i = 0 To ArrayToDisplay.GetUpperBound(0)
                alistbox.Items.Add(ArrayToDisplay(i))
            Next

        Else
            For i = 1 To ArrayToDisplay.GetUpperBound(0)
                alistbox.Items.Add(ArrayToDisplay(i))
            Next

        End If
        cmdInputOK.Location = New Point(40, 140)
        cmdInputCancel.Location = New Point(140, 140)
        lblInput.Location = New Point(10, 10)

        lblInput.Text = frmTitle
        lblInput.Width = 390
        frmInput3.MaximizeBox = False
        frmInput3.MinimizeBox = False
        frmInput3.AcceptButton = cmdInputOK
        frmInput3.CancelButton = cmdInputCancel
        frmInput3.StartPosition = FormStartPosition.CenterScreen
        frmInput3.Controls.Add(alistbox)
        frmInput3.Controls.Add(cmdInputOK)
        frmInput3.Controls.Add(cmdInputCancel)
        frmInput3.Controls.Add(lblInput)

        AddHandler cmdInputOK.Click, AddressOf cmdSelectListOK3_Click
        AddHandler alistbox.DoubleClick, AddressOf cmdSelectListOK3_Click
        AddHandler cmdInputCancel.Click, AddressOf cmdSelectListCancel3_Click
        RemoveHandler frmInput3.FormClosing, AddressOf frmInput3Closing_Click
        AddHandler frmInput3.FormClosing, AddressOf frmInput3Closing_Click
        frmInput3.Update()
        frmInput3.ShowDialog()
    End Function
    ''' <summary>
    ''' Shows adatatable in an editable grid on frmInput2. It also reads the vector file named by
    ''' datatableSource into MapDataTableMapSet and takes MapDataTable from it, so the save and
    ''' export handlers act on that map set. The dialog result is returned as an Integer. Close is
    ''' the accept button and runs cmdSelectListOK_Click.
    ''' </summary>
    Function ShowDataTable(ByVal datatableSource As String, ByRef adatatable As DataTable) As Integer
        Dim cmdInputOK As New Button
        Dim cmdSelectListExport As New Button
        Dim cmdSelectListSave As New Button
        Dim cmdInputCancel As New Button
        cmdSelectListExport.Width = 85

        Dim datatablegrid As New DataGrid

        frmInput2.Width = 650
        frmInput2.Height = 500

        cmdInputCancel.Text = "Close"
        cmdSelectListExport.Text = "Export to CSV"
        cmdSelectListSave.Text = "Save As"
        cmdInputOK.Text = "Save"


        datatablegrid.Location = New Point(30, 30)
        datatablegrid.Width = 550
        datatablegrid.PreferredColumnWidth = 100
        datatablegrid.Height = 330
        datatablegrid.ReadOnly = False
        datatablegrid.DataSource = adatatable
        MapIO.ReadVectorFile(MapDataTableMapSet, datatableSource)
        MapDataTable = MapDataTableMapSet.MapDataTable

        cmdInputCancel.Location = New Point(40, 400)
        cmdSelectListSave.Location = New Point(140, 400)
        cmdSelectListExport.Location = New Point(240, 400)
        cmdInputOK.Location = New Point(540, 400)
        lblInput.Location = New Point(10, 10)

        lblInput.Text = datatableSource
        lblInput.Width = 390


        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = cmdInputCancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(datatablegrid)
        frmInput2.Controls.Add(cmdInputCancel)
        frmInput2.Controls.Add(cmdSelectListExport)
        frmInput2.Controls.Add(lblInput)
        lblInput.AutoSize = True

        AddHandler cmdInputCancel.Click, AddressOf cmdSelectListOK_Click
        AddHandler cmdSelectListSave.Click, AddressOf cmdSelectListSaveAs_Click
        AddHandler cmdInputOK.Click, AddressOf cmdSelectListSave_Click
        AddHandler cmdSelectListExport.Click, AddressOf cmdSelectListExport_Click
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        frmInput2.Update()
        ShowDataTable = frmInput2.ShowDialog()
    End Function
    ''' <summary>
    ''' Fills the shared MapDataTable with one row per feature, then shows it for editing. Feature
    ''' arrays are 1-based while rows are 0-based. For example, with NumFeatures = 3, rows 0 to 2
    ''' get SystemID 1 to 3 and read Featurenames(·,1..3) and featureNumberOfVertices(1..3).
    ''' </summary>
    Function ShowMapDataTable(ByVal frmTitle As String, ByRef amap As gisTypes.VectorMapSet) As Integer
        Dim indexcount As Integer
        ' The table is shared across calls, so old rows and columns are removed before the new
        ' layout is built.
        MapDataTable.Clear()
        MapDataTable.Columns.Clear()
        MapDataTable.Columns.Add("SystemID")
        MapDataTable.Columns.Add("FeatureID1")
        MapDataTable.Columns.Add("FeatureID2")
        MapDataTable.Columns.Add("NumVertices")
        ' Stored so that the save and export handlers know which map set the edited table belongs
        ' to.
        MapDataTableMapSet = amap ' mapset
        Dim arow As DataRow
        For indexcount = 0 To amap.NumFeatures - 1
            ' Rows.Add() appends an empty row. It is then filled by index, which matches
            ' indexcount because the table was cleared first.
            arow = MapDataTable.Rows.Add()
            MapDataTable.Rows(indexcount).Item(0) = indexcount + 1
            MapDataTable.Rows(indexcount).Item(1) = amap.Featurenames(1, indexcount + 1)
            MapDataTable.Rows(indexcount).Item(2) = amap.Featurenames(2, indexcount + 1)
            MapDataTable.Rows(indexcount).Item(3) = amap.featureNumberOfVertices(indexcount + 1)
        Next indexcount

        Dim cmdInputOK As New Button
        Dim cmdSelectListExport As New Button
        Dim cmdSelectListSave As New Button
        Dim cmdInputCancel As New Button
        cmdSelectListExport.Width = 85

        Dim datatablegrid As New DataGrid

        frmInput2.Width = 650
        frmInput2.Height = 500

        ' By caption, cmdInputOK is Close and cmdInputCancel is Save. The wiring below follows the
        ' captions, not the variable names.
        cmdInputOK.Text = "Close"
        cmdSelectListExport.Text = "Export to CSV"
        cmdSelectListSave.Text = "Save As"
        cmdInputCancel.Text = "Save"


        datatablegrid.Location = New Point(30, 30)
        datatablegrid.Width = 550
        datatablegrid.PreferredColumnWidth = 100
        datatablegrid.Height = 330
        datatablegrid.ReadOnly = False
        datatablegrid.DataSource = MapDataTable
        ' The ID and vertex count cannot be edited; only the two name columns can, and those edits
        ' are what the Save buttons write back.
        MapDataTable.Columns(0).ReadOnly = True
        MapDataTable.Columns(3).ReadOnly = True

        cmdInputOK.Location = New Point(40, 400)
        cmdSelectListSave.Location = New Point(140, 400)
        cmdSelectListExport.Location = New Point(240, 400)
        cmdInputCancel.Location = New Point(540, 400)
        lblInput.Location = New Point(10, 10)

        lblInput.Text = frmTitle
        lblInput.Width = 390


        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        frmInput2.AcceptButton = cmdInputOK
        frmInput2.StartPosition = FormStartPosition.CenterScreen
        frmInput2.Controls.Add(datatablegrid)
        frmInput2.Controls.Add(cmdInputOK)
        frmInput2.Controls.Add(cmdSelectListSave)
        frmInput2.Controls.Add(cmdInputCancel)
        frmInput2.Controls.Add(cmdSelectListExport)
        frmInput2.Controls.Add(lblInput)

        AddHandler cmdInputOK.Click, AddressOf cmdSelectListOK_Click
        AddHandler cmdSelectListSave.Click, AddressOf cmdSelectListSaveAs_Click
        AddHandler cmdInputCancel.Click, AddressOf cmdSelectListSave_Click
        AddHandler cmdSelectListExport.Click, AddressOf cmdSelectListExport_Click
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        frmInput2.Update()
        ShowMapDataTable = frmInput2.ShowDialog()
    End Function
    ''' <summary>
    ''' Asks for a BNA path, then merges the table edits into a map set for that file name and
    ''' writes it as BNA. Cancelling the dialog writes nothing.
    ''' </summary>
    Sub cmdSelectListSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs)
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Save Map File as..."
        SaveFileDialog1.Filter = "BNA map files (*.bna)|*.bna|All files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.AddExtension = True
        Dim tabletobesaved As String
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            tabletobesaved = SaveFileDialog1.FileName
            Dim amapio As New MapIO
            Dim amap2 As gisTypes.VectorMapSet
            ' The map set built from MapDataTable and MapDataTableMapSet is what gets written, not
            ' MapDataTableMapSet itself.
            amap2 = amapio.SaveMapTabletoMapset(MapDataTable, MapDataTableMapSet, tabletobesaved)
            MapIO.write_bna(amap2, tabletobesaved)
            MsgBox("BNA File saved to " & tabletobesaved)
        End If

    End Sub
    ''' <summary>
    ''' Writes the current MapDataTableMapSet to a chosen CSV path. Cancelling writes nothing.
    ''' </summary>
    Sub cmdSelectListExport_Click(ByVal sender As Object, ByVal e As EventArgs)
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Export to csv file"
        SaveFileDialog1.Filter = "CSV files (*.csv)|*.csv|All files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.AddExtension = True
        Dim tabletobesaved As String

        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            Dim amapio As New MapIO
            tabletobesaved = SaveFileDialog1.FileName
            amapio.SaveMapTabletoCSV(MapDataTableMapSet, tabletobesaved)
            MsgBox("Map table exported to " & tabletobesaved)

        End If
    End Sub
    ''' <summary>
    ''' Saves straight over the map's own file, MapFileName, with no prompt, using the same merge
    ''' and BNA write as Save As.
    ''' </summary>
    Sub cmdSelectListSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tabletobesaved As String
        tabletobesaved = MapDataTableMapSet.MapFileName
        Dim amapio As New MapIO
        Dim amap2 As gisTypes.VectorMapSet
        amap2 = amapio.SaveMapTabletoMapset(MapDataTable, MapDataTableMapSet, tabletobesaved)
        MapIO.write_bna(amap2, tabletobesaved)
        MsgBox("Map saved.")

    End Sub
End Class
