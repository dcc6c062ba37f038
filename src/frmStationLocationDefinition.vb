''' <summary>
''' Asks for a separate file of station locations and its layout: delimiter, header lines, missing
''' value and the columns (counted from 1) of the station ID, latitude and longitude.
''' </summary>
Public Class frmStationLocationDefinition

    Private Sub frmStationLocationDefinition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If cmbDelimiter.SelectedIndex = -1 Then cmbDelimiter.SelectedIndex = 0
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select the station location file"
        OpenFileDialog1.Filter = "Text files (*.txt;*.csv)|*.txt;*.csv|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtStationFolder.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' The caller stores these fields as integers, so each must be a whole number.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IO.File.Exists(txtStationFolder.Text) Then
            MsgBox("Please select an existing station location file", MsgBoxStyle.Exclamation, "Station Locations")
            Exit Sub
        End If
        For Each box As TextBox In New TextBox() {txtNumHeaderLines, txtMissingValue, txtColID, txtColLat, txtColLong}
            Dim value As Integer
            If Not Integer.TryParse(box.Text, value) Then
                MsgBox("Please enter whole numbers for the header lines, the missing value and the columns", MsgBoxStyle.Exclamation, "Station Locations")
                box.Focus()
                Exit Sub
            End If
        Next
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
