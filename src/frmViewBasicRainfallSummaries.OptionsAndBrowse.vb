' Holds the option and browse handlers of the rainfall summary form. The four summary check boxes
' (total, average, percent of average, difference from average) clear each other and refuse to
' become all unchecked, and the max-percent field is visible only while percent of average is
' chosen. The browse buttons fill path text boxes from the form's shared file and folder dialogs
' or from the vector-to-raster import form. The single-period check box swaps the date controls
' between range mode and step mode, where the next and previous handlers read the From combos,
' move them by one period of the unit picked in cmbTimeInterval, copy the result into the To
' combos and then click btnShow1dekad.
Imports gisfunctions
Imports System.IO
Imports ProgrammingUtilities

Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    Private Sub txtNumDekads_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumDekads.TextChanged

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

    End Sub

    ''' <summary>
    ''' Uses And rather than a short-circuit operator, so all four boxes are read; the result is
    ''' True only when none of them is checked.
    ''' </summary>
    Private Function IsAllChecksUnchecked() As Boolean
        If chkTotal.Checked = False And chkAverage.Checked = False And chkPctAvg.Checked = False And chkDiffAvg.Checked = False Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checking Total clears the other three boxes, and each clear raises that box's own handler.
    ''' That handler sees its box unchecked and skips its first block, and Total is already checked,
    ''' so it does not re-check itself.
    ''' </summary>
    Private Sub chkTotal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTotal.CheckedChanged
        If (chkTotal.Checked = True) Then
            chkAverage.Checked = False
            chkPctAvg.Checked = False
            chkDiffAvg.Checked = False
            lblMaxPct.Visible = False
            txtMaxPct.Visible = False
        End If
        ' Runs after the clearing block as well. If the user unchecks Total while it is the only
        ' choice, this finds all four clear and checks Total again, which re-enters the handler
        ' through its Checked = True path, so no summary type can be left unselected.
        If IsAllChecksUnchecked() Then
            chkTotal.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the Total handler: checking Average clears the other three and
    ''' hides the max-percent controls, and unchecking it when it is the last choice turns it back
    ''' on.
    ''' </summary>
    Private Sub chkAverage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAverage.CheckedChanged
        If (chkAverage.Checked = True) Then
            chkTotal.Checked = False
            chkPctAvg.Checked = False
            chkDiffAvg.Checked = False
            lblMaxPct.Visible = False
            txtMaxPct.Visible = False
        End If
        If IsAllChecksUnchecked() Then
            chkAverage.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the Total handler, with Difference from Average as the box that
    ''' is kept.
    ''' </summary>
    Private Sub chkDiffAvg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDiffAvg.CheckedChanged
        If (chkDiffAvg.Checked = True) Then
            chkTotal.Checked = False
            chkPctAvg.Checked = False
            chkAverage.Checked = False
            lblMaxPct.Visible = False
            txtMaxPct.Visible = False
        End If
        If IsAllChecksUnchecked() Then
            chkDiffAvg.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' This is the only handler that shows lblMaxPct and txtMaxPct. They are shown before the other
    ''' boxes are cleared, and those boxes' handlers hide the controls only when they become
    ''' checked, so the clearing does not hide them again. Each other handler hides them when it
    ''' takes over.
    ''' </summary>
    Private Sub chkPctAvg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPctAvg.CheckedChanged
        If (chkPctAvg.Checked = True) Then
            lblMaxPct.Visible = True
            txtMaxPct.Visible = True
            chkTotal.Checked = False
            chkDiffAvg.Checked = False
            chkAverage.Checked = False
        End If
        If IsAllChecksUnchecked() Then
            chkPctAvg.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' OpenFileDialog1 is shared with the mask browse, so title, filter and multiselect are set
    ''' again on every click and FileName is cleared so the previous choice is not offered. If the
    ''' dialog is cancelled, txtVectorFile keeps its text.
    ''' </summary>
    Private Sub btnBrowseVectorFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseVectorFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select vector file"
        OpenFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|BNA Files (*.bna)|*.bna|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtVectorFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Sets the same shared dialog for mask files, listing .bil first; as above, the text box
    ''' changes only when the dialog returns OK.
    ''' </summary>
    Private Sub btnBrowseMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMask.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select mask file"
        OpenFileDialog1.Filter = "Bil Files (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If (OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtMaskFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Opens the browser at the folder already typed, and with the new-folder button hidden the
    ''' user can only pick a folder that already exists.
    ''' </summary>
    Private Sub btnBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Copies the season-start dekad, month and year into the From combos only when the box becomes
    ''' checked; unchecking it leaves From as it is.
    ''' </summary>
    Private Sub chkSeasonStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSeasonStart.CheckedChanged
        If chkSeasonStart.Checked Then
            cmbDekadFrom.SelectedItem = cmbDekadSeasonStarts.SelectedItem
            cmbMonthFrom.SelectedItem = cmbMonthSeasonStarts.SelectedItem
            cmbYearFrom.SelectedItem = cmbYearSeasonStarts.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' Presets the import form to build a mask: no attribute field (set to "N/A" and hidden), no
    ''' join, the inside/outside group shown with outside selected, and apply-changes unchecked and
    ''' locked. On OK the file it wrote, read from its txtOutput, becomes the mask path.
    ''' </summary>
    Private Sub btnVectorMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVectorMask.Click
        Dim afrm As New frmImportVectortoRaster
        afrm.ConvertType = "Mask"
        afrm.Label1.Text = "Select Vector File to import into Mask File"
        afrm.cmbField.SelectedItem = "N/A"
        afrm.cmbField.Visible = False
        afrm.lblField.Visible = False
        afrm.chkJoin.Visible = False
        afrm.grpInsideOutside.Visible = True
        afrm.optOutside.Checked = True
        afrm.chkApplyChanges.Checked = False
        afrm.chkApplyChanges.Enabled = False
        If (afrm.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtMaskFile.Text = afrm.txtOutput.Text
        End If

    End Sub

    ''' <summary>
    ''' In single-period mode lblFrom reads "Dekad", the To, season-start and dekad-count controls
    ''' are disabled, and the show, previous and next buttons are enabled. Unchecking restores each
    ''' of these settings. Because To is disabled in this mode, the stepping handlers keep it equal
    ''' to From themselves.
    ''' </summary>
    Private Sub chk1dekadOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk1dekadOnly.CheckedChanged
        If chk1dekadOnly.Checked Then
            lblFrom.Text = "Dekad"
            cmbDekadTo.Enabled = False
            cmbMonthTo.Enabled = False
            cmbYearTo.Enabled = False
            txtNumDekads.Enabled = False
            cmbDekadSeasonStarts.Enabled = False
            cmbMonthSeasonStarts.Enabled = False
            cmbYearSeasonStarts.Enabled = False

            btnShow1dekad.Enabled = True
            btnPreviousDekad.Enabled = True
            btnNextDekad.Enabled = True
        Else
            lblFrom.Text = "From"
            cmbDekadTo.Enabled = True
            cmbMonthTo.Enabled = True
            cmbYearTo.Enabled = True
            txtNumDekads.Enabled = True
            cmbDekadSeasonStarts.Enabled = True
            cmbMonthSeasonStarts.Enabled = True
            cmbYearSeasonStarts.Enabled = True
            btnShow1dekad.Enabled = False
            btnPreviousDekad.Enabled = False
            btnNextDekad.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' cmbTimeInterval's index selects the unit: 0 is days, 1 pentads, 2 dekads and 3 months. For
    ''' indexes 0 to 2, cmbDekadFrom holds the day, pentad or dekad number. The values are read back
    ''' with CInt, so blank or non-numeric combo text throws before anything changes. Any other
    ''' index falls through and does nothing.
    ''' </summary>
    Private Sub btnNextDekad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextDekad.Click
        If cmbTimeInterval.SelectedIndex = 0 Then
            Dim current As ADate
            current.Day = CInt(cmbDekadFrom.Text)
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As ADate = DateFunctions.AddDays(current, 1)
            ' Builds a path by adding to DataFolder a file name made from the dataset's date
            ' format, prefix and suffix for the new day; the next line does the same with the
            ' dataset's Avg settings.
            Dim data_file As String = DataFolder + DateFunctions.MakeDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            Dim avg_file As String = DataFolder + DateFunctions.MakeDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            ' Day and month are written through justify2digitstr and the year through CStr, so the
            ' combo items must match these exact strings for the selection to take.
            cmbDekadFrom.SelectedItem = justify2digitstr(new_date.Day)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbDekadTo.SelectedItem = justify2digitstr(new_date.Day)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            ' Runs last, after From and To both hold the new period, so the show handler reads the
            ' stepped dates rather than the old ones.
            btnShow1dekad.PerformClick()
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            Dim current As PentadDate
            current.Pentad = CInt(cmbDekadFrom.Text)
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As PentadDate = DateFunctions.AddPentads(current, 1)
            Dim data_file As String = DataFolder + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            Dim avg_file As String = DataFolder + DateFunctions.MakePentadDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            ' In the pentad and dekad branches the period number is written with plain CStr, not
            ' justify2digitstr as the day is, so those combo items must use the same form.
            cmbDekadFrom.SelectedItem = CStr(new_date.Pentad)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbDekadTo.SelectedItem = CStr(new_date.Pentad)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            btnShow1dekad.PerformClick()
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            Dim current As DekDate
            current.Dekad = CInt(cmbDekadFrom.Text)
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As DekDate = DateFunctions.AddDekads(current, 1)
            Dim data_file As String = DataFolder + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            Dim avg_file As String = DataFolder + DateFunctions.MakeDekadDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            cmbDekadFrom.SelectedItem = CStr(new_date.Dekad)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbDekadTo.SelectedItem = CStr(new_date.Dekad)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            btnShow1dekad.PerformClick()
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            ' Months have no sub-period, so this branch reads and writes only the month and year
            ' combos and leaves cmbDekadFrom and cmbDekadTo untouched. For example, with
            ' SelectedIndex 3 the month and year go through AddMonths and both month pairs receive
            ' the result.
            Dim current As MonthDate
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As MonthDate = DateFunctions.AddMonths(current, 1)
            ' Unlike the other branches, this one stores the built data and average paths in the
            ' form-level CurrentFile and AvgFile instead of in locals.
            CurrentFile = DataFolder + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            AvgFile = DataFolder + DateFunctions.MakeMonthDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            btnShow1dekad.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the next handler with SubtractDays, SubtractPentads, SubtractDekads and
    ''' SubtractMonths by one, keeping the same index-to-unit mapping, CInt parsing, string
    ''' formatting and final click of btnShow1dekad.
    ''' </summary>
    Private Sub btnPreviousDekad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousDekad.Click
        If cmbTimeInterval.SelectedIndex = 0 Then
            Dim current As ADate
            current.Day = CInt(cmbDekadFrom.Text)
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As ADate = DateFunctions.SubtractDays(current, 1)
            Dim data_file As String = DataFolder + DateFunctions.MakeDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            Dim avg_file As String = DataFolder + DateFunctions.MakeDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            cmbDekadFrom.SelectedItem = justify2digitstr(new_date.Day)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbDekadTo.SelectedItem = justify2digitstr(new_date.Day)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            btnShow1dekad.PerformClick()
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            Dim current As PentadDate
            current.Pentad = CInt(cmbDekadFrom.Text)
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As PentadDate = DateFunctions.SubtractPentads(current, 1)
            Dim data_file As String = DataFolder + DateFunctions.MakePentadDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            Dim avg_file As String = DataFolder + DateFunctions.MakePentadDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            cmbDekadFrom.SelectedItem = CStr(new_date.Pentad)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbDekadTo.SelectedItem = CStr(new_date.Pentad)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            btnShow1dekad.PerformClick()
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            Dim current As DekDate
            current.Dekad = CInt(cmbDekadFrom.Text)
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As DekDate = DateFunctions.SubtractDekads(current, 1)
            Dim data_file As String = DataFolder + DateFunctions.MakeDekadDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            Dim avg_file As String = DataFolder + DateFunctions.MakeDekadDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            cmbDekadFrom.SelectedItem = CStr(new_date.Dekad)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbDekadTo.SelectedItem = CStr(new_date.Dekad)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            btnShow1dekad.PerformClick()
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            Dim current As MonthDate
            current.Month = CInt(cmbMonthFrom.Text)
            current.Year = CInt(cmbYearFrom.Text)
            Dim new_date As MonthDate = DateFunctions.SubtractMonths(current, 1)
            ' As in the forward month step, the paths built from the earlier month go into the
            ' form-level CurrentFile and AvgFile.
            CurrentFile = DataFolder + DateFunctions.MakeMonthDateFileName(adataset.DataDateFormat, new_date, adataset.DataPrefix, adataset.DataSuffix)
            AvgFile = DataFolder + DateFunctions.MakeMonthDateFileName(adataset.AvgDataDateFormat, new_date, adataset.AvgDataPrefix, adataset.AvgDataSuffix)
            cmbMonthFrom.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearFrom.SelectedItem = CStr(new_date.Year)
            cmbMonthTo.SelectedItem = justify2digitstr(new_date.Month)
            cmbYearTo.SelectedItem = CStr(new_date.Year)
            btnShow1dekad.PerformClick()
        End If

    End Sub

End Class
