''' <summary>
''' Date arithmetic and date file names. Time is counted in days, pentads (six a month: days 1-5,
''' 6-10, 11-15, 16-20, 21-25 and 26 to the month's end), dekads (three a month: days 1-10, 11-20
''' and 21 to the month's end), months and octads (eight-day periods from 1 January).
''' </summary>
Module DateFunctions

    Public Function MakeDayDate(ByVal day As Integer, ByVal month As Integer, ByVal year As Integer) As ADate
        Dim d As ADate
        d.Day = day : d.Month = month : d.Year = year
        Return d
    End Function

    Public Function MakeDekDate(ByVal dekad As Integer, ByVal month As Integer, ByVal year As Integer) As DekDate
        Dim d As DekDate
        d.Dekad = dekad : d.Month = month : d.Year = year
        Return d
    End Function

    Public Function MakePentadDate(ByVal pentad As Integer, ByVal month As Integer, ByVal year As Integer) As PentadDate
        Dim p As PentadDate
        p.Pentad = pentad : p.Month = month : p.Year = year
        Return p
    End Function

    Public Function MakeMonthDate(ByVal month As Integer, ByVal year As Integer) As MonthDate
        Dim m As MonthDate
        m.Month = month : m.Year = year
        Return m
    End Function

#Region "Counting dekads, pentads and months"

    ''' <summary>
    ''' Dekads counted from the first dekad of year 0, so the difference of two results is the
    ''' number of dekads between the dates.
    ''' </summary>
    Public Function CalcAbsoluteDekad(ByVal d As DekDate) As Long
        Return CLng(d.Year) * 36 + (d.Month - 1) * 3 + d.Dekad - 1
    End Function

    Public Function CalcAbsolutePentad(ByVal p As PentadDate) As Long
        Return CLng(p.Year) * 72 + (p.Month - 1) * 6 + p.Pentad - 1
    End Function

    Public Function AddDekads(ByVal d As DekDate, ByVal n As Integer) As DekDate
        Dim a As Long = CalcAbsoluteDekad(d) + n
        Return MakeDekDate(CInt(a Mod 3) + 1, CInt((a \ 3) Mod 12) + 1, CInt(a \ 36))
    End Function

    Public Function SubtractDekads(ByVal d As DekDate, ByVal n As Integer) As DekDate
        Return AddDekads(d, -n)
    End Function

    ''' <summary>
    ''' Dekads from earlier to later; negative when later is the earlier date.
    ''' </summary>
    Public Function Subtract2Dekads(ByVal later As DekDate, ByVal earlier As DekDate) As Integer
        Return CInt(CalcAbsoluteDekad(later) - CalcAbsoluteDekad(earlier))
    End Function

    Public Function AddPentads(ByVal p As PentadDate, ByVal n As Integer) As PentadDate
        Dim a As Long = CalcAbsolutePentad(p) + n
        Return MakePentadDate(CInt(a Mod 6) + 1, CInt((a \ 6) Mod 12) + 1, CInt(a \ 72))
    End Function

    Public Function SubtractPentads(ByVal p As PentadDate, ByVal n As Integer) As PentadDate
        Return AddPentads(p, -n)
    End Function

    Public Function Subtract2Pentads(ByVal later As PentadDate, ByVal earlier As PentadDate) As Integer
        Return CInt(CalcAbsolutePentad(later) - CalcAbsolutePentad(earlier))
    End Function

    Public Function AddMonths(ByVal m As MonthDate, ByVal n As Integer) As MonthDate
        Dim a As Integer = m.Year * 12 + m.Month - 1 + n
        Return MakeMonthDate(a Mod 12 + 1, a \ 12)
    End Function

    Public Function SubtractMonths(ByVal m As MonthDate, ByVal n As Integer) As MonthDate
        Return AddMonths(m, -n)
    End Function

    Public Function Subtract2Months(ByVal later As MonthDate, ByVal earlier As MonthDate) As Integer
        Return (later.Year - earlier.Year) * 12 + later.Month - earlier.Month
    End Function

    ''' <summary>
    ''' Months between the months of two dekads.
    ''' </summary>
    Public Function Subtract2Months(ByVal later As DekDate, ByVal earlier As DekDate) As Integer
        Return Subtract2Months(MakeMonthDate(later.Month, later.Year), MakeMonthDate(earlier.Month, earlier.Year))
    End Function

    ''' <summary>
    ''' Dekad of the year, 1 to 36.
    ''' </summary>
    Public Function YMK2EK(ByVal d As DekDate) As Integer
        Return (d.Month - 1) * 3 + d.Dekad
    End Function

    ''' <summary>
    ''' Dekad dekadOfYear of the year; values past 36 (or below 1) run into the next (or previous)
    ''' year, so 37 is the first dekad of year + 1.
    ''' </summary>
    Public Function EK2YMK(ByVal dekadOfYear As Integer, ByVal year As Integer) As DekDate
        Return AddDekads(MakeDekDate(1, 1, year), dekadOfYear - 1)
    End Function

    ''' <summary>
    ''' Pentad of the year, 1 to 72.
    ''' </summary>
    Public Function YMP2PT(ByVal p As PentadDate) As Integer
        Return (p.Month - 1) * 6 + p.Pentad
    End Function

    ''' <summary>
    ''' Pentad pentadOfYear of the year, running into the next year past 72 as EK2YMK does.
    ''' </summary>
    Public Function PT2YMP(ByVal pentadOfYear As Integer, ByVal year As Integer) As PentadDate
        Return AddPentads(MakePentadDate(1, 1, year), pentadOfYear - 1)
    End Function

    ''' <summary>
    ''' The first of the two pentads in the dekad.
    ''' </summary>
    Public Function Dekad2Pentad(ByVal d As DekDate) As PentadDate
        Return MakePentadDate((d.Dekad - 1) * 2 + 1, d.Month, d.Year)
    End Function

#End Region

#Region "Days"

    ''' <summary>
    ''' DateSerial carries out-of-range days and months into the next or previous month or year, so
    ''' a half-filled date (day 0) still gives a date instead of an error.
    ''' </summary>
    Private Function ToDate(ByVal d As ADate) As Date
        Return DateSerial(d.Year, d.Month, d.Day)
    End Function

    Private Function FromDate(ByVal dt As Date) As ADate
        Return MakeDayDate(dt.Day, dt.Month, dt.Year)
    End Function

    Private Function DaysInMonth(ByVal month As Integer, ByVal year As Integer) As Integer
        Return DateSerial(year, month + 1, 0).Day
    End Function

    Public Function IsLeapYear(ByVal year As Integer) As Boolean
        Return Date.IsLeapYear(year)
    End Function

    Public Function AddDays(ByVal d As ADate, ByVal n As Integer) As ADate
        Return FromDate(ToDate(d).AddDays(n))
    End Function

    Public Function SubtractDays(ByVal d As ADate, ByVal n As Integer) As ADate
        Return AddDays(d, -n)
    End Function

    Public Function Subtract2Days(ByVal later As ADate, ByVal earlier As ADate) As Integer
        Return CInt((ToDate(later) - ToDate(earlier)).TotalDays)
    End Function

    ''' <summary>
    ''' Day of the year, 1 to 366.
    ''' </summary>
    Public Function DMY2JulianDate(ByVal d As ADate) As Integer
        Return ToDate(d).DayOfYear
    End Function

    ''' <summary>
    ''' Day jday of a leap or common year, given the year to write into the result. A day past the
    ''' year's end falls in January of year + 1, so day 366 of a common year is 1 January.
    ''' </summary>
    Public Function JdaytoDMY(ByVal jday As Integer, ByVal isLeap As Boolean, ByVal year As Integer) As ADate
        Dim baseYear As Integer = If(isLeap, 2000, 2001)
        Dim dt As Date = DateSerial(baseYear, 1, jday)
        Return MakeDayDate(dt.Day, dt.Month, year + dt.Year - baseYear)
    End Function

    ''' <summary>
    ''' Dekad of the year (1 to 36) holding day jday.
    ''' </summary>
    Public Function Jdaytodekad(ByVal jday As Integer, ByVal isLeap As Boolean) As Integer
        Return YMK2EK(YMD2YMK(JdaytoDMY(jday, isLeap, 0)))
    End Function

    ''' <summary>
    ''' The dekad holding the day: days 1-10, 11-20 and 21 to the month's end.
    ''' </summary>
    Public Function YMD2YMK(ByVal d As ADate) As DekDate
        Return MakeDekDate(Math.Min((d.Day - 1) \ 10 + 1, 3), d.Month, d.Year)
    End Function

    Public Function GetTodaysDate() As ADate
        Return FromDate(Date.Today)
    End Function

    Public Function GetTodaysDekad() As DekDate
        Return YMD2YMK(GetTodaysDate())
    End Function

    Public Function GetFirstDayInDekad(ByVal d As DekDate) As Integer
        Return (d.Dekad - 1) * 10 + 1
    End Function

    ''' <summary>
    ''' The third dekad ends on the month's last day, e.g. 29 for February 2024 and 28 for 2023.
    ''' </summary>
    Public Function GetLastDayInDekad(ByVal d As DekDate) As Integer
        If d.Dekad = 3 Then Return DaysInMonth(d.Month, d.Year)
        Return d.Dekad * 10
    End Function

    Public Function GetNumDaysInDekad(ByVal d As DekDate) As Integer
        Return GetLastDayInDekad(d) - GetFirstDayInDekad(d) + 1
    End Function

    ''' <summary>
    ''' Days in the dekad averaged over the years and rounded down: the third dekad of February
    ''' averages 8.25 days, which gives 8, as in a common year.
    ''' </summary>
    Public Function GetAvgNumDaysInDekad(ByVal d As DekDate) As Integer
        Return GetNumDaysInDekad(MakeDekDate(d.Dekad, d.Month, 2001))
    End Function

    Public Function GetFirstDayInPentad(ByVal p As PentadDate) As Integer
        Return (p.Pentad - 1) * 5 + 1
    End Function

    ''' <summary>
    ''' The sixth pentad ends on the month's last day.
    ''' </summary>
    Public Function GetLastDayInPentad(ByVal p As PentadDate) As Integer
        If p.Pentad = 6 Then Return DaysInMonth(p.Month, p.Year)
        Return p.Pentad * 5
    End Function

    Public Sub GetDekadStartAndEndDays(ByVal d As DekDate, ByRef startDay As ADate, ByRef endDay As ADate)
        startDay = MakeDayDate(GetFirstDayInDekad(d), d.Month, d.Year)
        endDay = MakeDayDate(GetLastDayInDekad(d), d.Month, d.Year)
    End Sub

    Public Sub GetPentadStartAndEndDays(ByVal p As PentadDate, ByRef startDay As ADate, ByRef endDay As ADate)
        startDay = MakeDayDate(GetFirstDayInPentad(p), p.Month, p.Year)
        endDay = MakeDayDate(GetLastDayInPentad(p), p.Month, p.Year)
    End Sub

#End Region

#Region "Month names"

    ''' <summary>
    ''' Jan to Dec.
    ''' </summary>
    Public Function MM2MMM(ByVal month As Integer) As String
        Return Globalization.CultureInfo.InvariantCulture.DateTimeFormat.GetAbbreviatedMonthName(month)
    End Function

    ''' <summary>
    ''' January to December.
    ''' </summary>
    Public Function MM2MMMMM(ByVal month As Integer) As String
        Return Globalization.CultureInfo.InvariantCulture.DateTimeFormat.GetMonthName(month)
    End Function

    ''' <summary>
    ''' Month number of a month name, matched on its first three letters in any case, so "Jan",
    ''' "JAN" and "January" all give 1. Other text gives 0.
    ''' </summary>
    Public Function MMM2MM(ByVal monthText As String) As Integer
        For m As Integer = 1 To 12
            If String.Equals(MM2MMM(m), Left(Trim(monthText), 3), StringComparison.OrdinalIgnoreCase) Then Return m
        Next
        Return 0
    End Function

    Public Function MonthStringToNumeric(ByVal monthText As String) As Integer
        Return MMM2MM(monthText)
    End Function

#End Region

#Region "Date formats and file names"

    ''' <summary>
    ''' The date format in lower case without its year part (yyyy or yy): "YYYYEK" gives "ek", and
    ''' "YYMMDD" gives "mmdd". A format never set (Nothing) gives "", which is of no kind.
    ''' </summary>
    Private Function PeriodCode(ByVal dateFormat As String) As String
        Dim f As String = LCase(Trim(dateFormat))
        If f.StartsWith("yyyy") Then Return f.Substring(4)
        If f.StartsWith("yy") Then Return f.Substring(2)
        Return f
    End Function

    Public Function IsDateFormatDaily(ByVal dateFormat As String) As Boolean
        Return {"mmdd", "mmd", "jjj", "j"}.Contains(PeriodCode(dateFormat))
    End Function

    Public Function IsDateFormatPentadal(ByVal dateFormat As String) As Boolean
        Return {"mmp", "pt", "p"}.Contains(PeriodCode(dateFormat))
    End Function

    Public Function IsDateFormatDekadal(ByVal dateFormat As String) As Boolean
        Return {"mmk", "ek", "k"}.Contains(PeriodCode(dateFormat))
    End Function

    Public Function IsDateFormatMonthly(ByVal dateFormat As String) As Boolean
        Return {"mm", "m"}.Contains(PeriodCode(dateFormat))
    End Function

    ''' <summary>
    ''' The data duration a date format names; 0 for a format of none of the four kinds.
    ''' </summary>
    Public Function GetDataDuration(ByVal dateFormat As String) As DataDuration
        If IsDateFormatDaily(dateFormat) Then Return DataDuration.Day
        If IsDateFormatPentadal(dateFormat) Then Return DataDuration.Pentad
        If IsDateFormatDekadal(dateFormat) Then Return DataDuration.Dekad
        If IsDateFormatMonthly(dateFormat) Then Return DataDuration.Month
        Return 0
    End Function

    ''' <summary>
    ''' A DataDuration member from its name in any case, e.g. "DEKAD".
    ''' </summary>
    Public Function GetDataDurationFromString(ByVal durationName As String) As DataDuration
        Return CType([Enum].Parse(GetType(DataDuration), durationName.Trim, True), DataDuration)
    End Function

    ''' <summary>
    ''' prefix, the date written as dateFormat says, and suffix. The year part is yyyy (four digits)
    ''' or yy (two). Then mm is the two-digit month and m the month unpadded; after mm a doubled
    ''' letter (dd) is the two-digit day, dekad or pentad of the month and a single one (d, k, p)
    ''' the same unpadded. Without mm the letters count in the year: three (jjj) give three digits,
    ''' two (ek, pt) two digits and one (j, k, p) no padding. For dekad 2 of May 2001, YYYYEK gives
    ''' 200114, YYMMK 01052 and K 14.
    ''' </summary>
    Private Function DateFileName(ByVal dateFormat As String, ByVal year As Integer, ByVal month As Integer, ByVal periodOfMonth As Integer, ByVal periodOfYear As Integer, ByVal prefix As String, ByVal suffix As String) As String
        Dim code As String = PeriodCode(dateFormat)
        Dim yearDigits As Integer = Len(Trim(dateFormat)) - code.Length
        Dim name As String = prefix
        If yearDigits = 4 Then name &= year.ToString("0000")
        If yearDigits = 2 Then name &= (year Mod 100).ToString("00")
        If code.StartsWith("mm") Then
            name &= month.ToString("00")
            If code.Length = 4 Then name &= periodOfMonth.ToString("00")
            If code.Length = 3 Then name &= periodOfMonth
        ElseIf code = "m" Then
            name &= month
        Else
            name &= periodOfYear.ToString(New String("0"c, code.Length))
        End If
        Return name & suffix
    End Function

    Public Function MakeDateFileName(ByVal selGridName As String, ByVal fdate As ADate, ByVal DataImagePrefix As String, ByVal DataImageSuffix As String) As String
        Return DateFileName(selGridName, fdate.Year, fdate.Month, fdate.Day, DMY2JulianDate(fdate), DataImagePrefix, DataImageSuffix)
    End Function

    Public Function MakePentadDateFileName(ByVal selGridName As String, ByVal filetoolspentaddate As PentadDate, ByVal DataImagePrefix As String, ByVal DataImageSuffix As String) As String
        With filetoolspentaddate
            Return DateFileName(selGridName, .Year, .Month, .Pentad, YMP2PT(filetoolspentaddate), DataImagePrefix, DataImageSuffix)
        End With
    End Function

    Public Function MakeDekadDateFileName(ByVal selGridName As String, ByVal filetoolsdekaddate As DekDate, ByVal DataImagePrefix As String, ByVal DataImageSuffix As String) As String
        With filetoolsdekaddate
            Return DateFileName(selGridName, .Year, .Month, .Dekad, YMK2EK(filetoolsdekaddate), DataImagePrefix, DataImageSuffix)
        End With
    End Function

    Public Function MakeMonthDateFileName(ByVal selGridName As String, ByVal fmonth As MonthDate, ByVal DataImagePrefix As String, ByVal DataImageSuffix As String) As String
        Return DateFileName(selGridName, fmonth.Year, fmonth.Month, 0, 0, DataImagePrefix, DataImageSuffix)
    End Function

    ''' <summary>
    ''' The name of a long-term average file: the date format without its year part, so YYYYEK and
    ''' EK both give e.g. ppt14.bil.
    ''' </summary>
    Public Function MakeAvgDekadDateFileName(ByVal selGridName As String, ByVal filetoolsdekaddate As DekDate, ByVal DataImagePrefix As String, ByVal DataImageSuffix As String) As String
        Return MakeDekadDateFileName(PeriodCode(selGridName), filetoolsdekaddate, DataImagePrefix, DataImageSuffix)
    End Function

    Public Function MakeAvgPentadDateFileName(ByVal selGridName As String, ByVal filetoolspentaddate As PentadDate, ByVal DataImagePrefix As String, ByVal DataImageSuffix As String) As String
        Return MakePentadDateFileName(PeriodCode(selGridName), filetoolspentaddate, DataImagePrefix, DataImageSuffix)
    End Function

    ''' <summary>
    ''' The dekad in a file name (a full path is allowed) made of prefix and a dekadal date format
    ''' with fixed-width fields, e.g. dket0114 read as YYEK with prefix dket gives dekad 14 of 2001.
    ''' </summary>
    Public Function GetDekadFromFileName(ByVal fileName As String, ByVal dateFormat As String, ByVal prefix As String) As DekDate
        Dim code As String = PeriodCode(dateFormat)
        Dim digits As String = IO.Path.GetFileName(fileName).Substring(Len(prefix), Len(Trim(dateFormat)))
        Dim yearDigits As String = digits.Substring(0, digits.Length - code.Length)
        Dim year As Integer = If(yearDigits.Length = 2, WRSI.yy2yyyy(CInt(yearDigits)), CInt(Val(yearDigits)))
        Dim periodDigits As String = digits.Substring(yearDigits.Length)
        If code.StartsWith("mm") Then Return MakeDekDate(CInt(periodDigits.Substring(2)), CInt(periodDigits.Substring(0, 2)), year)
        Return EK2YMK(CInt(periodDigits), year)
    End Function

    ''' <summary>
    ''' Puts the year into a remote folder written with a date format: YYYY becomes 2001 and YY
    ''' becomes 01, in any case.
    ''' </summary>
    Public Function PutYearInPathDateFormat(ByVal path As String, ByVal year As Integer) As String
        Dim withYear As String = Replace(path, "yyyy", year.ToString("0000"), Compare:=CompareMethod.Text)
        Return Replace(withYear, "yy", (year Mod 100).ToString("00"), Compare:=CompareMethod.Text)
    End Function

#End Region

#Region "Date brackets"

    ''' <summary>
    ''' Reads a line "DATEBRACKET FROM a TO b", or "DATEBRACKET FROM a SUBTRACT n" for the n periods
    ''' before a up to a, after the NOW...$ keywords in it are replaced. Dates are year/month/period,
    ''' e.g. 2024/05/2. Returns the split dates and n (0 with TO).
    ''' </summary>
    Private Sub ReadDateBracket(ByVal line As String, ByRef fromParts() As String, ByRef toParts() As String, ByRef periodsBack As Integer)
        Dim args() As String = GetLoweredInputArray(FixLineArguments(line, True))
        Dim toIndex As Integer = Array.IndexOf(args, "to")
        fromParts = args(Array.IndexOf(args, "from") + 1).Split("/"c)
        If toIndex > 0 Then
            toParts = args(toIndex + 1).Split("/"c)
            periodsBack = 0
        Else
            toParts = fromParts
            periodsBack = CInt(args(Array.IndexOf(args, "subtract") + 1))
        End If
    End Sub

    Public Sub GetDekDateBrackets(ByVal line As String, ByRef fromDek As DekDate, ByRef toDek As DekDate)
        Dim f(), t() As String, back As Integer
        ReadDateBracket(line, f, t, back)
        fromDek = SubtractDekads(MakeDekDate(f(2), f(1), f(0)), back)
        toDek = MakeDekDate(t(2), t(1), t(0))
    End Sub

    Public Sub GetPentadDateBrackets(ByVal line As String, ByRef fromPen As PentadDate, ByRef toPen As PentadDate)
        Dim f(), t() As String, back As Integer
        ReadDateBracket(line, f, t, back)
        fromPen = SubtractPentads(MakePentadDate(f(2), f(1), f(0)), back)
        toPen = MakePentadDate(t(2), t(1), t(0))
    End Sub

    Public Sub GetDateBrackets(ByVal line As String, ByRef fromDay As ADate, ByRef toDay As ADate)
        Dim f(), t() As String, back As Integer
        ReadDateBracket(line, f, t, back)
        fromDay = SubtractDays(MakeDayDate(f(2), f(1), f(0)), back)
        toDay = MakeDayDate(t(2), t(1), t(0))
    End Sub

#End Region

    ''' <summary>
    ''' Shared by the forms that offer a From and a To dekad: reads the cmbDekad/Month/YearFrom and
    ''' ...To combos of frm, writes the dekads between them to txtNumDekads and returns it. Val
    ''' turns empty combo text into 0 instead of throwing.
    ''' </summary>
    Public Function CalculateNumDeksDifference(ByVal frm As Form) As Integer
        Dim number = Function(controlName As String) CInt(Val(frm.Controls.Find(controlName, True)(0).Text))
        Dim numDeks As Integer = Subtract2Dekads(MakeDekDate(number("cmbDekadTo"), number("cmbMonthTo"), number("cmbYearTo")),
                                                 MakeDekDate(number("cmbDekadFrom"), number("cmbMonthFrom"), number("cmbYearFrom")))
        frm.Controls.Find("txtNumDekads", True)(0).Text = CStr(numDeks)
        Return numDeks
    End Function

    ''' <summary>
    ''' Sums daily grids into octads, the eight-day periods of each year that start on Julian days 1,
    ''' 9, 17, ... 361; the last one runs to the year's end. An octad is written only when all its
    ''' daily files exist. Its file name takes the octad's first Julian day for a three-letter period
    ''' code: YYYYOC1 gives 2001009 for the octad starting on 9 January 2001.
    ''' </summary>
    Public Sub MakeOctadsFromDaily(ByVal fromYear As Integer, ByVal toYear As Integer, ByVal inFolder As String, ByVal inPrefix As String, ByVal inDateFormat As String, ByVal inSuffix As String,
                                   ByVal outFolder As String, ByVal outPrefix As String, ByVal outDateFormat As String, ByVal outSuffix As String, ByVal missingFrom As Integer, ByVal missingTo As Integer)
        For year As Integer = fromYear To toYear
            Dim daysInYear As Integer = If(IsLeapYear(year), 366, 365)
            For startDay As Integer = 1 To daysInYear Step 8
                Dim dayFiles(Math.Min(7, daysInYear - startDay)) As String
                For d As Integer = 0 To dayFiles.GetUpperBound(0)
                    dayFiles(d) = IO.Path.Combine(inFolder, MakeDateFileName(inDateFormat, JdaytoDMY(startDay + d, IsLeapYear(year), year), inPrefix, inSuffix))
                Next
                If dayFiles.All(Function(f) IO.File.Exists(f) OrElse IO.File.Exists(IO.Path.GetFullPath(f))) Then
                    Dim octadSum() As Single = Nothing
                    gisfunctions.ImageAlgebraFunctions.ImageListFunctionsNew(dayFiles, "sum", octadSum, IO.Path.Combine(outFolder, DateFileName(outDateFormat, year, 0, 0, startDay, outPrefix, outSuffix)),
                                                                            gisfunctions.MapIO.ReadBilOrFloat_Headerfile(dayFiles(0)), missingFrom, missingTo, missingFrom, 50, True, False)
                End If
            Next
        Next
    End Sub

End Module
