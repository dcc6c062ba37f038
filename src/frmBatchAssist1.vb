' Runs the first page of a batch wizard. Next fills step 3's dataset list, sets the shared step-2b
' form's prompt and flags for the chosen operation, and then swaps the visible form. Closing only
' hides this form, so the same instance can be shown again.
Imports System.IO

Imports ICSharpCode.SharpZipLib.Zip


Public Class frmBatchAssist1

  Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
    WRSI.BatchAssistStep2b.StartPosition = FormStartPosition.CenterScreen
    WRSI.BatchAssistStep3.StartPosition = FormStartPosition.CenterScreen
    ' Step 3's GeoCLIM dataset combo lists the rainfall datasets, whose settings fill its grid
    ' fields.
    WRSI.BatchAssistStep3.cmbClimateDatasets.Items.Clear()
    ' The loop starts at index 1, so element 0 is never listed; the upper bound is inclusive.
    For i As Integer = 1 To WRSI.ClimateParamDatasetOptions.GetUpperBound(0)
      If WRSI.ClimateParamDatasetOptions(i).DataType = ClimateDataType.ppt Then WRSI.BatchAssistStep3.cmbClimateDatasets.Items.Add(WRSI.ClimateParamDatasetOptions(i).DatasetName)
    Next
    ' If none of the three options is checked, nothing is configured and step 1 stays on screen.
    If optCalcIRE.Checked Then
      WRSI.BatchAssistStep2b.Label2.Text = "Select the time period you want to blend Grids+Stations for:"
      WRSI.BatchAssistStep2b.chkHighRes.Visible = False
      ' ValidateRFEonly is true only for the validation option; blending and interpolation both
      ' clear it.
      WRSI.BatchAssistStep2b.ValidateRFEonly = False
      WRSI.BatchAssistStep1.Hide()
      WRSI.BatchAssistStep2b.Show()
    ElseIf optIDWinterpolation.Checked Then
      WRSI.BatchAssistStep2b.Label2.Text = "Select the time period you want to do interpolations for:"
      WRSI.BatchAssistStep2b.ValidateRFEonly = False
      WRSI.BatchAssistStep2b.chkHighRes.Visible = False
      WRSI.BatchAssistStep1.Hide()
      WRSI.BatchAssistStep2b.Show()
    ElseIf optValidateRFE.Checked Then
      WRSI.BatchAssistStep2b.Label2.Text = "Select the time period you want to validate rainfall estimates:"
      WRSI.BatchAssistStep2b.ValidateRFEonly = True
      WRSI.BatchAssistStep1.Hide()
      WRSI.BatchAssistStep2b.chkHighRes.Visible = False
      WRSI.BatchAssistStep2b.Show()
      WRSI.BatchAssistStep2b.Show()
    End If
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Hide()
  End Sub

  Private Sub frmBatchAssist1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    Me.Hide()
    ' Cancelling the close keeps the form object alive for later reuse through WRSI.
    e.Cancel = True
  End Sub

  Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    ' The Windows directory, where HH.EXE is looked for.
    Dim localPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.Windows) + "\"
    ' The help path is quoted because the base directory may contain spaces; -mapid opens the
    ' topic mapped to that id.
    Shell(localPath & "HH.EXE -mapid 12041 """ & System.AppDomain.CurrentDomain.BaseDirectory & "help\geoclim.chm""", AppWinStyle.NormalFocus)
  End Sub
End Class
