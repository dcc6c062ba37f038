''' <summary>
''' Asks how a station text file is laid out: its delimiter, the row with the column names and the
''' first data row. ListBox1 previews the lines the caller passes in FileLines; rows are counted
''' from 1, as frmDataText_SelectRowFromList returns them.
''' </summary>
Public Class frmDataTextFileDefiner
    Public FileLines() As String
    ''' <summary>
    ''' Set before showing: a csv file starts with the comma delimiter, and a first-row header
    ''' starts with header row 1 and data from row 2.
    ''' </summary>
    Public IsCSV As Boolean
    Public HeaderRowIsFirst As Boolean
    ''' <summary>
    ''' The characters of the cmbDelimiter entries, in the same order as the batch assistant's
    ''' delimiter list.
    ''' </summary>
    Private ReadOnly DelimiterChars() As Char = {","c, ";"c, "."c, " "c, ControlChars.Tab}

    ''' <summary>
    ''' Blank or non-numeric text throws, which the caller treats as no layout given.
    ''' </summary>
    Public ReadOnly Property HeaderRow As Integer
        Get
            Return CInt(txtHeaderRow.Text)
        End Get
    End Property

    ''' <summary>
    ''' The chosen delimiter character; Nothing while none is chosen.
    ''' </summary>
    Public ReadOnly Property Delimiter As Char
        Get
            If cmbDelimiter.SelectedIndex < 0 Then Return Nothing
            Return DelimiterChars(cmbDelimiter.SelectedIndex)
        End Get
    End Property

    Private Sub frmDataTextFileDefiner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not IsNothing(FileLines) Then ListBox1.Items.AddRange(FileLines)
        If IsCSV Then cmbDelimiter.SelectedIndex = 0
        If HeaderRowIsFirst Then
            txtHeaderRow.Text = "1"
            txtFirstDataRow.Text = "2"
        End If
    End Sub

    Private Sub btnSelectHeaderRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectHeaderRow.Click
        PickRow(txtHeaderRow)
    End Sub

    Private Sub btnSelectFirstDataRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFirstDataRow.Click
        PickRow(txtFirstDataRow)
    End Sub

    ''' <summary>
    ''' Lets the user pick a line of the file; cancelling keeps the box as it was.
    ''' </summary>
    Private Sub PickRow(ByVal rowBox As TextBox)
        If IsNothing(FileLines) Then Exit Sub
        Dim rowForm As New frmDataText_SelectRowFromList
        rowForm.FileLines = FileLines
        If rowForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            rowBox.Text = CStr(rowForm.SelectedRow)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cmbDelimiter.SelectedIndex < 0 OrElse Not IsNumeric(txtHeaderRow.Text) OrElse Not IsNumeric(txtFirstDataRow.Text) Then
            MsgBox("Please select the delimiter, the row with the column names and the first data row", MsgBoxStyle.Exclamation, "Data File Layout")
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
