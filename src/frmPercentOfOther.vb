' Builds a percentage raster from two BIL images by adding an epsilon to each cell and taking
' numerator × 100 / denominator. The TextChanged handlers copy the text boxes into fields, and the
' browse buttons only fill those text boxes. The OK handler reads both images onto the numerator's
' grid and computes the percentages cell by cell. It then writes the result and opens it in a
' spatial viewer, together with the analysis region's default vector maps.
Imports gisfunctions
Imports gisfunctions.MapIO
Imports gisfunctions.gisTypes
Imports System.IO

Public Class frmPercentOfOther
    ''' <summary>
    ''' These fields are set only by the TextChanged handlers and read only by btnOK_Click. Epsilon
    ''' and MissingValue hold zero until numeric text is typed.
    ''' </summary>
    Dim NumeratorFile As String
    Dim DenominatorFile As String
    Dim Epsilon As Double
    Dim OutputFile As String
    Dim MissingValue As Integer
   
    Private Sub btnNumerator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNumerator.Click
        OpenFileDialog1.CheckFileExists = True
        If File.Exists(txtNumerator.Text) Then
            OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(txtNumerator.Text)
        End If
        OpenFileDialog1.Title = "Please select numerator image file"
        OpenFileDialog1.Filter = "Bil Files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtNumerator.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub btnDenominator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDenominator.Click
        OpenFileDialog1.CheckFileExists = True
        If File.Exists(txtDenominator.Text) Then
            OpenFileDialog1.InitialDirectory = Path.GetDirectoryName(txtDenominator.Text)
        End If
        OpenFileDialog1.Title = "Please select denominator image file"
        OpenFileDialog1.Filter = "Bil Files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDenominator.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub btnOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutput.Click
        ' The save dialog starts in the denominator's folder, not the folder of any output already
        ' chosen.
        If File.Exists(txtDenominator.Text) Then
            SaveFileDialog1.InitialDirectory = Path.GetDirectoryName(txtDenominator.Text)
        End If
        SaveFileDialog1.Title = "Please specify output image file"
        SaveFileDialog1.Filter = "Bil Files (*.bil)|*.bil|All files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.AddExtension = True
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutput.Text = SaveFileDialog1.FileName
        End If
    End Sub
  
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
      
        ' The region is read before the input check, so it is read even when the form then does
        ' nothing.
        Dim R As RegionSet = ReadARegion(UserModelSettings.AnalysisRegion)
        Dim SpatialViewer As New frmSpatialDataViewer

        ' If either input is missing or the output path fails the check, the click does nothing
        ' and shows no message.
        If (File.Exists(NumeratorFile) And File.Exists(DenominatorFile) And IsValidOutputFile(OutputFile)) Then
           
            ' The numerator's header is used for both reads, so both arrays and PercentArr share
            ' one cell layout and one index.
            Dim hdr As BilHeader = ReadBilOrFloat_Headerfile(NumeratorFile)
            Dim numvals() As Single
            Dim denomvals() As Single
            Call ReadClipResampleAnyBilImageTo1DArray(NumeratorFile, hdr, numvals, MissingValue, MissingValue, MissingValue)
            Call ReadClipResampleAnyBilImageTo1DArray(DenominatorFile, hdr, denomvals, MissingValue, MissingValue, MissingValue)

            Dim PercentArr(hdr.nrows * hdr.ncols - 1) As Single
            Dim Numerator As Double
            Dim Denominator As Double
            Dim idx As Integer
            Dim pct As Double
            For idx = 0 To numvals.GetUpperBound(0)
                ' A cell missing in either input stays missing in the output. With MissingValue
                ' -9999, numerator 12 and denominator -9999 give -9999.
                If numvals(idx) = MissingValue Or denomvals(idx) = MissingValue Then
                    PercentArr(idx) = MissingValue
                    Continue For
                End If
                ' Worked example: numerator 5, denominator 0 and Epsilon 1 give 6 × 100 / 1 = 600.
                ' With Epsilon 0, numerator 20 and denominator 80 give 25.
                Numerator = numvals(idx) + Epsilon
                Denominator = denomvals(idx) + Epsilon
                pct = (Numerator * 100 / Denominator)
                PercentArr(idx) = pct
            Next

            Call WriteArrayToOptimumIntBilFile(OutputFile, PercentArr, hdr)

            ' The viewer starts with zero maps of each kind before the region's vector maps are
            ' added.
            ReDim SpatialViewer.VectorMaps(0)
            ReDim SpatialViewer.RasterMaps(0)
            ReDim SpatialViewer.MapDisplayIndex(0)

            SpatialViewer.NumberOfImageMaps = 0
            SpatialViewer.NumberOfVectorMaps = 0
            SpatialViewer.TotalNumberOfMaps = 0
            SpatialViewer.ShowMapTitle = True
            
            Dim nmaps As Integer = R.defaultMapFile.GetUpperBound(0)

            ReDim SpatialViewer.VectorMaps(nmaps)
            ' Entries 1 to nmaps are copied, so slot 0 of VectorMaps stays unset.
            For j As Integer = 1 To nmaps
                SpatialViewer.VectorMaps(j) = R.defaultMapFile(j)
            Next

            SpatialViewer.MapTitle = ""
            ' The colour table is taken from the application data directory.
            Dim ClrFile As String = ProgramApplicationDataDirectory & "colors\pctavg_green.clr"

            DisplayFreeMapGraphic(SpatialViewer, OutputFile, ClrFile, True, False, _
                              "", False, "Percentage", -9, 0.0, 0.0, 0.0, 0.0, -9, -9, -9, False, True, False)

        End If
    End Sub

    Private Sub txtNumerator_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumerator.TextChanged
        NumeratorFile = txtNumerator.Text
    End Sub
    Private Sub txtDenominator_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDenominator.TextChanged
        DenominatorFile = txtDenominator.Text
    End Sub

    Private Sub txtEpsilon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEpsilon.TextChanged
        If IsNumeric(txtEpsilon.Text) Then
            ' The numeric text is converted to Double implicitly. Non-numeric text leaves the
            ' previous value in place.
            Epsilon = txtEpsilon.Text
        End If
    End Sub

    Private Sub txtOutput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutput.TextChanged
        OutputFile = txtOutput.Text
    End Sub

    Private Sub txtMissingValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMissingValue.TextChanged
        If IsNumeric(txtMissingValue.Text) Then
            ' Text such as "2.5" passes IsNumeric but is converted to Integer, so the stored value
            ' may differ from what was typed.
            MissingValue = txtMissingValue.Text
        End If
    End Sub
End Class
