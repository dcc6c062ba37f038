''' <summary>
''' Cell-by-cell calculation on two grids, a and b, written as a grid-algebra block and run by the
''' batch grid-algebra reader (WRSI.ReadGridAlgebraInfo). The output has grid a's layout.
''' </summary>
Public Class frmImageCalculator

    ''' <summary>
    ''' Grid a and grid b both use this chooser, which writes the chosen path into the box it is
    ''' given.
    ''' </summary>
    Private Sub BrowseGrid(ByVal abox As TextBox)
        OpenFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then abox.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnBrowseGridA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseGridA.Click
        BrowseGrid(txtGridA)
    End Sub

    Private Sub btnBrowseGridB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseGridB.Click
        BrowseGrid(txtGridB)
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        SaveFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutput.Text = SaveFileDialog1.FileName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IO.File.Exists(txtGridA.Text) Or txtExpression.Text = "" Or txtOutput.Text = "" Then
            MsgBox("Please give grid a, the expression and the output file.", MsgBoxStyle.Exclamation, "Image Calculator")
            Exit Sub
        End If
        Dim q As String = ControlChars.Quote
        ' The same missing value is given as both ends of the range, so only that one value counts
        ' as missing.
        Dim script As String = "SETANALYSISIMAGE " & q & txtGridA.Text & q & vbCrLf &
            "MISSINGVALUERANGE " & txtMissingValue.Text & " " & txtMissingValue.Text & vbCrLf &
            "a=" & q & txtGridA.Text & q & vbCrLf
        ' Grid b is optional: when its box is empty, the block defines only a.
        If txtGridB.Text <> "" Then script &= "b=" & q & txtGridB.Text & q & vbCrLf
        ' The expression text is placed unchanged after "result=", and END GRIDALGEBRA closes the
        ' block.
        script &= "result=" & txtExpression.Text & vbCrLf &
            "SAVE result " & q & txtOutput.Text & q & vbCrLf &
            "END GRIDALGEBRA" & vbCrLf
        ' The block is turned into UTF-8 bytes in memory, so ReadGridAlgebraInfo reads it through
        ' its StreamReader argument and no script file is written to disk.
        Dim reader As New IO.StreamReader(New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(script)))
        Dim wrapper As New ConsoleWindow.WrapFTPfunctions
        WRSI.ReadGridAlgebraInfo(reader, wrapper)
        ' Closing the reader also releases the memory stream behind it.
        reader.Close()
        ' The status shows whatever message the wrapper gathered while the block ran.
        lblStatus.Text = wrapper.ConsoleMessage
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
