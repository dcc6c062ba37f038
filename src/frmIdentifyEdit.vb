' Builds one label and text box per column of the selected feature, then writes every edited value
' back into that feature's row of the active map set's data table on OK. The caller fills
' SelFeature_ColNames and SelFeature_ColEntries from index 1, with slot 0 unused, and sets
' ActiveMapSet and ActiveRecordIndex before showing.
Imports gisfunctions.gisTypes
Public Class frmIdentifyEdit
    Public labels() As Label
    Public texts() As TextBox
    Public SelFeature_ColNames() As String
    Public SelFeature_ColEntries() As String
    Public ActiveRecordIndex As Integer
    Public ActiveMapSet As VectorMapSet
    Public DataTableChanged As Boolean = False

    Private Sub frmIdentifyEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim countColumns As Integer = SelFeature_ColNames.GetUpperBound(0)
        Me.Width = 300
        ' Rows are 30 px apart from top 10, so 5 columns give a height of 230 and buttons at 160.
        Me.Height = 30 * countColumns + 80

        ReDim labels(countColumns)
        ReDim texts(countColumns)
        For i As Integer = 1 To countColumns
            labels(i) = New Label
            labels(i).Text = SelFeature_ColNames(i)
            texts(i) = New TextBox
            texts(i).Text = SelFeature_ColEntries(i)
            Me.Controls.Add(labels(i))
            labels(i).Left = 20
            labels(i).Top = (i - 1) * 30 + 10
            Me.Controls.Add(texts(i))
            texts(i).Left = 120
            texts(i).Top = (i - 1) * 30 + 10
        Next

        btnOK.Top = 30 * countColumns + 10
        btnCancel.Top = 30 * countColumns + 10
        btnOK.Left = 50
        btnCancel.Left = 150
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'update selected
        Dim countColumns As Integer = SelFeature_ColNames.GetUpperBound(0)
        For i As Integer = 1 To countColumns
            SelFeature_ColNames(i) = labels(i).Text
            SelFeature_ColEntries(i) = texts(i).Text
        Next
        For i As Integer = 1 To SelFeature_ColNames.GetUpperBound(0)
            ' The column is made writable only for the assignment and set read-only again;
            ' ActiveRecordIndex is one-based, hence the - 1.
            ActiveMapSet.MapDataTable.Columns(SelFeature_ColNames(i)).ReadOnly = False
            ActiveMapSet.MapDataTable.Rows(ActiveRecordIndex - 1)(SelFeature_ColNames(i)) = SelFeature_ColEntries(i)
            ActiveMapSet.MapDataTable.Columns(SelFeature_ColNames(i)).ReadOnly = True
        Next

        ' Tells the caller that MapDataTable was modified.
        DataTableChanged = True
    End Sub
End Class
