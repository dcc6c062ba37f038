' Keeps the form's input area in step with its options: the change handlers for the grid checkbox
' and both radio buttons all call updatecontrols. That method shows the browse button and widens
' the input box when a grid is used, and labels the input for the chosen calculation. The browse
' button fills that box with a file path.
Option Strict On
Public Class frmPercentiles 

    Private Sub rdoCalcQuantities_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCalcQuantities.CheckedChanged
        updatecontrols()
    End Sub


    Private Sub rdoCalcPercentiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoCalcPercentiles.CheckedChanged
        updatecontrols()
    End Sub

    Private Sub chkUseGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseGrid.CheckedChanged
        updatecontrols()
    End Sub

    ''' <summary>
    ''' If neither radio button is checked, the label keeps its current text; only the button's
    ''' visibility and position and the box width change.
    ''' </summary>
    Public Sub updatecontrols()
        If chkUseGrid.Checked Then
            Me.btnBrowse.Visible = True
            Me.btnBrowse.Location = New System.Drawing.Point(300, 163)
            txtInput.Width = 270
            If rdoCalcPercentiles.Checked = True Then
                lblInput.Text = "Select Input Quantities Grid"
            ElseIf rdoCalcQuantities.Checked = True Then
                lblInput.Text = "Select Input Percentiles Grid"
            End If
        Else
            Me.btnBrowse.Visible = False
            Me.btnBrowse.Location = New System.Drawing.Point(100, 100)
            txtInput.Width = 100
            If rdoCalcPercentiles.Checked = True Then
                lblInput.Text = "Quantity"
            ElseIf rdoCalcQuantities.Checked = True Then
                lblInput.Text = "Percentile"
            End If
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Select a Bil Raster File "
        OpenFileDialog1.Filter = "Bil File (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        ' The text box is overwritten only when the user confirms with OK, so cancelling keeps the
        ' earlier entry.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtInput.Text = OpenFileDialog1.FileName
        End If
    End Sub
End Class
