' Lets the user edit the graphing environment: pixel or polygon graphing, the vector map and its
' attribute field, an optional mask file, the output folder and whether graphs are made all at
' once. Load reads the stored settings into the public GraphingEnvironment field and fills the
' controls from it. When active-region settings are on, the map list, mask and output folder come
' from UserModelSettings and Settings4Outputs instead, and the matching controls are locked.
' Control event handlers write each change straight back into GraphingEnvironment, so setting a
' control's value in code also updates the settings through its handler. Nothing is saved until
' the save button writes GraphingEnvironment out.
Imports System.IO
Imports gisfunctions.gisTypes
Imports WRSI

Public Class frmGraph_GraphingEnvironment

    ''' <summary>
    ''' State shared by the whole form: filled in Load, changed by the control handlers below and
    ''' written out on save. It is public, so a caller can read the edited values after the form is
    ''' shown.
    ''' </summary>
    Public GraphingEnvironment As GraphingEnvironmentSettings

    Private Sub btnGraphSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGraphSettings.Click
        Dim frm As New frmGraph_WholeGraphSettings
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Only the whole-graph part is replaced, and only when the dialog returns OK;
            ' cancelling keeps the earlier value.
            GraphingEnvironment.WholeGraph = frm.WholeGraph
        End If
    End Sub

    Private Sub frmGraph_GraphingEnvironment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Uses an empty argument, matching the empty argument passed to WriteGraphingEnvironment
        ' on save.
        GraphingEnvironment = ReadGraphingEnvironment("")

        ' Checking either radio can fire radioGraphByPolygon_CheckedChanged, which writes the same
        ' value back into GraphByPixel.
        If GraphingEnvironment.GraphByPixel = True Then
            radioGraphByPixel.Checked = True
        Else
            radioGraphByPolygon.Checked = True
        End If
        ' Setting this checkbox can fire chkUseRegionSettings_CheckedChanged, which does the same
        ' region fill as the branch below. The branch still runs, so the controls are set
        ' correctly even when the value did not change.
        chkUseRegionSettings.Checked = GraphingEnvironment.UseActiveRegionSettings

        If chkUseRegionSettings.Checked = True Then
            chkUseRegionMap.Checked = True
            Dim i As Integer
            cmbRegionMaps.Items.Clear()
            ' Entries start at index 1, so index 0 of defaultMapFile is never listed. Only the
            ' file name is shown; cmbRegionMaps_SelectedIndexChanged looks the full path up again.
            For i = 1 To UserModelSettings.UserRegionSet.defaultMapFile.GetUpperBound(0)
                cmbRegionMaps.Items.Add(Path.GetFileName(UserModelSettings.UserRegionSet.defaultMapFile(i).MapFileName))
            Next

            txtVectorMap.Text = GraphingEnvironment.VectorMapName
            Dim VectorMap As New VectorMapSet
            Dim j As Integer
            ' With no stored map, the first region map is used. Setting txtVectorMap.Text also
            ' fires txtVectorMap_TextChanged, which reloads the field list and stores the path in
            ' VectorMapName when the file exists.
            If GraphingEnvironment.VectorMapName = "" Then txtVectorMap.Text = UserModelSettings.UserRegionSet.defaultMapFile(1).MapFileName
            If File.Exists(txtVectorMap.Text) Then
                'Get vector Maps
                gisfunctions.MapIO.ReadVectorFile(VectorMap, txtVectorMap.Text)
                'Get vector map fields
                cmbVectorField.Items.Clear()
                For j = 0 To VectorMap.MapDataTable.Columns.Count - 1
                    cmbVectorField.Items.Add(VectorMap.MapDataTable.Columns(j).ColumnName)
                Next
            End If
            ' The remembered field is reapplied after the list is refilled.
            cmbVectorField.Text = GraphingEnvironment.VectorField

            ' Checking fires chkUseMask_CheckedChanged, which sets UseMask and enables the mask
            ' controls. That is why the disabling below must come after this line.
            chkUseMask.Checked = True
            '----------
            Dim TmpMaskFile As String
            ' The mask follows the model's choice between the region default mask and the user's
            ' own mask. Setting txtMaskFile.Text stores it in MaskName only if the file exists;
            ' the output folder is stored the same way through txtOutputDir_TextChanged.
            If UserModelSettings.UseDefaultMask = True Then
                TmpMaskFile = UserModelSettings.UserRegionSet.defaultMaskName
            Else
                TmpMaskFile = UserModelSettings.MaskName
            End If
            txtMaskFile.Text = TmpMaskFile
            '----------
            txtOutputDir.Text = Settings4Outputs.OutputFolder
            ' In region mode the map, mask and output choices are locked to the region values.
            chkUseRegionMap.Enabled = False
            btnBrowseVectorMap.Enabled = False
            txtVectorMap.Enabled = False
            chkUseMask.Enabled = False
            txtMaskFile.Enabled = False
            btnBrowseMaskFile.Enabled = False
            txtOutputDir.Enabled = False
            btnBrowseOutputDir.Enabled = False
        Else
            '-------------------------
            Dim i As Integer
            cmbRegionMaps.Items.Clear()
            For i = 1 To UserModelSettings.UserRegionSet.defaultMapFile.GetUpperBound(0)
                cmbRegionMaps.Items.Add(Path.GetFileName(UserModelSettings.UserRegionSet.defaultMapFile(i).MapFileName))
            Next

            ' Without region settings, the map, mask and output folder come from the stored
            ' environment, and all their controls are enabled.
            txtVectorMap.Text = GraphingEnvironment.VectorMapName
            Dim VectorMap As New VectorMapSet
            Dim j As Integer
            If GraphingEnvironment.VectorMapName = "" Then txtVectorMap.Text = UserModelSettings.UserRegionSet.defaultMapFile(1).MapFileName
            If File.Exists(txtVectorMap.Text) Then
                'Get vector Maps
                gisfunctions.MapIO.ReadVectorFile(VectorMap, txtVectorMap.Text)
                'Get vector map fields
                cmbVectorField.Items.Clear()
                For j = 0 To VectorMap.MapDataTable.Columns.Count - 1
                    cmbVectorField.Items.Add(VectorMap.MapDataTable.Columns(j).ColumnName)
                Next
            End If
            cmbVectorField.Text = GraphingEnvironment.VectorField
            '----------
            chkUseMask.Checked = GraphingEnvironment.UseMask
            '----------
            txtMaskFile.Text = GraphingEnvironment.MaskName
            '----------
            txtOutputDir.Text = GraphingEnvironment.OutputDir
            chkUseRegionMap.Enabled = True
            btnBrowseVectorMap.Enabled = True
            txtVectorMap.Enabled = True
            chkUseMask.Enabled = True
            txtMaskFile.Enabled = True
            btnBrowseMaskFile.Enabled = True
            txtOutputDir.Enabled = True
            btnBrowseOutputDir.Enabled = True
        End If

        ' When the value changes, this fires chkGraphsAllAtOnce_CheckedChanged, which writes the
        ' same value back.
        chkGraphsAllAtOnce.Checked = GraphingEnvironment.GraphsAllAtOnce

    End Sub

    Private Sub cmbRegionMaps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegionMaps.SelectedIndexChanged
        Dim i As Integer
        ' Only file names are compared. If two region maps share a file name, the later entry
        ' wins, because the loop does not stop at the first match. Setting txtVectorMap.Text then
        ' loads that map's fields through txtVectorMap_TextChanged.
        For i = 1 To UserModelSettings.UserRegionSet.defaultMapFile.GetUpperBound(0)
            If cmbRegionMaps.Text = Path.GetFileName(UserModelSettings.UserRegionSet.defaultMapFile(i).MapFileName) Then
                txtVectorMap.Text = UserModelSettings.UserRegionSet.defaultMapFile(i).MapFileName
            End If
        Next
    End Sub

    Private Sub chkUseRegionMap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseRegionMap.CheckedChanged
        ' When checked, the map comes from the region list, so the free path box and its browse
        ' button are disabled.
        If chkUseRegionMap.Checked = True Then
            txtVectorMap.Enabled = False
            btnBrowseVectorMap.Enabled = False
        Else
            txtVectorMap.Enabled = True
            btnBrowseVectorMap.Enabled = True
        End If
    End Sub

    Private Sub radioGraphByPolygon_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioGraphByPolygon.CheckedChanged
        ' Pixel graphing is recorded whenever the polygon radio is unchecked.
        If radioGraphByPolygon.Checked = True Then
            GraphingEnvironment.GraphByPixel = False
        Else
            GraphingEnvironment.GraphByPixel = True
        End If
    End Sub

    ''' <summary>
    ''' Checking this repeats the region fill done in Load. Unchecking turns the setting off and
    ''' re-enables the controls, keeping the region values already shown.
    ''' </summary>
    Private Sub chkUseRegionSettings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseRegionSettings.CheckedChanged
        If chkUseRegionSettings.Checked = True Then
            GraphingEnvironment.UseActiveRegionSettings = True
            chkUseRegionMap.Checked = True

            Dim i As Integer
            cmbRegionMaps.Items.Clear()
            For i = 1 To UserModelSettings.UserRegionSet.defaultMapFile.GetUpperBound(0)
                cmbRegionMaps.Items.Add(Path.GetFileName(UserModelSettings.UserRegionSet.defaultMapFile(i).MapFileName))
            Next

            ' These are the same steps as in Load. Setting the texts and checkboxes here fires
            ' their handlers, so VectorMapName, UseMask, MaskName and OutputDir can be overwritten
            ' with region values.
            txtVectorMap.Text = GraphingEnvironment.VectorMapName
            Dim VectorMap As New VectorMapSet
            Dim j As Integer
            If GraphingEnvironment.VectorMapName = "" Then txtVectorMap.Text = UserModelSettings.UserRegionSet.defaultMapFile(1).MapFileName
            If File.Exists(txtVectorMap.Text) Then
                'Get vector Maps
                gisfunctions.MapIO.ReadVectorFile(VectorMap, txtVectorMap.Text)
                'Get vector map fields
                cmbVectorField.Items.Clear()
                For j = 0 To VectorMap.MapDataTable.Columns.Count - 1
                    cmbVectorField.Items.Add(VectorMap.MapDataTable.Columns(j).ColumnName)
                Next
            End If
            cmbVectorField.Text = GraphingEnvironment.VectorField

            chkUseMask.Checked = True
            '----------
            Dim TmpMaskFile As String
            If UserModelSettings.UseDefaultMask = True Then
                TmpMaskFile = UserModelSettings.UserRegionSet.defaultMaskName
            Else
                TmpMaskFile = UserModelSettings.MaskName
            End If
            txtMaskFile.Text = TmpMaskFile
            '----------
            txtOutputDir.Text = Settings4Outputs.OutputFolder
            chkUseRegionMap.Enabled = False
            btnBrowseVectorMap.Enabled = False
            txtVectorMap.Enabled = False
            chkUseMask.Enabled = False
            txtMaskFile.Enabled = False
            btnBrowseMaskFile.Enabled = False
            txtOutputDir.Enabled = False
            btnBrowseOutputDir.Enabled = False
        Else
            ' Region values that the handlers already stored in the environment stay there until
            ' the user changes the controls.
            GraphingEnvironment.UseActiveRegionSettings = False
            chkUseRegionMap.Enabled = True
            btnBrowseVectorMap.Enabled = True
            txtVectorMap.Enabled = True
            chkUseMask.Enabled = True
            txtMaskFile.Enabled = True
            btnBrowseMaskFile.Enabled = True
            txtOutputDir.Enabled = True
            btnBrowseOutputDir.Enabled = True
        End If
    End Sub

    Private Sub txtVectorMap_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVectorMap.TextChanged
        Dim VectorMap As VectorMapSet
        ' A partial or wrong path typed into the box does nothing, so VectorMapName and the field
        ' list keep their last valid values.
        If File.Exists(txtVectorMap.Text) Then
            gisfunctions.MapIO.ReadVectorFile(VectorMap, txtVectorMap.Text)
            'Get vector map fields
            cmbVectorField.Items.Clear()
            Dim j As Integer
            For j = 0 To VectorMap.MapDataTable.Columns.Count - 1
                cmbVectorField.Items.Add(VectorMap.MapDataTable.Columns(j).ColumnName)
            Next

            'Select the field remembered and remember the vector map path
            cmbVectorField.Text = GraphingEnvironment.VectorField
            GraphingEnvironment.VectorMapName = txtVectorMap.Text

        End If

    End Sub

    Private Sub btnBrowseVectorMap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseVectorMap.Click
        ' OpenFileDialog1 is shared with the mask browse, so the title and filter are set on every
        ' use. Clearing FileName stops an earlier pick from being preselected.
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Select a Vector Map File (Shapefile or BNA)"
        OpenFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|BNA map files (*.bna)|*.bna|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtVectorMap.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnBrowseMaskFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMaskFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select a Mask File (Bil)"
        OpenFileDialog1.Filter = "Bil Files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        ' Accepting sets the text, and txtMaskFile_TextChanged then stores the path.
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtMaskFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen field name; the map it belongs to is kept separately in VectorMapName.
    ''' </summary>
    Private Sub cmbVectorField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVectorField.SelectedIndexChanged
        'Associate a vector map with the selected field
        GraphingEnvironment.VectorField = cmbVectorField.Text

    End Sub

    Private Sub chkUseMask_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseMask.CheckedChanged
        ' UseMask is stored before the enabled states change. The mask path itself is kept even
        ' when masking is turned off.
        GraphingEnvironment.UseMask = chkUseMask.Checked
        If chkUseMask.Checked = True Then
            txtMaskFile.Enabled = True
            btnBrowseMaskFile.Enabled = True
        Else
            txtMaskFile.Enabled = False
            btnBrowseMaskFile.Enabled = False
        End If

    End Sub

    Private Sub txtMaskFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaskFile.TextChanged
        ' Only existing files are stored, so clearing or mistyping the path leaves the previous
        ' MaskName in place.
        If File.Exists(txtMaskFile.Text) = True Then
            GraphingEnvironment.MaskName = txtMaskFile.Text
        End If
    End Sub

    Private Sub txtOutputDir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutputDir.TextChanged
        ' Only existing folders are stored, so an invalid path keeps the previous OutputDir.
        If Directory.Exists(txtOutputDir.Text) = True Then
            GraphingEnvironment.OutputDir = txtOutputDir.Text
        End If
    End Sub

    Private Sub chkGraphsAllAtOnce_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGraphsAllAtOnce.CheckedChanged
        GraphingEnvironment.GraphsAllAtOnce = chkGraphsAllAtOnce.Checked
    End Sub

    Private Sub btnBrowseOutputDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputDir.Click
        ' The browser opens at the folder currently in the box. Accepting sets the text, which
        ' txtOutputDir_TextChanged stores if the folder exists.
        FolderBrowserDialog1.SelectedPath = txtOutputDir.Text
        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtOutputDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnSaveEnvironment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveEnvironment.Click
        ' Ensures a trailing backslash before saving: C:\out becomes C:\out\, while C:\out\ is
        ' left as it is.
        If GraphingEnvironment.OutputDir.EndsWith("\") = False Then GraphingEnvironment.OutputDir = GraphingEnvironment.OutputDir & "\"
        ' Saves GraphingEnvironment rather than the control texts, so paths that never existed on
        ' disk are not written.
        WriteGraphingEnvironment(GraphingEnvironment, "")
    End Sub
End Class
