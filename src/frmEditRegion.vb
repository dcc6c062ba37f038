' Provides a form for creating or editing a region's extent, pixel size, season dekads, mask, data
' folder and map files, with Save and Save As. The caller sets tempRegionSet and regionchange
' before the form loads. Load copies the region into the text boxes, the browse and define buttons
' update boxes or tempRegionSet, and Save or Save As validate the boxes before writing them back
' through the WRSI save routines. Save also reloads the region list, or swaps the displayed maps
' when the edited region is the current analysis region.
Imports GeoCLIMv1.WRSI

Public Class frmEditRegion
    ''' <summary>
    ''' Shared by Load, the save handlers and the map-definition dialog; the caller must assign it
    ''' before showing the form, because Load and Save read its members directly.
    ''' </summary>
    Public tempRegionSet As RegionSet
    ''' <summary>
    ''' Load acts only on "new" or "edit", while Save treats any value other than "new" as an edit.
    ''' </summary>
    Public regionchange As String '  If new or edit region
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Read before saveRegionFile overwrites the file, so creg still holds the old map list
        ' that must be removed from the display later.
        Dim creg As RegionSet = ReadARegion(txtRegionName.Text)
        ' A region's file name is its name plus ".region", so two regions with the same name share
        ' one file.
        Dim regFiles As String = WRSI.ProgramApplicationDataDirectory & "regions\" & txtRegionName.Text & ".region"
        ' The overwrite prompt applies only to new regions; an edit rewrites its own file because
        ' Load locks the name box.
        If regionchange = "new" Then
            If (System.IO.File.Exists(regFiles)) Then 'File with same name exists
                Dim result = MsgBox("The Region " & txtRegionName.Text & " already exists. Do you want to replace it?", MsgBoxStyle.YesNo, "Region exists")
                If result = MsgBoxResult.No Then ' No - do nothing, and return to form.
                    Exit Sub
                End If
            End If
        End If
        ' With no maps defined, nothing is saved on this click; the user is sent straight into the
        ' Define dialog and must press Save again.
        If (IsNothing(tempRegionSet.defaultMapFile)) Then
            MsgBox("Please specify a shapefile for this region before saving", MsgBoxStyle.Information, "Specify Region Shapefile(s)")
            btnDefineMapFiles.PerformClick()  'Call Define Maps
        Else 'Validate Values
            ' Every box must be non-empty and the first map file must exist on disk; index 1 is
            ' used because the map loops below start at 1.
            If txtRegionName.Text <> "" And _
                    txtRegionDescription.Text <> "" And _
                    txtMinLatitude.Text <> "" And _
                    txtMaxLatitude.Text <> "" And _
                    txtMinLongitude.Text <> "" And _
                    txtMaxLongitude.Text <> "" And _
                    txtPixelHeight.Text <> "" And _
                    txtPixelWidth.Text <> "" And _
                    txtSeasonInitDekad.Text <> "" And _
                    txtSeasonEndDekad.Text <> "" And _
                    txtDefaultMask.Text <> "" And _
                    txtDataDirectory.Text <> "" And _
                   System.IO.File.Exists(tempRegionSet.defaultMapFile(1).MapFileName) Then
                ' The boxes are assigned to region members next, so non-numeric text is rejected
                ' here before that conversion.
                If Not RegionValuesAreNumbers() Then Exit Sub
                With tempRegionSet
                    .RegionName = txtRegionName.Text
                    .RegionDescription = txtRegionDescription.Text
                    .minLat = txtMinLatitude.Text
                    .maxLat = txtMaxLatitude.Text
                    .minLon = txtMinLongitude.Text
                    .maxLon = txtMaxLongitude.Text
                    .PixelLat = txtPixelHeight.Text
                    .PixelLon = txtPixelWidth.Text
                    .initialDekad = txtSeasonInitDekad.Text
                    .finalDekad = txtSeasonEndDekad.Text
                    .defaultMaskName = txtDefaultMask.Text
                    .defaultMapFile = tempRegionSet.defaultMapFile
                    .WRSIDataFolder = txtDataDirectory.Text
                    'Error Checking entries
                    If (.minLat - .maxLat = 0) Or (.minLon - .maxLon = 0) Or (.minLat > .maxLat) Or (.minLon > .maxLon) Or (.PixelLat <= 0) Or (.PixelLon <= 0) Or (.finalDekad <= 0) Or (.initialDekad <= 0) Then
                        Dim msgtxt As String
                        msgtxt = "Errors: " & vbCrLf
                        If .minLat - .maxLat = 0 Then
                            msgtxt = msgtxt & "Min Latitude cannot be equal to Max Latitude. " & vbCrLf
                        End If
                        If .minLon - .maxLon = 0 Then
                            msgtxt = msgtxt & "Min Longitude cannot be equal to Max Longitude. " & vbCrLf
                        End If

                        If .minLat > .maxLat Then
                            msgtxt = msgtxt & "Min Latitude cannot be greater than Max Laitude. " & vbCrLf
                        End If
                        If .minLon > .maxLon Then
                            msgtxt = msgtxt & "Min Longitude cannot be greater than Max Longitude. " & vbCrLf
                        End If
                        If .PixelLat <= 0 Then
                            msgtxt = msgtxt & "Pixel Latitude cannot be less than or = 0 " & vbCrLf
                        End If
                        If .PixelLon <= 0 Then
                            msgtxt = msgtxt & "Pixel Longitude cannot be less than or = 0 " & vbCrLf
                        End If
                        If .initialDekad <= 0 Then
                            msgtxt = msgtxt & "Initial Dekad cannot beless than or = 0 " & vbCrLf
                        End If
                        If .finalDekad <= 0 Then
                            msgtxt = msgtxt & "Final Dekad cannot be less than or = 0 " & vbCrLf
                        End If
                        ' All failed rules are reported together in one message, and nothing is
                        ' saved.
                        MsgBox("There were some errors. The program cannot accept these inputs" & msgtxt, MsgBoxStyle.Exclamation, "Error")

                        Exit Sub
                    End If
                    'Check the data of the region
                    Dim errorMaps() As String = CheckRegionSetForDataErrors(tempRegionSet)
                    ' A result of Nothing means the data check found no problems; otherwise each
                    ' returned entry becomes one line of the message.
                    If Not IsNothing(errorMaps) Then
                        Dim msgtxt As String
                        msgtxt = "There are errors in the current set up of this region:"
                        For i As Integer = 0 To errorMaps.GetUpperBound(0)
                            msgtxt &= errorMaps(i) & vbCrLf
                        Next
                        msgtxt &= "Please fix the selected inputs before saving the region."
                        MsgBox(msgtxt, MsgBoxStyle.Exclamation, "Error")
                        Exit Sub
                    End If

                    ' The file is written only after every check above has passed.
                    WRSI.saveRegionFile(tempRegionSet)
                    If regionchange = "new" Then  'New region
                        ' A new region is not yet in the loaded list, so the regions are re-read
                        ' from disk.
                        WRSI.readRegions()
                    Else
                        ' The name comparison ignores case; when the edited region is not the
                        ' current analysis region, the display is left alone.
                        If txtRegionName.Text.ToLower = WRSI.UserModelSettings.AnalysisRegion.ToLower Then
                            'Remove the current map file and insert the newly saved one
                            For i As Integer = 1 To creg.defaultMapFile.GetUpperBound(0)
                                RemoveMap(creg.defaultMapFile(i), "")
                            Next
                            For i As Integer = 1 To tempRegionSet.defaultMapFile.GetUpperBound(0)
                                WRSI.AppendMap(tempRegionSet.defaultMapFile(i), "")
                            Next
                            ' Settings are refreshed before initializeMaps, so the maps are built
                            ' from the newly saved region.
                            WRSI.refreshUserSettings(WRSI.mainform) 'only if you are editing the current region
                            Call GISfuncs.initializeMaps()
                        End If
                    End If
                End With
            Else
                MsgBox("Please specify all the required parameters before proceeding, or click 'Cancel'", MsgBoxStyle.Exclamation, "Missing Parameters")
                Exit Sub
            End If
            ' Reached only after a successful save; every failure path above exits earlier and
            ' leaves the form open.
            Me.Close()
            WRSI.mainform.Refresh()
        End If
    End Sub
    Private Sub frmEditRegion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' The map box is only a prompt; map files live in tempRegionSet.defaultMapFile and change
        ' only through the Define button.
        txtDefaultMapFile.Text = "---- Click 'Define' To set map files ---->"
        txtDefaultMapFile.Enabled = False
        If regionchange = "new" Then
            ' New regions start with a 0.1 pixel size in both directions.
            txtPixelHeight.Text = "0.1"
            txtPixelWidth.Text = "0.1"
        End If
        If regionchange = "edit" Then
            With tempRegionSet
                txtRegionDescription.Text = .RegionDescription
                txtRegionName.Text = .RegionName
                ' Locking the name keeps an edit writing to the same name.region file that Save
                ' checks.
                txtRegionName.Enabled = False 'Region name cannot be changed
                txtMinLatitude.Text = .minLat
                txtMaxLatitude.Text = .maxLat
                txtMinLongitude.Text = .minLon
                txtMaxLongitude.Text = .maxLon

                txtPixelHeight.Text = .PixelLat
                txtPixelWidth.Text = .PixelLon

                txtSeasonEndDekad.Text = .finalDekad
                txtSeasonInitDekad.Text = .initialDekad
                txtDefaultMask.Text = .defaultMaskName
                txtDataDirectory.Text = .WRSIDataFolder
            End With
        End If
    End Sub
    Private Sub btnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveAs.Click
        Dim filepath As String
        ' The And chain is evaluated in full, then AndAlso skips File.Exists when it is False;
        ' with no map array, Not IsNothing is False, so defaultMapFile(1) is never read.
        If Not (txtRegionName.Text <> "" And _
            txtRegionDescription.Text <> "" And _
            txtMinLatitude.Text <> "" And _
            txtMaxLatitude.Text <> "" And _
            txtMinLongitude.Text <> "" And _
            txtMaxLongitude.Text <> "" And _
            txtPixelHeight.Text <> "" And _
            txtPixelWidth.Text <> "" And _
            txtSeasonInitDekad.Text <> "" And _
            txtSeasonEndDekad.Text <> "" And _
            txtDefaultMask.Text <> "" And _
           Not IsNothing(tempRegionSet.defaultMapFile) AndAlso System.IO.File.Exists(tempRegionSet.defaultMapFile(1).MapFileName)) Then
            MsgBox("Please specify all the required parameters before proceeding, or click 'Cancel'", MsgBoxStyle.Exclamation, "Missing Parameters")
            Exit Sub
        Else
            SaveFileDialog1.CheckFileExists = False
            SaveFileDialog1.Title = "Save Region File as..."
            SaveFileDialog1.Filter = "Region files (*.region)|*.region|All files (*.*)|*.*"
            SaveFileDialog1.InitialDirectory = WRSI.ProgramApplicationDataDirectory & "regions\"
            SaveFileDialog1.OverwritePrompt = True
            SaveFileDialog1.FileName = ""
            SaveFileDialog1.AddExtension = True
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                filepath = SaveFileDialog1.FileName
                ' This second check also requires the data directory, which the first check does
                ' not.
                If (txtRegionName.Text <> "" And _
                txtRegionDescription.Text <> "" And _
            txtMinLatitude.Text <> "" And _
            txtMaxLatitude.Text <> "" And _
            txtMinLongitude.Text <> "" And _
            txtMaxLongitude.Text <> "" And _
            txtPixelHeight.Text <> "" And _
            txtPixelWidth.Text <> "" And _
            txtSeasonInitDekad.Text <> "" And _
            txtSeasonEndDekad.Text <> "" And _
            txtDefaultMask.Text <> "" And _
            txtDataDirectory.Text <> "" And _
           System.IO.File.Exists(tempRegionSet.defaultMapFile(1).MapFileName)) Then
                    If Not RegionValuesAreNumbers() Then Exit Sub
                    With tempRegionSet
                        ' The region takes its name from the chosen file, so saving as
                        ' "East.region" names the region "East", whatever the name box holds.
                        .RegionName = System.IO.Path.GetFileNameWithoutExtension(filepath)
                        .RegionDescription = txtRegionDescription.Text
                        .minLat = txtMinLatitude.Text
                        .maxLat = txtMaxLatitude.Text
                        .minLon = txtMinLongitude.Text
                        .maxLon = txtMaxLongitude.Text
                        .PixelLat = txtPixelHeight.Text
                        .PixelLon = txtPixelWidth.Text
                        .initialDekad = txtSeasonInitDekad.Text
                        .finalDekad = txtSeasonEndDekad.Text
                        .defaultMaskName = txtDefaultMask.Text
                        .defaultMapFile = tempRegionSet.defaultMapFile
                        .WRSIDataFolder = txtDataDirectory.Text
                    End With
                    'Error Checking entries
                    With tempRegionSet
                        If (.minLat - .maxLat = 0) Or (.minLon - .maxLon = 0) Or (.minLat > .maxLat) Or (.minLon > .maxLon) Or (.PixelLat <= 0) Or (.PixelLon <= 0) Or (.finalDekad <= 0) Or (.initialDekad <= 0) Then
                            Dim msgtxt As String
                            msgtxt = "Errors: " & vbCrLf
                            If .minLat - .maxLat = 0 Then
                                msgtxt = msgtxt & "Min Latitude cannot be equal to Max Latitude. " & vbCrLf
                            End If
                            If .minLon - .maxLon = 0 Then
                                msgtxt = msgtxt & "Min Longitude cannot be equal to Max Longitude. " & vbCrLf
                            End If

                            If .minLat > .maxLat Then
                                msgtxt = msgtxt & "Min Latitude cannot be greater than Max Laitude. " & vbCrLf
                            End If
                            If .minLon > .maxLon Then
                                msgtxt = msgtxt & "Min Longitude cannot be greater than Max Longitude. " & vbCrLf
                            End If
                            If .PixelLat <= 0 Then
                                msgtxt = msgtxt & "Pixel Latitude cannot be less than or = 0 " & vbCrLf
                            End If
                            If .PixelLon <= 0 Then
                                msgtxt = msgtxt & "Pixel Longitude cannot be less than or = 0 " & vbCrLf
                            End If
                            If .initialDekad <= 0 Then
                                msgtxt = msgtxt & "Initial Dekad cannot beless than or = 0 " & vbCrLf
                            End If
                            If .finalDekad <= 0 Then
                                msgtxt = msgtxt & "Final Dekad cannot be less than or = 0 " & vbCrLf
                            End If
                            MsgBox("There were some errors. The program cannot accept these inputs" & msgtxt, MsgBoxStyle.Exclamation, "Error")

                            Exit Sub
                        End If

                        ' Unlike Save, no CheckRegionSetForDataErrors pass and no display refresh
                        ' runs before writing.
                        WRSI.saveAsRegionFile(filepath, tempRegionSet)
                        ' Marks the form's state as a new region once the copy has been written.
                        regionchange = "new"
                    End With

                Else
                    MsgBox("Please specify all the required parameters before proceeding, or click 'Cancel'", MsgBoxStyle.Exclamation, "Missing Parameters")
                    Exit Sub
                End If
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnBrowseDefaultMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDefaultMask.Click
        Dim initfolder As String, filepath As String
        ' The dialog opens in the static folder under the data folder of the region currently in
        ' use, not the one being edited.
        initfolder = UserModelSettings.UserRegionSet.WRSIDataFolder & "\static\"

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select default Mask File"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = initfolder
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            filepath = OpenFileDialog1.FileName
            ' The full path of the chosen file is stored as the mask name.
            txtDefaultMask.Text = filepath
        End If
    End Sub


    Private Sub btnBrowseDataDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDataDir.Click
        Dim strinitpath As String = "WRSIDataDir.doa"
        Dim filepath As FolderBrowserDialog
        filepath = New FolderBrowserDialog
        ' An existing folder is pre-selected; otherwise the dialog opens at its default location.
        If (System.IO.Directory.Exists(txtDataDirectory.Text)) Then
            filepath.SelectedPath = txtDataDirectory.Text
        End If
        If filepath.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDataDirectory.Text = filepath.SelectedPath
        End If

    End Sub

    Private Sub btnDefineMapFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefineMapFiles.Click

        Dim mapDirectory As String = ProgramApplicationDataDirectory & "data\maps\"
        Dim priorManageMaps As New frmManageVectorMapsToDisplay
        Dim manageMaps As New frmManageVectorMapsToDisplay

        With manageMaps
            .EditingGeoCLIMregionMaps = True
            ' The dialog receives the current map array and replaces it only on OK, so Cancel
            ' keeps the previous maps.
            .VectorMaps = tempRegionSet.defaultMapFile
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                tempRegionSet.defaultMapFile = .VectorMaps
            End If
        End With
        ' Both dialogs are disposed after use, since ShowDialog does not dispose a form when it
        ' closes.
        manageMaps.Dispose()
        priorManageMaps.Dispose()
    End Sub

    Private Sub btnGetMapExtent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMapExtent.Click
        Dim fform As New frmGetSpatialExtent
        If (fform.ShowDialog) = Windows.Forms.DialogResult.OK Then
            ' Only raster extents without the 5 percent margin keep 5 decimals; for example,
            ' 12.345678 becomes 12.34568, while in every other case it becomes 12.35.
            If fform.optRaster.Checked = True And fform.chkAdd5pct.Checked = False Then
                ' Minimum latitude comes from the lower-right y, maximum latitude from the
                ' upper-left y, and longitude from the upper-left and lower-right x.
                txtMinLatitude.Text = Math.Round(fform.ext_LRyGeo, 5)
                txtMaxLatitude.Text = Math.Round(fform.ext_ULyGeo, 5)
                txtMinLongitude.Text = Math.Round(fform.ext_ULxGeo, 5)
                txtMaxLongitude.Text = Math.Round(fform.ext_LRxGeo, 5)
            Else
                txtMinLatitude.Text = Math.Round(fform.ext_LRyGeo, 2)
                txtMaxLatitude.Text = Math.Round(fform.ext_ULyGeo, 2)
                txtMinLongitude.Text = Math.Round(fform.ext_ULxGeo, 2)
                txtMaxLongitude.Text = Math.Round(fform.ext_LRxGeo, 2)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Save and Save As convert these boxes to numbers; text that is not a number shows a message
    ''' and returns False.
    ''' </summary>
    Private Function RegionValuesAreNumbers() As Boolean
        ' IsNumeric returns False for empty text, but both callers have already rejected empty
        ' boxes; the mask and data folder boxes are not checked here.
        If IsNumeric(txtMinLatitude.Text) And IsNumeric(txtMaxLatitude.Text) And _
                IsNumeric(txtMinLongitude.Text) And IsNumeric(txtMaxLongitude.Text) And _
                IsNumeric(txtPixelHeight.Text) And IsNumeric(txtPixelWidth.Text) And _
                IsNumeric(txtSeasonInitDekad.Text) And IsNumeric(txtSeasonEndDekad.Text) Then Return True
        MsgBox("Latitude, longitude, pixel size and dekad values must be numbers.", MsgBoxStyle.Exclamation, "Error")
        Return False
    End Function
End Class
