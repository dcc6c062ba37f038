''' <summary>
''' Smooths a grid with a moving-window mean (gisfunctions.Filter.LowPassFilter).
''' </summary>
Public Class frmFilterLowPass

    Private Sub btnBrowseInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseInput.Click
        OpenFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        ' Only .bil grids are offered here, as in the output chooser below.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtInputFile.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        SaveFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutputFile.Text = SaveFileDialog1.FileName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Val reads the leading number of the text and gives 0 for blank or non-numeric text, so
        ' such a window size fails this check; "0.5" fails too, while "1.2" passes.
        If Not IO.File.Exists(txtInputFile.Text) Or txtOutputFile.Text = "" Or Val(txtWindowSize.Text) < 1 Then
            MsgBox("Please give the input grid, a window size of at least 1 and the output file.", MsgBoxStyle.Exclamation, "Low Pass Filter")
            Exit Sub
        End If
        ' CInt rounds the window size to the nearest whole number, with halves going to the even
        ' one, so "2.5" becomes 2 and "3.5" becomes 4; a blank missing-value box gives 0.
        gisfunctions.Filter.LowPassFilter(txtInputFile.Text, txtOutputFile.Text, CInt(Val(txtWindowSize.Text)), gisfunctions.gisTypes.StatisticType.Mean, CInt(Val(txtMissingValue.Text)), False, True)
        lblStatus.Text = "Created " & txtOutputFile.Text
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
