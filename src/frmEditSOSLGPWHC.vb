' Lets the user pick the source of an SOS, LGP, WHC or mask grid, builds that grid on the current
' region's raster, opens it in the spatial viewer for hand editing, and points a copy of the user
' settings at the saved result. The public Edit flags choose which grid the form serves. Load
' relabels the shared radio buttons to match and preselects them from the settings copy, while the
' CheckedChanged and TextChanged handlers keep the year box, file box, constant box and
' dekad/pentad buttons in step with the chosen option. btnEdit fills a byte array for the chosen
' option, zeroes cells outside the mask, writes a _Modified.bil into the output folder and shows
' it. For SOS and LGP, the dekad or pentad interval travels with the file through a description
' file and the shared UserSetting.TimeInterval.
Imports gisfunctions

Public Class frmEditSOSLGPWHC
    ''' <summary>
    ''' Selects which grid the form edits. Handlers take the first True flag in their own If chain:
    ''' btnEdit tests SOS, LGP, WHC, Mask in that order, while Load and the browse button test LGP
    ''' first.
    ''' </summary>
    Public EditSOS As Boolean
    Public EditLGP As Boolean
    Public EditWHC As Boolean
    Public EditMask As Boolean
    ''' <summary>
    ''' Settings the form reads at Load and updates after a successful edit. When
    ''' UseLocalUserSettings is True, the caller must assign this before the form loads, because
    ''' Load reads it straight away.
    ''' </summary>
    Public UserSettingsCopy As UserSetting
    ''' <summary>
    ''' False makes Load take WRSI.UserModelSettings and makes btnOK save back to it. True leaves
    ''' all results in UserSettingsCopy for the caller to collect.
    ''' </summary>
    Public UseLocalUserSettings As Boolean

    ''' <summary>
    ''' The four radio buttons are reused across modes: radioCalculatedSOS is the calculated or
    ''' default source, radioSOSdekad a constant typed in txtSOSdekad, radioSOSfile a user file, and
    ''' radioClimSOS the region's climatological SOS. Each branch leaves a grid of bh.nrows ×
    ''' bh.ncols bytes in fileName, which the viewer then opens.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim rasterImage() As Byte
        Dim i, n, l, m, p, q, r, s, t, u, v, x, xx, y, yy, z As Integer
        Dim modelDataSet As WRSI.WaterBalanceGridDataSet
        Dim fileName As String
        Dim DefaultColorTableFileName As String
        Dim bh As gisTypes.BilHeader
        Dim region As RegionSet
        Dim directoryName As String
        Dim selectedTimeInterval As TimeInterval
        Dim linkedTimeInterval As TimeInterval
        ' The region named in the settings copy gives the grid header. Every grid built below is
        ' clipped and resampled to that header, so all of them share one cell count.
        region = WRSI.ReadARegion(UserSettingsCopy.UserRegionSet.RegionName)
        bh = WRSI.GetHeaderFromRegionSet(region)
        ' The mask of these settings, on the region's grid, limits the edited SOS, LGP and WHC.
        modelDataSet.aRegionSet = region
        ' Fills modelDataSet.mask_grid, one value per cell of the region grid. The loops below
        ' index it with the same cell number as rasterImage.
        WRSI.ReadMask(True, modelDataSet, UserSettingsCopy)
        Dim framesdlg As New frmSpatialDataViewer
        ' Every _Modified.bil built here goes into the output folder. The trailing backslash lets
        ' names be appended directly.
        directoryName = WRSI.Settings4Outputs.OutputFolder & "\"
        ' The viewer is opened with raster editing switched on. Its result is read afterwards
        ' through EditedImageSavedAsName.
        framesdlg.ToolButtonRasterSaveEditsToolStripMenuItem.Enabled = False
        framesdlg.EnableRasterEditing = True
        If EditSOS Then
            If radioCalculatedSOS.Checked Then
                ' SelectedIndex -1 means no list entry is chosen. In that case the user is warned
                ' and nothing is calculated or written.
                If cmbYear.SelectedIndex <> -1 Then
                    fileName = directoryName & "SOS" & cmbYear.Text & "_Modified.bil"
                    MsgBox("Please wait while the SOS is being calculated. You will see an SOS map when the calculation is complete.", MsgBoxStyle.Information, "Calculating SOS for editing")
                    If radioDekad.Checked Then
                        selectedTimeInterval = TimeInterval.Dekad
                    Else
                        selectedTimeInterval = TimeInterval.Pentad
                    End If
                    ' The shared interval is set to the user's dekad/pentad choice before the
                    ' calculation runs. The same choice is passed to the calculation as its
                    ' interval argument.
                    UserSetting.TimeInterval = selectedTimeInterval
                    ' The calculation receives the output fileName that the viewer opens
                    ' afterwards, and returns the raster bytes.
                    rasterImage = WRSI.CalculateSOSForGivenYearToModify(CInt(cmbYear.Text), UserSettingsCopy, "", fileName, selectedTimeInterval, False)
                Else
                    MsgBox("Please select a year.", MsgBoxStyle.Exclamation, "Calculating SOS for editing")
                    Exit Sub
                End If
            ElseIf radioSOSdekad.Checked Then
                ' The cell count sizes the byte array. For example, 120 rows × 150 columns gives
                ' 18000 cells, indexed 0 to 17999.
                n = bh.nrows * bh.ncols
                ReDim rasterImage(0 To n - 1)
                Dim sosValue As Double
                ' Bad input leaves before any file name is built or file written, so no partial
                ' grid reaches the viewer.
                If Not TryReadConstant(sosValue) Then Exit Sub
                ' The name uses the box text as typed. Typing 12.0 gives
                ' East_SOSdek12.0_Modified.bil, while the cells hold 12.
                fileName = directoryName & region.RegionName & "_" & "SOSdek" & txtSOSdekad.Text & "_Modified.bil"
                For i = 0 To n - 1
                    ' Only cells whose mask value is exactly 1 get the constant. Any other mask
                    ' value, not just 0, gives 0 here.
                    If modelDataSet.mask_grid(i) = 1 Then
                        ' rasterImage holds bytes, so the typed value must be a whole number from
                        ' 0 to 255; text that is not numeric, or a value outside that range,
                        ' is refused before the loop. A decimal such as 3.6 is rounded to 4.
                        rasterImage(i) = CInt(sosValue)
                    Else
                        rasterImage(i) = 0
                    End If
                Next
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
                ' The interval buttons are enabled and preset to dekad when this option is
                ' checked. Whichever one the user leaves selected becomes the shared interval.
                If radioDekad.Checked Then
                    linkedTimeInterval = TimeInterval.Dekad
                Else
                    linkedTimeInterval = TimeInterval.Pentad
                End If
                UserSetting.TimeInterval = linkedTimeInterval
            ElseIf radioSOSfile.Checked Then
                n = bh.nrows * bh.ncols
                Dim sosFileName As String = txtSOSfile.Text
                ' The chosen file is brought onto the region grid, one byte per cell, in
                ' rasterImage. The array is not allocated here beforehand.
                MapIO.ReadClipResampleAnyBilImageTo1DArray(sosFileName, bh, rasterImage, -9999999, -9999999, 255)
                For i = 0 To n - 1
                    ' Cells outside the mask are cleared. Any non-zero mask value keeps the file's
                    ' value.
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(sosFileName) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            ElseIf radioClimSOS.Checked Then
                n = bh.nrows * bh.ncols
                Dim climSOSfilename As String = region.sosClimName
                ' The climatological source comes from the region definition rather than the user.
                ' Its interval was already locked by radioClimSOS_CheckedChanged.
                MapIO.ReadClipResampleAnyBilImageTo1DArray(climSOSfilename, bh, rasterImage, -9999999, -9999999, 255)
                For i = 0 To n - 1
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(climSOSfilename) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            End If
            ' Default colour table for the SOS map.
            DefaultColorTableFileName = WRSI_Specific_Graphics_Declarations.colorTableFiles(7, 2)
            ' With pentad selected, _pentad is inserted before a .clr extension. For example,
            ' dir\sos.clr becomes dir\sos_pentad.clr. Whatever extension the table had, the result
            ' always ends in .clr.
            If radioPentad.Checked Then
                DefaultColorTableFileName = System.IO.Path.GetDirectoryName(DefaultColorTableFileName) & "\" _
                & IO.Path.GetFileNameWithoutExtension(DefaultColorTableFileName) & "_pentad.clr"
            End If
            DisplayFreeMapGraphic(framesdlg, fileName, DefaultColorTableFileName, region, True, False,
            "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
            ' The settings copy switches to a file-based SOS only when the viewer reports a saved
            ' name and that file exists. Otherwise the settings stay as they were.
            If framesdlg.EditedImageSavedAsName <> "" AndAlso IO.File.Exists(framesdlg.EditedImageSavedAsName) Then
                UserSettingsCopy.UseSOStype = SOStype.File
                UserSettingsCopy.SOSname = framesdlg.EditedImageSavedAsName
                If radioDekad.Checked Then
                    linkedTimeInterval = TimeInterval.Dekad
                ElseIf radioPentad.Checked Then
                    linkedTimeInterval = TimeInterval.Pentad
                End If
                ' The interval is stored beside the saved grid. Load and txtSOSfile_TextChanged
                ' later read it back through ReadTimeIntervalFromDescription to preset and lock
                ' the dekad/pentad buttons.
                WRSI.SaveDescriptionFileForTimeInterval(UserSettingsCopy.SOSname, linkedTimeInterval)
            End If
        ElseIf EditLGP Then
            ' In LGP mode this radio means the region's default LGP grid. It is loaded, masked and
            ' copied to a _Modified.bil just like a user file.
            If radioCalculatedSOS.Checked Then
                m = bh.nrows * bh.ncols
                Dim defaultLGPfilename As String = region.defaultLGPname
                MapIO.ReadClipResampleAnyBilImageTo1DArray(defaultLGPfilename, bh, rasterImage, -9999999, -9999999, 255)
                For i = 0 To m - 1
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(defaultLGPfilename) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            ElseIf radioSOSdekad.Checked Then
                l = bh.nrows * bh.ncols
                Dim lgpValue As Double
                ' The same validation as for SOS applies, so the number must round to 0..255 to
                ' fit a byte cell.
                If Not TryReadConstant(lgpValue) Then Exit Sub
                fileName = directoryName & region.RegionName & "_" & "LGPnumdeks" & txtSOSdekad.Text & "_Modified.bil"
                ReDim rasterImage(0 To l - 1)
                For i = 0 To l - 1
                    ' Every cell gets the constant first, and cells with mask 0 are then
                    ' overwritten with 0.
                    rasterImage(i) = CInt(lgpValue)
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
                If radioDekad.Checked Then
                    linkedTimeInterval = TimeInterval.Dekad
                Else
                    linkedTimeInterval = TimeInterval.Pentad
                End If
                UserSetting.TimeInterval = linkedTimeInterval
            ElseIf radioSOSfile.Checked Then
                n = bh.nrows * bh.ncols
                Dim LGPfilename As String = txtSOSfile.Text
                MapIO.ReadClipResampleAnyBilImageTo1DArray(LGPfilename, bh, rasterImage, -9999999, -9999999, 255)
                For i = 0 To n - 1
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(LGPfilename) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            End If
            ' Default colour table for the LGP map.
            DefaultColorTableFileName = WRSI_Specific_Graphics_Declarations.colorTableFiles(6, 2)
            DisplayFreeMapGraphic(framesdlg, fileName, DefaultColorTableFileName, region, True, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
            ' A saved, existing edit becomes the LGP file in the settings copy, and its interval
            ' is recorded next to it as for SOS.
            If framesdlg.EditedImageSavedAsName <> "" AndAlso IO.File.Exists(framesdlg.EditedImageSavedAsName) Then
                UserSettingsCopy.UseLGPtype = LGPtype.File
                UserSettingsCopy.LGPfilename = framesdlg.EditedImageSavedAsName
                If radioDekad.Checked Then
                    linkedTimeInterval = TimeInterval.Dekad
                ElseIf radioPentad.Checked Then
                    linkedTimeInterval = TimeInterval.Pentad
                End If
                WRSI.SaveDescriptionFileForTimeInterval(UserSettingsCopy.LGPfilename, linkedTimeInterval)
            End If
        ElseIf EditWHC Then
            ' In WHC mode this radio means the region's default WHC grid.
            If radioCalculatedSOS.Checked Then
                q = bh.nrows * bh.ncols
                Dim defaultWHCfilename As String = region.defaultWHCname
                MapIO.ReadClipResampleAnyBilImageTo1DArray(defaultWHCfilename, bh, rasterImage, -9999999, -9999999, 255)
                For i = 0 To q - 1
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(defaultWHCfilename) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            ElseIf radioSOSdekad.Checked Then
                s = bh.nrows * bh.ncols
                ReDim rasterImage(0 To s - 1)
                Dim whcValue As Double
                ' The array is sized before validation, but a refused value still exits before
                ' anything is written.
                If Not TryReadConstant(whcValue) Then Exit Sub
                ' This name carries no region prefix, unlike the other constant grids.
                fileName = directoryName & "WHCmm" & txtSOSdekad.Text & "_Modified.bil"
                For i = 0 To s - 1
                    rasterImage(i) = CInt(whcValue)
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            ElseIf radioSOSfile.Checked Then
                t = bh.nrows * bh.ncols
                Dim WHCfilename As String = txtSOSfile.Text
                MapIO.ReadClipResampleAnyBilImageTo1DArray(WHCfilename, bh, rasterImage, -9999999, -9999999, 255)
                For i = 0 To t - 1
                    If modelDataSet.mask_grid(i) = 0 Then
                        rasterImage(i) = 0
                    End If
                Next
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(WHCfilename) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            End If
            ' Default colour table for the WHC map.
            DefaultColorTableFileName = WRSI_Specific_Graphics_Declarations.colorTableFiles(5, 2)
            DisplayFreeMapGraphic(framesdlg, fileName, DefaultColorTableFileName, region, True, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
            ' A saved edit becomes the WHC file. Unlike SOS and LGP, no time-interval description
            ' is written for it.
            If framesdlg.EditedImageSavedAsName <> "" AndAlso IO.File.Exists(framesdlg.EditedImageSavedAsName) Then
                UserSettingsCopy.UseWHCtype = WHCtype.File
                UserSettingsCopy.WHCfilename = framesdlg.EditedImageSavedAsName
            End If
        ElseIf EditMask Then
            ' The mask grid is copied without masking, since it is itself the mask. Only the
            ' default and file options exist in this mode.
            If radioCalculatedSOS.Checked Then
                x = bh.nrows * bh.ncols
                Dim defaultMaskName As String = region.defaultMaskName
                MapIO.ReadClipResampleAnyBilImageTo1DArray(defaultMaskName, bh, rasterImage, -9999999, -9999999, 255)
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(defaultMaskName) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            ElseIf radioSOSfile.Checked Then
                xx = bh.nrows * bh.ncols
                Dim MaskFilename As String = txtSOSfile.Text
                MapIO.ReadClipResampleAnyBilImageTo1DArray(MaskFilename, bh, rasterImage, -9999999, -9999999, 255)
                fileName = directoryName & region.RegionName & "_" & IO.Path.GetFileNameWithoutExtension(MaskFilename) & "_Modified.bil"
                MapIO.writeArrayToBilFile(fileName, rasterImage, bh)
            End If
            ' The mask map uses a fixed colour table from the program data folder.
            DefaultColorTableFileName = WRSI.ProgramApplicationDataDirectory & "colors\Mask.clr"
            If DefaultColorTableFileName.EndsWith("\") = False Then
                DisplayFreeMapGraphic(framesdlg, fileName, DefaultColorTableFileName, region, True, False, "", True, "", -9, 0.0F, 0.0F, 0.0F, 0.0F, -9, -9, -9, False, True)
                If framesdlg.EditedImageSavedAsName <> "" AndAlso IO.File.Exists(framesdlg.EditedImageSavedAsName) Then
                    ' A saved edit replaces the default mask with the saved file.
                    UserSettingsCopy.UseDefaultMask = False
                    UserSettingsCopy.MaskName = framesdlg.EditedImageSavedAsName
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Loads the settings, relabels and shows or hides the shared controls for the current mode,
    ''' fills the year list, then checks the radio button matching the stored method. Checking a
    ''' radio fires its CheckedChanged handler, and setting txtSOSfile.Text fires TextChanged, so
    ''' those handlers also adjust enabled states during Load.
    ''' </summary>
    Private Sub frmEditSOSselection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j, currentYear As Integer
        Dim sosRadioIndex As Boolean = True
        Dim storedSOStimeInterval, storedLGPtimeInterval, linkedTimeInterval As TimeInterval
        Dim sDate As DateTime

        'Reading user settings
        If UseLocalUserSettings = False Then
            ' Without local settings, the form works on the program-wide settings object. btnOK
            ' later assigns it back and saves it.
            UserSettingsCopy = WRSI.UserModelSettings
        Else
            'UserSettingsCopy was already explicitly assigned
            ''class variables are passed by reference: DO NOT MODIFY UserSetting to edit UserSettingsCopy!
        End If

        ' Only SOS mode shows the climatological option and the year list. Mask mode also hides
        ' the constant option and its text box.
        If EditLGP Then
            Me.Text = "Select LGP method to edit"
            Me.radioCalculatedSOS.Text = "Default LGP"
            Me.radioSOSdekad.Text = "Constant user-set LGP"
            Me.radioSOSfile.Text = "LGP file"
            Me.radioClimSOS.Visible = False
            Me.radioSOSdekad.Visible = True
            Me.cmbYear.Visible = False
            Me.lblYear.Visible = False
            Me.lblSOSfile.Text = "Select LGP file"
        ElseIf EditWHC Then
            Me.Text = "Select WHC method to edit"
            Me.radioCalculatedSOS.Text = "Default WHC"
            Me.radioSOSdekad.Text = "Constant user-set WHC"
            Me.radioSOSfile.Text = "WHC file"
            Me.radioClimSOS.Visible = False
            Me.radioSOSdekad.Visible = True
            Me.cmbYear.Visible = False
            Me.lblYear.Visible = False
            Me.lblSOSfile.Text = "Select WHC file"
        ElseIf EditSOS Then
            Me.Text = "Select SOS method to edit"
            Me.radioCalculatedSOS.Text = "Calculated SOS"
            Me.radioSOSdekad.Text = "Selected SOS dekad"
            Me.radioSOSfile.Text = "Selected SOS file"
            Me.radioClimSOS.Visible = True
            Me.radioSOSdekad.Visible = True
            Me.cmbYear.Visible = True
            Me.lblYear.Visible = True
            Me.lblSOSfile.Text = "Select SOS file"
        ElseIf EditMask Then
            Me.Text = "Select Mask method to edit"
            Me.radioCalculatedSOS.Text = "Default Mask"
            Me.radioSOSfile.Text = "User-defined Mask file"
            Me.radioClimSOS.Visible = False
            Me.radioSOSdekad.Visible = False
            Me.txtSOSdekad.Visible = False
            Me.cmbYear.Visible = False
            Me.lblYear.Visible = False
            Me.lblSOSfile.Text = "Select Mask file"
        End If
        ' The year list holds 101 entries: the current year first, then each year back to 100
        ' years earlier. The calculated-SOS branch of btnEdit reads from it.
        sDate = Date.Today()
        currentYear = sDate.Year
        j = 0
        For i = 0 To 100
            cmbYear.Items.Add(CStr(currentYear - j))
            j = j + 1
        Next
        ' The stored SOS method picks the radio button. For the climatological and file sources,
        ' the interval recorded in the grid's description is shown and the interval buttons are
        ' locked so it cannot be changed.
        If EditSOS Then
            'reading sos method and associated time interval
            Select Case UserSettingsCopy.UseSOStype
                Case SOStype.Calculate
                    radioCalculatedSOS.Checked = True
                Case SOStype.DefaultClimatologicalSOS
                    radioClimSOS.Checked = True
                    storedSOStimeInterval = WRSI.ReadTimeIntervalFromDescription(UserSettingsCopy.UserRegionSet.sosClimName)
                    If storedSOStimeInterval = TimeInterval.Dekad Then
                        radioDekad.Checked = True
                    Else
                        radioPentad.Checked = True
                    End If

                    radioPentad.Enabled = False
                    radioDekad.Enabled = False
                Case SOStype.UserSetConstant
                    radioSOSdekad.Checked = True
                    ' The stored constant is shown in the constant box so btnEdit can rebuild the
                    ' same grid.
                    txtSOSdekad.Text = UserSettingsCopy.SOSdekad
                Case SOStype.File
                    radioSOSfile.Checked = True
                    txtSOSfile.Text = UserSettingsCopy.SOSname
                    storedSOStimeInterval = WRSI.ReadTimeIntervalFromDescription(UserSettingsCopy.SOSname)
                    If storedSOStimeInterval = TimeInterval.Dekad Then
                        radioDekad.Checked = True
                    Else
                        radioPentad.Checked = True
                    End If
                    radioPentad.Enabled = False
                    radioDekad.Enabled = False
            End Select

        End If
        ' For the default and file sources, LGP reads its interval from the grid's description.
        ' The constant source leaves the interval to the user.
        If EditLGP Then
            'reading lgp method and associated time interval
            Select Case UserSettingsCopy.UseLGPtype
                Case LGPtype.Calculate
                    radioCalculatedSOS.Checked = True
                    storedLGPtimeInterval = WRSI.ReadTimeIntervalFromDescription(UserSettingsCopy.UserRegionSet.defaultLGPname)
                    If storedLGPtimeInterval = TimeInterval.Dekad Then
                        radioDekad.Checked = True
                    Else
                        radioPentad.Checked = True
                    End If
                    radioPentad.Enabled = False
                    radioDekad.Enabled = False
                Case LGPtype.UserSetConstant
                    radioSOSdekad.Checked = True
                    txtSOSdekad.Text = UserSettingsCopy.LGPnumdekads
                Case LGPtype.File
                    radioSOSfile.Checked = True
                    txtSOSfile.Text = UserSettingsCopy.LGPfilename
                    storedLGPtimeInterval = WRSI.ReadTimeIntervalFromDescription(UserSettingsCopy.LGPfilename)
                    If storedLGPtimeInterval = TimeInterval.Dekad Then
                        radioDekad.Checked = True
                    Else
                        radioPentad.Checked = True
                    End If
                    radioPentad.Enabled = False
                    radioDekad.Enabled = False
            End Select
        End If
        ' WHC has no interval, so only the radio button and the text boxes are set.
        If EditWHC Then
            Select Case UserSettingsCopy.UseWHCtype
                Case WHCtype.Calculate
                    radioCalculatedSOS.Checked = True
                Case WHCtype.UserSetConstant
                    radioSOSdekad.Checked = True
                    txtSOSdekad.Text = UserSettingsCopy.WHCfilename
                Case WHCtype.File
                    radioSOSfile.Checked = True
                    txtSOSfile.Text = UserSettingsCopy.WHCfilename
            End Select
        End If
        ' UseDefaultMask True selects the default mask. False selects the user file stored in
        ' MaskName.
        If EditMask Then
            Select Case UserSettingsCopy.UseDefaultMask
                Case False
                    radioSOSfile.Checked = True
                    txtSOSfile.Text = UserSettingsCopy.MaskName
                Case True
                    radioCalculatedSOS.Checked = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a grid file, showing .bil files by default. Putting the result into
    ''' txtSOSfile fires TextChanged, which locks the interval for SOS and LGP.
    ''' </summary>
    Private Sub btnBrowseSOSfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSOSfile.Click
        Dim SOSfilename As String
        OpenFileDialog1.CheckFileExists = True
        If EditLGP Then
            OpenFileDialog1.Title = " Select a LGP file"
        ElseIf EditWHC Then
            OpenFileDialog1.Title = " Select a WHC file"
        ElseIf EditSOS Then
            OpenFileDialog1.Title = " Select a SOS file"
        ElseIf EditMask Then
            OpenFileDialog1.Title = " Select a Mask file"
        End If
        OpenFileDialog1.Filter = "Image File (*.bil)|*.bil|All files (*.*)|*.*"
        ' An existing path in the box becomes both the starting location and the preselected name.
        If Me.txtSOSfile.Text <> "" Then
            OpenFileDialog1.InitialDirectory = Me.txtSOSfile.Text
            OpenFileDialog1.FileName = Me.txtSOSfile.Text
        Else
            OpenFileDialog1.FileName = ""
        End If
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SOSfilename = OpenFileDialog1.FileName
            Me.txtSOSfile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' The year box is enabled whenever this option is checked, but it is hidden outside SOS mode.
    ''' In SOS mode the interval is left free because it decides how the SOS is calculated. In LGP
    ''' mode it is locked to the default LGP grid's recorded interval.
    ''' </summary>
    Private Sub radioCalculatedSOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioCalculatedSOS.CheckedChanged
        Dim linkedTimeinterval As TimeInterval
        If radioCalculatedSOS.Checked = True Then
            cmbYear.Enabled = True
            txtSOSfile.Enabled = False
            btnBrowseSOSfile.Enabled = False
            txtSOSdekad.Enabled = False
            If EditLGP Then
                linkedTimeinterval = WRSI.ReadTimeIntervalFromDescription(UserSettingsCopy.UserRegionSet.defaultLGPname)
                If linkedTimeinterval = TimeInterval.Dekad Then
                    radioDekad.Checked = True
                Else
                    radioPentad.Checked = True
                End If
                radioPentad.Enabled = False
                radioDekad.Enabled = False
            ElseIf EditSOS Then
                radioPentad.Enabled = True
                radioDekad.Enabled = True
            ElseIf EditWHC Then
                radioPentad.Enabled = False
                radioDekad.Enabled = False
            ElseIf EditMask Then
                radioPentad.Enabled = False
                radioDekad.Enabled = False
            End If
        Else 'radioCalculatedSOS.Checked = False
            ' On uncheck only the year box is disabled. The handler of the newly checked option
            ' sets the other controls.
            cmbYear.Enabled = False
        End If
    End Sub

    Private Sub radioClimSOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioClimSOS.CheckedChanged
        Dim linkedTimeinterval As TimeInterval
        If radioClimSOS.Checked = True Then
            cmbYear.Enabled = False
            txtSOSfile.Enabled = False
            btnBrowseSOSfile.Enabled = False
            txtSOSdekad.Enabled = False
            ' The climatological SOS carries its own interval, so the buttons show and lock it,
            ' and the shared interval is set to match before btnEdit runs.
            If EditSOS Then
                linkedTimeinterval = WRSI.ReadTimeIntervalFromDescription(UserSettingsCopy.UserRegionSet.sosClimName)
                If linkedTimeinterval = TimeInterval.Dekad Then
                    radioDekad.Checked = True
                Else
                    radioPentad.Checked = True
                End If
                radioPentad.Enabled = False
                radioDekad.Enabled = False
                UserSetting.TimeInterval = linkedTimeinterval
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checking the file option enables only the file box and the browse button. The interval is
    ''' locked later by TextChanged once the box names an existing file.
    ''' </summary>
    Private Sub radioSOSfile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioSOSfile.CheckedChanged
        If radioSOSfile.Checked Then
            cmbYear.Enabled = False
            txtSOSfile.Enabled = True
            btnBrowseSOSfile.Enabled = True
            txtSOSdekad.Enabled = False
        ElseIf radioClimSOS.Checked Then
            txtSOSfile.Enabled = False
            btnBrowseSOSfile.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on both check and uncheck. Each time, it re-enables both interval buttons and selects
    ''' dekad, and the handler of any newly checked option may lock them again.
    ''' </summary>
    Private Sub radioSOSdekad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioSOSdekad.CheckedChanged
        radioDekad.Enabled = True
        radioPentad.Enabled = True
        radioDekad.Checked = True
        If radioSOSdekad.Checked Then
            cmbYear.Enabled = False
            txtSOSfile.Enabled = False
            btnBrowseSOSfile.Enabled = False
            txtSOSdekad.Enabled = True
        Else
            txtSOSdekad.Enabled = False
        End If
    End Sub

    Private Sub txtSOSfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSOSfile.TextChanged
        Dim linkedTimeInterval As TimeInterval
        ' Runs on every edit of the box and does nothing until the text names an existing file.
        ' For SOS and LGP, that file's recorded interval is then shown, locked and copied into the
        ' shared interval.
        If IO.File.Exists(txtSOSfile.Text) Then
            If EditSOS Or EditLGP Then
                linkedTimeInterval = WRSI.ReadTimeIntervalFromDescription(txtSOSfile.Text)
                If linkedTimeInterval = TimeInterval.Dekad Then
                    radioDekad.Checked = True
                Else
                    radioPentad.Checked = True
                End If
                radioPentad.Enabled = False
                radioDekad.Enabled = False
                UserSetting.TimeInterval = linkedTimeInterval
            End If
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only the program-wide path writes back. It assigns the copy, saves the settings and
    ''' refreshes the main window. With local settings nothing is saved here.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If UseLocalUserSettings = False Then
            WRSI.UserModelSettings = UserSettingsCopy
            WRSI.saveUserSettings()
            WRSI.refreshUserSettings(WRSI.mainform)
        End If
    End Sub

    ''' <summary>
    ''' Reads the constant typed in txtSOSdekad. The grids hold bytes, so only a number that rounds
    ''' to 0..255 is taken; any other text shows a message and returns False.
    ''' </summary>
    Private Function TryReadConstant(ByRef value As Double) As Boolean
        ' Math.Round and CInt both round halves to even. So 255.4 becomes 255 and is accepted,
        ' 255.5 becomes 256 and is refused, and 2.5 becomes 2. The value later stored by CInt
        ' therefore matches the one checked here.
        If Double.TryParse(txtSOSdekad.Text, value) AndAlso Math.Round(value) >= 0 AndAlso Math.Round(value) <= 255 Then Return True
        MsgBox("Please enter a whole number from 0 to 255.", MsgBoxStyle.Exclamation, "Invalid value")
        Return False
    End Function
End Class
