' Drives the column-selection and advanced-option controls of the batch assistant's station and
' grid settings. Clicking a column label or its text box opens one shared dropdown over that field
' and records the target in CallingSelect. Picking an entry writes the entry's position, counted
' from 1, back into the field that CallingSelect names. Column picking needs a station file
' checkbox that is ticked, a path that exists, a chosen delimiter and a true
' StationFileHasBeenRead flag. Other handlers show or hide option controls, fill fields from
' helper dialogs or dataset settings, and relabel the column fields when DailyStationDataFormat
' changes.
Partial Public Class frmBatchAssist3
    Inherits System.Windows.Forms.Form

    'Alternative station data format options

    Private Sub st1LblColLat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1LblColLat.Click
        ' The column picker works only with the station-file option ticked, an existing file path
        ' and a chosen delimiter; if any is missing the click does nothing.
        If chkst1file.Checked Then
            If System.IO.File.Exists(txtStationFolder.Text) Then
                'continue
            Else
                Exit Sub
            End If

            If st1cmbDelimiter.SelectedIndex = -1 Then Exit Sub

            ' If StationFileHasBeenRead is false the click is ignored, so the dropdown is never
            ' shown before the station file has been read.
            If StationFileHasBeenRead Then
                CallingSelect = "lat"
                ' Resetting to -1 lets a pick of the same entry as last time still raise
                ' SelectedIndexChanged. The change this reset fires is dropped by the -1 check in
                ' cmbSelectColumn_SelectedIndexChanged.
                cmbSelectColumn.SelectedIndex = -1
                cmbSelectColumn.Location = st1txtColLat.Location
                cmbSelectColumn.Visible = True
                ' Moving the single shared dropdown onto the target text box and opening it at
                ' once makes it look like a list attached to that field.
                cmbSelectColumn.DroppedDown = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the latitude label, but tags the pick as "long" and places the dropdown over
    ''' the longitude column box.
    ''' </summary>
    Private Sub st1LblColLon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1LblColLon.Click
        If chkst1file.Checked Then
            If System.IO.File.Exists(txtStationFolder.Text) Then
                'continue
            Else
                Exit Sub
            End If

            If st1cmbDelimiter.SelectedIndex = -1 Then Exit Sub

            If StationFileHasBeenRead Then
                CallingSelect = "long"
                cmbSelectColumn.SelectedIndex = -1
                cmbSelectColumn.Location = st1txtColLong.Location
                cmbSelectColumn.Visible = True
                cmbSelectColumn.DroppedDown = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow, tagged "year", over the year column box.
    ''' </summary>
    Private Sub st1LblColYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1LblColYear.Click
        If chkst1file.Checked Then
            If System.IO.File.Exists(txtStationFolder.Text) Then
                'continue
            Else
                Exit Sub
            End If

            If st1cmbDelimiter.SelectedIndex = -1 Then Exit Sub

            If StationFileHasBeenRead Then
                CallingSelect = "year"
                cmbSelectColumn.SelectedIndex = -1
                cmbSelectColumn.Location = st1txtColYear.Location
                cmbSelectColumn.Visible = True
                cmbSelectColumn.DroppedDown = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow, tagged "01", over the st1txtColDek01 box. Its label text changes with the station
    ''' data format (see btnChangeDataFormat_Click).
    ''' </summary>
    Private Sub st1LblColDek01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1LblColDek01.Click
        If chkst1file.Checked Then
            If System.IO.File.Exists(txtStationFolder.Text) Then
                'continue
            Else
                Exit Sub
            End If

            If st1cmbDelimiter.SelectedIndex = -1 Then Exit Sub

            If StationFileHasBeenRead Then
                CallingSelect = "01"
                cmbSelectColumn.SelectedIndex = -1
                cmbSelectColumn.Location = st1txtColDek01.Location
                cmbSelectColumn.Visible = True
                cmbSelectColumn.DroppedDown = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow, tagged "36", over the st1txtColDek36 box.
    ''' </summary>
    Private Sub st1LblColDek36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1LblColDek36.Click
        If chkst1file.Checked Then
            If System.IO.File.Exists(txtStationFolder.Text) Then
                'continue
            Else
                Exit Sub
            End If

            If st1cmbDelimiter.SelectedIndex = -1 Then Exit Sub

            If StationFileHasBeenRead Then
                CallingSelect = "36"
                cmbSelectColumn.SelectedIndex = -1
                cmbSelectColumn.Location = st1txtColDek36.Location
                cmbSelectColumn.Visible = True
                cmbSelectColumn.DroppedDown = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Receives the pick from the shared dropdown and routes it to a field by the CallingSelect tag
    ''' that the label handlers set.
    ''' </summary>
    Private Sub cmbSelectColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSelectColumn.SelectedIndexChanged
        If chkst1file.Checked Then
            If System.IO.File.Exists(txtStationFolder.Text) Then
                'continue
            Else
                Exit Sub
            End If

            If st1cmbDelimiter.SelectedIndex = -1 Then Exit Sub
            ' Index -1 comes from the reset in the label handlers, not from a user pick, so it
            ' must not overwrite any column field.
            If cmbSelectColumn.SelectedIndex = -1 Then Exit Sub

            If StationFileHasBeenRead Then
                ' Each case stores SelectedIndex + 1, so column numbers are 1-based. Picking the
                ' third entry (index 2) writes "3". The Integer goes into Text by implicit
                ' conversion.
                Select Case CallingSelect
                    Case "id"
                        st1txtColID.Text = cmbSelectColumn.SelectedIndex + 1
                    Case "lat"
                        ' When station locations come from a separate file, latitude and longitude
                        ' are kept in step by the location editor dialog
                        ' (btnShowStationLocationFile_Click), so a pick here is refused with a
                        ' message and the field stays unchanged.
                        If chkStnLocnSeparate.Checked Then
                            MsgBox("Please specify this parameter from the station location editor in the bottom right part of the advanced options", MsgBoxStyle.Exclamation)
                        Else
                            st1txtColLat.Text = cmbSelectColumn.SelectedIndex + 1
                        End If

                    Case "long"
                        If chkStnLocnSeparate.Checked Then
                            MsgBox("Please specify this parameter from the station location editor in the bottom right part of the advanced options", MsgBoxStyle.Exclamation)
                        Else
                            st1txtColLong.Text = cmbSelectColumn.SelectedIndex + 1
                        End If

                    Case "year"
                        st1txtColYear.Text = cmbSelectColumn.SelectedIndex + 1
                    Case "01"
                        st1txtColDek01.Text = cmbSelectColumn.SelectedIndex + 1
                    Case "36"
                        st1txtColDek36.Text = cmbSelectColumn.SelectedIndex + 1

                End Select
                ' The dropdown is hidden after every handled pick, including the refused
                ' latitude/longitude case, so it never stays open over a field.
                cmbSelectColumn.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancelling hides this form and step 3, restores step 2b's title, labels and Previous button,
    ''' and resets step 3's title and Next caption to "Finish". It then clears this form.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
        BatchAssistStep2b.Label2.Text = "Select the time period you wanr to run the IRE for:"
        BatchAssistStep2b.Text = "Step 2: Batch Assistant"
        BatchAssistStep2b.Label1.Text = "Step 2"
        BatchAssistStep2b.cmdPrevious.Visible = True
        BatchAssistStep3.Hide()
        BatchAssistStep3.Text = "Step 3: Batch Assistant"
        BatchAssistStep3.cmdNext.Text = "Finish"
        BatchAssistStep2b.Hide()
        ' ValidateRFEonly also decides whether chkDIAGNOSTICOUTPUTS_CheckedChanged acts, so
        ' clearing it here re-enables that handler.
        BatchAssistStep2b.ValidateRFEonly = False
        clearform()
    End Sub

    ''' <summary>
    ''' Clicking a column text box forwards to its label handler, so the text box and the label open
    ''' the same dropdown under the same guards.
    ''' </summary>
    Private Sub st1txtColLong_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1txtColLong.Click
        st1LblColLon_Click(sender, New System.EventArgs())
    End Sub

    Private Sub st1txtColLat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1txtColLat.Click
        st1LblColLat_Click(sender, New System.EventArgs())
    End Sub


    Private Sub st1txtColID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1txtColID.Click
        st1LblColStnID_Click(sender, New System.EventArgs())
    End Sub

    Private Sub st1txtColDek36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1txtColDek36.Click
        st1LblColDek36_Click(sender, New System.EventArgs())
    End Sub

    Private Sub st1txtColDek01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1txtColDek01.Click
        st1LblColDek01_Click(sender, New System.EventArgs())
    End Sub

    Private Sub st1txtColYear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles st1txtColYear.Click
        st1LblColYear_Click(sender, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Toggling advanced options only changes the form width between 760 and 487, showing or hiding
    ''' controls laid out past the narrow width. No control state is changed.
    ''' </summary>
    Private Sub chkAdvancedOptions_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAdvancedOptions.CheckedChanged
        If chkAdvancedOptions.Checked = True Then
            Me.Width = 760
        Else
            Me.Width = 487
        End If
    End Sub

    ''' <summary>
    ''' A chosen extent is copied in only on OK. A raster extent without the 5% padding keeps 5
    ''' decimals; every other choice is rounded to 2. So 12.3456789 becomes 12.34568 or 12.35.
    ''' Math.Round rounds midpoints to even by default.
    ''' </summary>
    Private Sub btnFetchMapLimits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFetchMapLimits.Click
        Dim gform As New frmGetSpatialExtent
        If gform.ShowDialog = Windows.Forms.DialogResult.OK Then
            If gform.optRaster.Checked AndAlso Not gform.chkAdd5pct.Checked Then
                txtULX.Text = Math.Round(gform.ext_ULxGeo, 5)
                txtULY.Text = Math.Round(gform.ext_ULyGeo, 5)
                txtLRX.Text = Math.Round(gform.ext_LRxGeo, 5)
                txtLRY.Text = Math.Round(gform.ext_LRyGeo, 5)
            Else
                txtULX.Text = Math.Round(gform.ext_ULxGeo, 2)
                txtULY.Text = Math.Round(gform.ext_ULyGeo, 2)
                txtLRX.Text = Math.Round(gform.ext_LRxGeo, 2)
                txtLRY.Text = Math.Round(gform.ext_LRyGeo, 2)
            End If
        End If
        ' The modal dialog is disposed explicitly, because closing a form shown with ShowDialog
        ' does not release it.
        gform.Dispose()
    End Sub


    ''' <summary>
    ''' The folder browser starts from the output folder path with "\stats.csv" appended; on OK the
    ''' chosen folder path is stored in txtAllStatOutputs.
    ''' </summary>
    Private Sub cmdBrowseAllStatsOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseAllStatsOutput.Click
        FolderBrowserDialog1.ShowNewFolderButton = True
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text & "\stats.csv"

        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtAllStatOutputs.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub chkDIAGNOSTICOUTPUTS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDIAGNOSTICOUTPUTS.CheckedChanged
        ' In RFE-only validation mode the stats output controls keep their current visibility
        ' whatever the checkbox state.
        If BatchAssistStep2b.ValidateRFEonly Then Exit Sub
        If chkDIAGNOSTICOUTPUTS.Checked Then
            lblAllOutputStats.Visible = True
            txtAllStatOutputs.Visible = True
            cmdBrowseAllStatsOutput.Visible = True
        Else
            lblAllOutputStats.Visible = False
            txtAllStatOutputs.Visible = False
            cmdBrowseAllStatsOutput.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Finds the climate dataset whose name equals the combo text and copies its folder, prefix,
    ''' suffix, date format and missing value into the grid fields.
    ''' </summary>
    Private Sub cmdUseGeoCLIMIdataDettingsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUseGeoCLIMIdataDettingsr.Click
        Dim ThisClimateDataset As ClimateDataset
        Dim i As Integer
        ' The search starts at index 1, so element 0 of ClimateParamDatasetOptions is never
        ' matched. The first matching name wins.
        For i = 1 To WRSI.ClimateParamDatasetOptions.GetUpperBound(0)
            If cmbClimateDatasets.Text = WRSI.ClimateParamDatasetOptions(i).DatasetName Then

                ThisClimateDataset = WRSI.ClimateParamDatasetOptions(i)
                Exit For
            End If
        Next i

        ' The grid fields are filled only when the found entry has a DataDateFormat.
        If Not IsNothing(ThisClimateDataset.DataDateFormat) Then

            txtGridFolder.Text = ThisClimateDataset.DataFolder
            txtGridPrefix.Text = ThisClimateDataset.DataPrefix
            txtGridSuffix.Text = ThisClimateDataset.DataSuffix
            ' The date format is upper-cased before lookup in DateFormats. If it is not in the
            ' array, IndexOf returns -1 and the combo selection is cleared.
            cmbGridDateFormat.SelectedIndex = Array.IndexOf(DateFormats, ThisClimateDataset.DataDateFormat.ToUpper)
            txtGridMissingValFrom.Text = ThisClimateDataset.DataMissingFrom

        End If
    End Sub

    Private Sub txtGridFolder_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGridFolder.TextChanged
        Dim tmp As String = txtGridFolder.Text.ToLower
        If Not tmp.EndsWith("\") Then tmp += "\"
        If tmp = UserModelSettings.UserRegionSet.WRSIDataFolder.ToLower & "\ppt\" Then
        Else

        End If
    End Sub

    ''' <summary>
    ''' The same label and text field serve two roles: the path of a sample grid when ticked, or a
    ''' pixel size in degrees when not. The Browse button is shown only for the grid role.
    ''' </summary>
    Private Sub chkSampleGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSampleGrid.CheckedChanged
        If chkSampleGrid.Checked Then
            lblBackgroundOrPixelsize.Text = "Sample grid for output parameters"
            cmdBrowseBil.Visible = True

        Else
            lblBackgroundOrPixelsize.Text = "Pixel Size of output file (in degrees)"
            cmdBrowseBil.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Only the algorithm at index 0 uses the max effective distance and forced long-range value,
    ''' so their boxes and labels are shown only for that choice.
    ''' </summary>
    Private Sub cmbInt_Algorithm_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbInt_Algorithm.SelectedIndexChanged
        If cmbInt_Algorithm.SelectedIndex = 0 Then
            txtMaxeffectivedist.Visible = True
            txtForcedlongRangeValue.Visible = True
            lblMaxEffectiveDist.Visible = True
            lblForcedlongRangeValue.Visible = True
        Else
            txtMaxeffectivedist.Visible = False
            txtForcedlongRangeValue.Visible = False
            lblMaxEffectiveDist.Visible = False
            lblForcedlongRangeValue.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Only an existing file can be chosen. The .bil filter is offered first, with all files as the
    ''' alternative.
    ''' </summary>
    Private Sub cmdBrowseBil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseBil.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please specify a sample bil file"
        OpenFileDialog1.Filter = "BIL file (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtSampleGridFile.Text = OpenFileDialog1.FileName
        End If
    End Sub


    ''' <summary>
    ''' Ticking opens the station location editor at once through PerformClick. Unticking opens
    ''' nothing and leaves the stored location settings as they are.
    ''' </summary>
    Private Sub chkStnLocnSeparate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStnLocnSeparate.CheckedChanged
        If chkStnLocnSeparate.Checked Then

            btnShowStationLocationFile.PerformClick()

        End If
    End Sub

    ''' <summary>
    ''' Edits the separate station-location settings in a modal dialog. Nothing is stored unless the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub btnShowStationLocationFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowStationLocationFile.Click
        If chkStnLocnSeparate.Checked = True Then
            Dim sform As New frmStationLocationDefinition
            ' The dialog is prefilled only when LocnDataFile names an existing file; otherwise it
            ' opens with its own defaults, except the ignore-case box.
            If LocnDataFile <> "" AndAlso System.IO.File.Exists(LocnDataFile) Then
                sform.txtStationFolder.Text = LocnDataFile
                sform.txtMissingValue.Text = LocnMissingValue
                ' The delimiter is stored as a combo index, not as a character, so it relies on
                ' both combos listing delimiters in the same order.
                sform.cmbDelimiter.SelectedIndex = LocnDataDelimiter
                sform.txtNumHeaderLines.Text = LocnNumHdrLines
                sform.txtColID.Text = LocnStationID
                sform.txtColLat.Text = st1txtColLat.Text
                sform.txtColLong.Text = st1txtColLong.Text
            End If

            sform.chkIgnoreCase.Checked = LocnIgnoreLetterCase

            ' On OK the dialog's latitude and longitude columns are written back to this form's
            ' fields. This is why direct latitude/longitude picks are refused while the
            ' separate-location option is ticked.
            If sform.ShowDialog = Windows.Forms.DialogResult.OK Then
                LocnDataFile = sform.txtStationFolder.Text
                LocnMissingValue = sform.txtMissingValue.Text
                LocnDataDelimiter = sform.cmbDelimiter.SelectedIndex
                LocnNumHdrLines = sform.txtNumHeaderLines.Text
                LocnStationID = sform.txtColID.Text

                st1txtColLat.Text = sform.txtColLat.Text
                st1txtColLong.Text = sform.txtColLong.Text

            End If
            sform.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens the data format chooser with the radio for the current DailyStationDataFormat
    ''' preselected. On OK it stores the new arrangement and relabels the three reused column fields
    ''' on BatchAssistStep3.
    ''' </summary>
    Private Sub btnChangeDataFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeDataFormat.Click
        Dim selectDataFormat As New frmAlternativeStnDataFormats
        If DailyStationDataFormat = WRSI.DailyStationDataArrangement.DaysInCols Then
            selectDataFormat.rdoDaysInCols.Checked = True
        ElseIf DailyStationDataFormat = WRSI.DailyStationDataArrangement.StnsInCols_jday Then
            selectDataFormat.rdoStnsInCols_jday.Checked = True
        ElseIf DailyStationDataFormat = WRSI.DailyStationDataArrangement.StnsInCols2_comboDMY Then
            selectDataFormat.rdoStnsInCols2_comboDMY.Checked = True
        ElseIf DailyStationDataFormat = WRSI.DailyStationDataArrangement.StnsInCols_DMY Then
            selectDataFormat.rdoStnsInCols_DMY.Checked = True
        End If

        If selectDataFormat.ShowDialog = Windows.Forms.DialogResult.OK Then
            If selectDataFormat.rdoDaysInCols.Checked Then
                DailyStationDataFormat = WRSI.DailyStationDataArrangement.DaysInCols
                ' With days in columns, the Dek01 field holds the day-1 column and the Dek36 field
                ' the month column, while the ID field keeps the station ID.
                WRSI.BatchAssistStep3.st1LblColDek01.Text = "Column with Day 1 Data"
                WRSI.BatchAssistStep3.st1LblColDek36.Text = "Column with Month Data"
                WRSI.BatchAssistStep3.st1LblColStnID.Text = "Column with Station ID"
            ElseIf selectDataFormat.rdoStnsInCols_jday.Checked Then
                DailyStationDataFormat = WRSI.DailyStationDataArrangement.StnsInCols_jday
                ' With stations in columns, Dek01 and Dek36 mark the first and last station
                ' columns, and the ID field is reused for the date or day column, whose label
                ' differs per arrangement.
                WRSI.BatchAssistStep3.st1LblColDek01.Text = "First Column with Station Data"
                WRSI.BatchAssistStep3.st1LblColDek36.Text = "Last Column with Station Data"
                WRSI.BatchAssistStep3.st1LblColStnID.Text = "Column with Julian Day"
            ElseIf selectDataFormat.rdoStnsInCols2_comboDMY.Checked Then
                DailyStationDataFormat = WRSI.DailyStationDataArrangement.StnsInCols2_comboDMY
                WRSI.BatchAssistStep3.st1LblColDek01.Text = "First Column with Station Data"
                WRSI.BatchAssistStep3.st1LblColDek36.Text = "Last Column with Station Data"
                WRSI.BatchAssistStep3.st1LblColStnID.Text = "Column with D/M/Y Date"
            ElseIf selectDataFormat.rdoStnsInCols_DMY.Checked Then
                DailyStationDataFormat = WRSI.DailyStationDataArrangement.StnsInCols_DMY
                WRSI.BatchAssistStep3.st1LblColDek01.Text = "First Column with Station Data"
                WRSI.BatchAssistStep3.st1LblColDek36.Text = "Last Column with Station Data"
                WRSI.BatchAssistStep3.st1LblColStnID.Text = "Column with Day"
            End If
        End If

    End Sub

    ''' <summary>
    ''' The pixel-size text box is shown only while the checkbox is ticked.
    ''' </summary>
    Private Sub chkDefinePixelSize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefinePixelSize.CheckedChanged
        If chkDefinePixelSize.Checked = True Then
            txtDefinePixelSize.Visible = True

        Else
            txtDefinePixelSize.Visible = False
        End If
    End Sub

    Private Sub cmbOutputDateFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOutputDateFormat.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Choosing "regression" hides the interpolation algorithm and reuses the fuzz-factor and
    ''' max-ratio boxes for a minimum value and a minimum cross-validation distance. Any other
    ''' choice restores them.
    ''' </summary>
    Private Sub cmbCointerpType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCointerpType.SelectedIndexChanged

        If cmbCointerpType.SelectedItem = "regression" Then

            lblInterpStyle.Visible = False
            cmbInt_Algorithm.Visible = False
            lblFuzz_factor.Text = "Min Permissible Value"
            ' Every change of type overwrites these boxes with defaults: 0 and 30 for regression,
            ' 1 and 3 otherwise, so values typed earlier are lost.
            txtfuzz_factor.Text = "0"
            lblMaxRatio.Text = "Min CrossVal Dist"
            txtMaxRatio.Text = "30"
        Else
            lblInterpStyle.Visible = True
            cmbInt_Algorithm.Visible = True

            lblFuzz_factor.Text = "Fuzz Factor (Pixels)"
            txtfuzz_factor.Text = "1"
            lblMaxRatio.Text = "Max Ratio"
            txtMaxRatio.Text = "3"
        End If
    End Sub

    Private Sub GroupBoxOutputs_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBoxOutputs.Enter

    End Sub
End Class
