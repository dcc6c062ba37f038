' Handles two parts of the batch wizard's third step: stepping back to step 2b, and reacting to
' option check boxes. Going back swaps which step form is shown and calls clearform. Ticking
' chkiregeoclim fills the output fields from the currently selected precipitation dataset. Ticking
' chkst1file switches station input between a folder of per-station files and one combined file,
' swapping which input fields are shown.
Partial Public Class frmBatchAssist3
    Inherits System.Windows.Forms.Form

#Region "Reset"

#Region "Navigation controls"
    ''' <summary>
    ''' Hides the step-3 form and puts step 2b in front of the main form so the previous step
    ''' becomes visible, then calls clearform on this form.
    ''' </summary>
    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        BatchAssistStep3.Hide()
        BatchAssistStep2b.Show()
        BatchAssistStep2b.BringToFront()
        mainform.SendToBack()
        clearform()
    End Sub
#End Region

#End Region

#Region "Check boxes and Options"
    ''' <summary>
    ''' Only the checked state acts; unticking does nothing, so the copied values stay in the
    ''' fields. The dataset read is the one selected for ppt, whichever other data types are in use.
    ''' </summary>
    Private Sub chkiregeoclim_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkiregeoclim.CheckedChanged
        If chkiregeoclim.Checked = True Then
            Dim currentDataset As ClimateDataset
            currentDataset = GetSelectedDataset(ClimateDataType.ppt)
            'Code to find the details of the currently set dataset - in order to select these as defaults in file conversion step 2
            txtOutputFolder.Text = currentDataset.DataFolder
            ' The stats file sits in the dataset folder, so folder C:\data gives
            ' C:\data\stats.csv.
            txtAllStatOutputs.Text = currentDataset.DataFolder & "\stats.csv"
            txtOutputPrefix.Text = currentDataset.DataPrefix
            txtOutputSuffix.Text = currentDataset.DataSuffix
            ' Selects the first DateFormats entry equal to the dataset's date format, on the
            ' BatchAssistStep3 instance's combo box; if no entry matches, the combo box keeps its
            ' current selection.
            For i As Integer = 0 To DateFormats.GetUpperBound(0)
                If currentDataset.DataDateFormat = DateFormats(i) Then
                    BatchAssistStep3.cmbOutputDateFormat.SelectedIndex = i
                    Exit For
                End If
            Next
        Else
        End If
    End Sub

    ''' <summary>
    ''' Each branch sets every control the other one sets, to the opposite value, so the form never
    ''' shows a mix of single-file and folder fields.
    ''' </summary>
    Private Sub chkst1file_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkst1file.CheckedChanged
        ' Single-file mode: column positions, delimiter, header-line count and station-location
        ' options appear, while the per-file prefix, suffix and date format are hidden.
        If chkst1file.Checked = True Then
            st1Label18.Visible = True
            st1Label20.Visible = True
            st1LblColStnID.Visible = True
            st1LblColLon.Visible = True
            st1LblColLat.Visible = True
            st1LblColYear.Visible = True
            st1LblColDek01.Visible = True
            st1LblColDek36.Visible = True
            st1cmbDelimiter.Visible = True
            st1txtColDek01.Visible = True
            st1txtColDek36.Visible = True
            st1txtColID.Visible = True
            st1txtColLat.Visible = True
            st1txtColLong.Visible = True
            st1txtColYear.Visible = True
            st1txtNumHeaderLines.Visible = True
            chkStnLocnSeparate.Visible = True
            btnShowStationLocationFile.Visible = True
            lblStnFileOrFolder.Text = "File with all station data"
            Label6.Visible = False
            Label7.Visible = False
            Label8.Visible = False
            Label16.Visible = False
            txtStationPrefix.Visible = False
            txtStationSuffix.Visible = False
            cmbStationDateFormat.Visible = False
            lblStationLooksLike.Visible = False

        Else
            ' Folder mode: column settings are hidden and the per-file naming fields (prefix,
            ' suffix, date format, example label) are shown again.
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
            chkStnLocnSeparate.Visible = False
            btnShowStationLocationFile.Visible = False
            lblStnFileOrFolder.Text = "Folder containing station data"
            Label6.Visible = True
            Label7.Visible = True
            Label8.Visible = True
            Label16.Visible = True
            txtStationPrefix.Visible = True
            txtStationSuffix.Visible = True
            cmbStationDateFormat.Visible = True
            lblStationLooksLike.Visible = True
        End If
    End Sub


#End Region

End Class
