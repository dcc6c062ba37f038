Imports gisfunctions.gisTypes

''' <summary>
''' Colours a vector map by the values of one field of its table: each feature takes the class of
''' its value, from a colour table file or from a colour ramp split into classes (cmbClassification
''' index 0 equal intervals, 1 percentiles). On OK theMapset holds the map ready to display.
''' </summary>
Public Class frmViewVectorClassesMap
    Public theMapset As VectorMapSet

    ''' <summary>
    ''' Features whose field is empty or not a number get this value and fall in no class.
    ''' </summary>
    Private Const MissingValue As Double = -9999

    Private Sub frmViewVectorClassesMap_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If cmbColorRamp.SelectedIndex = -1 Then cmbColorRamp.SelectedItem = "Brown to Yellow to Green"
        If cmbClassification.SelectedIndex = -1 Then cmbClassification.SelectedIndex = 0
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select a vector file"
        OpenFileDialog1.Filter = "Vector files (*.shp;*.bna)|*.shp;*.bna|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtVectorFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnBrowseColorTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseColorTable.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select a colour table file"
        OpenFileDialog1.Filter = "Colour table files (*.clr)|*.clr|Symbol files (*.smb)|*.smb|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtColorTable.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Reads the map as soon as an existing file is named, and lists the fields of its table.
    ''' </summary>
    Private Sub txtVectorFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVectorFile.TextChanged
        cmbField.Items.Clear()
        theMapset = New VectorMapSet
        If IO.File.Exists(txtVectorFile.Text) Then
            gisfunctions.MapIO.ReadVectorFileForDisplay(theMapset, txtVectorFile.Text)
            theMapset.MapFileName = txtVectorFile.Text
            If Not IsNothing(theMapset.MapDataTable) Then
                For Each col As DataColumn In theMapset.MapDataTable.Columns
                    cmbField.Items.Add(col.ColumnName)
                Next
            End If
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If cmbField.SelectedIndex < 0 Then
            MsgBox("Please select a vector file and the field whose values colour the map", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        If txtColorTable.Text <> "" AndAlso Not IO.File.Exists(txtColorTable.Text) Then
            MsgBox("The colour table file does not exist", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Dim validValues As New List(Of Double)
        ReDim theMapset.FeatureValuesOfInterest(theMapset.NumFeatures)
        For i As Integer = 1 To theMapset.NumFeatures
            Dim cell As Object = theMapset.MapDataTable.Rows(i - 1).Item(cmbField.Text)
            If IsDBNull(cell) OrElse Not IsNumeric(cell) Then
                theMapset.FeatureValuesOfInterest(i) = MissingValue
            Else
                theMapset.FeatureValuesOfInterest(i) = CDbl(cell)
                validValues.Add(CDbl(cell))
            End If
        Next
        If txtColorTable.Text <> "" Then
            ReadColortableToMapSetGraphics(theMapset, txtColorTable.Text)
        ElseIf validValues.Count = 0 Then
            MsgBox("The field " & cmbField.Text & " holds no numbers", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        Else
            ReadColorRampToMapSetGraphics(theMapset, cmbColorRamp.Text, cmbClassification.SelectedIndex + 1, CInt(numClasses.Value), validValues.ToArray)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
