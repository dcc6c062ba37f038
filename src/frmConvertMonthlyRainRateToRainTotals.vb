''' <summary>
''' Collects the file naming, missing-value codes and month range for one conversion from monthly
''' rain rates to monthly rain totals, then passes them all to
''' WRSI.ConvertMonthlyRainRateToMonthlyRainTotals in a single call. Load fills the year lists and
''' the date-format table. OK reads every control into the fields, maps each date-format choice to a
''' format string by its index, and builds the start and end months. The browse buttons only fill
''' the folder text boxes.
''' </summary>
Public Class frmConvertMonthlyRainRateToRainTotals
    Private inFolder As String
    Private inPrefix As String
    Private inSuffix As String
    Private inDateFormat As String
    Private inMissingFrom As String
    Private inMissingTo As String
    Private outFolder As String
    Private outPrefix As String
    Private outSuffix As String
    Private outDateFormat As String
    Private outMissing As String
    Private startdate As MonthDate
    Private enddate As MonthDate
    ''' <summary>
    ''' Indexed by the SelectedIndex of the date-format combo boxes, so its order must match their
    ''' items; with nothing selected the index is -1 and the lookup fails.
    ''' </summary>
    Private dateformats(1) As String

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub cmdBrowseGridFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseGridFolder.Click
        FolderBrowserDialog1.SelectedPath = txtGridFolder.Text
        ' The input folder is only chosen from existing folders, while the output browser allows
        ' creating one.
        FolderBrowserDialog1.ShowNewFolderButton = False
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtGridFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub cmdBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseOutputFolder.Click
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        FolderBrowserDialog1.ShowNewFolderButton = True
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        inFolder = txtGridFolder.Text
        inPrefix = txtGridPrefix.Text
        inSuffix = txtGridSuffix.Text
        ' For example, SelectedIndex 1 gives "YYMM".
        inDateFormat = dateformats(cmbGridDateFormat.SelectedIndex)
        inMissingFrom = txtGridMissingValFrom.Text
        inMissingTo = txtGridMissingValTo.Text

        outFolder = txtOutputFolder.Text
        outPrefix = txtOutputPrefix.Text
        outSuffix = txtOutputSuffix.Text
        outDateFormat = dateformats(cmbOutputDateFormat.SelectedIndex)
        outMissing = txtMissingValueOut.Text

        ' CInt throws if a month or year box is empty or not numeric.
        startdate = DateFunctions.MakeMonthDate(CInt(cmbMonthFrom.Text), CInt(cmbYearFrom.Text))
        enddate = DateFunctions.MakeMonthDate(CInt(cmbMonthTo.Text), CInt(cmbYearTo.Text))

        WRSI.ConvertMonthlyRainRateToMonthlyRainTotals(startdate, enddate, inPrefix, inDateFormat, inSuffix, inFolder, outPrefix, outDateFormat, outSuffix, outFolder, inMissingFrom, inMissingTo, outMissing)
    End Sub

    Private Sub frmConvertMonthlyRainRateToRainTotals_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim thisYear, i As Integer
        thisYear = Now.Year
        ' Adds 201 years, from the current year back to 200 years earlier.
        For i = 0 To 200
            cmbYearFrom.Items.Add(CStr(thisYear - i))
            cmbYearTo.Items.Add(CStr(thisYear - i))
        Next

        dateformats(0) = "YYYYMM"
        dateformats(1) = "YYMM"
    End Sub

End Class
