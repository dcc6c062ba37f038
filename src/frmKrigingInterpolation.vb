' Gathers the inputs for a kriging run from this form and hands them in one call to
' GISFunctionsAccess.KrigeAndWrite, which does all the computing and file writing. The browse
' buttons only fill the path text boxes, and the point/block combo only shows or hides the block
' options. When OK is clicked, the handler reads every control, checks that the required boxes are
' filled, converts their text to numbers and passes them on. The form keeps no state of its own
' beyond what the controls hold at that moment.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports interp = gisfunctions.gisTypes
Public Class frmKrigingInterpolation

    ''' <summary>
    ''' Index 0 is point kriging, which needs no block options, so the group is hidden; any other
    ''' selection shows it.
    ''' </summary>
    Private Sub cmbPointOrBlock_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPointOrBlock.SelectedIndexChanged
        If (cmbPointOrBlock.SelectedIndex = 0) Then
            grpBlockKrigingOptions.Visible = False
        Else
            grpBlockKrigingOptions.Visible = True
        End If
    End Sub

    Private Sub frmKrigingInterpolation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Only the chosen path is stored in txtOutputFile; nothing is created or checked here, and
    ''' OverwritePrompt makes the dialog ask before an existing file is reused.
    ''' </summary>
    Private Sub btnBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutput.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.Title = "Please select Output File"
        SaveFileDialog1.Filter = "Rainfall Raster files (*.bil)|*.bil|All files (*.*)|*.*"
        SaveFileDialog1.AddExtension = True
        OpenFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim filexs As String
            ' The loop leaves the last name in FileNames in the text box; a save dialog normally
            ' returns one name, so that name is kept.
            Dim fils() As String = SaveFileDialog1.FileNames
            For Each filexs In fils
                txtOutputFile.Text = filexs
            Next
        End If
    End Sub

    ''' <summary>
    ''' Multiselect is on, but the loop overwrites the text box on each pass, so only the last
    ''' selected file is kept as the sample file.
    ''' </summary>
    Private Sub btnBrowseSampleHdr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSampleHdr.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select sample bil file"
        OpenFileDialog1.Filter = "Sample bil file (*.bil)|*.bil|Sample header file (*.hdr)|*.hdr|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim filexs As String
            Dim fils() As String = OpenFileDialog1.FileNames
            For Each filexs In fils
                txtSampleFile.Text = filexs
            Next
        End If
    End Sub

    ''' <summary>
    ''' As with the sample browse, picking several CSV files keeps only the last one in txtstnfile.
    ''' </summary>
    Private Sub btnbrowsestn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbrowsestn.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Rainfall File"
        OpenFileDialog1.Filter = "Rainfall Station files (*.csv)|*.csv|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim filexs As String
            Dim fils() As String = OpenFileDialog1.FileNames
            For Each filexs In fils
                txtstnfile.Text = filexs
            Next
        End If
    End Sub

    ''' <summary>
    ''' Validates, converts and forwards the form's inputs; the ElseIf chain stops at the first
    ''' empty required box and shows one message for it, so the user fixes fields one at a time.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim gis As New gisfunctions.GISFunctionsAccess
        Dim outbilfile As String
        Dim stnfile As String
        Dim sampfile As String
        Dim variomodel As Integer
        Dim minstations As Integer
        Dim maxstations As Integer
        Dim searchradius As Double
        Dim blocksize As Double
        Dim numXSamples As Integer
        Dim numYSamples As Integer
        Dim kmethod As Integer
        Dim nuggetvalue As Double
        Dim sillvalue As Double
        Dim rangevalue As Double
        Dim missingval_from_val As Integer
        Dim missingval_to_val As Integer
        Dim minallowablevalue As Double
        Dim maxallowablevalue As Double
        If txtOutputFile.Text = "" Then
            MsgBox("Specify output file", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtstnfile.Text = "" Then
            MsgBox("Specify station file", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtSampleFile.Text = "" Then
            MsgBox("Specify sample file", vbOKOnly Or vbExclamation, "Missing Parameter")

        ElseIf txtMinStations.Text = "" Then
            MsgBox("Specify minimum number of stations", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtMaxStations.Text = "" Then
            MsgBox("Specify maximum number of stations", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtSearchRadius.Text = "" Then
            MsgBox("Specify maximum search distance for stations", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtNugget.Text = "" Then
            MsgBox("Specify nugget", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtSill.Text = "" Then
            MsgBox("Specify sill", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtRange.Text = "" Then
            MsgBox("Specify range", vbOKOnly Or vbExclamation, "Missing Parameter")

        ElseIf txtOutputFile.Text = "" Then
            MsgBox("Specify output file", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtMissingValue_from.Text = "" Then
            MsgBox("Specify smallest missing value file", vbOKOnly Or vbExclamation, "Missing Parameter")
        ElseIf txtMissingValue_to.Text = "" Then
            MsgBox("Specify largest missing value", vbOKOnly Or vbExclamation, "Missing Parameter")
        Else


            ' Block size and sample counts are required only when the second combo entry (block
            ' kriging) is selected; each Return leaves without calling KrigeAndWrite.
            If cmbPointOrBlock.SelectedIndex = 1 Then
                If txtBlockSize.Text = "" Then
                    MsgBox("Specify size of the block in degrees", vbOKOnly Or vbExclamation, "Missing Parameter")
                    Return
                ElseIf txtNumYdirSamples.Text = "" Then
                    MsgBox("Specify number of samples in the Y direction", vbOKOnly Or vbExclamation, "Missing Parameter")
                    Return
                ElseIf txtNumXdirSamples.Text = "" Then
                    MsgBox("Specify number of samples in the X direction", vbOKOnly Or vbExclamation, "Missing Parameter")
                    Return
                End If
            End If

            outbilfile = txtOutputFile.Text
            stnfile = txtstnfile.Text
            sampfile = txtSampleFile.Text
            ' CInt and CDbl throw on text that is not a number, and CInt rounds decimals to the
            ' nearest even integer, so "2.5" becomes 2.
            minstations = CInt(txtMinStations.Text)
            maxstations = CInt(txtMaxStations.Text)
            searchradius = CDbl(txtSearchRadius.Text)
            ' Point kriging passes a block size of 0.0, and txtBlockSize is not read at all in
            ' that case.
            If cmbPointOrBlock.SelectedIndex = 0 Then
                blocksize = 0.0
            Else
                blocksize = CDbl(txtBlockSize.Text)
            End If
            nuggetvalue = CDbl(txtNugget.Text)
            sillvalue = CDbl(txtSill.Text)
            rangevalue = CDbl(txtRange.Text)
            ' The missing-value range is passed as two integers, so decimal entries are rounded by
            ' CInt before KrigeAndWrite sees them.
            missingval_from_val = CInt(txtMissingValue_from.Text)
            missingval_to_val = CInt(txtMissingValue_to.Text)
            ' The method and variogram model are sent as the combos' zero-based item positions, so
            ' reordering the combo items changes which number is passed; an empty selection sends
            ' -1.
            kmethod = cmbKrigingMethod.SelectedIndex
            variomodel = cmbVariogramModel.SelectedIndex
            ' These are parsed only for block kriging. Point kriging sends 0 for both.
            If cmbPointOrBlock.SelectedIndex <> 0 Then
                numXSamples = CInt(txtNumXdirSamples.Text)
                numYSamples = CInt(txtNumYdirSamples.Text)
            End If
            ' A blank min or max box leaves -9999999 for that bound, and that number is passed to
            ' KrigeAndWrite unchanged.
            minallowablevalue = -9999999
            maxallowablevalue = -9999999
            If Not txtMinValue.Text = "" Then
                ' Both bounds go through CDbl, so a decimal bound such as 0.4 is kept.
                minallowablevalue = CDbl(txtMinValue.Text)
            End If
            If Not txtMaxValue.Text = "" Then
                maxallowablevalue = CDbl(txtMaxValue.Text)
            End If
            ' The argument order must match the KrigeAndWrite signature exactly, because
            ' neighbouring Integer and Double parameters would still compile if swapped.
            gis.KrigeAndWrite(stnfile, outbilfile, sampfile, minstations, maxstations, searchradius, _
                              kmethod, blocksize, variomodel, nuggetvalue, sillvalue, rangevalue, _
                              missingval_from_val, missingval_to_val, numXSamples, numYSamples, _
                              minallowablevalue, maxallowablevalue)
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without running anything; the values typed into it are not kept.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
