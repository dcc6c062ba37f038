''' <summary>
''' Edits one colour table class: value range, red, green and blue (whole numbers 0 to 255) and
''' label. The caller reads the boxes' Text back on OK.
''' </summary>
Public Class frmColorTableEdit1Item

    ''' <summary>
    ''' The colour of the three boxes, or Nothing while any of them is not a number from 0 to 255.
    ''' </summary>
    Private Function BoxColor() As Color?
        Dim rgb(2) As Integer
        Dim boxes() As TextBox = {numRed, numGreen, numBlue}
        For i As Integer = 0 To 2
            If Not Integer.TryParse(boxes(i).Text, rgb(i)) OrElse rgb(i) < 0 OrElse rgb(i) > 255 Then Return Nothing
        Next
        Return Color.FromArgb(255, rgb(0), rgb(1), rgb(2))
    End Function

    Private Sub ShowColor() Handles MyBase.Load, numRed.TextChanged, numGreen.TextChanged, numBlue.TextChanged
        Dim c As Color? = BoxColor()
        If c.HasValue Then picColor.BackColor = c.Value
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        ColorDialog1.Color = picColor.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            numRed.Text = CStr(ColorDialog1.Color.R)
            numGreen.Text = CStr(ColorDialog1.Color.G)
            numBlue.Text = CStr(ColorDialog1.Color.B)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not (IsNumeric(txtFrom.Text) AndAlso IsNumeric(txtTo.Text) AndAlso BoxColor().HasValue) Then
            MsgBox("Please enter numbers for From and To, and whole numbers from 0 to 255 for red, green and blue", MsgBoxStyle.Exclamation, "Edit Colour Class")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
