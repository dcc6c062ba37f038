''' <summary>
''' Reprojects WinDisp images onto a region's geographic grid as .bil files
''' (WindispFuncs.ImportRFEFromWindisp); each output keeps the image's name.
''' </summary>
Public Class frmReprojection

    ''' <summary>
    ''' The combo is refilled on each load. If readRegions fails, the list stays empty, but the
    ''' saved analysis region is still put in the text.
    ''' </summary>
    Private Sub frmReprojection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmbRegion.Items.Clear()
        If WRSI.readRegions() Then
            For Each de As DictionaryEntry In WRSI.regionList
                cmbRegion.Items.Add(de.Key)
            Next
        End If
        cmbRegion.Text = WRSI.UserModelSettings.AnalysisRegion
    End Sub

    Private Sub btnAddFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddFiles.Click
        OpenFileDialog1.Filter = "WinDisp images (*.img)|*.img|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = True
        ' AddRange appends, so a file added twice is also processed twice.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then lstFiles.Items.AddRange(OpenFileDialog1.FileNames)
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        lstFiles.Items.Clear()
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If lstFiles.Items.Count = 0 Or cmbRegion.Text = "" Or txtOutputFolder.Text = "" Then
            MsgBox("Please add the images, and select the region and the output folder.", MsgBoxStyle.Exclamation, "Reproject Grids")
            Exit Sub
        End If
        Dim outfolder As String = txtOutputFolder.Text
        ' The output path is built by string concatenation, so a separator must end the folder.
        If Not outfolder.EndsWith("\") Then outfolder &= "\"
        Dim done As Integer = 0
        For Each afile As String In lstFiles.Items
            ' D:\in\rfe2010011.img becomes outfolder\rfe2010011.bil. A False result only lowers
            ' the count, and the loop goes on.
            If WindispFuncs.ImportRFEFromWindisp(afile, outfolder & IO.Path.GetFileNameWithoutExtension(afile) & ".bil", cmbRegion.Text) Then done += 1
        Next
        ' For example, "3 of 4 image(s) reprojected".
        lblStatus.Text = done & " of " & lstFiles.Items.Count & " image(s) reprojected"
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
