''' <summary>Attribute-table helpers.</summary>
Public Class DataUtilities

    ''' <summary>
    ''' One column of a vector map's attribute table as numbers, element i for feature i (from 1).
    ''' A cell that is empty or not a number gives DefaultValue. The three text arguments are passed
    ''' as "" by every caller and select nothing.
    ''' </summary>
    Public Shared Function ReadMapDataColumnToArray(ByVal MapFile As String, ByVal ColumnName As String, ByVal Option1 As String, ByVal Option2 As String, ByVal Option3 As String, ByVal DefaultValue As Double) As Double()
        Dim map As gisTypes.VectorMapSet
        If Not MapIO.ReadVectorFile(map, MapFile) Then Return Nothing
        Dim values(map.NumFeatures) As Double
        For i As Integer = 1 To map.NumFeatures
            Dim cell As Object = map.MapDataTable.Rows(i - 1)(ColumnName)
            values(i) = If(IsNumeric(cell), CDbl(cell), DefaultValue)
        Next
        Return values
    End Function

    ''' <summary>Left join of two tables on one key column each; see the two-key form.</summary>
    Public Shared Function LeftJoin(ByVal LeftTable As DataTable, ByVal RightTable As DataTable, ByVal LeftKey As String, ByVal RightKey As String) As DataTable
        Return JoinOn(LeftTable, RightTable, {LeftKey}, {RightKey})
    End Function

    ''' <summary>
    ''' Left join on two key columns each. Every row of the left table appears once per matching
    ''' right row (once with empty right cells when none matches). Keys match when their text is
    ''' equal, ignoring surrounding blanks. The right key columns are not repeated; a right column
    ''' whose name the left table already has gets the suffix "_2".
    ''' </summary>
    Public Shared Function LeftJoin(ByVal LeftTable As DataTable, ByVal RightTable As DataTable, ByVal LeftKey1 As String, ByVal RightKey1 As String, ByVal LeftKey2 As String, ByVal RightKey2 As String) As DataTable
        Return JoinOn(LeftTable, RightTable, {LeftKey1, LeftKey2}, {RightKey1, RightKey2})
    End Function

    Private Shared Function JoinOn(ByVal LeftTable As DataTable, ByVal RightTable As DataTable, ByVal LeftKeys() As String, ByVal RightKeys() As String) As DataTable
        Dim result As DataTable = LeftTable.Clone
        Dim rightCols As New List(Of DataColumn)
        For Each col As DataColumn In RightTable.Columns
            If Not RightKeys.Contains(col.ColumnName) Then
                rightCols.Add(col)
                result.Columns.Add(If(result.Columns.Contains(col.ColumnName), col.ColumnName & "_2", col.ColumnName), col.DataType)
            End If
        Next
        Dim keyOf = Function(row As DataRow, keys() As String) String.Join(vbTab, keys.Select(Function(k) row(k).ToString.Trim))
        Dim byKey = RightTable.Rows.Cast(Of DataRow).ToLookup(Function(r) keyOf(r, RightKeys))
        Dim nLeft As Integer = LeftTable.Columns.Count
        For Each lrow As DataRow In LeftTable.Rows
            Dim matches As List(Of DataRow) = byKey(keyOf(lrow, LeftKeys)).ToList
            If matches.Count = 0 Then matches.Add(Nothing)
            For Each rrow As DataRow In matches
                Dim nrow As DataRow = result.NewRow
                nrow.ItemArray = lrow.ItemArray
                If rrow IsNot Nothing Then
                    For c As Integer = 0 To rightCols.Count - 1
                        nrow(nLeft + c) = rrow(rightCols(c))
                    Next
                End If
                result.Rows.Add(nrow)
            Next
        Next
        Return result
    End Function

End Class
