' Checks the settings entered on this step of the batch assistant, builds a batch script as plain
' text and opens it in a new text editor. The click handler validates in order: grid inputs, then
' station inputs (a folder of station files or one multi-station file), then output and
' interpolation inputs. Any failure shows a message, focuses or opens the relevant control and
' exits before any text is built. Once every check passes, it writes a BEGIN/END section whose
' keywords depend on the mode chosen on the first step and on values read from the other step
' forms. The script goes into an unsaved editor shown as a modal dialog, and the form is cleared
' before and after that dialog.
Partial Public Class frmBatchAssist3
    Inherits System.Windows.Forms.Form

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click

        ' Accumulates the whole script. Every line added ends with vbCrLf, and nested keywords are
        ' indented by two spaces per level, so each append keeps the section layout readable in
        ' the editor.
        Dim strWholeBatchProcess As String = ""

        ''------------------
        '' test the required inputs from this window
        If BatchAssistStep1.optCalcIRE.Checked = True Or BatchAssistStep1.optValidateRFE.Checked = True Then
            ' Grid inputs are only required when computing IRE or validating RFE. Interpolation
            ' mode skips these checks and later omits the GRID lines too.
            If txtGridMissingValFrom.Text = "" Then
                MsgBox("Please specify the lower missing grid value", MsgBoxStyle.Exclamation, "Missing Information")
                txtGridMissingValFrom.Focus()
                Exit Sub
            End If

            If txtGridFolder.Text = "" Then
                MsgBox("Please specify the grid folder", MsgBoxStyle.Exclamation, "Missing Information")
                txtGridFolder.Focus()
                ' After the message, the browse dialog is opened at once so the user can pick the
                ' folder without a second click.
                cmdBrowseGridFolder.PerformClick()
                Exit Sub
            ElseIf Not System.IO.Directory.Exists(txtGridFolder.Text) Then
                MsgBox("Please specify a valid grid folder", MsgBoxStyle.Exclamation, "Missing Information")
                txtGridFolder.Focus()
                cmdBrowseGridFolder.PerformClick()
                Exit Sub
            End If

            If txtGridPrefix.Text = "" Then
                ' An empty prefix is allowed but must be confirmed. Answering Yes goes on with an
                ' empty prefix, and answering No returns the user to the box.
                Dim msg As Integer = MsgBox("Are You sure that the grid files have no prefix?", MsgBoxStyle.YesNo, "Missing Information")
                If msg = MsgBoxResult.No Then
                    txtGridPrefix.Focus()
                    Exit Sub
                End If
            End If

            If cmbGridDateFormat.SelectedIndex = -1 Then
                MsgBox("Please specify a date format for the grid files", MsgBoxStyle.Exclamation, "Missing Information")
                cmbGridDateFormat.Focus()
                ' Opens the combo's list so a format can be picked straight away. SelectedIndex is
                ' later used to index DateFormats, so -1 must not get past this point.
                cmbGridDateFormat.DroppedDown = True
                Exit Sub
            End If


            If txtGridSuffix.Text = "" Then
                MsgBox("Please specify the grid suffix (.ext) at the very least)", MsgBoxStyle.Exclamation, "Missing Information")
                txtGridSuffix.Focus()
                Exit Sub
            End If
        End If

        ' The checkbox switches between a folder of per-station files and a single multi-station
        ' file. In the second case txtStationFolder holds a file path, so it is tested with
        ' File.Exists instead of Directory.Exists.
        If chkst1file.Checked = False Then
            If txtStationFolder.Text = "" Then
                MsgBox("Please specify the folder with station files", MsgBoxStyle.Exclamation, "Missing Information")
                txtStationFolder.Focus()
                cmdBrowseStationFolder.PerformClick()
                Exit Sub
            ElseIf Not System.IO.Directory.Exists(txtStationFolder.Text) Then
                MsgBox("Please specify a valid station folder", MsgBoxStyle.Exclamation, "Missing Information")
                txtStationFolder.Focus()
                cmdBrowseStationFolder.PerformClick()
                Exit Sub
            End If

            If txtMissingValue.Text = "" Then
                MsgBox("Please specify the missing value for the stations", MsgBoxStyle.Exclamation, "Missing Information")
                txtMissingValue.Focus()
                Exit Sub
            End If

            If txtStationPrefix.Text = "" Then
                Dim msg As Integer = MsgBox("Are You sure that the station files have no prefix?", MsgBoxStyle.YesNo, "Missing Information")
                If msg = MsgBoxResult.No Then
                    txtStationPrefix.Focus()
                    Exit Sub
                End If
            End If

            If cmbStationDateFormat.SelectedIndex = -1 Then
                MsgBox("Please specify a date format for the station files", MsgBoxStyle.Exclamation, "Missing Information")
                cmbStationDateFormat.Focus()
                cmbStationDateFormat.DroppedDown = True
                Exit Sub
            End If

            If txtStationSuffix.Text = "" Then
                MsgBox("Please specify the station suffix (.ext at the very least)", MsgBoxStyle.Exclamation, "Missing Information")
                txtStationSuffix.Focus()
                Exit Sub
            End If
        Else
            'test specification of info for multistation file
            If txtStationFolder.Text = "" Then
                MsgBox("Please specify the station file with data", MsgBoxStyle.Exclamation, "Missing Information")
                txtStationFolder.Focus()
                cmdBrowseStationFolder.PerformClick()
                Exit Sub
            ElseIf Not System.IO.File.Exists(txtStationFolder.Text) Then
                MsgBox("Please specify a valid station file", MsgBoxStyle.Exclamation, "Missing Information")
                txtStationFolder.Focus()
                cmdBrowseStationFolder.PerformClick()
                Exit Sub
            End If

            'Missing Value
            If txtMissingValue.Text = "" Then
                MsgBox("Please specify the missing value for the stations", MsgBoxStyle.Exclamation, "Missing Information")
                txtMissingValue.Focus()
                Exit Sub
            End If
            'Num Header Lines
            If st1txtNumHeaderLines.Text = "" Then
                MsgBox("Please specify the number of Header Lines in the rainfall file", MsgBoxStyle.Exclamation, "Missing Information")
                st1txtNumHeaderLines.Focus()
                Exit Sub
            End If
            'Station ID Column
            If st1txtColID.Text = "" Then
                MsgBox("Please specify the Station ID column", MsgBoxStyle.Exclamation, "Missing Information")
                ' Reuses the label's click handler for that column instead of simply focusing the
                ' box. The same pattern is used for every column check below.
                st1LblColStnID_Click(sender, New System.EventArgs())
                Exit Sub
            End If
            'Latitude column
            If st1txtColLat.Text = "" Then
                MsgBox("Please specify the latitude column", MsgBoxStyle.Exclamation, "Missing Information")
                st1LblColLat_Click(sender, New System.EventArgs())
                Exit Sub
            End If
            'Longitude column
            If st1txtColLong.Text = "" Then
                MsgBox("Please specify the longitude column", MsgBoxStyle.Exclamation, "Missing Information")
                st1LblColLon_Click(sender, New System.EventArgs())
                Exit Sub
            End If
            'Year column
            If st1txtColYear.Text = "" Then
                MsgBox("Please specify the year column", MsgBoxStyle.Exclamation, "Missing Information")
                st1LblColYear_Click(sender, New System.EventArgs())
                Exit Sub
            End If
            ' SelectedIndex 0 is daily, 1 pentadal, 2 dekadal, and 3 or 4 monthly. The same two
            ' boxes, st1txtColDek01 and st1txtColDek36, hold the first and last column for each
            ' interval, and only the message text changes.
            If BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 0 Then
                If st1txtColDek01.Text = "" Then
                    MsgBox("Please specify the Day_1 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek01_Click(sender, New System.EventArgs())
                    Exit Sub
                End If

                If st1txtColDek36.Text = "" Then
                    MsgBox("Please specify the Day_31 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek36_Click(sender, New System.EventArgs())
                    Exit Sub
                End If
            ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 1 Then
                If st1txtColDek01.Text = "" Then
                    MsgBox("Please specify the Pentad_1 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek01_Click(sender, New System.EventArgs())
                    Exit Sub
                End If

                If st1txtColDek36.Text = "" Then
                    MsgBox("Please specify the Pentad_72 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek36_Click(sender, New System.EventArgs())
                    Exit Sub
                End If
            ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 2 Then
                If st1txtColDek01.Text = "" Then
                    MsgBox("Please specify the Dekad_1 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek01_Click(sender, New System.EventArgs())
                    Exit Sub
                End If

                If st1txtColDek36.Text = "" Then
                    MsgBox("Please specify the Dekad_36 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek36_Click(sender, New System.EventArgs())
                    Exit Sub
                End If
            ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 3 Or BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 4 Then
                If st1txtColDek01.Text = "" Then
                    MsgBox("Please specify the Month_1 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek01_Click(sender, New System.EventArgs())
                    Exit Sub
                End If

                If st1txtColDek36.Text = "" Then
                    MsgBox("Please specify the Month_12 column", MsgBoxStyle.Exclamation, "Missing Information")
                    st1LblColDek36_Click(sender, New System.EventArgs())
                    Exit Sub
                End If
            End If
        End If


        '----------------------------------------
        '' Step 1) Create the ire section
        If BatchAssistStep2b.ValidateRFEonly = True Then
            ' Validation-only runs are wrapped in a VALIDATERFE section. It is closed only in the
            ' Else branch of the ValidateRFEonly test further down.
            strWholeBatchProcess += "BEGIN VALIDATERFE" & vbCrLf
        End If

        ' Output and interpolation checks, and the opening of the section, apply only to
        ' interpolation or IRE modes.
        If BatchAssistStep1.optIDWinterpolation.Checked = True Or BatchAssistStep1.optCalcIRE.Checked = True Then

            ' When chkiregeoclim is checked, the user-defined output folder, prefix, date format
            ' and suffix are not required.
            If (chkiregeoclim.Checked = False) Then
                If txtOutputFolder.Text = "" Then
                    MsgBox("Please specify the output folder", MsgBoxStyle.Exclamation, "Missing Information")
                    txtOutputFolder.Focus()
                    cmdBrowseOutputFolder.PerformClick()
                    Exit Sub
                ElseIf Not System.IO.Directory.Exists(txtOutputFolder.Text) Then
                    MsgBox("Please specify a valid output folder", MsgBoxStyle.Exclamation, "Missing Information")
                    txtOutputFolder.Focus()
                    cmdBrowseOutputFolder.PerformClick()
                    Exit Sub
                End If

                If txtOutputPrefix.Text = "" Then
                    Dim msg As Integer = MsgBox("Are You sure that the output files have no prefix?", MsgBoxStyle.YesNo, "Missing Information")
                    If msg = MsgBoxResult.No Then
                        txtOutputPrefix.Focus()
                        Exit Sub
                    End If
                End If


                If cmbOutputDateFormat.SelectedIndex = -1 Then
                    MsgBox("Please specify a date format for the output files", MsgBoxStyle.Exclamation, "Missing Information")
                    cmbOutputDateFormat.Focus()
                    cmbOutputDateFormat.DroppedDown = True
                    Exit Sub
                End If


                If txtOutputSuffix.Text = "" Then
                    MsgBox("Please specify the output suffix (.ext) at the very least)", MsgBoxStyle.Exclamation, "Missing Information")
                    txtOutputSuffix.Focus()
                    Exit Sub
                End If

                ' The statistics file is only demanded when diagnostics are on and this is not a
                ' validation-only run.
                If BatchAssistStep2b.ValidateRFEonly = False Then
                    If chkDIAGNOSTICOUTPUTS.Checked = True Then
                        If txtAllStatOutputs.Text = "" Then
                            MsgBox("Please specify the output file for all statistics", MsgBoxStyle.Exclamation, "Missing Information")
                            txtAllStatOutputs.Focus()
                            cmdBrowseAllStatsOutput.PerformClick()
                            Exit Sub
                        End If
                    End If

                End If
            End If

            If BatchAssistStep1.optIDWinterpolation.Checked = True Then
                ' Only a value of zero, or an empty box, is stopped here. Other small values pass on.
                If Val(txtMinStns.Text) = 0 Then
                    MsgBox("The minimum number of stations cannot be less than 2. Please specify a larger number", MsgBoxStyle.Exclamation, "Missing Information")
                    txtMinStns.SelectAll()
                    txtMinStns.Focus()
                    Exit Sub
                End If

                ' The same text box serves two purposes: it holds a sample grid path when
                ' chkSampleGrid is checked, and a pixel size number otherwise.
                If chkSampleGrid.Checked = True Then
                    If txtSampleGridFile.Text = "" Then
                        MsgBox("Please specify the sample grid that has the same parameters as the outputs will have", MsgBoxStyle.Exclamation, "Missing Information")
                        txtSampleGridFile.Focus()
                        cmdBrowseBil.PerformClick()
                        Exit Sub
                    ElseIf Not System.IO.File.Exists(txtSampleGridFile.Text) Then
                        MsgBox("Please specify an existing sample grid file", MsgBoxStyle.Exclamation, "Missing Information")
                        txtSampleGridFile.Focus()
                        cmdBrowseBil.PerformClick()
                        Exit Sub
                    End If
                Else
                    'test whether the value is a number
                    If txtSampleGridFile.Text = "" Then
                        MsgBox("Please specify the output pixel size", MsgBoxStyle.Exclamation, "Missing Information")
                        txtSampleGridFile.Focus()
                        Exit Sub
                    Else
                        Try
                            ' The conversion only tests that the text parses. For example, "0.05"
                            ' passes, while "abc" throws and is reported. The parsed value itself
                            ' is not used.
                            Dim isnum As Double = CDbl(txtSampleGridFile.Text)
                        Catch ex As Exception
                            MsgBox("Please specify the a valid pixel size", MsgBoxStyle.Exclamation, "Missing Information")
                            txtSampleGridFile.SelectAll()
                            txtSampleGridFile.Focus()
                            Exit Sub
                        End Try
                    End If
                End If
            End If

            'Start the section
            If BatchAssistStep1.optCalcIRE.Checked = True Then
                ' Chooses the opening keyword. It must match the closing keyword chosen by the
                ' same tests near the end of the handler.
                If BatchAssistStep3.chkiregeoclim.Checked = True Then
                    strWholeBatchProcess += "BEGIN iregeoclim" & vbCrLf
                Else
                    strWholeBatchProcess += "BEGIN IRE" & vbCrLf
                End If
            ElseIf BatchAssistStep1.optIDWinterpolation.Checked = True Then
                strWholeBatchProcess += "BEGIN INTERPOLATE" & vbCrLf
            End If


        End If

        ''-------------------------------------
        ''Step 2 : MultistationFile
        If BatchAssistStep3.chkst1file.Checked = True Then
            'The station file
            strWholeBatchProcess += "  MULTISTATIONFILE " & ControlChars.Quote & BatchAssistStep3.txtStationFolder.Text & ControlChars.Quote & vbCrLf


            'Now add the details
            strWholeBatchProcess += "  BEGIN FILEDETAILS" & vbCrLf
            strWholeBatchProcess += "    DELIMITER " & Delimiters(BatchAssistStep3.st1cmbDelimiter.SelectedIndex) & vbCrLf
            strWholeBatchProcess += "    MISSINGVAL " & BatchAssistStep3.txtMissingValue.Text & vbCrLf
            strWholeBatchProcess += "    NUMHDRLINES " & BatchAssistStep3.st1txtNumHeaderLines.Text & vbCrLf
            strWholeBatchProcess += "    LONGCOL " & BatchAssistStep3.st1txtColLong.Text & vbCrLf
            strWholeBatchProcess += "    LATCOL " & BatchAssistStep3.st1txtColLat.Text & vbCrLf
            strWholeBatchProcess += "    YEARCOL " & BatchAssistStep3.st1txtColYear.Text & vbCrLf
            ' StationFileColHeaderRow and DailyStationDataFormat are read here but not set in this
            ' handler, so they must already hold the layout chosen elsewhere.
            strWholeBatchProcess += "    HEADERROW " & StationFileColHeaderRow & vbCrLf
            'What do the columns represent?
            If DailyStationDataFormat = DailyStationDataArrangement.DaysInCols Then
                strWholeBatchProcess += "    STNIDCOL " & BatchAssistStep3.st1txtColID.Text & vbCrLf

            ElseIf DailyStationDataFormat = DailyStationDataArrangement.StnsInCols_jday Then
                strWholeBatchProcess += "    JDAYCOL " & BatchAssistStep3.st1txtColID.Text & vbCrLf

            ElseIf DailyStationDataFormat = DailyStationDataArrangement.StnsInCols2_comboDMY Then

                strWholeBatchProcess += "    DMYDATECOL " & BatchAssistStep3.st1txtColID.Text & vbCrLf

            End If

            'time interval
            If BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 0 Then
                If DailyStationDataFormat = DailyStationDataArrangement.DaysInCols Then
                    ' With days in columns, only the day-1 column is entered and the day-31 column
                    ' is derived by adding 30. For example, a start of 5 writes "DAY01TO31COLS 5
                    ' 35". The second box is written as MONTHCOL instead, and CInt requires the
                    ' first box to hold a number.
                    strWholeBatchProcess += "    DAY01TO31COLS " & BatchAssistStep3.st1txtColDek01.Text & " " & CInt(BatchAssistStep3.st1txtColDek01.Text) + 30 & vbCrLf
                    strWholeBatchProcess += "    MONTHCOL " & BatchAssistStep3.st1txtColDek36.Text & vbCrLf
                ElseIf DailyStationDataFormat = DailyStationDataArrangement.StnsInCols_jday Then
                    ' When stations are in columns, the two boxes give the first and last station
                    ' column.
                    strWholeBatchProcess += "    STNCOLSRANGE " & BatchAssistStep3.st1txtColDek01.Text & " " & BatchAssistStep3.st1txtColDek36.Text & vbCrLf
                ElseIf DailyStationDataFormat = DailyStationDataArrangement.StnsInCols2_comboDMY Then
                    strWholeBatchProcess += "    STNCOLSRANGE " & BatchAssistStep3.st1txtColDek01.Text & " " & BatchAssistStep3.st1txtColDek36.Text & vbCrLf
                ElseIf DailyStationDataFormat = DailyStationDataArrangement.StnsInCols_DMY Then

                End If
            ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 1 Then
                strWholeBatchProcess += "    PENTAD01TO72COLS " & BatchAssistStep3.st1txtColDek01.Text & " " & BatchAssistStep3.st1txtColDek36.Text & vbCrLf
            ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 2 Then
                strWholeBatchProcess += "    DEK01TO36COLS " & BatchAssistStep3.st1txtColDek01.Text & " " & BatchAssistStep3.st1txtColDek36.Text & vbCrLf
            ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 3 Or BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 4 Then
                strWholeBatchProcess += "    MONTH01TO12COLS " & BatchAssistStep3.st1txtColDek01.Text & " " & BatchAssistStep3.st1txtColDek36.Text & vbCrLf
            End If

            'Separate locations file
            If chkStnLocnSeparate.Checked = True Then
                strWholeBatchProcess += "    STNLOCNFILE " & ControlChars.Quote & BatchAssistStep3.LocnDataFile & ControlChars.Quote & vbCrLf
                strWholeBatchProcess += "    STNLOCNDELIMITER " & Delimiters(BatchAssistStep3.LocnDataDelimiter) & vbCrLf
                strWholeBatchProcess += "    STNLOCNMISSINGVAL " & BatchAssistStep3.LocnMissingValue & vbCrLf
                strWholeBatchProcess += "    STNLOCNNUMHDRLINES " & BatchAssistStep3.LocnNumHdrLines & vbCrLf
                strWholeBatchProcess += "    STNLOCNIDCOL " & BatchAssistStep3.LocnStationID & vbCrLf
                strWholeBatchProcess += "    STNLOCNIGNORECASE " & BatchAssistStep3.LocnIgnoreLetterCase & vbCrLf
            End If

            strWholeBatchProcess += "  END FILEDETAILS" & vbCrLf


        Else
            ' A trailing backslash is appended so the folder can be joined with file names. For
            ' example, "C:\data" becomes "C:\data\", while "C:\data\" is left unchanged.
            Dim stationfolder As String = txtStationFolder.Text
            If Not stationfolder.EndsWith("\") Then
                stationfolder += "\"
            End If

            strWholeBatchProcess += "  STATIONFOLDER " & ControlChars.Quote & stationfolder & ControlChars.Quote & vbCrLf
            strWholeBatchProcess += "  STATIONPREFIX " & BatchAssistStep3.txtStationPrefix.Text & vbCrLf
            strWholeBatchProcess += "  STATIONDATEFORMAT " & DateFormats(BatchAssistStep3.cmbStationDateFormat.SelectedIndex) & vbCrLf
            strWholeBatchProcess += "  STATIONSUFFIX " & BatchAssistStep3.txtStationSuffix.Text & vbCrLf

        End If
        ' The grid folder is normalised in every mode, but it is only written when not
        ' interpolating.
        Dim gridfolder As String = txtGridFolder.Text
        If Not gridfolder.EndsWith("\") Then
            gridfolder += "\"
        End If

        If BatchAssistStep1.optIDWinterpolation.Checked = False Then
            strWholeBatchProcess += "  GRIDFOLDER " & ControlChars.Quote & gridfolder & ControlChars.Quote & vbCrLf
            strWholeBatchProcess += "  GRIDPREFIX " & BatchAssistStep3.txtGridPrefix.Text & vbCrLf
            strWholeBatchProcess += "  GRIDDATEFORMAT " & DateFormats(BatchAssistStep3.cmbGridDateFormat.SelectedIndex) & vbCrLf
            strWholeBatchProcess += "  GRIDSUFFIX " & BatchAssistStep3.txtGridSuffix.Text & vbCrLf
        End If

        ' This line is written in every mode as a range of the one value: the station missing
        ' value when interpolating, the grid missing value otherwise.
        Dim missingvalue As String = If(BatchAssistStep1.optIDWinterpolation.Checked, BatchAssistStep3.txtMissingValue.Text, BatchAssistStep3.txtGridMissingValFrom.Text)
        strWholeBatchProcess += "  MISSINGVALUERANGE " & missingvalue & " " & missingvalue & vbCrLf

        ' The date bracket is built as year/month/period from the selected items on the time-step
        ' form. If a combo has no selection, that part of the bracket is left empty.
        strWholeBatchProcess += "  DATEBRACKET FROM " & BatchAssistStep2b.cmbYearFrom.SelectedItem & "/" & BatchAssistStep2b.cmbMonthFrom.SelectedItem & "/" & BatchAssistStep2b.cmbDekadFrom.SelectedItem & " TO " & BatchAssistStep2b.cmbYearTo.SelectedItem & "/" & BatchAssistStep2b.cmbMonthTo.SelectedItem & "/" & BatchAssistStep2b.cmbDekadTo.SelectedItem & vbCrLf


        ' The statistics file line is written whenever the box has text, even if diagnostics are
        ' switched off.
        If txtAllStatOutputs.Text <> "" Then
            strWholeBatchProcess += "  OUTPUTSTATSFILE " & ControlChars.Quote & BatchAssistStep3.txtAllStatOutputs.Text & ControlChars.Quote & vbCrLf
        End If


        ' Everything from here to the matching Else is skipped in validation-only runs. Those runs
        ' get only the station, grid, missing value, date and statistics lines.
        If BatchAssistStep2b.ValidateRFEonly = False Then
            ' Concatenating the Boolean writes the text "True" or "False".
            strWholeBatchProcess += "  DIAGNOSTICOUTPUTS " & BatchAssistStep3.chkDIAGNOSTICOUTPUTS.Checked & vbCrLf

            If BatchAssistStep3.chkiregeoclim.Checked = False Then
                Dim outputfolder As String = txtOutputFolder.Text
                If Not outputfolder.EndsWith("\") Then
                    outputfolder += "\"
                End If

                strWholeBatchProcess += "  OUTPUTFOLDER " & ControlChars.Quote & outputfolder & ControlChars.Quote & vbCrLf
                strWholeBatchProcess += "  OUTPUTPREFIX " & BatchAssistStep3.txtOutputPrefix.Text & vbCrLf
                strWholeBatchProcess += "  OUTPUTDATEFORMAT " & DateFormats(BatchAssistStep3.cmbOutputDateFormat.SelectedIndex) & vbCrLf
                strWholeBatchProcess += "  OUTPUTSUFFIX " & BatchAssistStep3.txtOutputSuffix.Text & vbCrLf

            End If

            ' In interpolation mode, a checked sample grid writes its quoted path, and otherwise
            ' the same box is written as the output pixel size.
            If BatchAssistStep1.optIDWinterpolation.Checked = True Then
                If BatchAssistStep3.chkSampleGrid.Checked = True Then
                    strWholeBatchProcess += "  OUTSAMPLEGRID " & ControlChars.Quote & BatchAssistStep3.txtSampleGridFile.Text & ControlChars.Quote & vbCrLf
                Else
                    strWholeBatchProcess += "  OUTPIXELSIZE " & BatchAssistStep3.txtSampleGridFile.Text & vbCrLf
                End If

                ' With chkiregeoclim checked, the output location, date format, prefix and suffix
                ' are fixed by the time interval instead of taken from the form. Interval 4
                ' matches none of these branches, so it gets no OUTPUTFOLDER or OUTPUTDATEFORMAT
                ' here.
                If BatchAssistStep3.chkiregeoclim.Checked = True Then
                    If BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 0 Then 'daily
                        strWholeBatchProcess += "  OUTPUTFOLDER " & ControlChars.Quote & UserModelSettings.UserRegionSet.WRSIDataFolder & "\Daily\PPT\" & ControlChars.Quote & vbCrLf
                        strWholeBatchProcess += "  OUTPUTDATEFORMAT YYYYMMDD" & vbCrLf
                    ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 3 Then   'monthly
                        ' The data directory is cut by 16 characters before "output\" is appended,
                        ' so it must be at least 16 characters long or Substring throws.
                        strWholeBatchProcess += "  OUTPUTFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory.Substring(0, ProgramApplicationDataDirectory.Length - 16) & "output\" & ControlChars.Quote & vbCrLf
                        strWholeBatchProcess += "  OUTPUTDATEFORMAT YYYYEK" & vbCrLf
                    ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 2 Then 'dekadal
                        strWholeBatchProcess += "  OUTPUTFOLDER " & ControlChars.Quote & UserModelSettings.UserRegionSet.WRSIDataFolder & "\PPT\" & ControlChars.Quote & vbCrLf
                        strWholeBatchProcess += "  OUTPUTDATEFORMAT YYYYEK" & vbCrLf
                    ElseIf BatchAssistStep2b.cmbTimeInterval.SelectedIndex = 1 Then 'Pentadal
                        strWholeBatchProcess += "  OUTPUTFOLDER " & ControlChars.Quote & UserModelSettings.UserRegionSet.WRSIDataFolder & "\Pentadal\PPT\" & ControlChars.Quote & vbCrLf
                        strWholeBatchProcess += "  OUTPUTDATEFORMAT YYYYPT" & vbCrLf
                    End If


                    ' The fixed prefix and suffix are written for every interval, including ones
                    ' that matched no folder branch above.
                    strWholeBatchProcess += "  OUTPUTPREFIX ppt" & vbCrLf
                    strWholeBatchProcess += "  OUTPUTSUFFIX .bil" & vbCrLf
                End If

            End If

            ' Each advanced option is written only if its box is non-empty and parses. A failed
            ' parse silently leaves the keyword out, and the raw text, not the parsed value, is
            ' written. For example, "2.5" gives "WEIGHTPOWER 2.5", while "abc" gives no line at
            ' all.
            If chkAdvancedOptions.Checked = True Then
                If txtpow_wt.Text <> "" Then
                    Try
                        Dim powerw As Double = CDbl(txtpow_wt.Text)
                        strWholeBatchProcess += "  WEIGHTPOWER " & txtpow_wt.Text & vbCrLf
                    Catch ex As Exception
                    End Try
                End If

                If txtMinStns.Text <> "" Then
                    Try
                        ' CInt accepts non-integer text such as "3.6" by rounding it, so that text
                        ' still passes and is written exactly as typed.
                        Dim minstns As Integer = CInt(txtMinStns.Text)
                        strWholeBatchProcess += "  MINSTNS " & txtMinStns.Text & vbCrLf
                    Catch ex As Exception
                    End Try
                End If

                If txtMaxStns.Text <> "" Then
                    Try
                        Dim maxstns As Integer = CInt(txtMaxStns.Text)
                        strWholeBatchProcess += "  MAXSTNS " & txtMaxStns.Text & vbCrLf
                    Catch ex As Exception
                    End Try
                End If

                If txtMaxDist.Text <> "" Then
                    Try
                        Dim maxdist As Double = CDbl(txtMaxDist.Text)
                        strWholeBatchProcess += "  SEARCHRADIUS " & txtMaxDist.Text & vbCrLf
                    Catch ex As Exception
                    End Try
                End If

                ' For the regression type, the fuzz factor and max ratio boxes are reused and
                ' written as MINPERMISSIBLEVALUE and MINCROSSVALDIST instead of FUZZFACTOR and
                ' MAXRATIO.
                If cmbCointerpType.SelectedItem <> "regression" Then
                    '' 18/09/2012 this part only applies to types that are not regression
                    If txtfuzz_factor.Text <> "" Then
                        Try
                            Dim fuzzyfactor As Double = CDbl(txtfuzz_factor.Text)

                            strWholeBatchProcess += "  FUZZFACTOR " & txtfuzz_factor.Text & vbCrLf
                        Catch ex As Exception

                        End Try

                    End If

                    ' Max ratio (or its regression equivalent) is only written in IRE mode, even
                    ' when the box is filled.
                    If txtMaxRatio.Text <> "" And BatchAssistStep1.optCalcIRE.Checked = True Then

                        Try
                            Dim maxratio As Double = CDbl(txtMaxRatio.Text)

                            strWholeBatchProcess += "  MAXRATIO " & txtMaxRatio.Text & vbCrLf
                        Catch ex As Exception

                        End Try
                    End If
                Else
                    If txtfuzz_factor.Text <> "" Then

                        Try
                            Dim fuzzyfactor As Double = CDbl(txtfuzz_factor.Text)

                            strWholeBatchProcess += "  MINPERMISSIBLEVALUE " & txtfuzz_factor.Text & vbCrLf
                        Catch ex As Exception

                        End Try

                    End If

                    If txtMaxRatio.Text <> "" And BatchAssistStep1.optCalcIRE.Checked = True Then

                        Try
                            Dim maxratio As Double = CDbl(txtMaxRatio.Text)

                            strWholeBatchProcess += "  MINCROSSVALDIST " & txtMaxRatio.Text & vbCrLf
                        Catch ex As Exception

                        End Try
                    End If
                End If

                ' The co-interpolation type is written only if a type is selected and the fuzz
                ' factor box also parses as a number. An empty fuzz factor box therefore drops
                ' this line.
                If cmbCointerpType.SelectedIndex <> -1 Then
                    Try
                        Dim fuzzy333 As Double = CDbl(txtfuzz_factor.Text)
                        strWholeBatchProcess += "  COINTERPOLATIONTYPE " & cmbCointerpType.SelectedItem & vbCrLf

                    Catch ex As Exception

                    End Try

                End If

                If txtMaxeffectivedist.Text <> "" Then
                    Try
                        Dim maxeffectivedist As Double = CDbl(txtMaxeffectivedist.Text)
                        strWholeBatchProcess += "  MAXEFFECTIVEDIST " & txtMaxeffectivedist.Text & vbCrLf
                    Catch ex As Exception
                    End Try
                End If

                If txtForcedlongRangeValue.Text <> "" Then
                    Try
                        Dim longRange As Double = CDbl(txtForcedlongRangeValue.Text)
                        strWholeBatchProcess += "  FORCEDLONGRANGEVAL " & txtForcedlongRangeValue.Text & vbCrLf
                    Catch ex As Exception
                    End Try
                End If

                ''add the other parameters
                If cmbInt_Algorithm.SelectedIndex <> -1 Then
                    ' Maps the displayed algorithm name to the script token. Any item other than
                    ' these two writes nothing.
                    If cmbInt_Algorithm.SelectedItem = "Simple" Then
                        strWholeBatchProcess += "  INTERPOLATIONALGORITHM idw_s " & vbCrLf
                    ElseIf cmbInt_Algorithm.SelectedItem = "Ordinary" Then
                        strWholeBatchProcess += "  INTERPOLATIONALGORITHM idw_o " & vbCrLf
                    End If


                End If

                ''' 24 October 2012 pixel size for an rfe file
                If chkDefinePixelSize.Checked = True And BatchAssistStep1.optCalcIRE.Checked = True Then
                    ' The pixel size text is written unvalidated whenever the box is checked in
                    ' IRE mode.
                    Try

                        Dim pixelsize2 As String = "  OUTPIXELSIZE " & BatchAssistStep3.txtDefinePixelSize.Text & vbCrLf
                        strWholeBatchProcess += pixelsize2
                    Catch ex As Exception

                    End Try
                End If


                ''user defined upper left and lower right coordinates
                If txtULX.Text <> "" And txtULY.Text <> "" And txtLRX.Text <> "" And txtLRY.Text <> "" Then
                    Dim ulxnum As Double

                    Try
                        ulxnum = CDbl(txtULX.Text)
                        ulxnum = CDbl(txtULY.Text)
                        ulxnum = CDbl(txtLRX.Text)
                        ulxnum = CDbl(txtLRY.Text)

                        ''if ULX> LRX, change contents
                        If CDbl(txtULX.Text) > CDbl(txtLRX.Text) Then
                            Dim ulx2 As String = txtULX.Text
                            txtULX.Text = txtLRX.Text
                            txtLRX.Text = ulx2
                        End If

                        If CDbl(txtULY.Text) < CDbl(txtLRY.Text) Then
                            Dim uly2 As String = txtULY.Text
                            txtULY.Text = txtLRY.Text
                            txtLRY.Text = uly2
                        End If


                        ' After the swaps this only rejects equal coordinates. For example, ULX 20
                        ' with LRX 20 writes no corner lines.
                        If CDbl(txtULX.Text) < CDbl(txtLRX.Text) And CDbl(txtLRY.Text) < CDbl(txtULY.Text) Then
                            strWholeBatchProcess += "  UPPERLEFT_XY " & txtULX.Text & " " & txtULY.Text & vbCrLf
                            strWholeBatchProcess += "  LOWERRIGHT_XY " & txtLRX.Text & " " & txtLRY.Text & vbCrLf
                        End If
                    Catch ex As Exception

                    End Try
                End If

                ''Options for IRE
                If BatchAssistStep1.optCalcIRE.Checked = True Then
                End If

            End If

            ' Closes the section with the keyword matching the one written when the section was
            ' opened.
            If BatchAssistStep1.optCalcIRE.Checked = True Then
                If BatchAssistStep3.chkiregeoclim.Checked = True Then
                    strWholeBatchProcess += "END iregeoclim" & vbCrLf
                Else
                    strWholeBatchProcess += "END IRE" & vbCrLf
                End If
            ElseIf BatchAssistStep1.optIDWinterpolation.Checked = True Then
                strWholeBatchProcess += "END INTERPOLATE" & vbCrLf
            End If

            BatchAssistStep3.Hide()
        Else

            ' Closes the validation-only section and hides the earlier step form as well, since
            ' this path does not return through it.
            strWholeBatchProcess += "END VALIDATERFE" & vbCrLf

            BatchAssistStep3.Hide()
            BatchAssistStep2b.Hide()

        End If

        '17 July 2012
        ''call this batch via the text editor
        Me.Hide()
        clearform()

        Dim txteditor As frmTextEditor = New frmTextEditor

        txteditor.RichTextBox1.Font = New System.Drawing.Font("Courier New", 10)

        ' An empty file name with UnsavedChanges set makes the editor treat the script as a new,
        ' unsaved document.
        txteditor.currentFile = ""
        txteditor.Text = "GeoCLIM Batch Text Editor - " & "Untitled"
        txteditor.UnsavedChanges = True

        txteditor.RichTextBox1.Text = strWholeBatchProcess
        ' ExitAfterRun is pre-checked, and the main form is passed as the caller so the editor has
        ' a form to return to.
        txteditor.ExitAfterRunToolStripMenuItem.Checked = True
        txteditor.callingForm = mainform

        ' ShowDialog blocks until the editor is closed, and only then does the second clearform
        ' run.
        txteditor.ShowDialog()
        ''next: clear the batch assist form

        clearform()

    End Sub


End Class
