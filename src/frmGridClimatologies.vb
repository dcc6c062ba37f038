Imports System.IO

''' <summary>
''' Climatologies of a time series of dated grids (one folder, one prefix, date format and
''' suffix): the grids are grouped by year, by calendar month or by month of each year, and each
''' group's average, total, median or standard deviation is written as a grid. The written grids
''' are listed in a list file ("label,grid" lines) in the output folder.
''' </summary>
Public Class frmGridClimatologies

    Private DateFormats() As String = {"YYYYMMK", "YYYYEK", "YYYYMMP", "YYYYPT", "YYYYMM", "YYYYJJJ", "YYYY", "YYYYMMDD"}
    ''' <summary>
    ''' Statistic and grouping of each item of cmbAnalysisMethod, in the same order.
    ''' </summary>
    Private Methods(,) As String = {{"average", "year"}, {"sum", "year"}, {"median", "year"},
                                    {"average", "month"}, {"median", "month"}, {"stddev", "month"},
                                    {"average", "yearmonth"}, {"median", "yearmonth"}, {"sum", "yearmonth"}}

    Public Sub LoadDateFormats()
        cmbGridDateFormat.Items.Clear()
        cmbGridDateFormat.Items.AddRange(New Object() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)",
                                                       "4-digit year; 2-digit month; 1-digit pentad", "4-digit year; 2-digit pentad (01-72)",
                                                       "4-digit year; 2-digit month", "4-digit year; 3-digit Julian day (001-366)",
                                                       "4-digit year", "4-digit year; 2-digit month; 2-digit day"})
    End Sub

    ''' <summary>
    ''' The digits of datepart standing where the format has one of the letters, as a number.
    ''' </summary>
    Private Shared Function DigitsAt(ByVal datepart As String, ByVal fmt As String, ByVal letters As String) As Integer
        Dim s As String = ""
        For i As Integer = 0 To fmt.Length - 1
            If letters.Contains(fmt(i)) Then s &= datepart(i)
        Next
        Return CInt(s)
    End Function

    ''' <summary>
    ''' Year and month of a grid named prefix + date + suffix; False when the name does not fit
    ''' the format. The month comes from the month digits, else from the dekad, pentad or Julian
    ''' day of the year, else it is January.
    ''' </summary>
    Private Shared Function GridYearMonth(ByVal filename As String, ByVal prefix As String, ByVal fmt As String, ByVal suffix As String, ByRef year As Integer, ByRef month As Integer) As Boolean
        Dim name As String = Path.GetFileName(filename)
        If name.Length <> prefix.Length + fmt.Length + suffix.Length Then Return False
        Dim dpart As String = name.Substring(prefix.Length, fmt.Length)
        If Not dpart.All(AddressOf Char.IsDigit) Then Return False
        year = DigitsAt(dpart, fmt, "Y")
        If fmt.Contains("M") Then
            month = DigitsAt(dpart, fmt, "M")
        ElseIf fmt.Contains("EK") Then
            month = (DigitsAt(dpart, fmt, "EK") - 1) \ 3 + 1
        ElseIf fmt.Contains("PT") Then
            month = (DigitsAt(dpart, fmt, "PT") - 1) \ 6 + 1
        ElseIf fmt.Contains("J") Then
            month = New Date(year, 1, 1).AddDays(DigitsAt(dpart, fmt, "J") - 1).Month
        Else
            month = 1
        End If
        Return month >= 1 And month <= 12
    End Function

    Private Sub BrowseFolder(ByVal abox As TextBox)
        FolderBrowserDialog1.SelectedPath = abox.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then abox.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    Private Sub btnBrowseDataFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDataFolder.Click
        BrowseFolder(txtDataFolder)
    End Sub

    Private Sub btnBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputFolder.Click
        BrowseFolder(txtOutputFolder)
    End Sub

    ''' <summary>
    ''' With chkSeasonalTotals, a year runs from the season start month, so a grid of a month before
    ''' it counts in the previous year.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not Directory.Exists(txtDataFolder.Text) Or txtOutputFolder.Text = "" Or cmbGridDateFormat.SelectedIndex < 0 Or cmbAnalysisMethod.SelectedIndex < 0 Then
            MsgBox("Please give the data folder, date format, analysis and output folder.", MsgBoxStyle.Exclamation, "Grid Climatologies")
            Exit Sub
        End If
        Dim fmt As String = DateFormats(cmbGridDateFormat.SelectedIndex)
        Dim statistic As String = Methods(cmbAnalysisMethod.SelectedIndex, 0)
        Dim grouping As String = Methods(cmbAnalysisMethod.SelectedIndex, 1)
        Dim missing As Integer = CInt(Val(txtMissingValue.Text))
        Dim outfolder As String = txtOutputFolder.Text
        If Not outfolder.EndsWith("\") Then outfolder &= "\"
        Directory.CreateDirectory(outfolder)

        Dim groups As New SortedDictionary(Of String, List(Of String))
        Dim year, month As Integer
        Dim files() As String = Directory.GetFiles(txtDataFolder.Text, txtGridPrefix.Text & "*" & txtGridSuffix.Text)
        Array.Sort(files)
        For Each afile As String In files
            If Not GridYearMonth(afile, txtGridPrefix.Text, fmt, txtGridSuffix.Text, year, month) Then Continue For
            Dim key As String
            Select Case grouping
                Case "year"
                    If chkSeasonalTotals.Checked AndAlso month < cmbSeasonStart.SelectedIndex + 1 Then year -= 1
                    key = CStr(year)
                Case "month"
                    key = month.ToString("00")
                Case Else
                    key = year & month.ToString("00")
            End Select
            If Not groups.ContainsKey(key) Then groups.Add(key, New List(Of String))
            groups(key).Add(afile)
        Next

        Dim listlines As New List(Of String)
        For Each agroup In groups
            Dim hdr As gisfunctions.gisTypes.BilHeader = gisfunctions.MapIO.ReadBil_HeaderFile(agroup.Value(0))
            Dim outfile As String = outfolder & txtGridPrefix.Text & statistic & "_" & agroup.Key & ".bil"
            Dim result() As Single
            gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(agroup.Value.ToArray, statistic, result, outfile, hdr, missing, missing, -9999, 50, True, False)
            listlines.Add(agroup.Key & "," & outfile)
        Next
        File.WriteAllLines(outfolder & txtListName.Text, listlines)
        lblStatus.Text = listlines.Count & " grid(s) written, listed in " & outfolder & txtListName.Text
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
