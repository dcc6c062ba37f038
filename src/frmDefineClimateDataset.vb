''' <summary>
''' Defines a climate dataset (its grids and their long-term averages) and saves it in
''' climatedatasetdefinitions.txt, as a new entry or over the entry being edited.
''' </summary>
Public Class frmDefineClimateDataset

    ''' <summary>
    ''' Index of the dataset being edited in the definitions file (1-based); 0 adds a new one.
    ''' </summary>
    Public EditIndex As Integer = 0

    ''' <summary>
    ''' Fills the form with a dataset to edit.
    ''' </summary>
    Public Sub ShowDataset(ByVal ds As ClimateDataset, ByVal index As Integer)
        EditIndex = index
        txtDatasetName.Text = ds.DatasetName
        cmbDataType.SelectedIndex = ds.DataType - 1
        txtDataFolder.Text = ds.DataFolder
        txtDataPrefix.Text = ds.DataPrefix
        cmbDataDateFormat.Text = ds.DataDateFormat
        txtDataSuffix.Text = ds.DataSuffix
        txtDataMissingFrom.Text = CStr(ds.DataMissingFrom)
        txtDataMissingTo.Text = CStr(ds.DataMissingTo)
        txtAvgDataFolder.Text = ds.AvgDataFolder
        txtAvgDataPrefix.Text = ds.AvgDataPrefix
        cmbAvgDataDateFormat.Text = ds.AvgDataDateFormat
        txtAvgDataSuffix.Text = ds.AvgDataSuffix
        txtAvgDataMissingFrom.Text = CStr(ds.AvgDataMissingFrom)
        txtAvgDataMissingTo.Text = CStr(ds.AvgDataMissingTo)
        chkIsDefault.Checked = ds.IsDefault
    End Sub

    ''' <summary>
    ''' Writes the dataset at index (0 appends it) and reloads the program's datasets. A default
    ''' dataset takes the default flag from the other datasets of its type, since each type has
    ''' one default.
    ''' </summary>
    Public Shared Sub SaveDataset(ByVal ds As ClimateDataset, ByVal index As Integer)
        Dim datasets() As ClimateDataset = WRSI.ReadClimateDatasetOptionsFile()
        If IsNothing(datasets) Then ReDim datasets(0)
        If index = 0 Then
            index = datasets.GetUpperBound(0) + 1
            ReDim Preserve datasets(index)
        End If
        datasets(index) = ds
        If ds.IsDefault Then
            For i As Integer = 1 To datasets.GetUpperBound(0)
                If i <> index AndAlso datasets(i).DataType = ds.DataType Then datasets(i).IsDefault = False
            Next
        End If
        WRSI.WriteClimateDatasetOptionsFile(datasets)
        WRSI.ReadClimateDatasetSettingsFromFile()
    End Sub

    Private Sub BrowseFolder(ByVal abox As TextBox)
        FolderBrowserDialog1.SelectedPath = abox.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            abox.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnBrowseDataFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDataFolder.Click
        BrowseFolder(txtDataFolder)
    End Sub

    Private Sub btnBrowseAvgDataFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseAvgDataFolder.Click
        BrowseFolder(txtAvgDataFolder)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The definitions file keeps a line for each of these, and a line without a value cannot be
        ' read back.
        If txtDatasetName.Text.Trim = "" Or cmbDataType.SelectedIndex < 0 Or txtDataFolder.Text = "" Or txtDataPrefix.Text = "" Or cmbDataDateFormat.Text = "" Or txtDataSuffix.Text = "" Then
            MsgBox("Please give the dataset a name, a data type, and the folder, prefix, date format and suffix of its grids.", MsgBoxStyle.Exclamation, "Define Climate Dataset")
            Exit Sub
        End If
        Dim ds As ClimateDataset
        ds.DatasetName = txtDatasetName.Text.Trim
        ds.DataType = CType(cmbDataType.SelectedIndex + 1, ClimateDataType)
        ds.DataFolder = txtDataFolder.Text
        ds.DataPrefix = txtDataPrefix.Text
        ds.DataDateFormat = cmbDataDateFormat.Text
        ds.DataSuffix = txtDataSuffix.Text
        ds.DataMissingFrom = CInt(Val(txtDataMissingFrom.Text))
        ds.DataMissingTo = CInt(Val(txtDataMissingTo.Text))
        ds.AvgDataFolder = txtAvgDataFolder.Text
        ds.AvgDataPrefix = txtAvgDataPrefix.Text
        ds.AvgDataDateFormat = cmbAvgDataDateFormat.Text
        ds.AvgDataSuffix = txtAvgDataSuffix.Text
        ds.AvgDataMissingFrom = CInt(Val(txtAvgDataMissingFrom.Text))
        ds.AvgDataMissingTo = CInt(Val(txtAvgDataMissingTo.Text))
        ds.IsDefault = chkIsDefault.Checked
        SaveDataset(ds, EditIndex)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
