' Collects settings for turning pairs of "current" and "average" BIL grids into per-cell anomaly
' grids, stores those settings in calcanomalies.ini, and runs the calculation. On load,
' LoadDateFormatsAndYears fills the format tables and year lists. ReadCalcAnomaliesInfo then
' copies the ini file's BEGIN CALCANOMALIES block into the controls, and that parsing relies on
' those tables. btnOK_Click writes the block back, copies control values into form-level fields,
' shows a progress form, starts Timer1 and calls ProcessCalcAnomalies. ProcessCalcAnomalies walks
' every month or dekad in the range and writes one grid per date, or in cumulative dekadal mode
' one summed grid plus a map view. Its progress value is polled by Timer1_Tick, while the spinner,
' combo and count handlers keep the from/to dates and txtNumDekads in step.
Imports System.IO

Imports gisfunctions
Imports gisfunctions.DataGridViewFuncs
Imports System.Windows.Forms
Imports gisfunctions.gisTypes
Imports gisfunctions.MapIO

Public Class frmCalcAnomalies

    ''' <summary>
    ''' Previous values of the two up/down controls. The ValueChanged handlers compare the new value
    ''' against these only to learn the direction of the click, so the controls act as spinners
    ''' rather than holding a date.
    ''' </summary>
    Private FromDekLastValue As Integer
    Private ToDekLastValue As Integer


    ''' <summary>
    ''' Format codes indexed in parallel with the items of cmbCurrDateFormat and cmbAvgDateFormat.
    ''' The handlers treat current indices 0 to 3 as dekadal and 4 to 5 as monthly, and the selected
    ''' code is what ends up in file names and in the ini file.
    ''' </summary>
    Private DateFormatsCurrent As String()
    Private SelDateFormatCurrent As String
    Private SelDateFormatAvg As String
    Private DateFormatsAvg As String()


    Private WBdisplayer As New frmSpatialDataViewer

    ' Holds variables over from dialog
    Dim firstmonth As Integer, firstyear As Integer
    Dim lastmonth As Integer, lastyear As Integer
    Dim firstdek As Integer, lastdek As Integer

    ''' <summary>
    ''' Folder fields get a trailing backslash in btnOK_Click so that ProcessCalcAnomalies can
    ''' append generated file names directly.
    ''' </summary>
    Dim outdir As String
    Dim currdir As String, avgdir As String
    Dim currpref As String, currsuff As String
    Dim avgpref As String, avgsuff As String
    Dim outpref As String

    Dim isCumulative As Boolean
    ''' <summary>
    ''' Inclusive ranges of cell values treated as no-data in the current and average grids; outmiss
    ''' is the value written for any cell rejected by those ranges or by a zero average.
    ''' </summary>
    Dim currmissfrom As Integer, currmissto As Integer
    Dim avgmissfrom As Integer, avgmissto As Integer
    Dim outmiss As Integer


    ''' <summary>
    ''' Exactly one of these is acted on, checked in the order anomaly, percent anomaly, percent of
    ''' average.
    ''' </summary>
    Dim isanomaly As Boolean, ispctanom As Boolean, ispctavg As Boolean

    ''' <summary>
    ''' Written by ProcessCalcAnomalies as it loops; Timer1_Tick copies
    ''' progRainfallAnalysisProgress_Value into the bar, and the value 100 is the signal that closes
    ''' apgform.
    ''' </summary>
    Dim pctprocessed As Integer
    Dim threadcomplete As Boolean = False

    Dim apgform As New frmProgressBarForm
    Public progRainfallAnalysisProgress As New ProgressBar
    Dim progRainfallAnalysisProgress_Value As Integer


    ''' <summary>
    ''' Must run before the ini file is parsed, because the date-format cases in
    ''' ReadCalcAnomaliesInfo search these arrays and the OK handler indexes them by combo position.
    ''' </summary>
    Sub LoadDateFormatsAndYears()

        Dim np As Integer
        Dim i As Integer

        ' ReDim takes the upper bound, so these give six current codes and five average codes.
        ReDim DateFormatsCurrent(5)
        ReDim DateFormatsAvg(4)

        DateFormatsCurrent(0) = "YYYYMMK"
        DateFormatsCurrent(1) = "YYYYEK"
        DateFormatsCurrent(2) = "YYMMK"
        DateFormatsCurrent(3) = "YYEK"
        DateFormatsCurrent(4) = "YYYYMM"
        DateFormatsCurrent(5) = "YYMM"

        DateFormatsAvg(0) = "MMK"
        DateFormatsAvg(1) = "EK"
        DateFormatsAvg(2) = "K"
        DateFormatsAvg(3) = "MM"
        DateFormatsAvg(4) = "M"

        ' Adds 101 years, newest first, so a year's position in the list does not map to its
        ' value; btnOK_Click therefore reads the year from the combo text, not its index.
        For i = 0 To 100
            cmbYearFrom.Items.Add(CStr(Now.Year - i))
            cmbYearTo.Items.Add(CStr(Now.Year - i))
        Next i


    End Sub

    ''' <summary>
    ''' Puts the current text into the dialog as the starting folder and only replaces it when the
    ''' user confirms with OK.
    ''' </summary>
    Private Sub btnBrowseOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseOutputFolder.Click
        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.SelectedPath = txtOutputFolder.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtOutputFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Same browse pattern for the folder holding the current grids; the folder is not checked
    ''' here, only when settings are loaded.
    ''' </summary>
    Private Sub btnBrowseDataFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseDataFolder.Click
        Dim errormsg As String
        Dim missingfiles As String
        Dim files() As String

        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.SelectedPath = txtCurrFolder.Text
        FolderBrowserDialog1.Description = "Select folder containing WRSI data"
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtCurrFolder.Text = FolderBrowserDialog1.SelectedPath

        End If


    End Sub

    Private Sub btnBrowseAvgDataFolder_Click(sender As Object, e As EventArgs) Handles btnBrowseAvgDataFolder.Click
        Dim errormsg As String
        Dim missingfiles As String
        Dim files() As String


        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.SelectedPath = txtAvgFolder.Text
        FolderBrowserDialog1.Description = "Select folder containing WRSI data"
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtAvgFolder.Text = FolderBrowserDialog1.SelectedPath

        End If

    End Sub


    ''' <summary>
    ''' Choosing a dekadal current format enables the dekad combos and selects average format 0, and
    ''' a monthly one disables them and selects average format 3. Setting
    ''' cmbAvgDateFormat.SelectedIndex raises its own handler, so SelDateFormatAvg is updated as a
    ''' side effect of this change.
    ''' </summary>
    Private Sub cmbGridDateFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCurrDateFormat.SelectedIndexChanged
        Dim DateFormatInt As Integer

        DateFormatInt = cmbCurrDateFormat.SelectedIndex
        If cmbCurrDateFormat.SelectedIndex <= 3 Then
            cmbDekadFrom.Enabled = True
            cmbDekadTo.Enabled = True
            cmbAvgDateFormat.SelectedIndex = 0
            lblnumDekads.Text = "dekads"
        Else
            cmbDekadFrom.Enabled = False
            cmbDekadTo.Enabled = False
            cmbAvgDateFormat.SelectedIndex = 3
            lblnumDekads.Text = "months"
        End If

        SelDateFormatCurrent = DateFormatsCurrent(DateFormatInt)

    End Sub

    ''' <summary>
    ''' Re-applies the dekad enable rule from the current format, so a manual change of the average
    ''' format cannot re-enable dekads in monthly mode.
    ''' </summary>
    Private Sub cmbAvgGridDateFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAvgDateFormat.SelectedIndexChanged
        Dim DateFormatInt As Integer


        If cmbCurrDateFormat.SelectedIndex <= 3 Then
            cmbDekadFrom.Enabled = True
            cmbDekadTo.Enabled = True
        Else
            cmbDekadFrom.Enabled = False
            cmbDekadTo.Enabled = False
        End If

        DateFormatInt = cmbAvgDateFormat.SelectedIndex


        SelDateFormatAvg = DateFormatsAvg(DateFormatInt)

    End Sub

    ''' <summary>
    ''' Copies the current folder into both the average and output boxes for the common case where
    ''' all grids share one folder.
    ''' </summary>
    Private Sub btnDuplicateFolders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDuplicateFolders.Click
        txtAvgFolder.Text = txtCurrFolder.Text
        txtOutputFolder.Text = txtCurrFolder.Text
    End Sub

    ''' <summary>
    ''' Steps the "from" date by one dekad or one month depending on the current format: a lower
    ''' value than last time steps back, anything else steps forward. The result is written back as
    ''' combo selections, with the month in the two-digit form produced by justify2digitstr so it
    ''' matches the month items. Changing the dekad selection raises
    ''' cmbDekadFrom_SelectedIndexChanged, which refreshes the count box.
    ''' </summary>
    Private Sub FromDekNumericUpDown_ValueChanged(sender As Object, e As EventArgs) Handles FromDekNumericUpDown.ValueChanged
        Dim IncDekDate As DekDate
        Dim SelectedDekDate As DekDate

        Dim IncMonthDate As MonthDate
        Dim SelectedMonthDate As MonthDate


        If cmbCurrDateFormat.SelectedIndex <= 3 Then

            SelectedDekDate.Dekad = CInt(cmbDekadFrom.Text)
            SelectedDekDate.Month = CInt(cmbMonthFrom.Text)
            SelectedDekDate.Year = CInt(cmbYearFrom.Text)

            If FromDekNumericUpDown.Value < FromDekLastValue Then
                IncDekDate = DateFunctions.SubtractDekads(SelectedDekDate, 1)
            Else
                IncDekDate = DateFunctions.AddDekads(SelectedDekDate, 1)

            End If
            cmbDekadFrom.SelectedItem = CStr(IncDekDate.Dekad)
            cmbMonthFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(IncDekDate.Month)
            cmbYearFrom.SelectedItem = CStr(IncDekDate.Year)

        Else

            SelectedMonthDate.Month = CInt(cmbMonthFrom.Text)
            SelectedMonthDate.Year = CInt(cmbYearFrom.Text)

            If FromDekNumericUpDown.Value < FromDekLastValue Then
                IncMonthDate = DateFunctions.SubtractMonths(SelectedMonthDate, 1)
            Else
                IncMonthDate = DateFunctions.AddMonths(SelectedMonthDate, 1)

            End If
            cmbMonthFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(IncMonthDate.Month)
            cmbYearFrom.SelectedItem = CStr(IncMonthDate.Year)

        End If

        ' Saved only after the comparison above; saving it earlier would make every later click
        ' look like a step forward.
        FromDekLastValue = System.Convert.ToInt32(FromDekNumericUpDown.Value)

    End Sub

    ''' <summary>
    ''' Mirror of the "from" spinner for the "to" combos, with its own last-value field so the two
    ''' spinners are tracked independently.
    ''' </summary>
    Private Sub ToDekNumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToDekNumericUpDown.ValueChanged
        Dim IncDekDate As DekDate
        Dim SelectedDekDate As DekDate

        Dim IncMonthDate As MonthDate
        Dim SelectedMonthDate As MonthDate

        If cmbCurrDateFormat.SelectedIndex <= 3 Then

            SelectedDekDate.Dekad = CInt(cmbDekadTo.Text)
            SelectedDekDate.Month = CInt(cmbMonthTo.Text)
            SelectedDekDate.Year = CInt(cmbYearTo.Text)

            If ToDekNumericUpDown.Value < ToDekLastValue Then
                IncDekDate = DateFunctions.SubtractDekads(SelectedDekDate, 1)
            Else
                IncDekDate = DateFunctions.AddDekads(SelectedDekDate, 1)

            End If
            cmbDekadTo.SelectedItem = CStr(IncDekDate.Dekad)
            cmbMonthTo.SelectedItem = ProgrammingUtilities.justify2digitstr(IncDekDate.Month)
            cmbYearTo.SelectedItem = CStr(IncDekDate.Year)
        Else

            SelectedMonthDate.Month = CInt(cmbMonthTo.Text)
            SelectedMonthDate.Year = CInt(cmbYearTo.Text)

            If ToDekNumericUpDown.Value < ToDekLastValue Then
                IncMonthDate = DateFunctions.SubtractMonths(SelectedMonthDate, 1)
            Else
                IncMonthDate = DateFunctions.AddMonths(SelectedMonthDate, 1)

            End If
            cmbMonthTo.SelectedItem = ProgrammingUtilities.justify2digitstr(IncMonthDate.Month)
            cmbYearTo.SelectedItem = CStr(IncMonthDate.Year)

        End If


        ToDekLastValue = System.Convert.ToInt32(ToDekNumericUpDown.Value)


    End Sub

    ''' <summary>
    ''' Recomputes the length of the range whenever the first dekad changes, using the dekad or
    ''' month routine to match the current format. The count reaches the user through txtNumDekads;
    ''' the returned number itself is not used here.
    ''' </summary>
    Private Sub cmbDekadFrom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDekadFrom.SelectedIndexChanged
        Dim numdeks As Integer

        If cmbCurrDateFormat.SelectedIndex <= 3 Then
            numdeks = CalculateNumDeksDifference(Me)
        Else
            numdeks = CalculateNumMonthsDifference()

        End If

    End Sub

    ''' <summary>
    ''' Val returns 0 for empty or non-numeric text instead of throwing, so an unset combo yields
    ''' month 0 or year 0 rather than an exception. The result is To minus From, and writing it into
    ''' txtNumDekads raises txtNumDekads_TextChanged, which rebuilds the "from" date from the "to"
    ''' date and this count.
    ''' </summary>
    Private Function CalculateNumMonthsDifference() As Integer
        Dim FromMonth As MonthDate
        Dim ToMonth As MonthDate
        Dim NumMonthsInt As Integer

        FromMonth.Month = CInt(Val(cmbMonthFrom.Text))
        FromMonth.Year = CInt(Val(cmbYearFrom.Text))
        ToMonth.Month = CInt(Val(cmbMonthTo.Text))
        ToMonth.Year = CInt(Val(cmbYearTo.Text))

        NumMonthsInt = DateFunctions.Subtract2Months(ToMonth, FromMonth)
        txtNumDekads.Text = CStr(NumMonthsInt)

        Return NumMonthsInt

    End Function

    ''' <summary>
    ''' Treats the "to" date as the anchor and moves the "from" date back by the typed count, so
    ''' typing 6 in dekadal mode sets "from" to six dekads before "to". Non-numeric text gives a
    ''' count of 0 through Val, which puts "from" on the same date as "to". Text is assigned rather
    ''' than SelectedItem, so values absent from the lists still show.
    ''' </summary>
    Private Sub txtNumDekads_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumDekads.TextChanged
        Dim FromDek As DekDate
        Dim ToDek As DekDate

        Dim FromMonth As MonthDate
        Dim ToMonth As MonthDate

        If cmbCurrDateFormat.SelectedIndex <= 3 Then

            ToDek.Dekad = CInt(Val(cmbDekadTo.Text))
            ToDek.Month = CInt(Val(cmbMonthTo.Text))
            ToDek.Year = CInt(Val(cmbYearTo.Text))
            FromDek = DateFunctions.SubtractDekads(ToDek, CInt(Val(txtNumDekads.Text)))

            cmbDekadFrom.Text = CStr(FromDek.Dekad)
            cmbMonthFrom.Text = ProgrammingUtilities.justify2digitstr(FromDek.Month)
            cmbYearFrom.Text = CStr(FromDek.Year)

        Else

            ToMonth.Month = CInt(Val(cmbMonthTo.Text))
            ToMonth.Year = CInt(Val(cmbYearTo.Text))

            FromMonth = DateFunctions.SubtractMonths(ToMonth, CInt(Val(txtNumDekads.Text)))

            cmbMonthFrom.Text = ProgrammingUtilities.justify2digitstr(FromMonth.Month)
            cmbYearFrom.Text = CStr(FromMonth.Year)

        End If

    End Sub


    ''' <summary>
    ''' Consumes lines from the reader just after a BEGIN CALCANOMALIES line up to "end
    ''' calcanomalies" or end of stream, and applies each recognised key to a control. It returns
    ''' the accumulated ErrorMessage, with an empty string meaning success. The reader is closed
    ''' here only on the missing-parameter path, and the caller detects that case through
    ''' BaseStream.
    ''' </summary>
    Private Function ReadCalcAnomaliesInfo(ByVal aSR As System.IO.StreamReader) As Object
        Dim tstr As String
        Dim inistr As String
        Dim pathstr As String
        Dim logicstr As String
        Dim datestr As String
        Dim cliindex As String
        Dim xcnt As Integer, llcnt As Integer, j As Integer, k As Integer
        Dim aryAnswer() As String
        Dim allparamsfilled As Boolean
        Dim endfound As Boolean
        Dim aerr As Exception
        Dim argnamearr() As String

        Dim fromstr As String, tostr As String
        Dim maxargs As Integer
        Dim reclen As Integer
        Dim addInfo As Boolean

        ErrorMessage = ""
        allparamsfilled = True
        endfound = False

        Try

        Catch
        End Try

        tstr = ""
        ' tstr starts as an empty string so the loop body runs at least once; the end line itself
        ' is read inside the loop and ends it on the next test.
        Do While Not tstr.ToLower.Trim.Equals("end calcanomalies") And Not aSR.EndOfStream
            tstr = aSR.ReadLine

            If tstr.ToLower.Trim.Equals("end calcanomalies") Then
                endfound = True
            End If
            ' After trimming and splitting on single spaces, a line needs a non-empty second
            ' token. "CURRPREFIX  x", with two spaces, splits into "CURRPREFIX", "" and "x" and
            ' counts as missing, as does "CURRPREFIX " once trimmed. OUTPREFIX alone is let
            ' through because the OK handler writes it even when the prefix box is empty.
            Dim aryTokens As String() = tstr.Trim().Split(New Char() {" "c})
            If aryTokens.GetUpperBound(0) > 0 Then
                If aryTokens(1) = "" Then
                    allparamsfilled = False
                Else
                    allparamsfilled = True
                End If
            Else
                If Not aryTokens(0).ToUpper = "OUTPREFIX" Then
                    allparamsfilled = False
                Else
                    allparamsfilled = True
                End If
            End If
            ' On a missing value the stream is closed before returning, which ends the caller's
            ' scan of the file as well.
            If Not allparamsfilled Then
                ErrorMessage = "Missing Parameter in ViewRainfall Settings File"
                aSR.Close()
                ReadCalcAnomaliesInfo = ErrorMessage
                Exit Function
            End If

            ' ErrorMessage is shared across loop passes, so a message set by an earlier line, such
            ' as the missing-folder cases below, is also shown here and ends parsing at the next
            ' line.
            aryAnswer = FixLineArguments(tstr, True)

            If ErrorMessage <> "" Then
                MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                Exit Function
            End If
            ' Every token is lowercased, so key matching is case-insensitive. The values also come
            ' back lowercased (folder paths get their spelling on disk from GetParamValue). That
            ' is why the date-format codes are compared in lower case below.
            ReDim argnamearr(aryAnswer.GetUpperBound(0))
            For k = 0 To aryAnswer.GetUpperBound(0)
                argnamearr(k) = aryAnswer(k).ToLower()
            Next k


            Select Case argnamearr(0).ToLower
                Case "outfolder"
                    ' The OUTFOLDER line carries two values, the default-output flag then the
                    ' quoted path, matching what btnOK_Click writes. CBool accepts the lowercased
                    ' "true" or "false", but any other text raises an exception that is not caught
                    ' here.
                    inistr = GetParamValue("outfolder", argnamearr, "outfolder")
                    chkOutputDefaults.Checked = CBool(inistr)
                    If Not CBool(inistr) Then
                        pathstr = Get2ndParamValue("outfolder", argnamearr, "outfolder")
                        txtOutputFolder.Text = pathstr
                        ' A saved output folder that no longer exists is created. If that fails,
                        ' the form falls back to the default output setting instead of keeping a
                        ' path it cannot use.
                        If Not System.IO.Directory.Exists(pathstr) Then
                            Try
                                Directory.CreateDirectory(pathstr)


                            Catch ex As Exception
                                chkOutputDefaults.Checked = True
                            End Try
                        End If

                    End If
                ' A prefix containing any character that Windows forbids in file names is blanked,
                ' so "a/b" loads as an empty prefix rather than producing an unwritable output
                ' path.
                Case "outprefix"
                    pathstr = GetParamValue("outprefix", argnamearr, "outprefix")
                    txtoutputprefix.Text = pathstr
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = ""
                        End If
                        txtoutputprefix.Text = pathstr
                    End If
                ' The no-data value falls back to -9999 when empty or containing a forbidden
                ' character; the OK handler later converts it with CInt, so other non-numeric text
                ' still reaches that conversion.
                Case "outmissing"
                    pathstr = GetParamValue("outmissing", argnamearr, "outmissing")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = "-9999"
                        End If
                    Else
                        pathstr = "-9999"
                    End If
                    txtOutMissing.Text = pathstr

                ' An existing folder is shown; a missing one leaves the text box as it was and
                ' only records a message.
                Case "currfolder"
                    pathstr = GetParamValue("currfolder", argnamearr, "currfolder")

                    If System.IO.Directory.Exists(pathstr) Then
                        txtCurrFolder.Text = pathstr
                    Else
                        Try
                            ErrorMessage = "Current Folder does not exist"
                        Catch ex As Exception
                        End Try
                    End If

                Case "currprefix"
                    pathstr = GetParamValue("currprefix", argnamearr, "currprefix")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = ""
                        End If
                        txtCurrPrefix.Text = pathstr
                    End If

                Case "currsuffix"
                    pathstr = GetParamValue("currsuffix", argnamearr, "currsuffix")

                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = ""
                        End If
                        txtCurrSuffix.Text = pathstr
                    End If
                ' The value arrives lowercased, so each table code is lowercased before comparing;
                ' no match leaves the selection as it was. Setting SelectedIndex runs the
                ' current-format handler, which resets the average format to 0 or 3. That is why
                ' AVGDATEFORMAT must come after this line in the file, as btnOK_Click writes it,
                ' for a saved average format to survive loading.
                Case "currdateformat"
                    pathstr = GetParamValue("currdateformat", argnamearr, "currdateformat")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = ""
                        End If
                        For j = 0 To DateFormatsCurrent.GetUpperBound(0)
                            If DateFormatsCurrent(j).ToLower = pathstr Then
                                cmbCurrDateFormat.SelectedIndex = j
                            End If
                        Next
                    End If
                Case "currmissingfrom"
                    pathstr = GetParamValue("currmissingfrom", argnamearr, "currmissingfrom")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = "-9999"
                        End If
                    Else
                        pathstr = "-9999"
                    End If
                    txtCurrMissingFrom.Text = pathstr

                Case "currmissingto"
                    pathstr = GetParamValue("currmissingto", argnamearr, "currmissingto")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = "-9999"
                        End If
                    Else
                        pathstr = "-9999"
                    End If
                    txtCurrMissingTo.Text = pathstr

                Case "avgfolder"
                    pathstr = GetParamValue("avgfolder", argnamearr, "avgfolder")
                    If System.IO.Directory.Exists(pathstr) Then
                        txtAvgFolder.Text = pathstr
                    Else
                        Try
                            ErrorMessage = "Avgent Folder does not exist"
                        Catch ex As Exception
                        End Try
                    End If

                Case "avgprefix"
                    pathstr = GetParamValue("avgprefix", argnamearr, "avgprefix")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = ""
                        End If
                        txtAvgPrefix.Text = pathstr
                    End If

                Case "avgsuffix"
                    pathstr = GetParamValue("avgsuffix", argnamearr, "avgsuffix")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = ""
                        End If
                        txtAvgSuffix.Text = pathstr
                    End If

                ' Applied after the current format in file order, so this selection replaces the
                ' default chosen by the current-format handler.
                Case "avgdateformat"
                    pathstr = GetParamValue("avgdateformat", argnamearr, "avgdateformat")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = ""
                        End If
                        For j = 0 To DateFormatsAvg.GetUpperBound(0)
                            If DateFormatsAvg(j).ToLower = pathstr Then
                                cmbAvgDateFormat.SelectedIndex = j
                            End If
                        Next
                    End If

                Case "avgmissingfrom"
                    pathstr = GetParamValue("avgmissingfrom", argnamearr, "avgmissingfrom")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = "-9999"
                        End If
                    Else
                        pathstr = "-9999"
                    End If
                    txtAvgMissingFrom.Text = pathstr

                Case "avgmissingto"
                    pathstr = GetParamValue("avgmissingto", argnamearr, "avgmissingto")
                    If pathstr <> "" Then
                        If pathstr.Contains("\") Or pathstr.Contains("/") Or pathstr.Contains(":") Or pathstr.Contains("?") Or pathstr.Contains(Chr(34)) Or pathstr.Contains("<") Or pathstr.Contains(">") Or pathstr.Contains("|") Then
                            pathstr = "-9999"
                        End If
                    Else
                        pathstr = "-9999"
                    End If
                    txtAvgMissingTo.Text = pathstr

                ' Two slash-separated parts are read as month/year and three as dekad/month/year,
                ' the two shapes btnOK_Click writes. A value without a slash changes nothing. The
                ' month goes through CInt and justify2digitstr so that "1" and "01" select the
                ' same item, and a non-numeric month raises an exception from CInt.
                Case "analysisfrom"
                    pathstr = GetParamValue("analysisfrom", argnamearr, "analysisfrom")
                    Dim dateTokens As String() = pathstr.Split(New Char() {"/"c})
                    If Not IsNothing(dateTokens) Then
                        If dateTokens.GetUpperBound(0) > 0 Then

                            If dateTokens.GetUpperBound(0) = 1 Then
                                cmbMonthFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(CInt(dateTokens(0)))
                                cmbYearFrom.SelectedItem = (dateTokens(1))

                            ElseIf dateTokens.GetUpperBound(0) = 2 Then
                                cmbDekadFrom.SelectedItem = (dateTokens(0))
                                cmbMonthFrom.SelectedItem = ProgrammingUtilities.justify2digitstr(CInt(dateTokens(1)))
                                cmbYearFrom.SelectedItem = (dateTokens(2))

                            End If
                        End If
                    End If
                ' Same parsing as ANALYSISFROM, applied to the "to" combos.
                Case "analysisto"
                    pathstr = GetParamValue("analysisto", argnamearr, "analysisto")
                    Dim dateTokens As String() = pathstr.Split(New Char() {"/"c})
                    If Not IsNothing(dateTokens) Then
                        If dateTokens.GetUpperBound(0) > 0 Then

                            If dateTokens.GetUpperBound(0) = 1 Then
                                cmbMonthTo.SelectedItem = ProgrammingUtilities.justify2digitstr(CInt(dateTokens(0)))
                                cmbYearTo.SelectedItem = (dateTokens(1))

                            ElseIf dateTokens.GetUpperBound(0) = 2 Then
                                cmbDekadTo.SelectedItem = (dateTokens(0))
                                cmbMonthTo.SelectedItem = ProgrammingUtilities.justify2digitstr(CInt(dateTokens(1)))
                                cmbYearTo.SelectedItem = (dateTokens(2))

                            End If
                        End If
                    End If

                ' Setting Checked on one of these radio buttons raises its CheckedChanged handler
                ' when the state changes, which rebuilds txtoutputprefix from the current prefix.
                Case "isanomaly"

                    inistr = GetParamValue("isanomaly", argnamearr, "isanomaly")
                    rdbAnom.Checked = CBool(inistr)

                Case "ispctanom"

                    inistr = GetParamValue("ispctanom", argnamearr, "ispctanom")
                    rdbPctAnom.Checked = CBool(inistr)

                Case "ispctavg"

                    inistr = GetParamValue("ispctavg", argnamearr, "ispctavg")
                    rdbPctAvg.Checked = CBool(inistr)

                Case "iscumulative"

                    inistr = GetParamValue("iscumulative", argnamearr, "iscumulative")
                    chkCumulative.Checked = CBool(inistr)


                ' Unknown keys are ignored, and the "end calcanomalies" line lands here because it
                ' has two tokens and passes the parameter check.
                Case Else

            End Select

        Loop

        ' Reached when the stream ran out before the end line; the message is appended so that any
        ' earlier message is kept.
        If Not endfound Then
            ErrorMessage = ErrorMessage & "calcanomalies Error" & vbCrLf
            ErrorMessage = ErrorMessage & "The statement 'End CalcAnomalies' was not found at the end of a CalcAnomalies routine. This is required to close the CalcSOS statement" & vbCrLf
            addInfo = False
        End If

        ReadCalcAnomaliesInfo = ErrorMessage
    End Function

    ''' <summary>
    ''' Fills the format tables first, then scans calcanomalies.ini in the program settings
    ''' directory for a BEGIN CALCANOMALIES line and hands the open reader to ReadCalcAnomaliesInfo,
    ''' which advances it past the block. If the file does not exist the form opens with its
    ''' designer defaults. The directory string is joined directly to the file name, so it is
    ''' expected to end with a separator.
    ''' </summary>
    Private Sub frmCalcAnomalies_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim m_inifilenamestr As String
        Dim tstr As String
        Dim aSR As StreamReader
        Dim aFS As FileStream
        Dim errmsg As String
        Dim errorcode As Integer
        Dim XMLFile As String


        Call LoadDateFormatsAndYears()

        'Read Config File

        XMLFile = WRSI.ProgramSettingsFilesDirectory
        m_inifilenamestr = XMLFile & "calcanomalies.ini"

        If File.Exists(m_inifilenamestr) Then
            ' ReadWrite sharing lets the file be opened even if another handle, such as the OK
            ' handler's writer, still has it open.
            aFS = New FileStream(m_inifilenamestr, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            aSR = New StreamReader(aFS)
        Else
            Exit Sub
        End If

        Do While (Not aSR.EndOfStream)

            tstr = aSR.ReadLine
            If tstr.ToLower.TrimStart.StartsWith("begin calcanomalies") Then


                ErrorMessage = CStr(ReadCalcAnomaliesInfo(aSR))

                ' When the returned message matches this text, defaults are written through WRSI
                ' and the file is reopened, so the loop restarts from the first line of the new
                ' reader.
                If ErrorMessage = "Missing Parameter in CalcAnomalies Settings File" Then
                    Call WRSI.writedefaultViewRainColourSettings()
                    aFS = New FileStream(m_inifilenamestr, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    aSR = New StreamReader(aFS)

                End If
                ' A closed StreamReader reports Nothing for BaseStream, so this detects that
                ' ReadCalcAnomaliesInfo closed the reader and stops reading from it.
                If aSR.BaseStream Is Nothing Then
                    Exit Do
                End If

            End If

        Loop
        aSR.Close()


    End Sub


    ''' <summary>
    ''' Refuses to run until both date formats are chosen, because the codes are looked up by combo
    ''' index for both the ini file and the run. It then overwrites calcanomalies.ini and copies the
    ''' controls into the form fields before starting the calculation.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim m_inifilenamestr As String

        'Write Config File

        Dim XMLFile As String
        XMLFile = WRSI.ProgramSettingsFilesDirectory
        m_inifilenamestr = XMLFile & "calcanomalies.ini"
        If cmbCurrDateFormat.SelectedIndex < 0 Or cmbAvgDateFormat.SelectedIndex < 0 Then
            MsgBox("Select the date formats for the current and average data", vbExclamation, "Error")
            Exit Sub
        End If
        ' FileMode.Create truncates any existing file, so the block written below becomes the
        ' whole file.
        Dim afs As New FileStream(m_inifilenamestr, FileMode.Create, FileAccess.Write, FileShare.Read)
        Dim asw As New StreamWriter(afs)

        asw.WriteLine("BEGIN CALCANOMALIES")

        ' Key names are written in upper case and matched in lower case by the reader; only the
        ' folder paths are wrapped in double quotes.
        asw.WriteLine("CURRFOLDER " & Chr(34) & txtCurrFolder.Text & Chr(34))

        asw.WriteLine("CURRPREFIX " + txtCurrPrefix.Text)
        asw.WriteLine("CURRSUFFIX " + txtCurrSuffix.Text)
        ' The code is written from the table rather than the combo text, so the reader can match
        ' it back against the same table.
        asw.WriteLine("CURRDATEFORMAT " + DateFormatsCurrent(cmbCurrDateFormat.SelectedIndex))
        asw.WriteLine("CURRMISSINGFROM " & txtCurrMissingFrom.Text)
        asw.WriteLine("CURRMISSINGTO " & txtCurrMissingTo.Text)

        asw.WriteLine("AVGFOLDER " & Chr(34) & txtAvgFolder.Text & Chr(34))
        asw.WriteLine("AVGPREFIX " + txtAvgPrefix.Text)
        asw.WriteLine("AVGSUFFIX " + txtAvgSuffix.Text)
        asw.WriteLine("AVGDATEFORMAT " + DateFormatsAvg(cmbAvgDateFormat.SelectedIndex))
        asw.WriteLine("AVGMISSINGFROM " & txtAvgMissingFrom.Text)
        asw.WriteLine("AVGMISSINGTO " & txtAvgMissingTo.Text)
        asw.WriteLine("OUTFOLDER " & chkOutputDefaults.Checked & " " & Chr(34) & txtOutputFolder.Text & Chr(34))
        asw.WriteLine("OUTPREFIX " + txtoutputprefix.Text)
        asw.WriteLine("OUTMISSING " & txtOutMissing.Text)

        ' The date shape follows the current format: dekad/month/year for dekadal codes and
        ' month/year otherwise, matching the two shapes the reader accepts.
        If DateFunctions.IsDateFormatDekadal(DateFormatsCurrent(cmbCurrDateFormat.SelectedIndex)) Then
            asw.WriteLine("ANALYSISFROM " & cmbDekadFrom.SelectedItem & "/" & cmbMonthFrom.SelectedItem & "/" & cmbYearFrom.SelectedItem)
            asw.WriteLine("ANALYSISTO " & cmbDekadTo.SelectedItem & "/" & cmbMonthTo.SelectedItem & "/" & cmbYearTo.SelectedItem)
        Else
            asw.WriteLine("ANALYSISFROM " & cmbMonthFrom.SelectedItem & "/" & cmbYearFrom.SelectedItem)
            asw.WriteLine("ANALYSISTO " & cmbMonthTo.SelectedItem & "/" & cmbYearTo.SelectedItem)

        End If
        asw.WriteLine("ISANOMALY " & rdbAnom.Checked)
        asw.WriteLine("ISPCTANOM " & rdbPctAnom.Checked)
        asw.WriteLine("ISPCTAVG " & rdbPctAvg.Checked)
        asw.WriteLine("ISCUMULATIVE " & chkCumulative.Checked)

        asw.Close()

        ' Reset before the progress form appears so the timer does not see a leftover 100 from an
        ' earlier run and close it immediately.
        progRainfallAnalysisProgress_Value = 0

        'Transfer dialog variables

        outdir = txtOutputFolder.Text
        ' Ensures a separator so that generated file names can be appended directly in
        ' ProcessCalcAnomalies.
        If Not outdir.EndsWith("\") Then
            outdir = outdir & "\"
        End If

        currdir = txtCurrFolder.Text
        If Not currdir.EndsWith("\") Then
            currdir = currdir & "\"
        End If
        avgdir = txtAvgFolder.Text
        If Not avgdir.EndsWith("\") Then
            avgdir = avgdir & "\"
        End If
        outpref = txtoutputprefix.Text

        currpref = txtCurrPrefix.Text
        currsuff = txtCurrSuffix.Text
        avgpref = txtAvgPrefix.Text
        avgsuff = txtAvgSuffix.Text

        ' Dekad and month come from list position plus one, so the first item is 1; this depends
        ' on those combos listing values in order from 1. The year is read from text because the
        ' year list runs newest first.
        firstdek = cmbDekadFrom.SelectedIndex + 1
        firstmonth = cmbMonthFrom.SelectedIndex + 1
        firstyear = CInt(cmbYearFrom.Text)
        lastdek = cmbDekadTo.SelectedIndex + 1
        lastmonth = cmbMonthTo.SelectedIndex + 1
        lastyear = CInt(cmbYearTo.Text)

        ' CInt raises an exception on non-numeric text, which stops the run before any grid is
        ' processed.
        currmissfrom = CInt(Me.txtCurrMissingFrom.Text)
        currmissto = CInt(Me.txtCurrMissingTo.Text)
        avgmissfrom = CInt(Me.txtAvgMissingFrom.Text)
        avgmissto = CInt(Me.txtAvgMissingTo.Text)
        outmiss = CInt(Me.txtOutMissing.Text)

        isanomaly = rdbAnom.Checked
        ispctanom = rdbPctAnom.Checked
        ispctavg = rdbPctAvg.Checked
        SelDateFormatCurrent = DateFormatsCurrent(cmbCurrDateFormat.SelectedIndex)
        SelDateFormatAvg = DateFormatsAvg(cmbAvgDateFormat.SelectedIndex)
        isCumulative = chkCumulative.Checked

        ' ProcessCalcAnomalies runs directly on this thread rather than a worker; Timer1 ticks are
        ' handled by the form's message loop and read whatever progress value the loop has left.
        showprogressbar(progRainfallAnalysisProgress, apgform, "Calculating anomalies...")

        Timer1.Start()

        threadcomplete = False
        Call ProcessCalcAnomalies()

    End Sub

    ''' <summary>
    ''' Runs only when both formats are monthly or both are dekadal; a mix shows an error and forces
    ''' the progress value to 100 so the timer closes the progress form. For each date in the range
    ''' it reads the matching current and average grids and writes a result grid, except that
    ''' cumulative dekadal mode writes a single grid at the end.
    ''' </summary>
    Private Sub ProcessCalcAnomalies()
        'Calculates climate anomalies (current-avg) and anomalies expressed as a percent of the average (current/avg x 100%)
        Dim NumFilesProcessed As Integer = 0

        Dim alldaysvalid As Boolean
        Dim ColorPaletteFileName As String
        Dim PaletteDescription As String

        If DateFunctions.IsDateFormatMonthly(SelDateFormatCurrent) And DateFunctions.IsDateFormatMonthly(SelDateFormatAvg) Then
            Dim NumDates As Integer
            Dim SelectedForDate As MonthDate
            Dim SelectedToDate As MonthDate

            Dim SwapDate As MonthDate
            Dim CurrDate As MonthDate, AvgDate As MonthDate


            Dim outfilename As String, currfilename As String, avgfilename As String

            Dim InBilHdr As gisTypes.BilHeader
            Dim AvgBilHdr As gisTypes.BilHeader


            Dim CurrRec() As Short

            Dim AvgRec() As Short

            Dim OutRec() As Short

            Dim OutBHdr As gisTypes.BilHeader

            Dim i As Integer
            Dim AvgReformat As Boolean = False

            Dim ga As gisfunctions.GridAlgebra

            SelectedForDate = DateFunctions.MakeMonthDate(firstmonth, firstyear)
            SelectedToDate = DateFunctions.MakeMonthDate(lastmonth, lastyear)
            ' NumDates is To minus From, and the loop runs from 0 to NumDates inclusive, so a
            ' difference of 2 processes three months.
            NumDates = DateFunctions.Subtract2Months(SelectedToDate, SelectedForDate)

            'Making sure the two dates are in sequence 

            If NumDates < 1 Then
                SwapDate = SelectedForDate
                SelectedForDate = SelectedToDate
                SelectedToDate = SwapDate
                NumDates = -NumDates
            End If

            'Process the Current Date

            For i = 0 To NumDates

                CurrDate = DateFunctions.AddMonths(SelectedForDate, i)

                ' Output and current names use the current format, while the average name uses the
                ' average format for the same date. With an MM average format, each month of any
                ' year maps to the same average grid. The output reuses the current suffix but
                ' takes the output prefix.
                outfilename = outdir & DateFunctions.MakeMonthDateFileName(SelDateFormatCurrent, CurrDate, outpref, currsuff)
                currfilename = currdir & DateFunctions.MakeMonthDateFileName(SelDateFormatCurrent, CurrDate, currpref, currsuff)
                avgfilename = avgdir & DateFunctions.MakeMonthDateFileName(SelDateFormatAvg, CurrDate, avgpref, avgsuff)
                ga = New gisfunctions.GridAlgebra

                ' A date is skipped without notice and not counted unless both grids exist.
                If (System.IO.File.Exists(currfilename) And System.IO.File.Exists(avgfilename)) Then

                    ReadAnyBilImageTo1D_ShortArray(currfilename, CurrRec)
                    ReadAnyBilImageTo1D_ShortArray(avgfilename, AvgRec)


                    InBilHdr = ReadBil_HeaderFile(currfilename)
                    ' Grids with different cell counts are skipped, and the current grid's header
                    ' is reused unchanged for the output.
                    If (CurrRec.GetUpperBound(0) = AvgRec.GetUpperBound(0)) Then
                        ReDim OutRec(CurrRec.GetUpperBound(0))
                        For RecPtr = 0 To CurrRec.GetUpperBound(0)

                            ' Ranges are inclusive: with currmissfrom -9999 and currmissto -1, any
                            ' negative current value becomes outmiss, and either grid being
                            ' missing is enough.
                            If (CurrRec(RecPtr) >= currmissfrom And CurrRec(RecPtr) <= currmissto) Or (AvgRec(RecPtr) >= avgmissfrom And AvgRec(RecPtr) <= avgmissto) Then
                                OutRec(RecPtr) = CShort(outmiss)
                            ElseIf AvgRec(RecPtr) = 0 And Not isanomaly Then
                                OutRec(RecPtr) = CShort(outmiss)
                            Else
                                If isanomaly Then
                                    OutRec(RecPtr) = CShort(CurrRec(RecPtr) - AvgRec(RecPtr))

                                ElseIf ispctanom Then
                                    ' The division yields a Double that CShort rounds half to
                                    ' even: current 50 and average 80 give -30 * 100 / 80 = -37.5,
                                    ' stored as -38. Current 120 and average 100 give 20.
                                    OutRec(RecPtr) = CShort((CInt(CurrRec(RecPtr) - AvgRec(RecPtr)) * 100) / AvgRec(RecPtr))

                                ElseIf ispctavg Then
                                    ' Current 120 and average 80 give 12000 / 80 = 150, meaning
                                    ' 150 percent of average.
                                    OutRec(RecPtr) = CShort((CurrRec(RecPtr) * 100) / AvgRec(RecPtr))

                                End If
                            End If

                        Next
                        writeArrayToBilFile(outfilename, OutRec, InBilHdr)
                        NumFilesProcessed += 1
                    End If


                End If
                ' The final pass sets exactly 100, which also keeps a zero NumDates away from the
                ' division below; otherwise pass 1 of 4 gives 25.
                If (i = NumDates) Then
                    pctprocessed = 100
                    progRainfallAnalysisProgress_Value = 100
                Else
                    progRainfallAnalysisProgress_Value = CInt((CDbl(i) * 100) / CDbl(NumDates))
                    pctprocessed = CInt(CSng(i * 100) / CSng(NumDates))
                End If

            Next i

            MsgBox("Processing complete. " & NumFilesProcessed & " files processed", vbInformation, "Complete")

        ElseIf DateFunctions.IsDateFormatDekadal(SelDateFormatCurrent) And DateFunctions.IsDateFormatDekadal(SelDateFormatAvg) Then

            Dim NumDates As Integer
            Dim SelectedForDate As DekDate
            Dim SelectedToDate As DekDate

            Dim SwapDate As DekDate
            Dim CurrDate As DekDate, AvgDate As DekDate
            Dim CumCurrRec() As Double, CumAvgRec() As Double, NumMissNoData() As Integer
            Dim outfilename As String, currfilename As String, avgfilename As String

            Dim InBilHdr As gisTypes.BilHeader
            Dim AvgBilHdr As gisTypes.BilHeader


            Dim CurrRec() As Short

            Dim AvgRec() As Short

            Dim OutRec() As Short

            Dim OutBHdr As gisTypes.BilHeader

            Dim i As Integer
            Dim AvgReformat As Boolean = False

            Dim ga As gisfunctions.GridAlgebra

            ' Dekadal counterpart of the monthly branch, with the same inclusive loop, swap and
            ' file naming, and with a cumulative option added.
            SelectedForDate = DateFunctions.MakeDekDate(firstdek, firstmonth, firstyear)
            SelectedToDate = DateFunctions.MakeDekDate(lastdek, lastmonth, lastyear)
            NumDates = DateFunctions.Subtract2Dekads(SelectedToDate, SelectedForDate)

            'Making sure the two dates are in sequence 

            If NumDates < 1 Then
                SwapDate = SelectedForDate
                SelectedForDate = SelectedToDate
                SelectedToDate = SwapDate
                NumDates = -NumDates
            End If

            'Process the Current Date

            For i = 0 To NumDates

                CurrDate = DateFunctions.AddDekads(SelectedForDate, i)

                outfilename = outdir & DateFunctions.MakeDekadDateFileName(SelDateFormatCurrent, CurrDate, outpref, currsuff)
                currfilename = currdir & DateFunctions.MakeDekadDateFileName(SelDateFormatCurrent, CurrDate, currpref, currsuff)
                avgfilename = avgdir & DateFunctions.MakeDekadDateFileName(SelDateFormatAvg, CurrDate, avgpref, avgsuff)

                ga = New gisfunctions.GridAlgebra

                If (System.IO.File.Exists(currfilename) And System.IO.File.Exists(avgfilename)) Then

                    ReadAnyBilImageTo1D_ShortArray(currfilename, CurrRec)
                    ReadAnyBilImageTo1D_ShortArray(avgfilename, AvgRec)


                    ' The running sums are created once and persist across iterations, so the
                    ' period total covers every dekad for which both grids exist.
                    If isCumulative Then

                        ' The running sums are sized from the first grid read.
                        If CumCurrRec Is Nothing Then
                            ReDim CumCurrRec(CurrRec.GetUpperBound(0))
                            ReDim CumAvgRec(CurrRec.GetUpperBound(0))
                            ReDim NumMissNoData(CurrRec.GetUpperBound(0))
                        End If

                    End If

                    InBilHdr = ReadBil_HeaderFile(currfilename)
                    ' OutRec is sized from the current grid before the size check; in cumulative
                    ' mode it is not written per dekad.
                    ReDim OutRec(CurrRec.GetUpperBound(0))
                    If (CurrRec.GetUpperBound(0) = AvgRec.GetUpperBound(0)) Then

                        For RecPtr = 0 To CurrRec.GetUpperBound(0)
                            ' In cumulative mode, a cell that is missing in any dekad keeps a
                            ' non-zero NumMissNoData and stops accumulating from then on. It ends
                            ' as outmiss in the final grid, so a cell missing only in the 2nd of 5
                            ' dekads still gets outmiss.
                            If isCumulative Then
                                If (CurrRec(RecPtr) >= currmissfrom And CurrRec(RecPtr) <= currmissto) Or (AvgRec(RecPtr) >= avgmissfrom And AvgRec(RecPtr) <= avgmissto) Then
                                    NumMissNoData(RecPtr) += 1

                                End If
                                If NumMissNoData(RecPtr) = 0 Then
                                    ' Sums are kept as Double so a long period's totals do not
                                    ' have to fit in a Short while accumulating.
                                    CumCurrRec(RecPtr) += CurrRec(RecPtr)
                                    CumAvgRec(RecPtr) += AvgRec(RecPtr)
                                End If
                            Else

                                If (CurrRec(RecPtr) >= currmissfrom And CurrRec(RecPtr) <= currmissto) Or (AvgRec(RecPtr) >= avgmissfrom And AvgRec(RecPtr) <= avgmissto) Then
                                    OutRec(RecPtr) = CShort(outmiss)
                                ElseIf AvgRec(RecPtr) = 0 And Not isanomaly Then
                                    OutRec(RecPtr) = CShort(outmiss)
                                Else
                                    If isanomaly Then
                                        OutRec(RecPtr) = CShort(CurrRec(RecPtr) - AvgRec(RecPtr))

                                    ElseIf ispctanom Then
                                        ' Same rounding as the monthly percent anomaly: current 30
                                        ' and average 40 give -10 * 100 / 40 = -25.
                                        OutRec(RecPtr) = CShort((100 * CInt(CurrRec(RecPtr) - AvgRec(RecPtr))) / AvgRec(RecPtr))
                                    ElseIf ispctavg Then
                                        OutRec(RecPtr) = CShort((CurrRec(RecPtr) * 100) / AvgRec(RecPtr))

                                    End If
                                End If
                            End If

                        Next

                        ' Per-dekad files are written only outside cumulative mode, though each
                        ' matched dekad is counted either way.
                        If Not isCumulative Then
                            writeArrayToBilFile(outfilename, OutRec, InBilHdr)
                        End If
                        NumFilesProcessed += 1
                    End If

                End If
                If (i = NumDates) Then
                    pctprocessed = 100
                    progRainfallAnalysisProgress_Value = 100
                Else
                    progRainfallAnalysisProgress_Value = CInt((CDbl(i) * 100) / CDbl(NumDates))
                    pctprocessed = CInt(CSng(i * 100) / CSng(NumDates))
                End If

            Next i

            ' Turns the running sums into one grid, written with the header of the last current
            ' grid read.
            If isCumulative Then
                ReDim OutRec(CumCurrRec.GetUpperBound(0))
                For RecPtr = 0 To CumCurrRec.GetUpperBound(0)

                    If NumMissNoData(RecPtr) = 0 Then
                        If isanomaly Then
                            OutRec(RecPtr) = CShort(CumCurrRec(RecPtr) - CumAvgRec(RecPtr))
                        ElseIf ispctanom Then
                            ' Both sums zero counts as no change (0 percent); a zero average with
                            ' non-zero current has no defined percentage and becomes outmiss.
                            ' Otherwise sums of 150 and 100 give 50.
                            If CumAvgRec(RecPtr) = 0 And CumCurrRec(RecPtr) = 0 Then
                                OutRec(RecPtr) = 0
                            ElseIf CumAvgRec(RecPtr) = 0 And CumCurrRec(RecPtr) <> 0 Then
                                OutRec(RecPtr) = CShort(outmiss)
                            Else
                                Dim tempval As Double = (100 * (CumCurrRec(RecPtr) - CumAvgRec(RecPtr))) / CumAvgRec(RecPtr)
                                ' The range check comes before CShort because CShort raises an
                                ' exception on a Double outside -32768 to 32767; such results
                                ' become outmiss instead.
                                If tempval > Short.MaxValue Or tempval < -32768 Then
                                    tempval = outmiss
                                End If
                                OutRec(RecPtr) = CShort(tempval)
                            End If
                        ElseIf ispctavg Then
                            ' Both sums zero counts as exactly average (100 percent); otherwise
                            ' current 60 over average 40 gives 150.
                            If CumAvgRec(RecPtr) = 0 And CumCurrRec(RecPtr) = 0 Then
                                OutRec(RecPtr) = 100
                            ElseIf CumAvgRec(RecPtr) = 0 And CumCurrRec(RecPtr) <> 0 Then
                                OutRec(RecPtr) = CShort(outmiss)
                            Else
                                Dim tempavg As Double = CumAvgRec(RecPtr)
                                Dim tempcum As Double = CumCurrRec(RecPtr)

                                Dim tempval As Double = (CumCurrRec(RecPtr) * 100) / CumAvgRec(RecPtr)
                                If tempval > Short.MaxValue Or tempval < -32768 Then
                                    tempval = outmiss
                                End If
                                OutRec(RecPtr) = CShort(tempval)
                            End If


                        End If
                    Else
                        OutRec(RecPtr) = CShort(outmiss)
                    End If
                Next

                ' The cumulative file is named from the possibly swapped range endpoints in YYYYEK
                ' form, joined by "to", between the output prefix and the current suffix.
                outfilename = outdir & outpref & DateFunctions.MakeDekadDateFileName("YYYYEK", SelectedForDate, "", "") & "to" & DateFunctions.MakeDekadDateFileName("YYYYEK", SelectedToDate, "", "") & currsuff

                writeArrayToBilFile(outfilename, OutRec, InBilHdr)


            End If


            ' After a cumulative run, the result is shown in a map viewer, but only when an
            ' analysis region is configured and its file exists in the regions folder.
            If isCumulative Then

                ' create the free map
                If WRSI.UserModelSettings.AnalysisRegion <> "" Then

                    If System.IO.File.Exists(ProgramApplicationDataDirectory & "regions\" & WRSI.UserModelSettings.AnalysisRegion) Then
                        Dim vbox As RegionSet = ReadARegion(WRSI.UserModelSettings.AnalysisRegion)

                        ' how many base maps are there
                        ReDim FreeMapDisplays(0)

                        ' FreeMapDisplays is re-created with one viewer, so any viewer held there
                        ' before is replaced.
                        FreeMapDisplays(0) = New frmSpatialDataViewer
                        FreeMapDisplays(0).Persistent = True
                        FreeMapDisplays(0).Persistent = True
                        FreeMapDisplays(0).NumberOfImageMaps = 0
                        FreeMapDisplays(0).NumberOfVectorMaps = 0
                        FreeMapDisplays(0).TotalNumberOfMaps = 0

                        ' Base map file names are copied from index 1 up to the region's upper
                        ' bound, leaving slot 0 of VectorMaps empty.
                        Dim numbasemaps As Integer = vbox.defaultMapFile.GetUpperBound(0)

                        ' set the number of maps
                        ReDim FreeMapDisplays(0).VectorMaps(numbasemaps)
                        For counter = 1 To numbasemaps
                            ' assign the filename
                            FreeMapDisplays(0).VectorMaps(counter) = vbox.defaultMapFile(counter)
                        Next

                        ' assign the colour palette and its description
                        Dim colorPal As String
                        ' Palette and legend text follow the chosen mode; the palette files are
                        ' read from the colors folder under ProgramApplicationDataDirectory.
                        If isanomaly Then
                            colorPal = ProgramApplicationDataDirectory & "colors\anomaly_x_100.CLR"
                            PaletteDescription = "Anomaly"
                        ElseIf ispctanom Then
                            colorPal = ProgramApplicationDataDirectory & "colors\pct_correlcoeff.CLR"
                            PaletteDescription = "Pct Anomaly"
                        ElseIf ispctavg Then
                            colorPal = ProgramApplicationDataDirectory & "colors\pctavg_green.clr"
                            PaletteDescription = "Pct of Avg"
                        End If

                        ' The viewer is opened only if the cumulative grid was actually written to
                        ' outfilename.
                        If System.IO.File.Exists(outfilename) Then
                            DisplayFreeMapGraphic(FreeMapDisplays(0), outfilename, colorPal, True, False, vbox.defaultMaskName, False, PaletteDescription)
                        End If
                    End If

                End If

            End If

        Else

            ' Setting the progress value to 100 lets Timer1_Tick close the progress form even
            ' though nothing was processed.
            MsgBox("The date formats for the current and average data should be the either both monthly or both dekadal", vbExclamation, "Error - Inconsistent Data Formats")
            progRainfallAnalysisProgress_Value = 100

        End If

    End Sub


    ''' <summary>
    ''' Keeps the output prefix derived from the current prefix plus a mode suffix, such as "rain"
    ''' giving "rain_pctavg". The three radio handlers below repeat the same rule, so while loading,
    ''' a saved OUTPREFIX is replaced whenever a later ISANOMALY, ISPCTANOM or ISPCTAVG line changes
    ''' a button's state.
    ''' </summary>
    Private Sub txtGridPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCurrPrefix.TextChanged
        If rdbAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_anom"
        ElseIf rdbPctAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctanom"
        ElseIf rdbPctAvg.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctavg"
        End If

    End Sub


    ''' <summary>
    ''' Copies the shared progress value onto the bar; reaching 100 stops the timer and closes the
    ''' progress form, which is the only place that form is closed.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        progRainfallAnalysisProgress.Value = progRainfallAnalysisProgress_Value

        If progRainfallAnalysisProgress.Value = 100 Then
            Timer1.Stop()
            apgform.Close()

        End If


    End Sub



    ''' <summary>
    ''' Same prefix rule as the current-prefix handler; a radio change raises this for the button
    ''' that lost its check as well as the one that gained it.
    ''' </summary>
    Private Sub rdbAnom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbAnom.CheckedChanged
        If rdbAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_anom"
        ElseIf rdbPctAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctanom"
        ElseIf rdbPctAvg.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctavg"
        End If
    End Sub

    Private Sub rdbPctAnom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPctAnom.CheckedChanged
        If rdbAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_anom"
        ElseIf rdbPctAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctanom"
        ElseIf rdbPctAvg.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctavg"
        End If
    End Sub

    Private Sub rdbPctAvg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPctAvg.CheckedChanged
        If rdbAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_anom"
        ElseIf rdbPctAnom.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctanom"
        ElseIf rdbPctAvg.Checked Then
            txtoutputprefix.Text = txtCurrPrefix.Text & "_pctavg"
        End If
    End Sub

    ''' <summary>
    ''' Counterpart of cmbDekadFrom_SelectedIndexChanged for the last dekad, refreshing the range
    ''' length in txtNumDekads.
    ''' </summary>
    Private Sub cmbDekadTo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDekadTo.SelectedIndexChanged
        Dim numdeks As Integer

        If cmbCurrDateFormat.SelectedIndex <= 3 Then
            numdeks = CalculateNumDeksDifference(Me)
        Else
            numdeks = CalculateNumMonthsDifference()

        End If
    End Sub
End Class
