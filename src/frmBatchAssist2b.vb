''' <summary>
''' Step 2 of the batch assistant: the time interval and the date range of the run. Step 3 reads
''' the combos directly when it writes the script, and takes its date-format lists from here.
''' </summary>
Public Class frmBatchAssist2b

    ''' <summary>
    ''' Set by step 1: True when the run only validates rainfall estimates against stations.
    ''' </summary>
    Public ValidateRFEonly As Boolean

    ''' <summary>
    ''' Date-format codes and their descriptions per time interval, in cmbTimeInterval order
    ''' (daily, pentadal, dekadal, monthly, monthly to dekadal).
    ''' </summary>
    Private ReadOnly FormatCodes()() As String = {
        New String() {"YYYYMMDD", "YYYYJJJ", "YYMMDD", "YYJJJ"},
        New String() {"YYYYMMP", "YYYYPT", "YYMMP", "YYPT"},
        New String() {"YYYYMMK", "YYYYEK", "YYMMK", "YYEK", "MMK", "EK", "E"},
        New String() {"YYYYMM", "YYMM", "MM"},
        New String() {"YYYYMM", "YYMM", "MM"}}
    Private ReadOnly FormatNames()() As String = {
        New String() {"4-digit year; 2-digit month; 2-digit day", "4-digit year; 3-digit Julian day (001-366)", "2-digit year; 2-digit month; 2-digit day", "2-digit year; 3-digit Julian day (001-366)"},
        New String() {"4-digit year; 2-digit month; 1-digit pentad", "4-digit year; 2-digit pentad (01-72)", "2-digit year; 2-digit month; 1-digit pentad", "2-digit year; 2-digit pentad (01-72)"},
        New String() {"4-digit year; 2-digit month; 1-digit dekad", "4-digit year; 2-digit dekad (01-36)", "2-digit year; 2-digit month; 1-digit dekad", "2-digit year; 2-digit dekad (01-36)", "2-digit month; 1-digit dekad [Averages]", "2-digit dekad (01-36) [Averages]", "1-or-2-digit dekad (1-36) [Averages]"},
        New String() {"4-digit year; 2-digit month", "2-digit year; 2-digit month", "2-digit month [Averages]"},
        New String() {"4-digit year; 2-digit month", "2-digit year; 2-digit month", "2-digit month [Averages]"}}

    ''' <summary>
    ''' The year and month lists are filled once, when the shared instance is first shown. The
    ''' range defaults to the whole current year in dekads.
    ''' </summary>
    Private Sub frmBatchAssist2b_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For i As Integer = 0 To 100
            cmbYearFrom.Items.Add(CStr(Now.Year - i))
            cmbYearTo.Items.Add(CStr(Now.Year - i))
        Next
        For m As Integer = 1 To 12
            cmbMonthFrom.Items.Add(justify2digitstr(m))
            cmbMonthTo.Items.Add(justify2digitstr(m))
        Next
        cmbYearFrom.SelectedIndex = 0
        cmbYearTo.SelectedIndex = 0
        cmbMonthFrom.SelectedIndex = 0
        cmbMonthTo.SelectedIndex = 11
        cmbTimeInterval.SelectedIndex = 2
    End Sub

    ''' <summary>
    ''' The third date part is the day, pentad or dekad of the month; monthly runs have only "1".
    ''' </summary>
    Private Sub cmbTimeInterval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTimeInterval.SelectedIndexChanged
        Dim periods As Integer
        Select Case cmbTimeInterval.SelectedIndex
            Case 0 : periods = 31
            Case 1 : periods = 6
            Case 2 : periods = 3
            Case Else : periods = 1
        End Select
        cmbDekadFrom.Items.Clear()
        cmbDekadTo.Items.Clear()
        For p As Integer = 1 To periods
            cmbDekadFrom.Items.Add(CStr(p))
            cmbDekadTo.Items.Add(CStr(p))
        Next
        cmbDekadFrom.SelectedIndex = 0
        cmbDekadTo.SelectedIndex = periods - 1
        cmbDekadFrom.Enabled = periods > 1
        cmbDekadTo.Enabled = periods > 1
    End Sub

    ''' <summary>
    ''' Gives step 3 the date formats of the chosen interval: DateFormats holds the codes that go
    ''' into the script and the three format combos the matching descriptions, index for index.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim interval As Integer = cmbTimeInterval.SelectedIndex
        BatchAssistStep3.DateFormats = FormatCodes(interval)
        For Each acombo As ComboBox In New ComboBox() {BatchAssistStep3.cmbGridDateFormat, BatchAssistStep3.cmbStationDateFormat, BatchAssistStep3.cmbOutputDateFormat}
            acombo.Items.Clear()
            acombo.Items.AddRange(FormatNames(interval))
        Next
        Me.Hide()
        BatchAssistStep3.Show()
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrevious.Click
        Me.Hide()
        BatchAssistStep1.Show()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Closing only hides the shared wizard instance, as in the other steps, so it can be shown
    ''' again with its choices.
    ''' </summary>
    Private Sub frmBatchAssist2b_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
        e.Cancel = True
    End Sub
End Class
