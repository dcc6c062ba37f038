' Provides the main form's dialog helpers and menu handlers for choosing input files, editing and
' importing regions, importing archived climate data, and listing available precipitation files.
' Several handlers share form-level state: the reusable dialog forms frmInput2 and frmInput3,
' OpenFileDialog1, the InputTexT string, MapDataTable and UserModelSettings. A selection dialog
' puts its choice in InputTexT and sets frmInput2.DialogResult. Callers read both only after
' ShowSelectListBox returns. Archive imports fill a 1-based compressionDataInfo array, one element
' per chosen file, and hand it to a modal ConsoleWindow together with a process keyword. Chosen
' file paths are written into UserModelSettings and saved to disk at once.
Imports GeoCLIMv1.WRSI
Imports System.IO
Imports GeoCLIMv1.GISfuncs
Imports GeoCLIMv1.DateFunctions
Imports enviNet
Imports Windisp2Bil
Imports System.Drawing
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Tar
Imports ICSharpCode.SharpZipLib.GZip
Imports Ionic.Zip
Imports Microsoft.Win32


Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds the shared frmInput2 as a modal details-mode ListView and shows it. ArrayToDisplay
    ''' is indexed (column, row), and everything is 1-based: index 0 of ColumnHeaders, ColumnWidths
    ''' and both array dimensions is ignored. Optional highlighting colours every row whose
    ''' HiLiteColumn value equals HiLiteValue (comparer "=") or differs from it (comparer
    ''' "&lt;&gt;"). The colour arguments are numbers that GetColorFromEnum turns into Colors.
    ''' </summary>
    Function ShowListViewBox(ByVal frmTitle As String, ByRef ArrayToDisplay(,) As String, ByRef ColumnHeaders() As String, ByRef ColumnWidths() As Integer, Optional ByVal HiLiteColumn As Integer = -1, Optional ByVal HiLiteValue As String = "", Optional ByVal HiLiteComparer As String = "=", Optional ByVal HiLiteForeColor As Integer = 1, Optional ByVal HiLiteBackColor As Integer = 5) As String

        Dim MyControl As Control
        Dim strSelected As String
        Dim thisrow, col, thisitem As Integer

        ' The colour numbers are converted once, before the row loop, so every highlighted row
        ' gets the same pair of colours.
        Dim HiLiteTextColor As Color = GetColorFromEnum(HiLiteForeColor)
        Dim HiLiteBoxColor As Color = GetColorFromEnum(HiLiteBackColor)

        ' frmInput2 is shared with other dialogs, so its controls are cleared first; otherwise
        ' controls from the previous use would remain on the form.
        frmInput2.Controls.Clear()
        Dim cmdOK As New Button
        Dim cmdCancel As New Button
        Dim ListBox1 As New ListView
        Dim selectedText As String
        Dim totalcolumnwidth As Integer = 0
        Dim listviewbox1 As New ListView
        listviewbox1.GridLines = True
        listviewbox1.View = View.Details

        ' Columns start at 1. For example, widths 50, 50, 50, 80 and 90 sum to 320, which makes
        ' the list 340 wide and the form 440 wide further down.
        For col = 1 To ColumnHeaders.GetUpperBound(0)
            listviewbox1.Columns.Add(ColumnHeaders(col), ColumnWidths(col), HorizontalAlignment.Center)
            totalcolumnwidth += ColumnWidths(col)
        Next col

        listviewbox1.FullRowSelect = True
        listviewbox1.Location = New Point(50, 50)
        ' Each AnchorStyles flag is a separate bit and is added only once, so the += steps equal
        ' Or-ing all four sides. The list then stretches with the form in both directions.
        listviewbox1.Anchor = AnchorStyles.Bottom
        listviewbox1.Anchor += AnchorStyles.Top
        listviewbox1.Anchor += AnchorStyles.Left
        listviewbox1.Anchor += AnchorStyles.Right

        listviewbox1.Width = totalcolumnwidth + 20
        listviewbox1.Height = 300

        'size the form to fit the listview columns
        frmInput2.Width = totalcolumnwidth + 120
        ' The list spans y=50 to y=350 inside a 500-high form, which leaves room below it for the
        ' OK button placed at y=400.
        frmInput2.Height = 500
        'add the listview control
        frmInput2.Controls.Add(listviewbox1)

        'begin adding listview items to the lsitview control
        listviewbox1.BeginUpdate()
        listviewbox1.Items.Clear()

        ' Rows are added in order from 1, so array row r becomes list item r-1. That offset is why
        ' the highlighting below indexes Items(thisrow - 1).
        For thisrow = 1 To ArrayToDisplay.GetUpperBound(1)
            'add the first column
            Dim litem As New ListViewItem(ArrayToDisplay(1, thisrow))
            'add each item after the first one to that one list view line
            If ArrayToDisplay.GetUpperBound(0) > 1 Then
                ' Array columns 2 and up become sub-items. The array's column count must match the
                ' header count for the values to sit under the right headers.
                For col = 2 To ArrayToDisplay.GetUpperBound(0)
                    litem.SubItems.Add(ArrayToDisplay(col, thisrow))
                Next col
            End If
                listviewbox1.Items.Add(litem)
                ' Highlighting is switched off by the defaults: either HiLiteColumn -1 or an empty
                ' HiLiteValue skips it.
                If Not (HiLiteColumn = -1) And Not (HiLiteValue = "") Then
                    ' A column outside 0 to the array's upper column bound gives no highlighting
                    ' at all, rather than an error.
                    If (HiLiteColumn >= 0) And (HiLiteColumn <= ArrayToDisplay.GetUpperBound(0)) Then
                        ' Only "=" and "<>" are recognised; any other comparer leaves every row
                        ' uncoloured. For example, the precipitation listing passes column 5, "ok"
                        ' and "<>", so only rows not marked "ok" are coloured.
                        If HiLiteComparer = "=" Then
                            ' String.Equals is an exact, case-sensitive comparison, so "OK" would
                            ' not match "ok".
                            If (ArrayToDisplay(HiLiteColumn, thisrow).Equals(HiLiteValue)) Then
                                listviewbox1.Items(thisrow - 1).ForeColor = HiLiteTextColor
                                listviewbox1.Items(thisrow - 1).BackColor = HiLiteBoxColor
                            End If
                        ElseIf HiLiteComparer = "<>" Then
                            If Not (ArrayToDisplay(HiLiteColumn, thisrow).Equals(HiLiteValue)) Then
                                listviewbox1.Items(thisrow - 1).ForeColor = HiLiteTextColor
                                listviewbox1.Items(thisrow - 1).BackColor = HiLiteBoxColor
                            End If
                        End If
                    End If
                End If
        Next thisrow
        'end of listview item processing
        listviewbox1.EndUpdate()

        'set the OK and Cancel button captions
        cmdOK.Text = "OK"
        cmdCancel.Text = "Cancel"

        'set the position and size of the second list view
        ListBox1.Location = New Point(30, 30)

        ListBox1.Width = 280
        ListBox1.Height = 100

        ' The OK button is centred horizontally under the columns. With the 320 total width above,
        ' it sits at x = (320 + 50) / 2 = 185.
        cmdOK.Location = New Point(CInt((totalcolumnwidth + 50) / 2), 400)

        'position the label on the form
        lblInput.Location = New Point(10, 10)
        ' lblInput is a form-level label reused as the dialog's title line.
        lblInput.Text = frmTitle
        lblInput.Width = 390

        frmInput2.MaximizeBox = False
        frmInput2.MinimizeBox = False
        ' AcceptButton makes Enter act like clicking OK, and CancelButton binds Escape to
        ' cmdCancel.
        frmInput2.AcceptButton = cmdOK
        frmInput2.CancelButton = cmdCancel
        frmInput2.StartPosition = FormStartPosition.CenterScreen

        frmInput2.Controls.Add(cmdOK)
        frmInput2.Controls.Add(lblInput)
        'add handlers for the OK button press and the form closing

        AddHandler cmdOK.Click, AddressOf cmdListViewOK_Click
        ' The handler is removed before it is added so that repeated calls on the shared form keep
        ' exactly one FormClosing handler. RemoveHandler does nothing when the handler is not
        ' attached.
        RemoveHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click
        AddHandler frmInput2.FormClosing, AddressOf frmInput2Closing_Click

        'refresh frmInput2 before showing it
        frmInput2.Update()
        ' ShowDialog blocks until the form closes, either through cmdListViewOK_Click or the
        ' window's close box. Both paths run frmInput2Closing_Click, which empties the form.
        frmInput2.ShowDialog()

        Return strSelected
    End Function

    ''' <summary>
    ''' Only closes the dialog; no value is taken from the list here.
    ''' </summary>
    Private Sub cmdListViewOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        frmInput2.Close()
    End Sub

    ''' <summary>
    ''' OK handler for the shared select-list dialog on frmInput2. It clears both rows and columns
    ''' of MapDataTable. Then it reports the text of the form's first control through InputTexT with
    ''' DialogResult OK, or returns Cancel when that text is empty. Callers such as
    ''' MenuItemEditRegion_Click and MenuItemDefineImageColorFile_Click check frmInput2.DialogResult
    ''' and then read InputTexT.
    ''' </summary>
    Private Sub cmdSelectListOK_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim selectedText As String
        Dim thisRowText As String
        Dim selectedlineindex As Integer
        Dim innercounter As Integer

        'remove all columns from the datagrid
        'reset the datatable

        MapDataTable.Clear()
        MapDataTable.Columns.Clear()

        ' Controls(0) is whichever control was added to frmInput2 first. Len returns 0 for both an
        ' empty string and Nothing, so no selection takes the Cancel branch.
        If Len(frmInput2.Controls(0).Text) > 0 Then
            InputTexT = frmInput2.Controls(0).Text
            ' DialogResult is set before Close so the caller sees OK. The controls are cleared so
            ' the next use of the shared form starts empty.
            frmInput2.DialogResult = DialogResult.OK
            frmInput2.Controls.Clear()
            frmInput2.Close()
        Else
            frmInput2.Controls.Clear()
            frmInput2.DialogResult = DialogResult.Cancel
            frmInput2.Close()
        End If

    End Sub

    ''' <summary>
    ''' Cancel handler for the same dialog. It resets MapDataTable the same way as the OK handler,
    ''' so both exits leave the table empty, then closes with DialogResult Cancel.
    ''' </summary>
    Private Sub cmdSelectListCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        're-initialize the input data grid view
        MapDataTable.Clear()
        MapDataTable.Columns.Clear()

        frmInput2.Controls.Clear()

        frmInput2.DialogResult = DialogResult.Cancel
        frmInput2.Close()

    End Sub

    ''' <summary>
    ''' The same OK logic as cmdSelectListOK_Click, applied to the second shared dialog, frmInput3,
    ''' and its first control.
    ''' </summary>
    Private Sub cmdSelectListOK3_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim selectedText As String
        Dim thisRowText As String
        Dim selectedlineindex As Integer
        Dim innercounter As Integer

        'remove all columns from the datagrid
        'reset the datatable

        MapDataTable.Clear()
        MapDataTable.Columns.Clear()

        If Len(frmInput3.Controls(0).Text) > 0 Then
            InputTexT = frmInput3.Controls(0).Text
            frmInput3.DialogResult = DialogResult.OK
            frmInput3.Controls.Clear()
            frmInput3.Close()
        Else
            frmInput3.Controls.Clear()
            frmInput3.DialogResult = DialogResult.Cancel
            frmInput3.Close()
        End If

    End Sub

    ''' <summary>
    ''' The frmInput3 version of the cancel handler. It empties MapDataTable and frmInput3's
    ''' controls before closing with Cancel.
    ''' </summary>
    Private Sub cmdSelectListCancel3_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        're-initialize the input data grid view
        MapDataTable.Clear()
        MapDataTable.Columns.Clear()

        frmInput3.Controls.Clear()

        frmInput3.DialogResult = DialogResult.Cancel
        frmInput3.Close()

    End Sub

    ''' <summary>
    ''' Runs on every close path of frmInput2, including the close box, so the form never keeps
    ''' controls from a finished dialog.
    ''' </summary>
    Private Sub frmInput2Closing_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        frmInput2.Controls.Clear()

    End Sub

    Private Sub frmInput3Closing_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        frmInput2.Controls.Clear()
    End Sub

    Private Sub frmInput2TextClosing_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        frmInput2.Controls.Clear()

    End Sub
    ''' <summary>
    ''' Browse button for the climatological SOS file. The chosen path goes into
    ''' frmInput2.Controls(10), so the index depends on the order in which that dialog's controls
    ''' were added; changing that order changes which field receives the path.
    ''' </summary>
    Private Sub cmdBrowseSosClim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ThisExtension As String
        Dim ThisMOStatName As String
        Dim OUtputFileName As String
        Dim innercounter As Integer
        Dim regionstring As String
        Dim thisRegionSet As RegionSet
        Dim InterpolationDates As DekDate()
        ' The dialog opens in the SOS subfolder of the current region's WRSI data folder.
        Dim SOSpathname As String = UserModelSettings.UserRegionSet.WRSIDataFolder & "\SOS\"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Climatological SOS File"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = SOSpathname
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Nothing is written if the user cancels, so the field keeps its previous text.
            frmInput2.Controls(10).Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' Browse button for the climatological WRSI file. It starts in the region's static folder and
    ''' writes the path into frmInput2.Controls(11).
    ''' </summary>
    Private Sub cmdBrowseWrsiClim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ThisExtension As String
        Dim ThisMOStatName As String
        Dim OUtputFileName As String
        Dim innercounter As Integer
        Dim regionstring As String
        Dim thisRegionSet As RegionSet
        Dim InterpolationDates As DekDate()
        Dim wrsipathname As String = UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Climatological WRSI File"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = wrsipathname
        OpenFileDialog1.Multiselect = False

        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            frmInput2.Controls(11).Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' Browse button for the default LGP file. It uses the same static folder and writes into
    ''' frmInput2.Controls(12).
    ''' </summary>
    Private Sub cmdBrowseDefaultLGP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ThisExtension As String
        Dim ThisMOStatName As String
        Dim OUtputFileName As String
        Dim innercounter As Integer
        Dim regionstring As String
        Dim thisRegionSet As RegionSet
        Dim InterpolationDates As DekDate()
        Dim LGPpathname As String = UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select default LGP File"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = LGPpathname
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            frmInput2.Controls(12).Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' Browse button for the default WHC file. It uses the static folder and writes into
    ''' frmInput2.Controls(13), the last of the four consecutive indexes 10 to 13.
    ''' </summary>
    Private Sub cmdBrowseDefaultWHC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ThisExtension As String
        Dim ThisMOStatName As String
        Dim OUtputFileName As String
        Dim innercounter As Integer
        Dim regionstring As String
        Dim thisRegionSet As RegionSet
        Dim InterpolationDates As DekDate()
        Dim WHCpathname As String = UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\"
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select default WHC File"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = WHCpathname
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            frmInput2.Controls(13).Text = OpenFileDialog1.FileName
        End If

    End Sub

    ''' <summary>
    ''' Stores the path of a WHC file and makes it the active WHC source. When silently is False, a
    ''' message tells the user the file takes effect at the next year initialisation. Nothing is
    ''' recomputed here; the new values are only saved.
    ''' </summary>
    Public Sub ReadSelectedWHCfile(ByVal afile As String, Optional ByVal silently As Boolean = True)

        'this subroutine records the selected WHC file

        'set the file name
        UserModelSettings.WHCfilename = afile

        If silently = False Then
            MsgBox("Will use " & UserModelSettings.WHCfilename & " next time year is initialized", WRSI.OkMsgStyle)
        End If

        ' The numeric WHC setting is reset to 0 and the source type switched to File, so later
        ' code takes WHC from the file. saveUserSettings runs last so the saved settings include
        ' both changes.
        UserModelSettings.WHCnum_mils = 0
        UserModelSettings.UseWHCtype = WHCtype.File
        saveUserSettings()

    End Sub

    ''' <summary>
    ''' Records a mask file. Unlike the WHC, LGP and SOS readers, it ignores silently and shows no
    ''' message. It also turns off the default mask and calls refreshUserSettings(Me) so the form
    ''' reflects the change immediately.
    ''' </summary>
    Public Sub ReadSelectedMaskfile(ByVal afile As String, Optional ByVal silently As Boolean = True)

        'this subroutine records the selected mask file

        'set the file name
        UserModelSettings.MaskName = afile
        UserModelSettings.UseDefaultMask = False
        saveUserSettings()
        refreshUserSettings(Me)

    End Sub

    ''' <summary>
    ''' The LGP counterpart of ReadSelectedWHCfile. It stores the path, optionally tells the user,
    ''' zeroes LGPnumdekads, selects LGPtype.File and saves.
    ''' </summary>
    Public Sub ReadSelectedLGPfile(ByVal afile As String, Optional ByVal silently As Boolean = True)

        'this subroutine records the selected LGP file

        'set the file name
        UserModelSettings.LGPfilename = afile

        If silently = False Then
            MsgBox("Will use " & UserModelSettings.LGPfilename & " next time year is initialized", WRSI.OkMsgStyle)
        End If

        UserModelSettings.LGPnumdekads = 0
        UserModelSettings.UseLGPtype = LGPtype.File
        saveUserSettings()


    End Sub

    ''' <summary>
    ''' Stores an SOS file path and selects SOStype.File before saving. Unlike the WHC and LGP
    ''' readers, there is no numeric setting to reset.
    ''' </summary>
    Public Sub ReadSelectedSOSfile(ByVal afile As String, Optional ByVal silently As Boolean = True)

        'this subroutine records the selected SOS file

        'set the file name
        UserModelSettings.SOSname = afile
        If silently = False Then
            MsgBox("Will use " & UserModelSettings.SOSname & " next time year is initialized", WRSI.OkMsgStyle)
        End If

        UserModelSettings.UseSOStype = SOStype.File
        saveUserSettings()

    End Sub

    ''' <summary>
    ''' Reapplies the saved user settings to the form, then reinitialises the maps through GISfuncs.
    ''' </summary>
    Private Sub MenuItemRefreshSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        refreshUserSettings(Me)
        Call GISfuncs.initializeMaps()

    End Sub

    ''' <summary>
    ''' Lets the user replace the colour-table file of one image. colorTableFiles holds the image
    ''' name in column 1 and the .clr path in column 2, for rows from 1 up. The chosen row's current
    ''' path is used as the dialog's starting folder. The new path is stored back into that row and
    ''' the whole table is rewritten through saveColorSettings.
    ''' </summary>
    Private Sub MenuItemDefineImageColorFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDefineImageColorFile.Click
        Dim outpathname As String
        Dim thispathname As String
        Dim j As Integer
        ' j is the row of the image the user picks from the colour settings.
        Dim names(colorTableFiles.GetUpperBound(0)) As String
        ' names(j) copies row j's name, so an index into names is also a row index into
        ' colorTableFiles; names(0) stays Nothing.
        For j = 1 To names.GetUpperBound(0)
            names(j) = colorTableFiles(j, 1)
        Next
        ' Waits for the shared select-list dialog. Its OK handler leaves the chosen text in
        ' InputTexT and the outcome in frmInput2.DialogResult.
        ShowSelectListBox("Select the image whose colour file to define", names)
        If frmInput2.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Array.IndexOf needs an exact match and returns the first hit, so duplicate image names
        ' always resolve to the earliest row.
        j = Array.IndexOf(names, InputTexT)
        thispathname = colorTableFiles(j, 2)
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Filter = "Colour Table files (*.clr)|*.clr|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = thispathname
        OpenFileDialog1.Multiselect = False
        ' Cancelling the file dialog leaves both the table and the settings file unchanged.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            outpathname = Me.OpenFileDialog1.FileName
            colorTableFiles(j, 2) = outpathname
            saveColorSettings()
        End If

    End Sub

    ''' <summary>
    ''' Rewrites GeoCLIM_ClrSettings.txt from scratch, since OpenMode.Output truncates it. It writes
    ''' one "name, path" line per entry of colorTableFiles from 1.
    ''' </summary>
    Sub saveColorSettings()


        'write the colour table settings file
        Dim filesfilepathname As String = ProgramSettingsFilesDirectory & "GeoCLIM_ClrSettings.txt"
        Dim myreader As StreamReader
        Dim mywriter As StreamWriter
        Dim fileageelapsedmonths As Integer
        Dim FileString As String
        Dim inputstring As String
        Dim numtokens As Integer
        Dim OutputTokens() As String
        Dim thisAge As String
        Dim ageyears As Integer
        Dim agemonths As Integer
        Dim regionstring As String
        ' FreeFile returns a VB file number not currently open. Because of OpenMode.Output, a
        ' missing file is created.
        Dim filehandle As Integer = FreeFile() ' Get unused file handle.

        ' Create the file. 
        FileOpen(filehandle, filesfilepathname, OpenMode.Output)

        'save each colour table entry as a line in the file.

        For ff As Integer = 1 To colorTableFiles.GetUpperBound(0)
            ' Each entry becomes one line: a row named A with path C:\x.clr is written as "A,
            ' C:\x.clr". The trailing vbCrLf supplies the line break, since Print adds none.
            Print(filehandle, colorTableFiles(ff, 1) & ", " & colorTableFiles(ff, 2) & vbCrLf)
        Next

        'close the file
        FileClose(filehandle)

    End Sub

    ''' <summary>
    ''' Lets the user pick a region by name and edit it. readRegions first refreshes regionList, so
    ''' files copied in by MenuItemImportRegionFile_Click are offered as well. On OK, the region
    ''' file is loaded into frmEditRegion as a temporary RegionSet in "edit" mode. After that modal
    ''' form closes, LoadSelectedMenuRegion reloads the selection.
    ''' </summary>
    Private Sub MenuItemEditRegion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemEditRegion.Click

        Dim regiondirectorypath As String = ProgramApplicationDataDirectory & "regions"
        Dim innercounter As Integer
        Dim regionstring As String
        Dim thisRegionSet As RegionSet
        Dim recentFilesList() As String
        Dim frmEditRegion1 As frmEditRegion
        readRegions()
        ' The array is sized to Count and filled from index 1, so its upper bound equals the
        ' number of regions and slot 0 stays empty.
        ReDim recentFilesList(regionList.Count)
        For innercounter = 1 To regionList.Count
            recentFilesList(innercounter) = regionList.Item(innercounter).key
        Next innercounter

        ShowSelectListBox("Select region to be edited", recentFilesList)


        If frmInput2.DialogResult = Windows.Forms.DialogResult.OK Then

            regionstring = InputTexT
            frmEditRegion1 = New frmEditRegion
            frmEditRegion1.regionchange = "edit"
            ' The file path is built as regions\<name>.region under the application data
            ' directory, so the chosen key must equal the file's base name.
            frmEditRegion1.tempRegionSet = readToARegionSet(ProgramApplicationDataDirectory & "regions\" & regionstring & ".region", regionstring)
            frmEditRegion1.ShowDialog()
            LoadSelectedMenuRegion()

        ElseIf frmInput2.DialogResult = Windows.Forms.DialogResult.Cancel Then
            regionstring = ""

        End If

    End Sub

    ''' <summary>
    ''' Opens the region editor in "new" mode with no preloaded RegionSet. Unlike the edit path, no
    ''' region is reloaded after it closes.
    ''' </summary>
    Private Sub MenuItemNewRegion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemNewRegion.Click

        Dim frmEditRegion1 As New frmEditRegion
        frmEditRegion1.regionchange = "new"
        frmEditRegion1.ShowDialog()

    End Sub

    ''' <summary>
    ''' Opens in the output folder and allows several BIL files to be selected at once.
    ''' </summary>
    Private Sub MenuItemExport2Windisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemExport2Windisp.Click

        Dim thispathname As String = Settings4Outputs.OutputFolder
        Dim innercounter As Integer
        Dim hdrtype As WindispHeaderType
        Dim FileName As String
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select BIL File"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = thispathname
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim nullmin As Short = -9999
            Dim lakemin As Short = -9997
            Dim several As String() = Me.OpenFileDialog1.FileNames
        End If

    End Sub

    ''' <summary>
    ''' Lets the user select several Windisp .img files and reports how many were processed. The
    ''' title changes to an error title when the count is zero.
    ''' </summary>
    Private Sub MenuItemImportWindisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImportWindisp.Click
        Dim counter As Integer
        Dim SortedFileNames As String()
        Dim numfiles As Integer
        Dim numprocessed As Integer

        'popup OpenForm box with multiselect on to choose input files

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Windisp File"
        OpenFileDialog1.Filter = "Windisp image files (*.img)|*.img|All files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            SortedFileNames = OpenFileDialog1.FileNames    'array has all selected files.
            ' FileNames is zero-based, so the file count is the upper bound plus one; three
            ' selected files give 2 + 1 = 3.
            numfiles = SortedFileNames.GetUpperBound(0) + 1
            numprocessed = 0

            If numprocessed <> 0 Then
                MsgBox("Process Complete. " & numprocessed & " out of " & _
                numfiles & " files were processed.", MsgBoxStyle.OkOnly, "Import Windisp Images")
            Else
                ' With 3 files selected and none processed, this shows "0 out of 3 files were
                ' processed." under the error title.
                MsgBox(numprocessed & " out of " & _
                numfiles & " files were processed.", MsgBoxStyle.OkOnly, "Error: Import Windisp Images")
            End If


        End If


    End Sub

    ''' <summary>
    ''' Queues the selected .gp2 archives for zip extraction by a modal ConsoleWindow in "extract"
    ''' mode. Extraction goes straight into the region's PPT folder, which is both the uncompressed
    ''' and the final directory, so no rename step is configured.
    ''' </summary>
    Private Sub MenuItemImportPPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim outUserDataArchivesForm As ConsoleWindow
        Dim alldecompressioninfo() As compressionDataInfo
        Dim counter As Integer
        Dim SortedFileNames As String()
        Dim numfiles As Integer
        Dim numprocessed As Integer

        Dim thispathname As String = Settings4Outputs.OutputFolder
        outUserDataArchivesForm = New ConsoleWindow
        numprocessed = 0

        'popup OpenForm box with multiselect on to choose input files

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Please select GeoCLIM Dekadal PPT Archives"
        OpenFileDialog1.Filter = "GeoCLIM PPT archive files (*.gp2)|*.gp2|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = thispathname
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            SortedFileNames = OpenFileDialog1.FileNames    'array has all selected files.
            numfiles = SortedFileNames.GetUpperBound(0) + 1
            ' ReDim to numfiles creates numfiles + 1 elements. Slot 0 is unused, and slot counter
            ' describes FileNames(counter - 1).
            ReDim alldecompressioninfo(numfiles)

            For counter = 1 To numfiles

                alldecompressioninfo(counter).CompressedFileName = Path.GetFileName(SortedFileNames(counter - 1))
                ' Folder paths are stored with a trailing backslash, the same form used for the
                ' destination folders.
                alldecompressioninfo(counter).CompressedFileDirectory = Path.GetDirectoryName(SortedFileNames(counter - 1)) & "\"
                alldecompressioninfo(counter).FinalDataDirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PPT\"
                alldecompressioninfo(counter).UncompressedDatadirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PPT\"
                alldecompressioninfo(counter).CompressionFormat = "zip"


            Next

            ' The ConsoleWindow receives the filled array and the process keyword before
            ' ShowDialog, and this handler waits until that window closes.
            outUserDataArchivesForm.alldecompressioninfo = alldecompressioninfo
            outUserDataArchivesForm.processfunction = "extract"
            outUserDataArchivesForm.ShowDialog()

        End If


    End Sub

    ''' <summary>
    ''' The same flow as MenuItemImportPPT_Click, applied to .ge2 archives and extracted into the
    ''' region's PET folder.
    ''' </summary>
    Private Sub MenuItemImportPET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim outUserDataArchivesForm As ConsoleWindow
        Dim alldecompressioninfo() As compressionDataInfo
        Dim counter As Integer
        Dim SortedFileNames As String()
        Dim numfiles As Integer
        Dim numprocessed As Integer

        Dim thispathname As String = Settings4Outputs.OutputFolder
        outUserDataArchivesForm = New ConsoleWindow
        numprocessed = 0

        'popup OpenForm box with multiselect on to choose input files

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Title = "Please select GeoCLIM Dekadal PET Archives"
        OpenFileDialog1.Filter = "GeoCLIM PET archive files (*.ge2)|*.ge2|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = thispathname
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            SortedFileNames = OpenFileDialog1.FileNames    'array has all selected files.
            numfiles = SortedFileNames.GetUpperBound(0) + 1
            ReDim alldecompressioninfo(numfiles)

            For counter = 1 To numfiles

                alldecompressioninfo(counter).CompressedFileName = Path.GetFileName(SortedFileNames(counter - 1))
                alldecompressioninfo(counter).CompressedFileDirectory = Path.GetDirectoryName(SortedFileNames(counter - 1)) & "\"
                alldecompressioninfo(counter).FinalDataDirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PET\"
                alldecompressioninfo(counter).UncompressedDatadirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PET\"
                alldecompressioninfo(counter).CompressionFormat = "zip"

            Next

            outUserDataArchivesForm.alldecompressioninfo = alldecompressioninfo
            outUserDataArchivesForm.processfunction = "extract"
            outUserDataArchivesForm.ShowDialog()

        End If
    End Sub

    ''' <summary>
    ''' Copies each selected .region file into the regions folder under the application data
    ''' directory, keeping its file name. Passing True to File.Copy overwrites a region of the same
    ''' name. The region list is not reloaded here; MenuItemEditRegion_Click reads it again on its
    ''' next use.
    ''' </summary>
    Private Sub MenuItemImportRegionFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImportRegionFile.Click
        Dim counter As Integer
        Dim thispathname As String = Settings4Outputs.OutputFolder
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select GeoCLIM region File"
        OpenFileDialog1.Filter = "GeoCLIM region file (*.region)|*.region"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.InitialDirectory = thispathname
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sourceFiles() As String = OpenFileDialog1.FileNames
            ' This first FileInfo is replaced on every pass of the loop.
            Dim fi As New System.IO.FileInfo(sourceFiles(0))
            For Each thisfile As String In sourceFiles
                fi = New System.IO.FileInfo(thisfile)
                Dim sourcefilename As String = thisfile
                Dim destinationfilename As String = WRSI.ProgramApplicationDataDirectory & "regions\" & fi.Name

                File.Copy(sourcefilename, destinationfilename, True)
            Next

        End If

    End Sub


    ''' <summary>
    ''' Sets up the selected USGS .tar.gz PET files for ConsoleWindow's "extract-rename" process.
    ''' Each archive is unpacked into the WRSI temporary folder, where the raw files use the "et"
    ''' prefix. They are then renamed into the region's PET folder with the "pet" prefix, the YYYYEK
    ''' date format and a .bil suffix.
    ''' </summary>
    Private Sub MenuItemImportUSGSPET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemImportUSGSPET.Click

        Dim outUserDataArchivesForm As ConsoleWindow
        Dim alldecompressioninfo() As compressionDataInfo
        Dim counter As Integer
        Dim SortedFileNames As String()
        Dim numfiles As Integer
        Dim numprocessed As Integer
        outUserDataArchivesForm = New ConsoleWindow
        numprocessed = 0

        'popup OpenForm box with multiselect on to choose input files

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select USGS Global PET files"
        OpenFileDialog1.Filter = "Compressed PET BIL files (*.tar.gz)|*.tar.gz"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Multiselect = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            SortedFileNames = OpenFileDialog1.FileNames    'array has all selected files.
            numfiles = SortedFileNames.GetUpperBound(0) + 1
            ReDim alldecompressioninfo(numfiles)

            For counter = 1 To numfiles
                alldecompressioninfo(counter).CompressionFormat = "gztar"
                alldecompressioninfo(counter).CompressedFileDirectory = Path.GetDirectoryName(SortedFileNames(counter - 1)) & "\"
                alldecompressioninfo(counter).CompressedFileName = Path.GetFileName(SortedFileNames(counter - 1))
                alldecompressioninfo(counter).CompressedDataDateFormat = "YYEK"
                alldecompressioninfo(counter).CompressedDataPrefix = "dket"
                alldecompressioninfo(counter).FinalDataDateFormat = "YYYYEK"
                alldecompressioninfo(counter).FinalDataDirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PET\"
                alldecompressioninfo(counter).FinalDataPrefix = "pet"
                alldecompressioninfo(counter).FinalDataSuffix = ".bil"
                alldecompressioninfo(counter).UncompressedDatadirectory = WRSI.WRSITempDir
                alldecompressioninfo(counter).UncompressedDataDateFormat = "YYEK"
                alldecompressioninfo(counter).UncompressedDataFormat = "bil"
                alldecompressioninfo(counter).UncompressedDataPrefix = "et"
                alldecompressioninfo(counter).UncompressedDataSuffix = ""
                alldecompressioninfo(counter).UncompressedDataProjection = "geographic"
                ' The reference dekad comes from the archive's own file name, read with the "YYEK"
                ' format and "dket" prefix set two lines up. Those two fields must be assigned
                ' before this call.
                alldecompressioninfo(counter).ReferenceDekDate = GetDekadFromFileName(SortedFileNames(counter - 1), alldecompressioninfo(counter).CompressedDataDateFormat, alldecompressioninfo(counter).CompressedDataPrefix)
            Next

            outUserDataArchivesForm.alldecompressioninfo = alldecompressioninfo
            outUserDataArchivesForm.processfunction = "extract-rename"
            outUserDataArchivesForm.ShowDialog()

        End If


    End Sub

    ''' <summary>
    ''' Lists the precipitation files in the region's PPT folder as year, month, dekad,
    ''' dekad-in-year and region coverage, then shows them in ShowListViewBox. Rows whose coverage
    ''' is not "ok" are highlighted.
    ''' </summary>
    Private Sub MenuItemavailableppt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim counter As Integer
        Dim ubcount As Integer
        Dim filesinfolder As String()
        Dim bilfilenames As String()
        Dim pptdirectory As String
        Dim InTestDekad As DekDate
        Dim bilfilename As String
        Dim fileyear As Integer
        Dim filedekadinyear As Integer
        Dim results As String
        Dim newresults(,) As String
        ' Arrays sized 5 have indexes 0 to 5; only 1 to 5 are used, matching ShowListViewBox's
        ' 1-based columns.
        Dim ColHeaders(5) As String
        Dim ColWidths(5) As Integer
        ubcount = 0
        ColHeaders(1) = "Year"
        ColHeaders(2) = "Month"
        ColHeaders(3) = "Dekad"
        ColHeaders(4) = "Dekad-in-Year"
        ColHeaders(5) = "Covers Region"


        ColWidths(1) = 50
        ColWidths(2) = 50
        ColWidths(3) = 50
        ColWidths(4) = 80
        ColWidths(5) = 90

        pptdirectory = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PPT\"

        'list the precipitation files in the folder
        filesinfolder = Directory.GetFiles(pptdirectory, "ppt??????.bil")

        For counter = 0 To filesinfolder.GetUpperBound(0)

            bilfilename = (New System.IO.FileInfo(filesinfolder(counter))).Name
            If Len(bilfilename) = 13 Then

                ubcount = ubcount + 1
                ' The array grows by one for each accepted name and slot 0 stays unused. When
                ' nothing matches, the array stays Nothing, the loops below don't run and the list
                ' opens empty.
                ReDim Preserve bilfilenames(ubcount)
                bilfilenames(ubcount) = bilfilename
            End If
        Next counter

        ' The array is filled as (column, row) to match ShowListViewBox's indexing.
        ReDim newresults(5, ubcount)
        For counter = 1 To ubcount

            ' For ppt201523.bil, characters 3 to 6 give year 2015 and characters 7 to 8 give
            ' dekad-in-year 23. CInt throws if those positions hold non-digits, because the length
            ' check does not test for digits.
            fileyear = CInt(bilfilenames(counter).Substring(3, 4))
            filedekadinyear = CInt(bilfilenames(counter).Substring(7, 2))
            InTestDekad = EK2YMK(filedekadinyear, fileyear)
            newresults(1, counter) = CStr(fileyear)
            newresults(2, counter) = CStr(InTestDekad.Month)
            newresults(3, counter) = CStr(InTestDekad.Dekad)
            newresults(4, counter) = CStr(filedekadinyear)
            ' Each file is tested against the current analysis region; the result text "ok" is
            ' also the value the highlighting compares against.
            If IsBilInRegion(pptdirectory & bilfilenames(counter), WRSI.UserModelSettings.AnalysisRegion) Then
                newresults(5, counter) = "ok"
            Else
                newresults(5, counter) = "OFF-REGION"
            End If

        Next counter


        ' Highlights column 5 with the "<>" comparer, so rows marked OFF-REGION stand out.
        ShowListViewBox("Available Precipitation Data", newresults, ColHeaders, ColWidths, 5, "ok", "<>", 1, 5)




    End Sub

End Class
