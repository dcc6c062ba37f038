' Keeps a from/to date range and a count box in step, in the unit chosen by cmbTimeInterval: index
' 0 days, 1 pentads, 2 dekads, 3 months. The dekad combos hold whichever sub-month number the unit
' uses, and month mode ignores them. Changing any from/to combo calls one of the
' CalculateNum...Difference functions, which writes the count into txtNumDekads and returns it.
' The handler then rebuilds txtoutputprefix from the combo texts. Typing in txtNumDekads works the
' other way, stepping back from the "to" date to set the "from" combos.
Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds MonthDate values from only the month and year combos. Val gives 0 for blank or
    ''' non-numeric text, so an empty combo passes month or year 0 on to Subtract2Months.
    ''' </summary>
    Private Function CalculateNumMonthsDifference() As Integer
        Dim MonthFrom As MonthDate
        MonthFrom.Month = Val(cmbMonthFrom.Text)
        MonthFrom.Year = Val(cmbYearFrom.Text)

        Dim MonthTo As MonthDate
        MonthTo.Month = Val(cmbMonthTo.Text)
        MonthTo.Year = Val(cmbYearTo.Text)

        ' The "to" date comes first and the "from" date second, so a later "to" date is expected
        ' to give a positive count.
        Dim NumMonths As Integer = Subtract2Months(MonthTo, MonthFrom)
        ' The count is written to the box as a side effect, so the box shows months here even
        ' though it is named for dekads.
        txtNumDekads.Text = NumMonths

        CalculateNumMonthsDifference = NumMonths
    End Function

    ''' <summary>
    ''' Reads cmbDekadFrom and cmbDekadTo as pentad numbers within the month, otherwise following
    ''' the same steps as the month version.
    ''' </summary>
    Private Function CalculateNumPentadsDifference() As Integer
        Dim PentadFrom As PentadDate
        PentadFrom.Pentad = Val(cmbDekadFrom.Text)
        PentadFrom.Month = Val(cmbMonthFrom.Text)
        PentadFrom.Year = Val(cmbYearFrom.Text)

        Dim PentadTo As PentadDate
        PentadTo.Pentad = Val(cmbDekadTo.Text)
        PentadTo.Month = Val(cmbMonthTo.Text)
        PentadTo.Year = Val(cmbYearTo.Text)

        Dim NumPentads As Integer = Subtract2Pentads(PentadTo, PentadFrom)
        txtNumDekads.Text = NumPentads

        CalculateNumPentadsDifference = NumPentads
    End Function

    ''' <summary>
    ''' Reads the dekad combos as day-of-month numbers. The result is the day count that
    ''' Subtract2Days returns, which is shown in txtNumDekads and returned.
    ''' </summary>
    Private Function CalculateNumDaysDifference() As Integer
        Dim DayFrom As ADate
        DayFrom.Day = Val(cmbDekadFrom.Text)
        DayFrom.Month = Val(cmbMonthFrom.Text)
        DayFrom.Year = Val(cmbYearFrom.Text)

        Dim DayTo As ADate
        DayTo.Day = Val(cmbDekadTo.Text)
        DayTo.Month = Val(cmbMonthTo.Text)
        DayTo.Year = Val(cmbYearTo.Text)

        Dim NumDays As Integer = Subtract2Days(DayTo, DayFrom)
        txtNumDekads.Text = NumDays

        CalculateNumDaysDifference = NumDays
    End Function

    Private Sub cmbYearTo_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbYearTo.SelectedIndexChanged
        Dim NumDeks As Integer
        Dim tstring As String

        ' If SelectedIndex is -1 or above 3, no branch runs and NumDeks stays 0. The prefix then
        ' takes the single-date form and txtNumDekads is left unchanged.
        If cmbTimeInterval.SelectedIndex = 0 Then
            NumDeks = CalculateNumDaysDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            NumDeks = CalculateNumPentadsDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            NumDeks = CalculateNumDeksDifference(Me)
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            NumDeks = CalculateNumMonthsDifference()
        End If

        ' The prefix starts with "r", or with "nd" when ViewingNDVI is set.
        tstring = "r"
        If ViewingNDVI = True Then tstring = "nd"

        ' A zero count gives a single-period prefix. For example, from texts 2010, 03 and 2 give
        ' "r2010032", and a non-zero count with to texts 2010, 04 and 1 gives "r2010032to2010041".
        ' The combo texts are joined as they appear, so any zero padding comes from the combo
        ' items.
        If NumDeks = 0 Then
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text
        Else
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text & "to" & cmbYearTo.Text & cmbMonthTo.Text & cmbDekadTo.Text
        End If
    End Sub

    ''' <summary>
    ''' Same recalculation as the year-to handler. The six combo handlers must stay identical in
    ''' their count and prefix logic, or the prefix will depend on which combo was changed last.
    ''' </summary>
    Private Sub cmbMonthTo_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbMonthTo.SelectedIndexChanged
        Dim NumDeks As Integer
        Dim tstring As String

        If cmbTimeInterval.SelectedIndex = 0 Then
            NumDeks = CalculateNumDaysDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            NumDeks = CalculateNumPentadsDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            NumDeks = CalculateNumDeksDifference(Me)
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            NumDeks = CalculateNumMonthsDifference()
        End If

        tstring = "r"
        If ViewingNDVI = True Then tstring = "nd"

        If NumDeks = 0 Then
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text
        Else
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text & "to" & cmbYearTo.Text & cmbMonthTo.Text & cmbDekadTo.Text
        End If
    End Sub

    ''' <summary>
    ''' Same recalculation as the other combo handlers, triggered by the "to" sub-month number.
    ''' </summary>
    Private Sub cmbDekadTo_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbDekadTo.SelectedIndexChanged
        Dim NumDeks As Integer
        Dim tstring As String

        If cmbTimeInterval.SelectedIndex = 0 Then
            NumDeks = CalculateNumDaysDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            NumDeks = CalculateNumPentadsDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            NumDeks = CalculateNumDeksDifference(Me)
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            NumDeks = CalculateNumMonthsDifference()
        End If

        tstring = "r"
        If ViewingNDVI = True Then tstring = "nd"

        If NumDeks = 0 Then
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text
        Else
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text & "to" & cmbYearTo.Text & cmbMonthTo.Text & cmbDekadTo.Text
        End If
    End Sub

    ''' <summary>
    ''' Same recalculation as the other combo handlers, triggered by the "from" year.
    ''' </summary>
    Private Sub cmbYearFrom_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbYearFrom.SelectedIndexChanged
        Dim NumDeks As Integer
        Dim tstring As String

        If cmbTimeInterval.SelectedIndex = 0 Then
            NumDeks = CalculateNumDaysDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            NumDeks = CalculateNumPentadsDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            NumDeks = CalculateNumDeksDifference(Me)
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            NumDeks = CalculateNumMonthsDifference()
        End If

        tstring = "r"
        If ViewingNDVI = True Then tstring = "nd"

        If NumDeks = 0 Then
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text
        Else
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text & "to" & cmbYearTo.Text & cmbMonthTo.Text & cmbDekadTo.Text
        End If
    End Sub

    ''' <summary>
    ''' Same recalculation as the other combo handlers, triggered by the "from" month.
    ''' </summary>
    Private Sub cmbMonthFrom_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbMonthFrom.SelectedIndexChanged
        Dim NumDeks As Integer
        Dim tstring As String

        If cmbTimeInterval.SelectedIndex = 0 Then
            NumDeks = CalculateNumDaysDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            NumDeks = CalculateNumPentadsDifference()
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            NumDeks = CalculateNumDeksDifference(Me)
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            NumDeks = CalculateNumMonthsDifference()
        End If

        tstring = "r"
        If ViewingNDVI = True Then tstring = "nd"

        If NumDeks = 0 Then
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text
        Else
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text & "to" & cmbYearTo.Text & cmbMonthTo.Text & cmbDekadTo.Text
        End If
    End Sub

    ''' <summary>
    ''' Only this handler also sets FromDayGlobal and ToDayGlobal, so changing other combos leaves
    ''' them holding values from the last dekad-from change.
    ''' </summary>
    Private Sub cmbDekadFrom_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbDekadFrom.SelectedIndexChanged
        Dim NumDeks As Integer
        Dim tstring As String

        If cmbTimeInterval.SelectedIndex = 0 Then
            NumDeks = CalculateNumDaysDifference()
            ' CInt raises InvalidCastException on non-numeric text, unlike the Val calls used
            ' elsewhere, so a blank dekad combo stops this handler here.
            FromDayGlobal = CInt(cmbDekadFrom.Text)
            ToDayGlobal = CInt(cmbDekadTo.Text)
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            NumDeks = CalculateNumPentadsDifference()
            ' Pentad n maps to 5n − 3. For example, pentad 2 gives 7 and pentad 6 gives 27.
            FromDayGlobal = ((CInt(cmbDekadFrom.Text) * 5) - 3)
            ToDayGlobal = ((CInt(cmbDekadTo.Text) * 5) - 3)
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            NumDeks = CalculateNumDeksDifference(Me)
            ' Dekad n maps to 10n − 3. For example, dekad 1 gives 7 and dekad 3 gives 27.
            FromDayGlobal = ((CInt(cmbDekadFrom.Text) * 10) - 3)
            ToDayGlobal = ((CInt(cmbDekadTo.Text) * 10) - 3)
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            NumDeks = CalculateNumMonthsDifference()
            ' Month mode applies 30n − 3 to the dekad combo's text. For example, a value of 1
            ' gives 27.
            FromDayGlobal = ((CInt(cmbDekadFrom.Text) * 30) - 3)
            ToDayGlobal = ((CInt(cmbDekadTo.Text) * 30) - 3)
        End If

        tstring = "r"
        If ViewingNDVI = True Then tstring = "nd"

        If NumDeks = 0 Then
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text
        Else
            txtoutputprefix.Text = tstring & cmbYearFrom.Text & cmbMonthFrom.Text & cmbDekadFrom.Text & "to" & cmbYearTo.Text & cmbMonthTo.Text & cmbDekadTo.Text
        End If
    End Sub

    ''' <summary>
    ''' Runs on every key release, including non-digit keys. Val reads a leading number and gives 0
    ''' for empty text, which sets "from" equal to "to". The "from" date is derived as the "to" date
    ''' minus N units of the selected interval.
    ''' </summary>
    Private Sub txtNumDekads_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtNumDekads.KeyUp
        If cmbTimeInterval.SelectedIndex = 0 Then
            Dim DayTo As ADate
            DayTo.Day = Val(cmbDekadTo.Text)
            DayTo.Month = Val(cmbMonthTo.Text)
            DayTo.Year = Val(cmbYearTo.Text)

            Dim ResultDay As ADate
            ResultDay = SubtractDays(DayTo, Val(txtNumDekads.Text))

            cmbDekadFrom.Text = ResultDay.Day
            ' Only the month goes through justify2digitstr, while day, pentad, dekad and year are
            ' assigned as plain numbers.
            cmbMonthFrom.Text = justify2digitstr(ResultDay.Month)
            cmbYearFrom.Text = ResultDay.Year
        ElseIf cmbTimeInterval.SelectedIndex = 1 Then
            Dim PentadTo As PentadDate
            PentadTo.Pentad = Val(cmbDekadTo.Text)
            PentadTo.Month = Val(cmbMonthTo.Text)
            PentadTo.Year = Val(cmbYearTo.Text)

            Dim ResultPentad As PentadDate
            ' SubtractPentads receives the "to" pentad and the typed count. Its result fills all
            ' three "from" combos.
            ResultPentad = SubtractPentads(PentadTo, Val(txtNumDekads.Text))

            cmbDekadFrom.Text = ResultPentad.Pentad
            cmbMonthFrom.Text = justify2digitstr(ResultPentad.Month)
            cmbYearFrom.Text = ResultPentad.Year
        ElseIf cmbTimeInterval.SelectedIndex = 2 Then
            Dim DekTo As DekDate
            DekTo.Dekad = Val(cmbDekadTo.Text)
            DekTo.Month = Val(cmbMonthTo.Text)
            DekTo.Year = Val(cmbYearTo.Text)

            Dim ResultDek As DekDate
            ' Dekad mode takes the "to" dekad back by the typed count. For example, with dekad 1,
            ' month 04 and 2 typed, the result is handed back by SubtractDekads.
            ResultDek = SubtractDekads(DekTo, Val(txtNumDekads.Text))

            cmbDekadFrom.Text = ResultDek.Dekad
            cmbMonthFrom.Text = justify2digitstr(ResultDek.Month)
            cmbYearFrom.Text = ResultDek.Year
        ElseIf cmbTimeInterval.SelectedIndex = 3 Then
            ' Month mode sets only the "from" month and year, so cmbDekadFrom keeps its previous
            ' text.
            Dim MonthTo As MonthDate
            MonthTo.Month = Val(cmbMonthTo.Text)
            MonthTo.Year = Val(cmbYearTo.Text)

            Dim ResultMonth As MonthDate
            ResultMonth = SubtractMonths(MonthTo, Val(txtNumDekads.Text))

            cmbMonthFrom.Text = justify2digitstr(ResultMonth.Month)
            cmbYearFrom.Text = ResultMonth.Year
        End If
    End Sub

End Class
