''' <summary>
''' A settings dialog that edits a working copy of the user settings (analysis region, mask file,
''' permanent wilting options and the user PPT/PET flag) and commits it only when OK is pressed.
''' Load builds the copy from WRSI.UserModelSettings_TempCopy and fills the region list. The control
''' handlers and the child dialogs then write into UserSettingsCopy. btnOK_Click makes that copy the
''' active WRSI.UserModelSettings, saves it and refreshes the main form. IsLoading is true only
''' during Load, which stops region changes made while the form is filling from resetting the mask
''' choice.
''' </summary>
Public Class frmSettings
    ''' <summary>
    ''' Working settings object that every handler edits. It is passed to the child dialogs and
    ''' assigned to WRSI.UserModelSettings when OK is pressed.
    ''' </summary>
    Public UserSettingsCopy As UserSetting
    ''' <summary>
    ''' True only while Load runs. cmbRegion_SelectedIndexChanged checks it so that setting the
    ''' saved region at startup keeps the user's mask choice.
    ''' </summary>
    Private IsLoading As Boolean
    ''' <summary>
    ''' Set at the start of Load and checked by settimeinterval.
    ''' </summary>
    Dim HasPreloaded As Boolean

    Private Sub frmWaterBalanceSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HasPreloaded = True
        IsLoading = True

        'make copies in memory so that if someone presses cancel, everything is returned to previous setting
        UserSettingsCopy = WRSI.CopyUserSettings(WRSI.UserModelSettings_TempCopy)
        '
        'make a copy of the current user WB settings
        WRSI.UserModelSettings = WRSI.CopyUserSettings(WRSI.UserModelSettings_TempCopy)
        'make another copy so that it has a dedicated user region set to which changes in UserSettingsCopy.UserRegionSet will stick
        UserSettingsCopy.UserRegionSet = WRSI.ReadARegion(UserSettingsCopy.AnalysisRegion)
        ' Refreshes WRSI.regionList before its keys become the items of the region combo.
        WRSI.readRegions()

        For Each de As DictionaryEntry In WRSI.regionList
            cmbRegion.Items.Add(de.Key)
        Next

        ' If the text matches an item, this can raise SelectedIndexChanged, which re-reads the
        ' region set. Because IsLoading is still True, the mask choice is not reset.
        cmbRegion.Text = UserSettingsCopy.AnalysisRegion
        ' Checking a radio button raises its CheckedChanged handler, which enables or disables the
        ' mask controls. The path is written after radioMaskFile is checked, so
        ' txtMaskFile_TextChanged sees the radio as checked and accepts the path if the file
        ' exists.
        If Not UserSettingsCopy.UseDefaultMask = True Then
            radioMaskFile.Checked = True
            txtMaskFile.Text = UserSettingsCopy.MaskName
        ElseIf UserSettingsCopy.UseDefaultMask = True Then
            radioDefaultMask.Checked = True
        End If

        ' When this changes the box's state, chkUserDefinedPPTPETdata_CheckedChanged copies True
        ' into UserSettingsCopy.UseUserPPTPETData.
        chkUserDefinedPPTPETdata.Checked = True

        If UserSetting.TimeInterval = TimeInterval.Dekad Then
        ElseIf (UserSetting.TimeInterval = TimeInterval.Pentad) Then
        ElseIf (UserSetting.TimeInterval = TimeInterval.Month) Then
        End If

        Dim temp As String
        temp = WRSI.ProgramSettingsFilesDirectory + "ShowAllMenus"
        ' Cleared last, so any region change after this point switches the mask back to the
        ' default.
        IsLoading = False


    End Sub


    ''' <summary>
    ''' Only toggles the mask controls. UseDefaultMask becomes False in txtMaskFile_TextChanged, and
    ''' only once an existing file path is present.
    ''' </summary>
    Private Sub radioMaskFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioMaskFile.CheckedChanged
        If radioMaskFile.Checked = True Then
            txtMaskFile.Enabled = True
            btnBrowseMaskFile.Enabled = True
        Else
            txtMaskFile.Enabled = False
            btnBrowseMaskFile.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Sets only the flag. MaskName is left unchanged, so switching back to the file option still
    ''' shows the earlier path.
    ''' </summary>
    Private Sub radioDefaultMask_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioDefaultMask.CheckedChanged
        If radioDefaultMask.Checked = True Then
            txtMaskFile.Enabled = False
            btnBrowseMaskFile.Enabled = False
            UserSettingsCopy.UseDefaultMask = True
        End If
    End Sub

    Private Sub btnBrowseMaskFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMaskFile.Click
        Dim filename As String

        OpenFileDialog1.Title = " Select a Mask file"
        OpenFileDialog1.CheckFileExists = True


        OpenFileDialog1.Filter = "Image File (*.bil)|*.bil|All files (*.*)|*.*"
        ' Starts the dialog from the current mask path when there is one. The full file path is
        ' also given as InitialDirectory.
        If Not txtMaskFile.Text = "" Then
            OpenFileDialog1.InitialDirectory = txtMaskFile.Text
            OpenFileDialog1.FileName = txtMaskFile.Text
        Else
            OpenFileDialog1.FileName = ""
        End If

        OpenFileDialog1.Multiselect = False


        ' The chosen path goes into txtMaskFile, and its TextChanged handler then stores the path
        ' in UserSettingsCopy.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            filename = OpenFileDialog1.FileName

            txtMaskFile.Text = OpenFileDialog1.FileName

        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The copy becomes the active settings first, then it is saved, then the
    ''' main form is refreshed from it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        WRSI.UserModelSettings = UserSettingsCopy

        WRSI.saveUserSettings()

        WRSI.refreshUserSettings(WRSI.mainform)
    End Sub

    Private Sub btnPermanentWilting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        GivePermanentWiltingOptions()
    End Sub

    ''' <summary>
    ''' Maps the three mutually exclusive flags to combo indexes: 0 = WRSI, 1 = SWI, 2 = plant
    ''' physiology. When OK is pressed, exactly one flag is set True for the chosen index. For
    ''' example, index 2 sets PermanentWiltingIsFromPlantPhysiology True and the other two False. If
    ''' no flag starts True, the combo keeps the dialog's own default.
    ''' </summary>
    Private Sub GivePermanentWiltingOptions()
        Dim PermanentWiltingOptionsForm As New frmWaterBalanceOptions
        PermanentWiltingOptionsForm.StartPosition = FormStartPosition.CenterParent
        If UserSettingsCopy.PWcalcset.PermanentWiltingIsFromSWI = True Then
            PermanentWiltingOptionsForm.cmbCropFailureMethod.SelectedIndex = 1
        ElseIf UserSettingsCopy.PWcalcset.PermanentWiltingIsFromPlantPhysiology = True Then
            PermanentWiltingOptionsForm.cmbCropFailureMethod.SelectedIndex = 2
        ElseIf UserSettingsCopy.PWcalcset.PermanentWiltingIsFromWRSI = True Then
            PermanentWiltingOptionsForm.cmbCropFailureMethod.SelectedIndex = 0
        End If

        PermanentWiltingOptionsForm.txtThreshold.Text = UserSettingsCopy.PWcalcset.ThresholdValue
        PermanentWiltingOptionsForm.chkAllowPermWilt.Checked = UserSettingsCopy.PW_EnablePermanentWilting


        ' On Cancel, UserSettingsCopy is left untouched. On OK, the threshold text is assigned
        ' straight into ThresholdValue and WRSI.saveUserSettings is called before this form's OK
        ' is pressed.
        If PermanentWiltingOptionsForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            UserSettingsCopy.PW_EnablePermanentWilting = PermanentWiltingOptionsForm.chkAllowPermWilt.Checked
            If PermanentWiltingOptionsForm.cmbCropFailureMethod.SelectedIndex = 0 Then
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromSWI = False
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromWRSI = True
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromPlantPhysiology = False
            ElseIf PermanentWiltingOptionsForm.cmbCropFailureMethod.SelectedIndex = 1 Then
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromSWI = True
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromWRSI = False
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromPlantPhysiology = False
            ElseIf PermanentWiltingOptionsForm.cmbCropFailureMethod.SelectedIndex = 2 Then
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromSWI = False
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromWRSI = False
                UserSettingsCopy.PWcalcset.PermanentWiltingIsFromPlantPhysiology = True
            End If
            UserSettingsCopy.PWcalcset.ThresholdValue = PermanentWiltingOptionsForm.txtThreshold.Text
            WRSI.saveUserSettings()

            If UserSettingsCopy.PW_EnablePermanentWilting = True Then
            Else
            End If
        End If
        ' Forms shown with ShowDialog are not disposed automatically when they close, so the
        ' dialog is disposed here.
        PermanentWiltingOptionsForm.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the vector-to-raster converter in mask mode, working on this form's copy. After it
    ''' closes, chkApplyChanges decides whether its output path becomes the mask.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportMaskFromVector.Click
        Dim CalculateDegreeDays As New frmImportVectortoRaster
        CalculateDegreeDays.ConvertType = "Mask"
        CalculateDegreeDays.Label1.Text = "Select Vector File to import into Mask File"
        CalculateDegreeDays.cmbField.SelectedItem = "N/A"
        CalculateDegreeDays.cmbField.Visible = False
        CalculateDegreeDays.lblField.Visible = False
        CalculateDegreeDays.chkJoin.Visible = False
        CalculateDegreeDays.grpInsideOutside.Visible = True
        CalculateDegreeDays.optOutside.Checked = True
        CalculateDegreeDays.CallingForm = WRSI.mainform
        CalculateDegreeDays.UserSettingsCopy = UserSettingsCopy
        CalculateDegreeDays.UseLocalUserSettings = True
        CalculateDegreeDays.ShowDialog()


        ' The flags are set directly, so it does not matter whether the radio is checked when the
        ' TextChanged event fires.
        If CalculateDegreeDays.chkApplyChanges.Checked = True Then
            UserSettingsCopy.MaskName = CalculateDegreeDays.txtOutput.Text
            UserSettingsCopy.UseDefaultMask = False
            txtMaskFile.Text = UserSettingsCopy.MaskName
            radioMaskFile.Checked = True

        End If
    End Sub

    ''' <summary>
    ''' Reloads the region set for the newly selected name. Once loading is over, any region change
    ''' also switches the copy back to the default mask.
    ''' </summary>
    Private Sub cmbRegion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegion.SelectedIndexChanged

        UserSettingsCopy.AnalysisRegion = cmbRegion.Text
        UserSettingsCopy.UserRegionSet = WRSI.ReadARegion(cmbRegion.Text)


        If IsLoading = False Then



            If Not UserSettingsCopy.UseDefaultMask = True Then
                UserSettingsCopy.UseDefaultMask = True
                radioDefaultMask.Checked = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the region file straight away through saveRegionFile. Neither OK nor Cancel on this
    ''' form undoes that change, which is why the user is asked to confirm first.
    ''' </summary>
    Private Sub btnSpecifyClimatologicaSOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim choice As DialogResult
        choice = MsgBox("This change is permanent and has no undo operation." + Chr(13) + Chr(10) + "Are you sure you want to proceed?", MsgBoxStyle.YesNo, "Change Climatological SOS")
        If choice = DialogResult.Yes Then
            OpenFileDialog1.CheckFileExists = True
            OpenFileDialog1.Title = "Please select Median SOS File"
            ' Starts the dialog at the region's current SOS file path.
            OpenFileDialog1.InitialDirectory = UserSettingsCopy.UserRegionSet.sosClimName

            OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
            OpenFileDialog1.Multiselect = False

            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                UserSettingsCopy.UserRegionSet.sosClimName = OpenFileDialog1.FileName
                WRSI.saveRegionFile(UserSettingsCopy.UserRegionSet)

            End If
        End If

    End Sub


    ''' <summary>
    ''' A path is accepted only when the file exists and the file option is selected. Partial paths
    ''' typed along the way are ignored, so MaskName keeps the last existing path.
    ''' </summary>
    Private Sub txtMaskFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaskFile.TextChanged
        If System.IO.File.Exists(txtMaskFile.Text) And radioMaskFile.Checked = True Then
            UserSettingsCopy.UseDefaultMask = False
            UserSettingsCopy.MaskName = txtMaskFile.Text

        End If
    End Sub

    ''' <summary>
    ''' Opens the manual mask editor on this form's copy. Its result is taken only when OK is
    ''' pressed and its mask file exists.
    ''' </summary>
    Private Sub btnEditMaskFileManually_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditMaskFileManually.Click
        Dim EditMaskFileManually As New frmEditSOSLGPWHC
        EditMaskFileManually.UseLocalUserSettings = True
        EditMaskFileManually.UserSettingsCopy = UserSettingsCopy
        EditMaskFileManually.EditMask = True
        If EditMaskFileManually.ShowDialog = Windows.Forms.DialogResult.OK Then
            If System.IO.File.Exists(EditMaskFileManually.UserSettingsCopy.MaskName) Then
                UserSettingsCopy.UseDefaultMask = EditMaskFileManually.UserSettingsCopy.UseDefaultMask
                UserSettingsCopy.MaskName = EditMaskFileManually.UserSettingsCopy.MaskName
                ' The radio is checked before the text is set, so TextChanged also sees the file
                ' option as selected.
                radioMaskFile.Checked = True
                txtMaskFile.Text = EditMaskFileManually.UserSettingsCopy.MaskName
            End If
        End If

    End Sub

    Private Sub radioDekad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        settimeinterval()
    End Sub

    Private Sub radioPentad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        settimeinterval()
    End Sub

    Private Sub radioMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        settimeinterval()
    End Sub
    Public Sub settimeinterval()
        If HasPreloaded = True Then

        End If
    End Sub

   
    ''' <summary>
    ''' Keeps the copy in step with the checkbox.
    ''' </summary>
    Private Sub chkUserDefinedPPTPETdata_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUserDefinedPPTPETdata.CheckedChanged
        UserSettingsCopy.UseUserPPTPETData = chkUserDefinedPPTPETdata.Checked
    End Sub

    ''' <summary>
    ''' Shows the climate dataset selector as a modal dialog. Nothing is read back from it.
    ''' </summary>
    Private Sub btnDataset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataset.Click
        Dim f As New frmClimateDatasetsSelector
        f.ShowDialog()

    End Sub

    ''' <summary>
    ''' If a region was chosen, the region list is rebuilt and that region is selected. Because
    ''' IsLoading is False by now, the resulting SelectedIndexChanged reloads the region set and
    ''' resets the mask to the default.
    ''' </summary>
    Private Sub btnDefineOtherRegions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefineOtherRegions.Click

        Dim RegionSelectionForm As New frmRegionSelection
        RegionSelectionForm.ShowDialog()
        If Not RegionSelectionForm.SelectedRegion = "" Then
            WRSI.readRegions()
            ' Cleared first so that re-adding the keys does not duplicate the items.
            cmbRegion.Items.Clear()
            For Each de As DictionaryEntry In WRSI.regionList
                cmbRegion.Items.Add(de.Key)
            Next

            cmbRegion.SelectedItem = RegionSelectionForm.SelectedRegion
        End If
    End Sub

   
End Class
