''' <summary>
''' Lists the caller's FileLines in a single-column list and lets the user pick one. The caller must
''' set FileLines before the form loads. OK, or a double-click on a row, stores the 1-based number
''' of the chosen row in SelectedRow and closes with DialogResult OK.
''' </summary>
Public Class frmDataText_SelectRowFromList

    Public FileLines() As String
    Public SelectedRow As Integer

    Private Sub frmDataText_SelectRowFromList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Starts at 0, so closing the dialog any other way leaves 0, meaning no row was chosen.
        SelectedRow = 0

        ListView1.GridLines = True
        ListView1.View = View.Details
        ' The column width is set only here, so it does not follow later resizes of the list.
        ListView1.Columns.Add("DataFile", ListView1.Width, HorizontalAlignment.Center)
        ListView1.Columns(0).TextAlign = HorizontalAlignment.Left
        ListView1.FullRowSelect = True

        ' Each line becomes one item in file order, so an item's index matches its line position.
        For Each Line As String In FileLines
            ListView1.Items.Add(Line)
        Next

    End Sub

    Private Sub frmDataText_SelectRowFromList_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        ListView1.Top = 15
        ListView1.Left = 20

        ' Leaves about 100 pixels under the list for the buttons; a smaller form gives the list
        ' its full height.
        If Me.Height > 100 Then
            ListView1.Height = Me.Height - 100
        Else
            ListView1.Height = Me.Height
        End If

        ListView1.Width = Me.Width - 20
        If Me.Width > 20 Then
            ListView1.Width = Me.Width - 20
        Else
            ListView1.Width = Me.Width
        End If

    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView1.DoubleClick
        btnOK.PerformClick()
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        If ListView1.SelectedIndices.Count > 0 Then
            ' Adding 1 makes the result 1-based (the first item gives 1), keeping 0 free for no
            ' choice.
            SelectedRow = ListView1.SelectedIndices(0) + 1
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MsgBox("Please select a row", MsgBoxStyle.Critical, "Select Row")
        End If

    End Sub
End Class
