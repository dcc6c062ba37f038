''' <summary>
''' One station run, with the settings the batch IRE and INTERPOLATE commands use by default:
''' with "use background grid" the stations are merged with a grid (co-interpolation), otherwise
''' they are interpolated alone onto a grid of the given pixel size or onto a sample grid.
''' </summary>
Public Class frmRunIREOnce

    ''' <summary>
    ''' One handler serves both boxes. Checking the background box hides the sample-grid box but
    ''' leaves it checked. The label order here, and the test order in btnOK_Click, give the
    ''' background grid precedence.
    ''' </summary>
    Private Sub chkUseBackgroundGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseBackgroundGrid.CheckedChanged, chkSampleGrid.CheckedChanged
        chkSampleGrid.Visible = Not chkUseBackgroundGrid.Checked
        ' In pixel-size mode there is no file to browse, and the text box takes a number instead.
        btnbrowsebil.Visible = chkUseBackgroundGrid.Checked Or chkSampleGrid.Checked
        If chkUseBackgroundGrid.Checked Then
            lblBackgroundOrPixelsize.Text = "Background grid"
        ElseIf chkSampleGrid.Checked Then
            lblBackgroundOrPixelsize.Text = "Sample grid for the output"
        Else
            lblBackgroundOrPixelsize.Text = "Pixel Size of output file (in degrees)"
        End If
    End Sub

    Private Sub btnBrowseStations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseStations.Click
        OpenFileDialog1.Filter = "Station files (*.csv;*.txt)|*.csv;*.txt|All files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtStationFile.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnbrowsebil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbrowsebil.Click
        OpenFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        ' The same text box holds either a grid path or a pixel size, depending on the mode.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtBackgroundOrPixelsize.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        SaveFileDialog1.Filter = "BIL grids (*.bil)|*.bil"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then txtOutput.Text = SaveFileDialog1.FileName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only the station file must exist. The grid path or pixel size only needs to be
        ' non-empty.
        If Not IO.File.Exists(txtStationFile.Text) Or txtOutput.Text = "" Or txtBackgroundOrPixelsize.Text = "" Then
            MsgBox("Please give the station file, the " & lblBackgroundOrPixelsize.Text.ToLower & " and the output file.", MsgBoxStyle.Exclamation, "Station Interpolation")
            Exit Sub
        End If
        Dim pp As New WrapGISfunctions
        pp.stnsfilename = txtStationFile.Text
        pp.outputfile = txtOutput.Text
        ' Val turns "-9999" into -9999 and non-numeric text into 0. Both ends of the missing range
        ' get that one value.
        pp.missingvalue_from = CInt(Val(txtMissingValue.Text))
        pp.missingvalue_to = pp.missingvalue_from
        pp.outputstatsfile = ""
        pp.appendtoexistingfile = False
        pp.WriteCoInterpStats = False
        ' The settings are read on each click, so changes to WRSI.IREstruct apply to the next run.
        pp.minstns = WRSI.IREstruct.MINSTNS
        pp.maxstns = WRSI.IREstruct.MAXSTNS
        pp.maxdist = WRSI.IREstruct.SEARCHRADIUS
        pp.maxeffectivedist = WRSI.IREstruct.MAXEFFECTIVEDIST
        pp.forcedlongRangeValue = WRSI.IREstruct.FORCEDLONGRANGEVAL
        pp.fuzz_factor = WRSI.IREstruct.FUZZFACTOR
        pp.pow_wt = WRSI.IREstruct.WEIGHTPOWER
        pp.int_algorithm = WRSI.IREstruct.INTERPOLATIONALGORITHM
        pp.delimiter = WRSI.IREstruct.STATIONDELIMITER
        ' The extent corners also come from IREstruct in both modes.
        pp.ulx = WRSI.IREstruct.ULX
        pp.uly = WRSI.IREstruct.ULY
        pp.lrx = WRSI.IREstruct.LRX
        pp.lry = WRSI.IREstruct.LRY
        If chkUseBackgroundGrid.Checked Then
            pp.bgfile = txtBackgroundOrPixelsize.Text
            ' As in the batch run without OUTPIXELSIZE, the output keeps the background grid's pixel.
            pp.outpixelsize = gisfunctions.MapIO.ReadBil_HeaderFile(pp.bgfile).xdim
            pp.cointerptype = WRSI.IREstruct.COINTERPOLATIONTYPE
            pp.maxRatio = WRSI.IREstruct.MAXRATIO
            pp.epsilon = WRSI.IREstruct.EPSILON
            pp.minpermissiblevalue = WRSI.IREstruct.MINPERMISSIBLEVALUE
            pp.maxpermissiblevalue = WRSI.IREstruct.MAXPERMISSIBLEVALUE
            pp.MinCrossValDist = WRSI.IREstruct.MINCROSSVALDIST
            pp.interpolationdate = ""
            pp.cointerpolate()
        Else
            If chkSampleGrid.Checked Then
                ' In this branch outpixelsize is left unset.
                pp.sampleoutputfile = txtBackgroundOrPixelsize.Text
            Else
                ' "0.05" gives 0.05. Text that does not start with a number gives 0.
                pp.outpixelsize = Val(txtBackgroundOrPixelsize.Text)
            End If
            ' The sample-grid and pixel-size cases call the same method and differ only in the
            ' property set before it.
            pp.interpolate()
        End If
        ' Success is judged by an empty ErrorMessage. pp is new on each click, so no earlier
        ' message carries over.
        If pp.ErrorMessage <> "" Then
            MsgBox(pp.ErrorMessage, MsgBoxStyle.Critical, "Station Interpolation")
        Else
            lblStatus.Text = "Created " & pp.outputfile
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
