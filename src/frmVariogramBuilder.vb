''' <summary>
''' Experimental semivariogram of station values (x, y, value file read by MapIO.read_xyz): for
''' each distance class of the lag width, half the mean squared difference of the station pairs
''' that far apart. The table helps choose the nugget, sill and range for kriging.
''' </summary>
Public Class frmVariogramBuilder

    ''' <summary>
    ''' Semivariance and pair count per lag class (0-based); stations with the missing value are
    ''' left out. Distances are in the units of the coordinates.
    ''' </summary>
    Private Shared Sub Semivariogram(ByVal xyz(,) As Double, ByVal numstations As Integer, ByVal missingvalue As Double, ByVal lagwidth As Double, ByVal numlags As Integer, ByRef gamma() As Double, ByRef pairs() As Integer)
        ReDim gamma(numlags - 1), pairs(numlags - 1)
        For i As Integer = 1 To numstations - 1
            If xyz(i, 2) = missingvalue Then Continue For
            For j As Integer = i + 1 To numstations
                If xyz(j, 2) = missingvalue Then Continue For
                Dim lag As Integer = CInt(Math.Floor(Math.Sqrt((xyz(i, 0) - xyz(j, 0)) ^ 2 + (xyz(i, 1) - xyz(j, 1)) ^ 2) / lagwidth))
                If lag < numlags Then
                    gamma(lag) += (xyz(i, 2) - xyz(j, 2)) ^ 2
                    pairs(lag) += 1
                End If
            Next
        Next
        For k As Integer = 0 To numlags - 1
            If pairs(k) > 0 Then gamma(k) /= 2 * pairs(k)
        Next
    End Sub

    Private Sub btnBrowseStations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseStations.Click
        OpenFileDialog1.Filter = "Station files (*.csv;*.txt)|*.csv;*.txt|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtStationFile.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IO.File.Exists(txtStationFile.Text) Or Val(txtLagWidth.Text) <= 0 Or Val(txtNumLags.Text) < 1 Then
            MsgBox("Please give the station file, a lag width above 0 and the number of lags.", MsgBoxStyle.Exclamation, "Variogram")
            Exit Sub
        End If
        Dim xyz(,) As Double, z() As Double
        Dim numstations As Integer = gisfunctions.MapIO.read_xyz(xyz, z, txtStationFile.Text, txtDelimiter.Text)
        Dim gamma() As Double, pairs() As Integer
        Dim lagwidth As Double = Val(txtLagWidth.Text)
        Semivariogram(xyz, numstations, Val(txtMissingValue.Text), lagwidth, CInt(Val(txtNumLags.Text)), gamma, pairs)
        Dim table As String = "Lag distance, Semivariance, Pairs" & vbCrLf
        For k As Integer = 0 To gamma.GetUpperBound(0)
            If pairs(k) > 0 Then table &= (k + 0.5) * lagwidth & ", " & Math.Round(gamma(k), 4) & ", " & pairs(k) & vbCrLf
        Next
        txtResults.Text = table
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
