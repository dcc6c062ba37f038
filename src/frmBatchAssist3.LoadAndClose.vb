' Closing the form only hides it, so the same instance and its control values survive until it is
' shown again. Loading sets a default delimiter choice. While the first delimiter name is still
' empty, it also fills the delimiter arrays, sets the days-in-columns layout for daily station
' data, and swaps the column-position controls for the folder, prefix, suffix and date-format
' controls. Every load then syncs chkst1file with step 1's method choice and picks the
' precipitation dataset in the combo.
Partial Public Class frmBatchAssist3
    Inherits System.Windows.Forms.Form

    Private Sub frmBatchAssist3_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
        ' Cancelling after hiding keeps this instance alive, so reopening shows earlier entries
        ' instead of a blank form.
        e.Cancel = True
    End Sub
    Private Sub frmBatchWiz2b_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only an empty selection (-1) is reset; a choice kept from a previous showing stays.
        If st1cmbDelimiter.SelectedIndex = -1 Then
            st1cmbDelimiter.SelectedIndex = 0 'Initial setting (value 0 corresponds to the first item which is comma)
        End If
        ' Filling Delimiters(0) below makes later loads skip this block, so its visibility changes
        ' are not reapplied.
        If Delimiters(0) = "" Then
            DailyStationDataFormat = WRSI.DailyStationDataArrangement.DaysInCols
            ' Names and characters pair by index, so index 3 pairs the name "space" with " ".
            Delimiters(0) = """comma"""
            Delimiters(1) = """semicolon"""
            Delimiters(2) = """period"""
            Delimiters(3) = """space"""
            Delimiters(4) = """tab"""

            Delimiters2(0) = ","
            Delimiters2(1) = ";"
            Delimiters2(2) = "."
            Delimiters2(3) = " "
            Delimiters2(4) = vbTab

            st1Label18.Visible = False
            st1Label20.Visible = False
            st1LblColStnID.Visible = False
            st1LblColLon.Visible = False
            st1LblColLat.Visible = False
            st1LblColYear.Visible = False
            st1LblColDek01.Visible = False
            st1LblColDek36.Visible = False
            st1cmbDelimiter.Visible = False
            st1txtColDek01.Visible = False
            st1txtColDek36.Visible = False
            st1txtColID.Visible = False
            st1txtColLat.Visible = False
            st1txtColLong.Visible = False
            st1txtColYear.Visible = False
            st1txtNumHeaderLines.Visible = False

            lblStnFileOrFolder.Text = "Folder containing station data"
            Label6.Visible = True
            Label7.Visible = True
            Label8.Visible = True
            Label16.Visible = True
            txtStationPrefix.Visible = True
            txtStationSuffix.Visible = True
            cmbStationDateFormat.Visible = True
            lblStationLooksLike.Visible = True
            ' When only the RFE is validated, the all-stats output controls keep their current
            ' visibility.
            If WRSI.BatchAssistStep2b.ValidateRFEonly Then
                'Nothing to change here when only validating the RFE
            Else
                If chkDIAGNOSTICOUTPUTS.Checked Then
                    lblAllOutputStats.Visible = True
                    txtAllStatOutputs.Visible = True
                    cmdBrowseAllStatsOutput.Visible = True
                Else
                    lblAllOutputStats.Visible = False
                    txtAllStatOutputs.Visible = False
                    cmdBrowseAllStatsOutput.Visible = False
                End If
            End If
        End If

        ' Ticked for IDW interpolation or IRE calculation, cleared otherwise, on every load.
        If WRSI.BatchAssistStep1.optIDWinterpolation.Checked Or WRSI.BatchAssistStep1.optCalcIRE.Checked Then
            chkst1file.Checked = True
        Else
            chkst1file.Checked = False
        End If
        Dim selectedDataset As ClimateDataset = GetSelectedDataset(ClimateDataType.ppt)
        ' The text is set only when an item exactly matches the dataset name; otherwise the
        ' current text stays.
        If cmbClimateDatasets.Items.Count > 0 Then
            For Each cdsString As String In cmbClimateDatasets.Items
                If cdsString = selectedDataset.DatasetName Then
                    cmbClimateDatasets.Text = selectedDataset.DatasetName
                    Exit For
                End If
            Next
        End If
    End Sub
End Class
