''' <summary>
''' Sets the value that raster editing paints and the brush size in cells; the scroll bar and the
''' size box show the same size.
''' </summary>
Public Class frmEditRaster
    Public EditValue As Integer
    Public EditBrushSize As Integer

    Private Sub HScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        txtBrushSize.Text = CStr(HScrollBar1.Value)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim value, size As Integer
        If Not Integer.TryParse(txtEditValue.Text, value) OrElse Not Integer.TryParse(txtBrushSize.Text, size) _
                OrElse size < HScrollBar1.Minimum OrElse size > HScrollBar1.Maximum Then
            MsgBox("Please enter a whole edit value and a brush size from " & HScrollBar1.Minimum & " to " & HScrollBar1.Maximum, MsgBoxStyle.Exclamation, "Raster Edit Settings")
            Exit Sub
        End If
        EditValue = value
        EditBrushSize = size
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
