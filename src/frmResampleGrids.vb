' Resamples every grid in a list, chosen through frmListBuilder, to a new cell size or to the
' layout of a sample BIL file, and writes each result as a 16-bit BIL. The list dialog fills
' ImageListArray. btnResample_Click walks its entries and, for each one, reads the header and
' Short values and builds a target header. It then calls Interpolate.Resample, flattens the result
' and writes it to the output folder under the input's file name. The two TextChanged handlers
' keep the missing-value boxes holding integers by restoring the last text that parsed.
Imports System.IO
Imports gisfunctions
Imports gisfunctions.MapIO
Imports gisfunctions.gisTypes

Public Class frmResampleGrids
    Public ImageListFile As String
    ''' <summary>
    ''' Indexed (field, item): entry 2 of the first dimension holds each grid's path, and the upper
    ''' bound of the second dimension gives the last item.
    ''' </summary>
    Public ImageListArray(,) As String
    ''' <summary>
    ''' Last missing-from text that parsed as an integer, restored when a new entry fails to parse.
    ''' </summary>
    Dim oldMissingFromText As String = ""
    Dim oldMissingToText As String = ""

    Private Sub btnBrowsePredictantList_Click(sender As Object, e As EventArgs) Handles btnBrowseList.Click
        Dim lb As New frmListBuilder
        If File.Exists(txtListFile.Text) Then
            lb.OpenWithFile = txtListFile.Text
        End If
        lb.ShowDialog()
        Me.ImageListFile = lb.filename
        Me.txtListFile.Text = ImageListFile
        Me.ImageListArray = lb.listarray
    End Sub

    Private Sub cmdBrowseOutputFolder_Click(sender As Object, e As EventArgs) Handles cmdBrowseOutputFolder.Click
        Me.FolderBrowserDialog1.ShowNewFolderButton = True
        Me.FolderBrowserDialog1.SelectedPath = Me.txtOutputFolder.Text
        If Me.FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtOutputFolder.Text = Me.FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub btnResample_Click(sender As Object, e As EventArgs) Handles btnResample.Click
        ' Without a loaded list the loop is skipped and only the completion message appears.
        If Not IsNothing(Me.ImageListArray) Then
            Dim OutputPath As String
            If Me.txtOutputFolder.Text = "" Then
                ' With no folder given, outputs go beside the first listed grid, so for inputs in
                ' that folder the output path equals the input path.
                OutputPath = Path.GetDirectoryName(Me.ImageListArray(2, 0))
            Else
                OutputPath = Me.txtOutputFolder.Text
            End If

            ' The trailing backslash lets the input file name be appended directly.
            If Not OutputPath.EndsWith("\") Then OutputPath = OutputPath & "\"

            For r As Integer = 0 To Me.ImageListArray.GetUpperBound(1)
                Dim header1 As BilHeader = ReadBilOrFloat_Headerfile(Me.ImageListArray(2, r))
                Dim outputFile As String = OutputPath & Path.GetFileName(Me.ImageListArray(2, r))

                Dim sampleheader As BilHeader
                ' The target layout comes from the sample file when one is given, otherwise from
                ' the input's own header.
                If Me.txtSampleOutput.Text = "" Then
                    sampleheader = ReadBilOrFloat_Headerfile(Me.ImageListArray(2, r))
                Else
                    sampleheader = ReadBilOrFloat_Headerfile(Me.txtSampleOutput.Text)
                End If

                ' The extent is kept: 100 columns at xdim 30 with a pixel size of 10 gives
                ' CInt(100 * 3) = 300 columns at xdim 10.
                If Not Me.txtPixelSize.Text = "" Then
                    Dim psize As Double = CDbl(Me.txtPixelSize.Text)
                    sampleheader.ncols = CInt(sampleheader.ncols * (sampleheader.xdim / psize))
                    sampleheader.nrows = CInt(sampleheader.nrows * (sampleheader.ydim / psize))
                    sampleheader.xdim = CSng(psize)
                    sampleheader.ydim = CSng(psize)

                End If
                ' Forced to 16 bits because the values written are Shorts.
                sampleheader.nbits = 16

                Dim arr1(,) As Short
                ReadAnyBilImageTo2D_ShortArray(Me.ImageListArray(2, r), arr1)

                ' Combo indexes start at 0 and the enum is offset by one, so the default index 1
                ' selects enum value 2.
                Dim selectedtechnique As ResamplingTechnique = CType(cmbResamplingTechnique.SelectedIndex + 1, ResamplingTechnique)

                Dim arr2(,) As Short
                Dim ps As String
                ' Both boxes filled passes them as the missing range. Only "from" pairs it with
                ' -9999999. Any other case, including "to" alone, passes -9999999 for both.
                If Not txtMissingFrom.Text = "" And Not txtMissingTo.Text = "" Then
                    Interpolate.Resample(arr1, header1, arr2, sampleheader, ps, selectedtechnique, True, False, 255, -9999, -9999, -9999, -9999, CInt(txtMissingFrom.Text), CInt(txtMissingTo.Text))
                ElseIf Not txtMissingFrom.Text = "" And txtMissingTo.Text = "" Then
                    Interpolate.Resample(arr1, header1, arr2, sampleheader, ps, selectedtechnique, True, False, 255, -9999, -9999, -9999, -9999, CInt(txtMissingFrom.Text), -9999999)
                Else
                    Interpolate.Resample(arr1, header1, arr2, sampleheader, ps, selectedtechnique, True, False, 255, -9999, -9999, -9999, -9999, -9999999, -9999999)
                End If

                ' The buffer is sized from the target header, and arr2 (column, row) is stored row
                ' by row: with 300 columns, column 5 of row 2 lands at 2*300+5 = 605.
                Dim idatavals() As Short = New Short(sampleheader.ncols * sampleheader.nrows - 1) {}

                For ic As Integer = 0 To arr2.GetUpperBound(0)
                    For ir As Integer = 0 To arr2.GetUpperBound(1)
                        idatavals(ir * sampleheader.ncols + ic) = arr2(ic, ir)
                    Next
                Next

                writeArrayToBilFile(outputFile, idatavals, sampleheader)
            Next
        End If

        MsgBox("Resampling Complete!")
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnBrowseSample_Click(sender As Object, e As EventArgs) Handles btnBrowseSample.Click
        Me.OpenFileDialog1.CheckFileExists = True
        Me.OpenFileDialog1.FileName = ""
        Me.OpenFileDialog1.Title = "Please select sample bil file"
        Me.OpenFileDialog1.Filter = "BIL file(*.bil)|*.bil|All files (*.*)|*.*"
        Me.OpenFileDialog1.FileName = Me.txtSampleOutput.Text
        Me.OpenFileDialog1.Multiselect = False

        If Me.OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtSampleOutput.Text = Me.OpenFileDialog1.FileName
        End If

    End Sub

    Private Sub frmResampleGrids_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Index 1 is the default technique.
        Me.cmbResamplingTechnique.SelectedIndex = 1
    End Sub

    Private Sub txtMissingFrom_TextChanged(sender As Object, e As EventArgs) Handles txtMissingFrom.TextChanged
        Try
            ' Empty text or a lone "-" is left in place without parsing, so a negative number can
            ' be typed, and it does not replace the saved text.
            If Not Me.txtMissingFrom.Text = "" And Not Me.txtMissingFrom.Text = "-" Then
                Dim dummy As Integer = CInt(Me.txtMissingFrom.Text)
                oldMissingFromText = Me.txtMissingFrom.Text
            End If
        Catch ex As Exception
            ' Putting the saved text back raises TextChanged again, and that text parses or is
            ' empty.
            Me.txtMissingFrom.Text = oldMissingFromText
        End Try
    End Sub


    Private Sub txtMissingTo_TextChanged(sender As Object, e As EventArgs) Handles txtMissingTo.TextChanged
        Try
            ' Same rules as the missing-from box, using its own saved text.
            If Not Me.txtMissingTo.Text = "" And Not Me.txtMissingTo.Text = "-" Then
                Dim dummy As Integer = CInt(Me.txtMissingTo.Text)
                oldMissingToText = Me.txtMissingTo.Text
            End If
        Catch ex As Exception
            Me.txtMissingTo.Text = oldMissingToText
        End Try
    End Sub
End Class
