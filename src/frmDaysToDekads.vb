Imports System.IO
''' <summary>
''' Form that sums daily gauge rainfall into dekads and writes one CSV row per station and year.
''' </summary>
Public Class frmDaysToDekads

    Private Sub frmDaysToDekads_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim FinalYear As Integer = System.DateTime.Today.Year

        Dim k As Integer = 0
        ' Offers 151 years, from the current year back, newest first.
        Do While k <= 150
            Me.cmbYearTo.Items.Add(CStr(FinalYear - k))
            Me.cmbYearFrom.Items.Add(CStr(FinalYear - k))
            k += 1
        Loop

    End Sub

    Private Sub cmdOK_Click_old_incomplete(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'This code below is not complete.  It will not produce outputs.
        Dim missingval As Integer = -9999
        'First read in the data and determine which days are included
        'first specify the data
        Dim filename As String = "C:\Work\Data\Rainfall\gauge\Daily From Alex\Malawi_Daily_Rainfall_1961-2008b.csv"
        Dim sr As StreamReader = New StreamReader(filename)
        Dim tempspacestring As String = sr.ReadToEnd
        sr.Close()

        ' split out the data into an array of strings for each line
        Dim stringdelimiters1() As Char = {Chr(13)}
        Dim lines() As String = tempspacestring.Split(stringdelimiters1)
        tempspacestring = Nothing 'disposes the original table which takes up a lot of memory        
        Dim inputnol As Integer = lines.GetUpperBound(0)

        'now split the lines up into the components        
        Dim delimiter As String = ","
        Dim stringdelimiters2() As Char = {delimiter}
        Dim splitline() As String = lines(0).Split(stringdelimiters2)
        Dim inputnoc As Integer = splitline.GetUpperBound(0)
        Dim indata(inputnol, inputnoc) As String
        'insert the comma delimted lines into the indata string array
        For j As Integer = 1 To inputnol
            lines(j) = lines(j).Replace(Chr(10), "")
            splitline = lines(j).Split(stringdelimiters2)
            If splitline.GetUpperBound(0) = inputnoc Then
                For i As Integer = 0 To inputnoc
                    indata(j, i) = Trim(splitline(i))
                Next i
            End If
        Next j

        Dim stnIDCol As Integer = 1
        Dim G_Week_OF_year As Integer = 0
        Dim stnCol As Integer = 8
        Dim GENdatestr As String = "YYYYMMDD"
        Dim GENDekadDateStr As String = "YYYYEK" 'YYYY is replaced by the first 4 text after the first underscore and EK is replaced by the two digit dekad.

        Dim l, n As Integer
        'first get the list of stations:
        Dim stationname(0) As String
        Dim stncount As Integer = 0
        For j As Integer = 1 To inputnol
            Dim match As Boolean = False
            For l = 0 To stncount
                If stationname(l) = indata(j, stnIDCol) Then
                    match = True
                    Exit For
                End If
            Next l
            If match = False Then
                stncount += 1
                ReDim Preserve stationname(stncount)
                stationname(stncount) = indata(j, stnIDCol)
            End If
        Next j

        Dim firstday, lastday As ADate
        Dim firstdekad, lastdekad As DekDate
        'get the first and last day
        firstday = MakeDayDate(1, 1, 1981)
        lastday = MakeDayDate(31, 12, 2008)
        Dim dayStartCol As Integer = Subtract2Days(lastday, firstday)
        firstdekad = YMD2YMK(firstday)
        lastdekad = YMD2YMK(lastday)
        Dim dekadStartCol As Integer = Subtract2Dekads(lastdekad, firstdekad)

        'list out gauges down and dekads across
        Dim DaysAcross(dayStartCol) As Integer
        Dim DekadsAcross(dekadStartCol) As DekDate 'for dekads
        Dim DekadsAcrossStr(dekadStartCol) As String 'for dekads
        Dim gauges(dekadStartCol, stncount) As String
        Dim G_DaysPerDekad(dekadStartCol, stncount) As Single
        Dim currstn As Integer = 0

        'now loop through the stations and get the data written out.
        For n = 1 To stncount
            'first loop through each line until we find the first station.                
            For l = 0 To inputnol
                If stationname(n) = indata(l, stnIDCol) Then
                    currstn = l
                    Exit For
                End If
            Next l

            Dim currdekaddate As DekDate
            Dim currdekadstartday, currdekadendday As ADate
            Dim dp, dw As Integer
            Dim td As Single
            For m As Integer = 0 To dekadStartCol
                currdekaddate = AddDekads(firstdekad, m)
                GetDekadStartAndEndDays(currdekaddate, currdekadstartday, currdekadendday)
                If currdekaddate.Dekad = 1 Or currdekaddate.Dekad = 2 Then
                    dp = 10
                Else
                    dp = Subtract2Days(currdekadendday, currdekadstartday) + 1
                End If
                dw = 0
                td = 0.0
                For d As Integer = 0 To dp - 1
                    Dim currday As ADate = AddDays(currdekadstartday, d)
                    Dim currdaystring As String = MakeDateFileName(GENdatestr, currday, "", "")
                    For i As Integer = currstn To inputnol
                        If stationname(n) = indata(i, stnIDCol) And currdaystring = indata(i, G_Week_OF_year) Then
                            currstn = i
                            If indata(i, stnCol) <> "" AndAlso indata(i, stnCol) <> CStr(missingval) Then
                                dw += 1
                                td += CSng(indata(i, stnCol))
                            End If
                            Exit For
                        End If
                    Next i
                Next d
                DekadsAcross(m) = currdekaddate
                DekadsAcrossStr(m) = MakeDekadDateFileName(GENDekadDateStr, currdekaddate, "", "")
                If dw = dp Then
                    G_DaysPerDekad(m, n) = td
                Else
                    G_DaysPerDekad(m, n) = missingval 'missing value
                End If
            Next m
        Next n

        'now dump everything in the array to the file.
        'write out the file
        Dim outputname As String = Path.GetDirectoryName(filename) + "\" + Path.GetFileNameWithoutExtension(filename) + "_dekads.csv"
        Dim sw As StreamWriter = New StreamWriter(outputname)
        Dim year2 As Integer = lastdekad.Year - firstdekad.Year + 1
        For j As Integer = 1 To year2
            For i As Integer = 1 To stncount
                Dim linestring As String = stationname(i) + ","
                For k As Integer = 1 To 36
                Next k
            Next i
        Next j

    End Sub

    ''' <summary>
    ''' Reads the whole input, lists stations, fills one value per year, dekad and station, then
    ''' writes the CSV. The input must be sorted by station, then by date.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Answering No leaves before any file is opened.
        If MsgBox("This routine requires that the data be sorted in a spreadsheet by station then by date. All the rainfall data should be in 1 column. The routine is currently hardcoded to look for a certain file and for certain dates. change the code to allow the user to change the inputs and outputs. Do you want to proceed? Cheers", vbYesNo, "Notice!") = vbNo Then Exit Sub

        Dim missingval As Integer = -9999
        'First read in the data and determine which days are included
        'first specify the data
        Dim filename As String = "C:\Work\Data\Rainfall\gauge\Daily From Alex\Malawi_Daily_Rainfall_1961-2008b.csv"
        Dim sr As StreamReader = New StreamReader(filename)
        Dim tempspacestring As String = sr.ReadToEnd
        sr.Close()

        ' split out the data into an array of strings for each line
        Dim stringdelimiters1() As Char = {Chr(13)}
        Dim lines() As String = tempspacestring.Split(stringdelimiters1)
        tempspacestring = Nothing 'disposes the original table which takes up a lot of memory        
        ' Row 0 is the header and is never copied into indata, so indata row 0 stays Nothing.
        Dim inputnol As Integer = lines.GetUpperBound(0)

        'now split the lines up into the components        
        Dim delimiter As String = ","
        Dim stringdelimiters2() As Char = {delimiter}
        ' The header fixes the column count. Any later row with a different count stays Nothing,
        ' including the empty piece left after a trailing line break.
        Dim splitline() As String = lines(0).Split(stringdelimiters2)
        Dim inputnoc As Integer = splitline.GetUpperBound(0)
        Dim indata(inputnol, inputnoc) As String
        'insert the comma delimted lines into the indata string array
        For j As Integer = 1 To inputnol
            ' Lines were split on CR only, so the LF of each CRLF pair is stripped here.
            lines(j) = lines(j).Replace(Chr(10), "")
            splitline = lines(j).Split(stringdelimiters2)
            If splitline.GetUpperBound(0) = inputnoc Then
                For i As Integer = 0 To inputnoc
                    indata(j, i) = Trim(splitline(i))
                Next i
            End If
        Next j

        Dim stnIDCol As Integer = 1


        ' Column 0 must hold the date as YYYYMMDD text, column 1 the station ID and column 8 the
        ' rainfall.
        Dim G_Week_OF_year As Integer = 0
        Dim stnCol As Integer = 8
        Dim GENdatestr As String = "YYYYMMDD"
        Dim GENDekadDateStr As String = "YYYYEK" 'YYYY is replaced by the first 4 text after the first underscore and EK is replaced by the two digit dekad.

        Dim l, n As Integer
        'first get the list of stations:
        Dim stationname(0) As String
        Dim stncount As Integer = 0
        For j As Integer = 1 To inputnol
            Dim match As Boolean = False
            ' The search starts at slot 0, which holds Nothing. VB treats Nothing and "" as equal,
            ' so skipped rows and blank IDs match it and never become stations. Stations are
            ' numbered from 1.
            For l = 0 To stncount
                If stationname(l) = indata(j, stnIDCol) Then
                    match = True
                    Exit For
                End If
            Next l
            If match = False Then
                stncount += 1
                ReDim Preserve stationname(stncount)
                stationname(stncount) = indata(j, stnIDCol)
            End If            
        Next j

        Dim firstday, lastday As ADate
        Dim firstdekad, lastdekad As DekDate
        'get the first and last day
        firstday = MakeDayDate(1, 1, 1981)
        lastday = MakeDayDate(31, 12, 2008)
        Dim dayStartCol As Integer = Subtract2Days(lastday, firstday)
        firstdekad = YMD2YMK(firstday)
        lastdekad = YMD2YMK(lastday)
        Dim dekadStartCol As Integer = Subtract2Dekads(lastdekad, firstdekad)

        'list out gauges down and dekads across
        Dim gauges(dekadStartCol, stncount) As String
        ' Number of calendar years covered. If the first and last day fall in the same year, this
        ' is 1.
        Dim year2 As Integer = lastdekad.Year - firstdekad.Year + 1
        ' Indexed from 1 for year, dekad and station. Index 0 of each is unused.
        Dim G_DaysPerDekad(year2, 36, stncount) As Double
        Dim DaysAcross(dayStartCol) As Integer        
        Dim DekadsAcross(year2, 36) As DekDate 'for dekads
        Dim DekadsAcrossStr(year2, 36) As String
        Dim DaysOfYearAcrossInt(year2) As Integer ' this stores the actual years corresponding to the current year in the current loop.

        For l = 1 To year2
            ' Column l holds the actual year, so l = 1 is the first year.
            DaysOfYearAcrossInt(l) = firstdekad.Year + l - 1
        Next l
        Dim currstn As Integer = 0

        'now loop through the stations and get the data written out.
        For n = 1 To stncount
            'first loop through each line until we find the first station.
            For l = 0 To inputnol
                If stationname(n) = indata(l, stnIDCol) Then
                    currstn = l
                    Exit For
                End If
            Next l

            Dim currdekaddate As DekDate
            Dim currdekadstartday, currdekadendday As ADate
            Dim dp, dw As Integer
            Dim td As Double
            For m As Integer = 1 To year2
                For dek As Integer = 1 To 36
                    currdekaddate = EK2YMK(dek, DaysOfYearAcrossInt(m))                    
                    GetDekadStartAndEndDays(currdekaddate, currdekadstartday, currdekadendday)
                    ' Dekads 1 and 2 of a month are always 10 days. The third runs from its start
                    ' day to its end day. For days 21 to 31 that gives 31 - 21 + 1 = 11.
                    If currdekaddate.Dekad = 1 Or currdekaddate.Dekad = 2 Then
                        dp = 10
                    Else
                        dp = Subtract2Days(currdekadendday, currdekadstartday) + 1
                    End If
                    dw = 0
                    td = 0.0
                    For d As Integer = 0 To dp - 1
                        Dim currday As ADate = AddDays(currdekadstartday, d)
                        Dim currdaystring As String = MakeDateFileName(GENdatestr, currday, "", "")
                        ' The scan resumes from the last matched row and relies on the sort order.
                        ' A day with no row scans to the end of the data and leaves currstn
                        ' unchanged.
                        For i As Integer = currstn To inputnol
                            ' The date text must equal the YYYYMMDD string exactly. Any other
                            ' format never matches, so the day counts as missing.
                            If stationname(n) = indata(i, stnIDCol) And currdaystring = indata(i, G_Week_OF_year) Then
                                currstn = i
                                ' Only blank cells and the exact text "-9999" are treated as
                                ' missing. Such a day still moves currstn but adds nothing to dw.
                                If indata(i, stnCol) <> "" AndAlso indata(i, stnCol) <> CStr(missingval) Then
                                    dw += 1
                                    ' Single.Parse throws on text that is not numeric.
                                    td += Single.Parse(indata(i, stnCol), System.Globalization.CultureInfo.InvariantCulture)
                                End If
                                Exit For
                            End If
                        Next i
                    Next d
                    DekadsAcross(m, dek) = currdekaddate
                    DekadsAcrossStr(m, dek) = MakeDekadDateFileName(GENDekadDateStr, currdekaddate, "", "")
                    ' A dekad gets a total only when every one of its days has a value. With 9 of
                    ' 10 days present, it is written as -9999.
                    If dw = dp Then
                        ' Rounded to 2 decimals. The missing marker is stored unrounded.
                        G_DaysPerDekad(m, dek, n) = Math.Round(td, 2)
                    Else
                        G_DaysPerDekad(m, dek, n) = missingval 'missing value
                    End If
                Next dek
            Next m
        Next n

        'now dump everything in the array to the file.
        'write out the file
        Dim outputname As String = Path.GetDirectoryName(filename) + "\" + Path.GetFileNameWithoutExtension(filename) + "_dekads.csv"
        ' Written beside the input as <name>_dekads.csv. Any existing file of that name is
        ' overwritten.
        Dim sw As StreamWriter = New StreamWriter(outputname)
        Dim linestring As String = "Station,Year"
        For k As Integer = 1 To 36
            linestring += ",Dek" + justify2digitstr(k)
        Next
        sw.WriteLine(linestring)
        ' Rows are grouped by year, then by station in first-seen order.
        For j As Integer = 1 To year2      
            For i As Integer = 1 To stncount
                linestring = stationname(i) + "," & DaysOfYearAcrossInt(j)
                For k As Integer = 1 To 36                    
                    linestring += "," & G_DaysPerDekad(j, k, i).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Next
                sw.WriteLine(linestring)
            Next i
        Next j
        sw.Close()
    End Sub

    Private Sub btnBrowseVectorFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
End Class
