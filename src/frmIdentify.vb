' Shows identify results as a three-column list of map, field and value, and lets one value of the
' active map set's data table be edited. When btnUpdate is visible, double-clicking a row opens an
' edit dialog and records the column name and new value in the Active fields. btnUpdate then
' writes that value into the data table row, and into Featurenames for the two ID columns. The
' caller must set ActiveMapSet and ActiveRecordIndex first, and can read DataTableChanged
' afterwards.
Imports gisfunctions.gisTypes
Public Class frmIdentify
    Public ColumnHeaders() As String
    Public ColumnWidths() As Integer
    Public totalColWidth As Integer
    Public ActiveColumnName As String
    Public ActiveItemValue As String
    Public ActiveRecordIndex As Integer
    Public ActiveMapSet As VectorMapSet
    Public CallingForm As frmSpatialDataViewer
    Public DataTableChanged As Boolean = False

    Private Sub frmIdentify_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the close and hiding keeps this instance and its state alive so it can be
        ' shown again.
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub frmIdentify_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Slot 0 is left unused and the loop starts at 1, so three columns are added and
        ' totalColWidth reaches 80+100+100 = 280.
        ReDim ColumnHeaders(3)
        ReDim ColumnWidths(3)
        ColumnHeaders(1) = "Map"
        ColumnHeaders(2) = "Field"
        ColumnHeaders(3) = "Value"
        ColumnWidths(1) = 80
        ColumnWidths(2) = 100
        ColumnWidths(3) = 100
        ListView1.GridLines = True
        ListView1.View = View.Details
        For i As Integer = 1 To ColumnHeaders.GetUpperBound(0)
            ListView1.Columns.Add(ColumnHeaders(i), ColumnWidths(i), HorizontalAlignment.Center)
            totalColWidth += ColumnWidths(i)
        Next
        ' ListView columns are zero-based, so this left-aligns the Field column.
        ListView1.Columns(1).TextAlign = HorizontalAlignment.Left
        ListView1.FullRowSelect = True
    End Sub

    Private Sub frmIdentify_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged

    End Sub

    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        'edit table item

        If btnUpdate.Visible Then
            ' Needs a selected row; SubItems(1) is the field name and SubItems(2) the value.
            ActiveColumnName = ListView1.SelectedItems(0).SubItems(1).Text
            ActiveItemValue = ListView1.SelectedItems(0).SubItems(2).Text

            Dim frmEdit1Item As New FrmEdit1TableItem
            frmEdit1Item.txtColumnName.Text = ActiveColumnName
            frmEdit1Item.txtItemValue.Text = ActiveItemValue
            ' On Cancel the list is unchanged, but ActiveItemValue still holds the old value read
            ' above.
            If frmEdit1Item.ShowDialog = Windows.Forms.DialogResult.OK Then
                ActiveItemValue = frmEdit1Item.txtItemValue.Text
                ListView1.SelectedItems(0).SubItems(2).Text = ActiveItemValue
            End If

        End If

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        'update table

        If ActiveColumnName = "SEC_ID" Then ActiveMapSet.Featurenames(2, ActiveRecordIndex) = ActiveItemValue
        ' Featurenames is indexed by ActiveRecordIndex as it stands, while the data table row
        ' below uses ActiveRecordIndex - 1, so record 3 maps to row 2.
        If ActiveColumnName = "PRIM_ID" Then ActiveMapSet.Featurenames(1, ActiveRecordIndex) = ActiveItemValue

        ' A typed column cannot take arbitrary text, so it is rebuilt as a String column: values
        ' are copied as text into a temp table, the column is dropped and re-added at the end, and
        ' values are copied back by row position. DBNull entries stay empty.
        If ActiveMapSet.MapDataTable.Columns.Item(ActiveColumnName).DataType.FullName <> "System.String" Then
            Dim tempTable As New DataTable
            Dim fieldCol As DataColumn
            fieldCol = New DataColumn
            fieldCol.ColumnName = ActiveColumnName
            fieldCol.DataType = System.Type.GetType("System.String")
            tempTable.Columns.Add(fieldCol)
            For r As Integer = 0 To ActiveMapSet.MapDataTable.Rows.Count - 1
                Dim rowTemp As DataRow = tempTable.NewRow()
                If Not IsDBNull(ActiveMapSet.MapDataTable.Rows(r).Item(ActiveColumnName)) Then
                    rowTemp(ActiveColumnName) = CStr(ActiveMapSet.MapDataTable.Rows(r).Item(ActiveColumnName))
                End If
                tempTable.Rows.Add(rowTemp)
            Next

            ActiveMapSet.MapDataTable.Columns.Remove(ActiveColumnName)
            Dim fieldCol2 As New DataColumn
            fieldCol2.ColumnName = ActiveColumnName
            fieldCol2.DataType = System.Type.GetType("System.String")
            ActiveMapSet.MapDataTable.Columns.Add(fieldCol2)
            For r As Integer = 0 To ActiveMapSet.MapDataTable.Rows.Count - 1
                ActiveMapSet.MapDataTable.Rows(r).Item(ActiveColumnName) = tempTable.Rows(r).Item(ActiveColumnName)
            Next
        End If

        ActiveMapSet.MapDataTable.Rows(ActiveRecordIndex - 1).Item(ActiveColumnName) = ActiveItemValue

        ' Signals the caller that MapDataTable was modified.
        DataTableChanged = True

    End Sub
End Class
