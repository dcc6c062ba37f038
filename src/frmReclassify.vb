''' <summary>
''' One reclass rule: the old values from txtOldValueFrom to txtOldValueTo become txtNewValue.
''' </summary>
Public Class frmReclassify

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The caller converts all three with CDbl, so each must be a number.
        If Not (IsNumeric(txtOldValueFrom.Text) AndAlso IsNumeric(txtOldValueTo.Text) AndAlso IsNumeric(txtNewValue.Text)) Then
            MsgBox("Please enter numbers for the old value range and the new value", MsgBoxStyle.Exclamation, "Reclass Values")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
