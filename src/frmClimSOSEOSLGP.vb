''' <summary>
''' Climatological start and end of season and length of growing period of a region, from
''' long-term average rainfall and PET (WRSI.CalcClimSOS_EOS_LGP). The averages come from the
''' default datasets or from the folders given here.
''' </summary>
Public Class frmClimSOSEOSLGP

    ''' <summary>
    ''' Fills the region list only when WRSI.readRegions succeeds, then shows the saved analysis
    ''' region. The output box gets the default output folder only if it is still empty, so any text
    ''' already in it is kept.
    ''' </summary>
    Private Sub frmClimSOSEOSLGP_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbRegion.Items.Clear()
        If WRSI.readRegions() Then
            For Each de As DictionaryEntry In WRSI.regionList
                cmbRegion.Items.Add(de.Key)
            Next
        End If
        cmbRegion.Text = WRSI.UserModelSettings.AnalysisRegion
        If txtOutputFolder.Text = "" Then txtOutputFolder.Text = WRSI.Settings4Outputs.OutputFolder
    End Sub

    ''' <summary>
    ''' The dialog opens at the box's current path. The box changes only when the user confirms with
    ''' OK, so cancelling leaves the text as it was.
    ''' </summary>
    Private Sub BrowseFolder(ByVal abox As TextBox)
        FolderBrowserDialog1.SelectedPath = abox.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then abox.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub btnBrowsePPT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePPT.Click
        BrowseFolder(txtPPTFolder)
    End Sub

    Private Sub btnBrowsePET_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowsePET.Click
        BrowseFolder(txtPETFolder)
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        BrowseFolder(txtOutputFolder)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only the region and output folder are required. The PPT and PET folders and the name
        ' parts are passed on as typed, even when empty.
        If cmbRegion.Text = "" Or txtOutputFolder.Text = "" Then
            MsgBox("Please select a region and an output folder.", MsgBoxStyle.Exclamation, "Climatological SOS, EOS and LGP")
            Exit Sub
        End If
        Dim outputfolder As String = txtOutputFolder.Text
        ' Adds a trailing backslash, so "C:\out" becomes "C:\out\".
        If Not outputfolder.EndsWith("\") Then outputfolder &= "\"
        ' Val reads the leading number and gives 0 for text that isn't numeric, so "10 days"
        ' becomes 10. CInt then rounds to even, so "2.5" becomes 2.
        WRSI.CalcClimSOS_EOS_LGP(WRSI.ReadARegion(cmbRegion.Text), txtPPTFolder.Text, txtPETFolder.Text, outputfolder,
                                 txtPPTPrefix.Text, txtPPTDateFormat.Text, txtPPTSuffix.Text,
                                 txtPETPrefix.Text, txtPETDateFormat.Text, txtPETSuffix.Text,
                                 CInt(Val(txtSmoothingWindow.Text)), chkUserDefinedData.Checked, Val(txtPETfactor.Text))
    End Sub

    ''' <summary>
    ''' Closes the form without saving any settings.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
