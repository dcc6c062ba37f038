''' <summary>
''' Lists the climate datasets of climatedatasetdefinitions.txt; a dataset can be made the
''' default of its type, edited, or a new one defined.
''' </summary>
Public Class frmClimateDatasetsSelector

    ''' <summary>
    ''' The datasets as read from the file, 1-based; list item i shows Datasets(i + 1).
    ''' </summary>
    Private Datasets() As ClimateDataset

    Private Sub frmClimateDatasetsSelector_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDatasetList()
    End Sub

    ''' <summary>
    ''' Rereads the definitions file on every call and rebuilds the list, so edits saved elsewhere
    ''' show up here. Slot 0 of the array is skipped. When the read returns Nothing the list stays
    ''' empty.
    ''' </summary>
    Private Sub LoadDatasetList()
        Datasets = WRSI.ReadClimateDatasetOptionsFile()
        lstDatasets.Items.Clear()
        If IsNothing(Datasets) Then Exit Sub
        For i As Integer = 1 To Datasets.GetUpperBound(0)
            lstDatasets.Items.Add(Datasets(i).DatasetName & " (" & Datasets(i).DataType.ToString & ")" & IIf(Datasets(i).IsDefault, " - default", ""))
        Next
    End Sub

    Private Sub btnSetDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefault.Click
        If lstDatasets.SelectedIndex < 0 Then Exit Sub
        ' The list is 0-based and Datasets is 1-based, so list item 0 maps to Datasets(1).
        Dim index As Integer = lstDatasets.SelectedIndex + 1
        Datasets(index).IsDefault = True
        ' The dataset is written back at its 1-based position. Reloading then rebuilds the "-
        ' default" tags from the file and clears the selection, so the next line restores the
        ' selection with the same shift.
        frmDefineClimateDataset.SaveDataset(Datasets(index), index)
        LoadDatasetList()
        lstDatasets.SelectedIndex = index - 1
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        If lstDatasets.SelectedIndex < 0 Then Exit Sub
        Dim definer As New frmDefineClimateDataset
        definer.ShowDataset(Datasets(lstDatasets.SelectedIndex + 1), lstDatasets.SelectedIndex + 1)
        ' The list is reloaded only when the editor returns OK; a cancelled edit leaves it
        ' unchanged.
        If definer.ShowDialog() = Windows.Forms.DialogResult.OK Then LoadDatasetList()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim definer As New frmDefineClimateDataset
        If definer.ShowDialog() = Windows.Forms.DialogResult.OK Then LoadDatasetList()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing always reports OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
