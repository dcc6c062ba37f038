''' <summary>
''' Asks for the dekads and the data parameters to download. On OK, DownloadInfo holds the request
''' for InternetFunctions.DownloadDatasets; the caller fills the year lists and the dates.
''' </summary>
Public Class frmDownloadClimateData

    ''' <summary>
    ''' Set only when OK passes its checks; after Cancel the caller finds it unchanged.
    ''' </summary>
    Public DownloadInfo As DownloadOptions
    ''' <summary>
    ''' Holds the first region flagged default; if none is flagged it keeps its empty default value.
    ''' </summary>
    Private DataRegion As FTPDataRegion

    ''' <summary>
    ''' Lists the dekadal parameters of the default download region, all ticked.
    ''' </summary>
    Private Sub frmDownloadClimateData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The regions array is 1-based, so slot 0 is skipped.
        Dim regions() As FTPDataRegion = WRSI.ReadFTPDataRegionsFile()
        For i As Integer = 1 To regions.GetUpperBound(0)
            If regions(i).isDefault Then
                DataRegion = regions(i)
                Exit For
            End If
        Next
        lstDataParameters.Items.Clear()
        ' In Visual Basic a Nothing string equals "", so this also stops the load when no default
        ' region was found.
        If DataRegion.RegionName = "" Then Exit Sub
        Dim params() As String = WRSI.GetDataParamsInFTPregion(DataRegion, DataDuration.Dekad)
        If IsNothing(params) Then Exit Sub
        ' The parameter list is 1-based like the regions, so index 0 is not shown.
        For i As Integer = 1 To params.GetUpperBound(0)
            lstDataParameters.Items.Add(params(i), True)
        Next
    End Sub

    Private Function FromDekad() As DekDate
        Return DateFunctions.MakeDekDate(CInt(cmbDekadFrom.Text), CInt(cmbMonthFrom.Text), CInt(cmbYearFrom.Text))
    End Function

    Private Function ToDekad() As DekDate
        Return DateFunctions.MakeDekDate(CInt(cmbDekadTo.Text), CInt(cmbMonthTo.Text), CInt(cmbYearTo.Text))
    End Function

    Private Sub DateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbYearFrom.SelectedIndexChanged, cmbMonthFrom.SelectedIndexChanged, cmbDekadFrom.SelectedIndexChanged, cmbYearTo.SelectedIndexChanged, cmbMonthTo.SelectedIndexChanged, cmbDekadTo.SelectedIndexChanged
        ' Stops while any box is still empty, so a half-chosen range is not converted to numbers.
        If cmbYearFrom.Text = "" Or cmbMonthFrom.Text = "" Or cmbDekadFrom.Text = "" Or cmbYearTo.Text = "" Or cmbMonthTo.Text = "" Or cmbDekadTo.Text = "" Then Exit Sub
        ' The end dekad is passed first, so an end before the start gives a negative count, which
        ' OK refuses.
        txtNumDekads.Text = CStr(DateFunctions.Subtract2Dekads(ToDekad(), FromDekad()))
    End Sub

    ''' <summary>
    ''' The dates carry the dekad in their Day field and NumDekads counts the dekads before the end
    ''' dekad, as DownloadDatasets reads them. DataParameters is 1-based.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim fromdek As DekDate = FromDekad()
        Dim todek As DekDate = ToDekad()
        ' Recomputed here rather than read from txtNumDekads, so the count always matches the
        ' boxes' current values.
        Dim numdekads As Integer = DateFunctions.Subtract2Dekads(todek, fromdek)
        If numdekads < 0 Then
            MsgBox("The end date is before the start date.", MsgBoxStyle.Exclamation, "Download")
            Exit Sub
        End If
        If lstDataParameters.CheckedItems.Count = 0 Then
            MsgBox("Please tick the data to download.", MsgBoxStyle.Exclamation, "Download")
            Exit Sub
        End If
        Dim info As DownloadOptions
        info.FromDate.Day = fromdek.Dekad : info.FromDate.Month = fromdek.Month : info.FromDate.Year = fromdek.Year
        info.ToDate.Day = todek.Dekad : info.ToDate.Month = todek.Month : info.ToDate.Year = todek.Year
        info.NumDekads = numdekads
        info.Data_Duration = DataDuration.Dekad
        info.DataRegion = DataRegion.RegionName
        info.Overwrite = chkOverwrite.Checked
        ' ReDim to the ticked count gives slots 0 to Count with slot 0 left empty; with three
        ' ticked, list items 0 to 2 go to slots 1 to 3.
        ReDim info.DataParameters(lstDataParameters.CheckedItems.Count)
        For i As Integer = 1 To lstDataParameters.CheckedItems.Count
            info.DataParameters(i) = CStr(lstDataParameters.CheckedItems(i - 1))
        Next
        DownloadInfo = info
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' DownloadInfo is not set on Cancel, so the caller must check DialogResult before reading
        ' it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
