Imports System.IO
Imports GeoCLIMv1.gisfunctions
Imports GeoCLIMv1.gisfunctions.DateFunctions
Imports GeoCLIMv1.gisfunctions.MapIO
Imports GeoCLIMv1.gisfunctions.Stats
Imports GeoCLIMv1.gisfunctions.ProgrammingUtilities
Imports GeoCLIMv1.gisfunctions.gisTypes
Imports gisfunctions.gisTypes
Imports gisfunctions.MapIO




Partial Module WRSI

#Region "IRE functions"

    ''' <summary>
    ''' This reads one interpolation section of the batch file from the given reader, up to its end
    ''' marker. Each recognised setting is validated; valid values are stored in anIREstr or in
    ''' shared IREstruct members, and problems are collected in ErrorMessage. The function returns
    ''' anIREstr, or exits early after showing a message box.
    ''' </summary>
    Public Function ReadIREbatchLoopInfo(ByRef calcWRSI_SR As StreamReader) As IREstruct

        ' ErrorMessage is cleared at the start because any text left in it is treated as a failure
        ' at the next check.
        ErrorMessage = ""
        ' CurParam holds the keyword of the current top-level line and selects one branch of the
        ' ElseIf chain below. While a filedetails block is being read it keeps the value "begin",
        ' because the lines of that block go through ThisLine instead. A keyword that matches no
        ' branch falls through the whole chain, changes nothing and records no error.
        Dim CurParam As String = ""
        ' CurLine starts as an empty string rather than Nothing, so the loop test can call ToLower
        ' on it before any line has been read. An empty string equals none of the five end
        ' markers, so the loop body runs at least once and the first line of the section is read
        ' inside it.
        Dim CurLine As String = ""
        ' CurVal receives the value that follows a keyword and is reused by every branch, at the
        ' top level and inside filedetails. Each branch assigns it before testing it, so no branch
        ' tests a value left over from an earlier line.
        Dim CurVal As String
        ' CurVal2 holds the second value for settings that take two numbers: the block-of-columns
        ' settings, stncolsrange, missingvaluerange and the two corner settings. Only those
        ' branches assign it, so between such lines it keeps the last second value read. For that
        ' reason missingvaluerange sets it to Nothing explicitly when its line has no third token.
        Dim CurVal2 As String
        ' i is shared by the token-copy loops, the loops that fill column arrays and the loop that
        ' tests for single dekad column names. None of these loops runs inside another, so one
        ' counter is enough. In the single-dekad loop, i is also the dekad number whose column
        ' gets set.
        Dim i As Integer

        ' The loop condition is tested before each read, so the end-marker line is still processed
        ' as a setting. Its first token is "end", which matches no branch, so nothing is set by
        ' it. Any of the five markers ends the section, and case and surrounding blanks are
        ' ignored.
        Do While (CurLine.ToLower.Trim.Equals("end ire") = False) And _
                 (CurLine.ToLower.Trim.Equals("end iregeoclim") = False) And _
                 (CurLine.ToLower.Trim.Equals("end interpolate") = False) And _
                 (CurLine.ToLower.Trim.Equals("end interpolategeoclim") = False) And _
                 (CurLine.ToLower.Trim.Equals("end validaterfe") = False)
            ' Each pass of the outer loop starts by taking one line from the reader the caller
            ' passed in, and the position of that reader is shared with the caller. On a normal
            ' return the reader stands just after the end-marker line, so the caller can go on
            ' reading the rest of the batch file from there.
            CurLine = calcWRSI_SR.ReadLine
            ' FixLineArguments turns the raw line into an array of tokens and may leave text of
            ' its own in ErrorMessage. It is skipped while ErrorMessage already holds text, which
            ' leaves tmp as Nothing. tmp is never indexed in that case, because the check below
            ' leaves the function first.
            Dim tmp() As String = If(ErrorMessage = "", FixLineArguments(CurLine, True), Nothing)

            ' A non-empty ErrorMessage here can come from FixLineArguments or from the setting
            ' handled on the previous pass, because top-level branches only add to the text and
            ' FixLineArguments, which clears it, is skipped while it holds an error. So an error in
            ' a top-level setting is shown, and the function left, only after the following line
            ' has been read.
            If ErrorMessage <> "" Then
                ' The box shows the gathered text exactly as it was built, each heading line
                ' followed by its detail line. The modal call waits until the user closes the box,
                ' and only then does the function return.
                MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                ' Exit Function returns without assigning the result, so the caller gets the
                ' default value of IREstruct rather than anIREstr. The same applies to the exits
                ' at 76 and 749.
                Exit Function
            End If
            ' Every token is lower-cased before use. The branch tests below compare against
            ' lower-case literals, and that only works because of this. Prefixes and suffixes are
            ' stored lower-cased as well; GetParamValue gives paths the spelling found on disk.
            Dim CurMainParamLine(tmp.GetUpperBound(0)) As String
            ' The copy array is sized from tmp, so a line with three tokens gives indices 0 to 2,
            ' with the keyword at 0 and its values after it. GetParamValue and Get2ndParamValue
            ' are always given this lower-cased copy and never tmp.
            For i = 0 To tmp.GetUpperBound(0)
                ' tmp keeps the original spelling, but nothing below reads tmp again before the
                ' next line replaces it.
                CurMainParamLine(i) = tmp(i).ToLower
            Next

            ' CurParam equals the first element, which the loop above has already lower-cased. The
            ' chain below compares it with one literal per setting. No two of those literals are
            ' equal, so at most one branch runs for a line, and the order of the branches does not
            ' change the result.
            CurParam = CurMainParamLine(0).ToLower

            ' The multistationfile path is stored directly in anIREstr. The settings that describe
            ' the layout of that file go into the nested MULTISTATIONFILEDETAILS member, and only
            ' lines inside a filedetails block fill that member.
            If CurParam = "multistationfile" Then

                ' The third argument differs by part of the section. It is "ire" here and for
                ' every other top-level setting, "ire filedetails" inside the block, and
                ' "datebracket" for the two date values.
                CurVal = GetParamValue("multistationfile", CurMainParamLine, "ire")
                ' In Visual Basic a String compared with Nothing treats Nothing as "", so an empty
                ' value also counts as not given. For the file and folder settings at this level,
                ' a missing value records no error and leaves the field unchanged.
                If CurVal <> Nothing Then
                    ' File.Exists returns False rather than throwing for an empty, malformed or
                    ' inaccessible path. Every such value therefore lands in the Else branch and
                    ' is reported as not existing.
                    If File.Exists(CurVal) = True Then
                        ' The path is stored as GetParamValue returned it. The same assignment
                        ' appears in the Else branch, so once any value is present the field takes
                        ' it whether or not the file is found.
                        anIREstr.MULTISTATIONFILE = CurVal
                    Else
                        ' The path is stored even when the file does not exist, and the error is
                        ' reported once the next line has been read.
                        anIREstr.MULTISTATIONFILE = CurVal
                        ' Only text is added here. The section goes on being read, and the error
                        ' is raised by the check that follows the tokenising of the next line.
                        ErrorMessage += "multistationfile Error" & vbCrLf
                        ErrorMessage += "The multistationfile " & CurVal & " does not exist" & vbCrLf
                    End If
                End If

            ElseIf CurParam = "begin" Then

                ' Only "begin filedetails" opens a block. Any other begin line is read and
                ' ignored.
                CurVal = GetParamValue("begin", CurMainParamLine, "ire")
                'BEGIN FILEDETAILS
                If CurVal = "filedetails" Then

                    ' Only "end filedetails" ends this inner loop. The section end markers are not
                    ' checked here, so lines up to that marker are all treated as file details.
                    Do While CurLine.ToLower.Trim.Equals("end filedetails") = False


                        ' The inner loop reads from the same reader, so the lines of the block are
                        ' consumed here and never reach the top-level chain. When this loop ends,
                        ' CurLine holds "end filedetails", which is not a section marker, so the
                        ' outer loop goes on to read the line after the block.
                        CurLine = calcWRSI_SR.ReadLine()

                        ' The check at the bottom of this loop leaves the function whenever a
                        ' filedetails line has added text to ErrorMessage. So on every pass after
                        ' the first, the guard finds ErrorMessage empty and FixLineArguments runs.
                        tmp = If(ErrorMessage = "", FixLineArguments(CurLine, True), Nothing)
                        ' This catches any text that FixLineArguments leaves in ErrorMessage for
                        ' the line just read, before any of its tokens are used.
                        If ErrorMessage <> "" Then
                            MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                            Exit Function
                        End If
                        ' ReDim without Preserve replaces the array with a new one sized for this
                        ' line's tokens. Tokens from the previous line therefore cannot survive
                        ' into this one, even when that line was longer.
                        ReDim CurMainParamLine(tmp.GetUpperBound(0))
                        For i = 0 To tmp.GetUpperBound(0)
                            CurMainParamLine(i) = tmp(i).ToLower
                        Next

                        ' ThisLine does for the block what CurParam does at the top level: its
                        ' ElseIf chain picks one filedetails setting. The single-dekad test after
                        ' the chain reads the first token again on its own, so a line is tested
                        ' there whether or not the chain matched it.
                        Dim ThisLine As String = CurMainParamLine(0).ToLower
                        If ThisLine = "delimiter" Then

                            CurVal = GetParamValue("delimiter", CurMainParamLine, "ire filedetails")
                            ' Inside the block, an empty delimiter value is reported with the same
                            ' message as an unknown one. It is not skipped, as an empty value is
                            ' for the top-level file and folder settings.
                            If CurVal <> Nothing Then
                                ' The delimiter can be given as a word or as the character itself.
                                ' A tab can only be given by the word "tab".
                                If (CurVal = "space") Or (CurVal = "comma") Or (CurVal = "semicolon") Or
                               (CurVal = " ") Or (CurVal = ",") Or (CurVal = ";") Or (CurVal = "tab") Then
                                    ' The Select maps each accepted word and its matching
                                    ' character to one stored character, so "comma" and "," both
                                    ' store ",". The If above has already narrowed CurVal to these
                                    ' seven spellings, so one of the four Cases always matches.
                                    Select Case CurVal
                                        Case "space", " "
                                            anIREstr.MULTISTATIONFILEDETAILS.Delimiter = " "
                                        Case "comma", ","
                                            anIREstr.MULTISTATIONFILEDETAILS.Delimiter = ","
                                        Case "semicolon", ";"
                                            anIREstr.MULTISTATIONFILEDETAILS.Delimiter = ";"
                                        Case "tab"
                                            anIREstr.MULTISTATIONFILEDETAILS.Delimiter = vbTab
                                    End Select
                                Else
                                    ' A value such as "pipe" or "|" reaches this branch. The field
                                    ' keeps whatever delimiter it held before, and the check at
                                    ' the end of this pass stops the function.
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The delimiter " & CurVal & " is not valid" & vbCrLf
                                End If
                            Else
                                ' When no value was given, CurVal is empty, so this message shows
                                ' no delimiter text.
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage = ErrorMessage & "The delimiter " & CurVal & " is not valid" & vbCrLf
                            End If

                        ElseIf ThisLine = "missingval" Then

                            CurVal = GetParamValue("missingval", CurMainParamLine, "ire filedetails")
                            ' Unlike the top-level file and folder settings, an empty value here
                            ' is an error, so the block stops at the check at the end of this
                            ' pass.
                            If CurVal <> Nothing Then
                                Try
                                    ' CInt on a string rounds half to even, so a fractional value
                                    ' is accepted and rounded. For example, -999.5 becomes -1000.
                                    ' Text that is not numeric throws, and that lands in the
                                    ' Catch.
                                    anIREstr.MULTISTATIONFILEDETAILS.MissingVal = CInt(CurVal)
                                Catch ex As Exception
                                    ' Only an exception from CInt arrives here, for example for
                                    ' "none" or for a number outside the Integer range. MissingVal
                                    ' keeps its earlier value.
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The missingvalue " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No missing value was specified" & vbCrLf
                            End If
                        ElseIf ThisLine = "numhdrlines" Then
                            ' The text is converted twice, once for the range test and once for
                            ' storing. Both conversions give the same number, so "1.5" is tested
                            ' and stored as 2, and "-0.4" rounds to 0 and is accepted.
                            CurVal = GetParamValue("numhdrlines", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' Zero header lines is allowed, but every column setting below
                                    ' must be 1 or more, so column numbers start at 1 here.
                                    If (CInt(CurVal) >= 0) Then
                                        ' A negative count such as "-1" never reaches this
                                        ' assignment. NumHdrLines keeps its earlier value, and the
                                        ' Else branch records the error.
                                        anIREstr.MULTISTATIONFILEDETAILS.NumHdrLines = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The numhdrlines value cannot be less than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The numhdrlines " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No numhdrlines value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "stnidcol" Then

                            ' Worked values for the test below: "0.6" rounds to 1 and is accepted,
                            ' "0.5" rounds to 0 under round-half-to-even and is rejected, and
                            ' "abc" throws into the Catch.
                            CurVal = GetParamValue("stnidcol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' This follows the same rule as the other column settings: the
                                    ' value must be a whole number of 1 or more. A fractional
                                    ' value is rounded by CInt before the test.
                                    If (CInt(CurVal) > 0) Then
                                        ' The column number is stored as given. Nothing here
                                        ' compares it with the other column settings, so two
                                        ' settings may name the same column.
                                        anIREstr.MULTISTATIONFILEDETAILS.StationID_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The stnidcol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The stnidcol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No stnidcol value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "jdaycol" Then
                            ' jdaycol, dmydatecol, longcol, latcol, altcol, yearcol, monthcol and
                            ' stnidcol all follow the same rule: a value that rounds to 0 or less
                            ' is rejected, and text that is not numeric goes to the Catch.
                            CurVal = GetParamValue("jdaycol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        ' Setting this column changes no mode flag. The daily,
                                        ' dekadal, pentad or monthly mode comes only from the
                                        ' block-of-columns settings, the single dekad settings and
                                        ' stationdateformat.
                                        anIREstr.MULTISTATIONFILEDETAILS.JulianDay_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The jdaycol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The jdaycol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No jdaycol value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "dmydatecol" Then
                            ' ComboDMYdate_Column is filled independently of JulianDay_Column,
                            ' Year_Column and Month_Column. This block may set any combination of
                            ' them, and nothing here requires one or forbids another.
                            CurVal = GetParamValue("dmydatecol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.ComboDMYdate_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The dmydatecol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The dmydatecol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No dmydatecol value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "longcol" Then

                            ' longcol, latcol and altcol each fill only their own field:
                            ' Longitude_Column, Latitude_Column or Altitude_Column. A block that
                            ' gives only some of them leaves the others at the values they held
                            ' before the call.
                            CurVal = GetParamValue("longcol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.Longitude_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The longcol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The longcol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No longcol value was specified" & vbCrLf
                            End If
                        ElseIf ThisLine = "latcol" Then
                            ' Like longcol, this value is tested as a whole number of 1 or more
                            ' after CInt rounding, so "2.4" is stored as 2.
                            CurVal = GetParamValue("latcol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.Latitude_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The latcol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The latcol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No latcol value was specified" & vbCrLf
                            End If
                        ElseIf ThisLine = "altcol" Then

                            ' The altcol value follows the same rounding and lower bound as the
                            ' other single-column settings. It is stored in Altitude_Column
                            ' without any check against the latcol or longcol values.
                            CurVal = GetParamValue("altcol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.Altitude_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The altcol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The altcol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No altcol value was specified" & vbCrLf
                            End If
                        ElseIf ThisLine = "yearcol" Then
                            ' Year_Column and Month_Column are set by separate lines and are not
                            ' checked against each other or against the dmydatecol value.
                            CurVal = GetParamValue("yearcol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.Year_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The yearcol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The yearcol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No yearcol value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "monthcol" Then

                            ' The monthcol value, after CInt rounding, must be 1 or more, so "0"
                            ' and "-3" are rejected and "12" is stored as 12.
                            CurVal = GetParamValue("monthcol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.Month_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The monthcol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The monthcol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No monthcol value was specified" & vbCrLf
                            End If
                        ElseIf ThisLine = "stnlocnfile" Then

                            ' The station location file is only checked for existence here. It is
                            ' not opened, and its layout is described by the stnlocn settings that
                            ' follow.
                            CurVal = GetParamValue("stnlocnfile", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' Unlike multistationfile, a file that is not found leaves
                                    ' StationLocationFile unchanged rather than storing the path.
                                    If File.Exists(CurVal) = True Then
                                        ' File.Exists returns False rather than throwing for most
                                        ' bad paths. Both outcomes give the same message.
                                        anIREstr.MULTISTATIONFILEDETAILS.StationLocationFile = CurVal
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The stnlocnfile specified: " & CurVal & " does not exist " & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The stnlocnfile specified: " & CurVal & " does not exist " & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No stnlocnfile was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "stnlocndelimiter" Then

                            ' This accepts the same seven spellings as the delimiter setting of
                            ' the block but stores the result in StnLocnDelimiter. The station
                            ' location file and the multi-station file can therefore use different
                            ' separators, for example a comma for one and a tab for the other.
                            CurVal = GetParamValue("stnlocndelimiter", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                If (CurVal = "space") Or (CurVal = "comma") Or (CurVal = "semicolon") Or
                               (CurVal = " ") Or (CurVal = ",") Or (CurVal = ";") Or (CurVal = "tab") Then
                                    ' As with the main delimiter, the If above guarantees that one
                                    ' of these four Cases matches.
                                    Select Case CurVal
                                        Case "space", " "
                                            anIREstr.MULTISTATIONFILEDETAILS.StnLocnDelimiter = " "
                                        Case "comma", ","
                                            anIREstr.MULTISTATIONFILEDETAILS.StnLocnDelimiter = ","
                                        Case "semicolon", ";"
                                            anIREstr.MULTISTATIONFILEDETAILS.StnLocnDelimiter = ";"
                                        Case "tab"
                                            anIREstr.MULTISTATIONFILEDETAILS.StnLocnDelimiter = vbTab
                                    End Select
                                Else
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The stnlocndelimiter " & CurVal & " is not valid" & vbCrLf
                                End If
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ' An empty value gives the same message as an unknown one, printed
                                ' with no delimiter text.
                                ErrorMessage = ErrorMessage & "The stnlocndelimiter " & CurVal & " is not valid" & vbCrLf
                            End If
                        ElseIf ThisLine = "stnlocnmissingval" Then


                            ' StnLocnMissingVal is kept separate from MissingVal, so the two files
                            ' may mark missing entries with different numbers.
                            CurVal = GetParamValue("stnlocnmissingval", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' This uses the same CInt rounding as missingval. Any whole
                                    ' number, including a negative one, is accepted.
                                    anIREstr.MULTISTATIONFILEDETAILS.StnLocnMissingVal = CInt(CurVal)
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The stnlocnmissingvalue " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No stnlocnmissing value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "stnlocnnumhdrlines" Then

                            ' The header-line count of the location file is stored separately from
                            ' NumHdrLines, so "stnlocnnumhdrlines 0" and "numhdrlines 2" can be
                            ' used together.
                            CurVal = GetParamValue("stnlocnnumhdrlines", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' Zero is allowed here, as it is for numhdrlines.
                                    If (CInt(CurVal) >= 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.StnLocnNumHdrLines = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The stnlocnnumhdrlines value cannot be less than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The stnlocnnumhdrlines " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No stnlocnnumhdrlines value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "stnlocnidcol" Then
                            ' StationLocationFileID_Column is separate from StationID_Column, so
                            ' the station identifier can sit in a different column in each file.
                            CurVal = GetParamValue("stnlocnidcol", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    If (CInt(CurVal) > 0) Then
                                        anIREstr.MULTISTATIONFILEDETAILS.StationLocationFileID_Column = CInt(CurVal)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The stnlocnidcol value must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The stnlocnidcol " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No stnlocnidcol value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "stnlocnignorecase" Then
                            ' Worked values for CBool: "true" and "TRUE" give True, "0" gives
                            ' False, "2" gives True, and "yes" throws into the Catch.
                            CurVal = GetParamValue("stnlocnignorecase", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' CBool on a string accepts "true" or "false" in any case, and
                                    ' also numeric text, where 0 gives False and any other number
                                    ' gives True. Other words such as "yes" throw, and that is
                                    ' reported as an error.
                                    anIREstr.MULTISTATIONFILEDETAILS.IgnoreCase = CBool(CurVal)
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The stnlocnignorecase " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "No stnlocnignorecase value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "namesinheaderrow" Then
                            ' StationNamesInHeaderRow is set independently of YearsInHeaderRow and
                            ' HeaderRow. Nothing here checks that the three settings agree with
                            ' each other.
                            CurVal = GetParamValue("namesinheaderrow", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' This is the same CBool rule as stnlocnignorecase. Its error
                                    ' lines start with the setting name rather than
                                    ' "stationfiledetails".
                                    anIREstr.MULTISTATIONFILEDETAILS.StationNamesInHeaderRow = CBool(CurVal)
                                Catch ex As Exception
                                    ErrorMessage += "namesinheaderrow Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The namesinheaderrow " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "filedetails Error" & vbCrLf
                                ErrorMessage += "No namesinheaderrow value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "yearsinheaderrow" Then
                            ' This uses the same CBool rule as namesinheaderrow, and its error
                            ' lines also start with the setting's own name.
                            CurVal = GetParamValue("yearsinheaderrow", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    anIREstr.MULTISTATIONFILEDETAILS.YearsInHeaderRow = CBool(CurVal)
                                Catch ex As Exception
                                    ErrorMessage += "yearsinheaderrow Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The yearsinheaderrow " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "filedetails Error" & vbCrLf
                                ErrorMessage += "No yearsinheaderrow value was specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "headerrow" Then
                            ' CInt rounding applies here too, so "1.5" is stored as 2.
                            CurVal = GetParamValue("headerrow", CurMainParamLine, "ire filedetails")
                            If CurVal <> Nothing Then
                                Try
                                    ' The header row is converted but not range-checked, so zero
                                    ' and negative numbers are stored.
                                    anIREstr.MULTISTATIONFILEDETAILS.HeaderRow = CInt(CurVal)
                                Catch ex As Exception
                                    ErrorMessage += "headerrow Error" & vbCrLf
                                    ErrorMessage = ErrorMessage & "The headerrow " & CurVal & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "filedetails Error" & vbCrLf
                                ErrorMessage += "No headerrow value was specified" & vbCrLf
                            End If


                        ElseIf ThisLine = "dek01to36cols" Then
                            ' Both ends are read before either is checked, so a line with only one
                            ' number takes the "not specified" branch below.
                            CurVal = GetParamValue("dek01to36cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("dek01to36cols", CurMainParamLine, "ire filedetails")
                            ' And does not short-circuit, so both comparisons are always
                            ' evaluated. An empty second value alone is enough to take the Else
                            ' branch.
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    ' Both CInt calls run because And evaluates both sides. A
                                    ' second value that is not numeric therefore throws into the
                                    ' Catch even when the first value is 0.
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' The two numbers are the first and last columns of 36
                                        ' consecutive columns, so they must differ by 35. For
                                        ' example, 5 and 40 give Dekad_Column(1) = 5 up to
                                        ' Dekad_Column(36) = 40. IRE_MONTHTODEKAD is not touched
                                        ' here.
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 35) Then
                                            ' Each block-of-columns setting and each dekNNcol line
                                            ' overwrites all four mode flags, and so does
                                            ' stationdateformat. The last such line in the file
                                            ' therefore decides the mode.
                                            anIREstr.IRE_DAY = False
                                            ' Assigning all four flags together leaves exactly one
                                            ' of IRE_DAY, IRE_DEKAD, IRE_MONTH and IRE_PENTAD True
                                            ' after this line, whatever earlier lines set.
                                            anIREstr.IRE_DEKAD = True
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = False
                                            For i = 1 To 36
                                                ' The column of dekad i is the first column plus i -
                                                ' 1. With a first column of 5, dekad 10 reads column
                                                ' 14.
                                                anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(i) = CInt(CurVal) + i - 1
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The dek01to36cols values must have a difference of 36" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The dek01to36cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The dek01to36cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the dek01to36cols values was not specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "pentad01to72cols" Then
                            ' pentad01to72cols fills all 72 pentad entries in one line. The two
                            ' half-range settings further down fill 36 entries each.
                            CurVal = GetParamValue("pentad01to72cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("pentad01to72cols", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' This needs 72 consecutive columns, so the ends must
                                        ' differ by 71. For example, 3 and 74 give
                                        ' Pentad_Columns(1) = 3 up to Pentad_Columns(72) = 74.
                                        ' This setting also clears IRE_MONTHTODEKAD.
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 71) Then
                                            anIREstr.IRE_DAY = False
                                            anIREstr.IRE_DEKAD = False
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = True
                                            ' IRE_MONTHTODEKAD is cleared by pentad01to72cols and
                                            ' day01to31cols only. The other block settings and the
                                            ' single dekad settings leave it as it was.
                                            anIREstr.IRE_MONTHTODEKAD = False
                                            For i = 1 To 72
                                                ' Pentad i reads column start + i - 1. With a start
                                                ' of 3, pentad 10 reads column 12 and pentad 72
                                                ' reads column 74.
                                                anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(i) = CInt(CurVal) + i - 1
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The pentad01to72cols values must have a difference of 72" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The pentad01to72cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The pentad01to72cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the pentad01to72cols values was not specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "day01to31cols" Then
                            ' day01to31cols fills all 31 day entries at once. Only this block has
                            ' a setting for the day columns.
                            CurVal = GetParamValue("day01to31cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("day01to31cols", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' This needs 31 consecutive columns, so the ends must
                                        ' differ by 30. For example, 10 and 40 give Day_Columns(1)
                                        ' = 10 up to Day_Columns(31) = 40.
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 30) Then
                                            ' Daily mode is chosen by this line in the same way as
                                            ' by a day-based stationdateformat, so whichever of
                                            ' the two comes later in the section decides the mode.
                                            anIREstr.IRE_DAY = True
                                            anIREstr.IRE_DEKAD = False
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = False
                                            anIREstr.IRE_MONTHTODEKAD = False
                                            For i = 1 To 31
                                                ' With a start of 10, day 15 reads column 24 and day
                                                ' 31 reads column 40.
                                                anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(i) = CInt(CurVal) + i - 1
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The day01to31cols values must have a difference of 36" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The day01to31cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The day01to31cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the dek01to36cols values was not specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "month01to12cols" Then
                            ' month01to12cols sets all 12 month columns in one line, and no other
                            ' setting in the block fills them.
                            CurVal = GetParamValue("month01to12cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("month01to12cols", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' This needs 12 consecutive columns, so the ends must
                                        ' differ by 11. For example, 4 and 15 give
                                        ' Month_Columns(1) = 4 up to Month_Columns(12) = 15.
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 11) Then
                                            anIREstr.IRE_DAY = False
                                            anIREstr.IRE_DEKAD = False
                                            ' Monthly mode set here can still become
                                            ' month-to-dekad mode in the check after the section
                                            ' loop. That check depends only on the grid date
                                            ' format.
                                            anIREstr.IRE_MONTH = True
                                            anIREstr.IRE_PENTAD = False
                                            For i = 1 To 12
                                                ' With a start of 4, month 6 reads column 9 and
                                                ' month 12 reads column 15.
                                                anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(i) = CInt(CurVal) + i - 1
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The month01to12cols values must have a difference of 36" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The month01to12cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The month01to12cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the month01to12cols values was not specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "stncolsrange" Then
                            CurVal = GetParamValue("stncolsrange", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("stncolsrange", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' Both ends only need to be 1 or more. They are stored as
                                        ' given and do not change any mode flag.
                                        anIREstr.MULTISTATIONFILEDETAILS.StationDataFirst_Column = CInt(CurVal)
                                        ' Neither end is compared with the other, so "stncolsrange
                                        ' 10 5" stores a first column of 10 and a last column of
                                        ' 5.
                                        anIREstr.MULTISTATIONFILEDETAILS.StationDataLast_Column = CInt(CurVal2)
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The stncolsrange values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The stncolsrange value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the stncolsrange values was not specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "pentad01to36cols" Then
                            ' Only pentad entries 1 to 36 are filled, and entries 37 to 72 keep
                            ' their earlier values. Unlike pentad01to72cols, this setting leaves
                            ' IRE_MONTHTODEKAD unchanged.
                            CurVal = GetParamValue("pentad01to36cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("pentad01to36cols", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' The ends must differ by 35 for 36 columns. For example,
                                        ' 3 and 38 are accepted, while 3 and 39 take the Else
                                        ' branch.
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 35) Then
                                            anIREstr.IRE_DAY = False
                                            anIREstr.IRE_DEKAD = False
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = True
                                            For i = 1 To 36
                                                ' With a start of 3, pentad 1 reads column 3 and
                                                ' pentad 36 reads column 38.
                                                anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(i) = CInt(CurVal) + i - 1
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The pentad01to36cols values must have a difference of 36" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The pentad01to36cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The pentad01to36cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the pentad01to36cols values was not specified" & vbCrLf
                            End If
                        ElseIf ThisLine = "pentad37to72cols" Then
                            CurVal = GetParamValue("pentad37to72cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("pentad37to72cols", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 35) Then
                                            anIREstr.IRE_DAY = False
                                            anIREstr.IRE_DEKAD = False
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = True
                                            For i = 37 To 72
                                                ' Subtracting 37 puts the first given column on
                                                ' pentad 37. With 50 and 85, Pentad_Columns(37) = 50
                                                ' and Pentad_Columns(72) = 85. Together with
                                                ' "pentad01to36cols 3 38", the columns from 39 to 49
                                                ' are not used.
                                                anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(i) = CInt(CurVal) + i - 37
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The dek01to18cols values must have a difference of 36" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The pentad37to72cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The pentad37to72cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the pentad37to72cols values was not specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "dek01to18cols" Then
                            CurVal = GetParamValue("dek01to18cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("dek01to18cols", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' This needs 18 consecutive columns, so the ends must
                                        ' differ by 17. For example, 2 and 19 fill Dekad_Column(1)
                                        ' to (18) with 2 to 19. Entries 19 to 36 keep whatever
                                        ' they held before.
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 17) Then
                                            anIREstr.IRE_DAY = False
                                            anIREstr.IRE_DEKAD = True
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = False
                                            For i = 1 To 18
                                                ' With 2 and 19, dekad 1 reads column 2 and dekad 18
                                                ' reads column 19.
                                                anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(i) = CInt(CurVal) + i - 1
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The dek01to18cols values must have a difference of 18" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The dek01to18cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The dek01to18cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the dek01to18cols values was not specified" & vbCrLf
                            End If

                        ElseIf ThisLine = "dek19to36cols" Then
                            CurVal = GetParamValue("dek19to36cols", CurMainParamLine, "ire filedetails")
                            CurVal2 = Get2ndParamValue("dek19to36cols", CurMainParamLine, "ire filedetails")
                            If (CurVal <> Nothing) And (CurVal2 <> Nothing) Then
                                Try
                                    If (CInt(CurVal) > 0) And CInt(CurVal2) > 0 Then
                                        ' dek19to36cols needs the same difference of 17 as
                                        ' dek01to18cols. The two halves may sit anywhere in the
                                        ' file and need not be next to each other.
                                        If ((CInt(CurVal2) - CInt(CurVal)) = 17) Then
                                            anIREstr.IRE_DAY = False
                                            anIREstr.IRE_DEKAD = True
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = False
                                            For i = 19 To 36
                                                ' Subtracting 19 puts the first given column on
                                                ' dekad 19. With 30 and 47, Dekad_Column(19) = 30
                                                ' and Dekad_Column(36) = 47, while dekads 1 to 18
                                                ' keep earlier values.
                                                anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(i) = CInt(CurVal) + i - 19
                                            Next
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The dek19to36cols values must have a difference of 18" & vbCrLf
                                        End If
                                    Else
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The dek19to36cols values must be greater than 0" & vbCrLf
                                    End If
                                Catch ex As Exception
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The dek19to36cols value " & CurVal & " or " & CurVal2 & " is not valid" & vbCrLf
                                End Try
                            Else
                                ErrorMessage += "stationfiledetails Error" & vbCrLf
                                ErrorMessage += "At least one of the dek01to18cols values was not specified" & vbCrLf
                            End If
                        End If

                        ' This test runs for every filedetails line after the ElseIf chain, not as
                        ' part of it. A line named with the name justify2digitstr builds for i
                        ' sets only Dekad_Column(i). That lets single dekad columns be given one
                        ' per line, or lets them overwrite a block set earlier.
                        For i = 1 To 36
                            ' The test is repeated for dekads 1 to 36 on every line of the block,
                            ' including lines that the chain above has already handled. A line
                            ' whose keyword equals the name built for dekad i sets
                            ' Dekad_Column(i). A line that matches none of the 36 names passes
                            ' through unchanged.
                            If (CurMainParamLine(0).ToLower = "dek" & justify2digitstr(i) & "col") Then
                                ' The keyword itself is passed as the key, because here the
                                ' keyword changes with i rather than being a fixed literal.
                                CurVal = GetParamValue(CurMainParamLine(0).ToLower, CurMainParamLine, "ire filedetails")
                                If CurVal <> Nothing Then
                                    Try
                                        ' A single dekad column must be 1 or more. Like the block
                                        ' settings, a valid value switches the mode to dekadal.
                                        If CInt(CurVal) > 0 Then
                                            anIREstr.IRE_DAY = False
                                            anIREstr.IRE_DEKAD = True
                                            anIREstr.IRE_MONTH = False
                                            anIREstr.IRE_PENTAD = False
                                            ' Only entry i changes. After "dek01to36cols 5 40", a
                                            ' later "dek05col 12" sets dekad 5 to column 12 and
                                            ' leaves dekad 6 at column 10.
                                            anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(i) = CInt(CurVal)
                                        Else
                                            ErrorMessage += "stationfiledetails Error" & vbCrLf
                                            ErrorMessage += "The " & CurMainParamLine(0).ToLower & " value must be greater than 0" & vbCrLf
                                        End If
                                    Catch ex As Exception
                                        ErrorMessage += "stationfiledetails Error" & vbCrLf
                                        ErrorMessage += "The " & CurMainParamLine(0).ToLower & " value " & CurVal & " is not valid" & vbCrLf
                                    End Try
                                Else
                                    ErrorMessage += "stationfiledetails Error" & vbCrLf
                                    ErrorMessage += "The " & CurMainParamLine(0).ToLower & " value was not specified" & vbCrLf
                                End If
                            End If
                        Next i

                        ' Inside filedetails, errors are shown right after the line that caused
                        ' them, and the function stops there. Top-level settings instead wait
                        ' until the next line has been read.
                        If Not ErrorMessage = "" Then
                            ' An error here stops the function in the middle of the block, so the
                            ' reader is left positioned at the line after the one that failed,
                            ' inside the filedetails block.
                            MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                            Exit Function
                        End If

                    Loop


                End If
                'END FILEDETAILS

            ElseIf CurParam = "stationfolder" Then
                ' As with multistationfile, an empty stationfolder value records nothing and
                ' leaves STATIONFOLDER unchanged.
                CurVal = GetParamValue("stationfolder", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    ' The stored folder always ends with a backslash. Directory.Exists accepts the
                    ' path with or without it.
                    If Not CurVal.EndsWith("\") Then CurVal += "\"
                    ' The test runs on the path with the backslash added. For example, "D:\data"
                    ' is stored as "D:\data\" when that folder exists.
                    If Directory.Exists(CurVal) = True Then
                        ' Unlike multistationfile, a folder that is not found leaves STATIONFOLDER
                        ' unchanged rather than storing the path.
                        anIREstr.STATIONFOLDER = CurVal
                    Else
                        ErrorMessage += "stationfolder Error" & vbCrLf
                        ErrorMessage += "The stationfolder " & CurVal & " does not exist" & vbCrLf
                    End If
                End If
            ElseIf CurParam = "stationprefix" Then
                ' Examples: "stn_" is stored as given, a lone "*" is stored as an empty prefix,
                ' and "data/stn" is rejected because it contains '/'.
                CurVal = GetParamValue("stationprefix", CurMainParamLine, "ire")
                ' Or evaluates all eight Contains calls. The test looks only at single characters,
                ' so names such as "con" pass it.
                If Not (CurVal.Contains("\") Or CurVal.Contains("/") Or
                        CurVal.Contains(":") Or CurVal.Contains("?") Or
                        CurVal.Contains("""") Or CurVal.Contains("<") Or
                        CurVal.Contains(">") Or CurVal.Contains("|")) Then
                    ' A lone "*" stands for an empty prefix. The characters tested above are ones
                    ' Windows does not allow in file names, and '*' is not among them, so it gets
                    ' through to this point.
                    If CurVal = "*" Then CurVal = ""
                    ' The prefix is stored lower-cased, because every token was lower-cased when
                    ' the line was split.
                    anIREstr.STATIONPREFIX = CurVal
                Else
                    ErrorMessage += "stationprefix Error" & vbCrLf
                    ErrorMessage += "The stationprefix " & CurVal & " contains invalid characters" & vbCrLf
                End If

            ElseIf CurParam = "stationsuffix" Then
                ' The suffix is checked against the same eight characters as the prefix, and a
                ' lone "*" again becomes an empty suffix.
                CurVal = GetParamValue("stationsuffix", CurMainParamLine, "ire")
                If Not (CurVal.Contains("\") Or CurVal.Contains("/") Or
                        CurVal.Contains(":") Or CurVal.Contains("?") Or
                        CurVal.Contains("""") Or CurVal.Contains("<") Or
                        CurVal.Contains(">") Or CurVal.Contains("|")) Then
                    ' A lone "*" stands for an empty suffix, as it does for stationprefix.
                    If CurVal = "*" Then CurVal = ""
                    ' Like the prefix, the suffix is stored in lower case.
                    anIREstr.STATIONSUFFIX = CurVal
                Else
                    ErrorMessage += "stationsuffix Error" & vbCrLf
                    ErrorMessage += "The stationsuffix " & CurVal & " contains invalid characters" & vbCrLf
                End If

            ElseIf CurParam = "stationdateformat" Then
                ' The value is compared with lower-case names, so "YYYYMMK" in the file becomes
                ' "yyyymmk" and is accepted.
                CurVal = GetParamValue("stationdateformat", CurMainParamLine, "ire")
                ' The value is checked against one fixed list of names. For a station date format,
                ' the name also decides the mode flags in the Select below.
                If (CurVal = "yyyymmdd" Or CurVal = "yyyymmd" Or
                CurVal = "yyyyjjj" Or CurVal = "yyyyj" Or
                CurVal = "yymmdd" Or CurVal = "yymmd" Or
                CurVal = "yyjjj" Or CurVal = "yyj" Or
                CurVal = "mmdd" Or CurVal = "mmd" Or
                CurVal = "jjj" Or CurVal = "j" Or
                CurVal = "yyyymmk" Or CurVal = "yyyyek" Or
                CurVal = "yymmk" Or CurVal = "yyek" Or
                CurVal = "mmk" Or CurVal = "ek" Or CurVal = "k" Or
                CurVal = "yyyymmp" Or CurVal = "yyyypt" Or
                CurVal = "yymmp" Or CurVal = "yypt" Or
                CurVal = "mmp" Or CurVal = "pt" Or CurVal = "p" Or
                CurVal = "yyyymm" Or CurVal = "yyyym" Or
                CurVal = "yymm" Or CurVal = "yym" Or
                CurVal = "mm" Or CurVal = "m" Or
                CurVal = "n/a") Then
                    ' All 33 accepted names are stored, including "n/a". That name matches no Case
                    ' below, so it leaves the four mode flags as earlier lines set them.
                    anIREstr.STATIONDATEFORMAT = CurVal
                    ' The day names (dd, d, jjj, j) set daily mode, the k and ek names set dekadal
                    ' mode, and the p and pt names set pentad mode. Names made only of y and m set
                    ' monthly mode.
                    Select Case CurVal
                        ' None of the Cases changes IRE_MONTHTODEKAD, so a value set by an earlier
                        ' pentad01to72cols or day01to31cols line stays as it is.
                        Case "yyyymmdd", "yyyymmd", "yyyyjjj", "yyyyj", "yymmdd", "yymmd", "yyjjj", "yyj", "mmdd", "mmd", "jjj", "j"
                            anIREstr.IRE_DAY = True
                            anIREstr.IRE_DEKAD = False
                            anIREstr.IRE_MONTH = False
                            anIREstr.IRE_PENTAD = False
                        ' The seven names here are the ones containing k or ek. Any of them gives
                        ' the same dekadal flags as a dekad column setting.
                        Case "yyyymmk", "yyyyek", "yymmk", "yyek", "mmk", "ek", "k"
                            anIREstr.IRE_DAY = False
                            anIREstr.IRE_DEKAD = True
                            anIREstr.IRE_MONTH = False
                            anIREstr.IRE_PENTAD = False
                        ' The seven names here are the ones containing p or pt, and each switches
                        ' to pentad mode.
                        Case "yyyymmp", "yyyypt", "yymmp", "yypt", "mmp", "pt", "p"
                            anIREstr.IRE_DAY = False
                            anIREstr.IRE_DEKAD = False
                            anIREstr.IRE_MONTH = False
                            anIREstr.IRE_PENTAD = True
                        ' These six names contain only y and m. Monthly mode set here can still be
                        ' turned into month-to-dekad mode after the loop.
                        Case "yyyymm", "yyyym", "yymm", "yym", "mm", "m"
                            anIREstr.IRE_DAY = False
                            anIREstr.IRE_DEKAD = False
                            anIREstr.IRE_MONTH = True
                            anIREstr.IRE_PENTAD = False
                    End Select
                Else
                    ' Any name outside the list, such as "dd/mm/yyyy", lands here, and
                    ' STATIONDATEFORMAT and the mode flags keep their earlier values.
                    ErrorMessage += "stationdateformat Error" & vbCrLf
                    ErrorMessage += "The stationdateformat " & CurVal & " is not a valid option. Try YYYYMMK, YYYYEK, YYMMK, YYEK, MMK, EK, K, or N/A." & vbCrLf
                End If

            ElseIf CurParam = "gridfolder" Then
                ' gridfolder gets the same handling as stationfolder: a backslash is appended, the
                ' folder must exist, and an empty value is ignored.
                CurVal = GetParamValue("gridfolder", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    If Not CurVal.EndsWith("\") Then CurVal += "\"
                    If Directory.Exists(CurVal) = True Then
                        ' When the folder is not found, GRIDFOLDER keeps its earlier value.
                        anIREstr.GRIDFOLDER = CurVal
                    Else
                        ErrorMessage += "gridfolder Error" & vbCrLf
                        ErrorMessage += "The gridfolder " & CurVal & " does not exist" & vbCrLf
                    End If
                End If

            ElseIf CurParam = "gridprefix" Then
                ' gridprefix gets the same character test and "*" rule as the station prefix, and
                ' the stored text is lower-cased.
                CurVal = GetParamValue("gridprefix", CurMainParamLine, "ire")
                If Not (CurVal.Contains("\") Or CurVal.Contains("/") Or
                        CurVal.Contains(":") Or CurVal.Contains("?") Or
                        CurVal.Contains("""") Or CurVal.Contains("<") Or
                        CurVal.Contains(">") Or CurVal.Contains("|")) Then
                    ' This follows the same "*" rule and the same forbidden-character test as the
                    ' station prefix.
                    If CurVal = "*" Then CurVal = ""
                    anIREstr.GRIDPREFIX = CurVal
                Else
                    ErrorMessage += "gridprefix Error" & vbCrLf
                    ErrorMessage += "The gridprefix " & CurVal & " contains invalid characters" & vbCrLf
                End If

            ElseIf CurParam = "gridsuffix" Then
                ' A gridsuffix value containing, for example, '>' is rejected, and GRIDSUFFIX
                ' keeps its earlier value.
                CurVal = GetParamValue("gridsuffix", CurMainParamLine, "ire")
                If Not (CurVal.Contains("\") Or CurVal.Contains("/") Or
                        CurVal.Contains(":") Or CurVal.Contains("?") Or
                        CurVal.Contains("""") Or CurVal.Contains("<") Or
                        CurVal.Contains(">") Or CurVal.Contains("|")) Then
                    ' This follows the same "*" rule as the other suffixes.
                    If CurVal = "*" Then CurVal = ""
                    anIREstr.GRIDSUFFIX = CurVal
                Else
                    ErrorMessage += "gridsuffix Error" & vbCrLf
                    ErrorMessage += "The gridsuffix " & CurVal & " contains invalid characters" & vbCrLf
                End If

            ElseIf CurParam = "griddateformat" Then
                ' The accepted list is the same 33 names as for stationdateformat. Station and
                ' grid formats may differ, for example a station "yyyymmdd" with a grid "yyyymmk".
                CurVal = GetParamValue("griddateformat", CurMainParamLine, "ire")
                ' Unlike stationdateformat, the grid format is only stored here. Its effect on the
                ' mode comes from the check after the loop.
                If (CurVal = "yyyymmdd" Or CurVal = "yyyymmd" Or
                CurVal = "yyyyjjj" Or CurVal = "yyyyj" Or
                CurVal = "yymmdd" Or CurVal = "yymmd" Or
                CurVal = "yyjjj" Or CurVal = "yyj" Or
                CurVal = "mmdd" Or CurVal = "mmd" Or
                CurVal = "jjj" Or CurVal = "j" Or
                CurVal = "yyyymmk" Or CurVal = "yyyyek" Or
                CurVal = "yymmk" Or CurVal = "yyek" Or
                CurVal = "mmk" Or CurVal = "ek" Or CurVal = "k" Or
                CurVal = "yyyymmp" Or CurVal = "yyyypt" Or
                CurVal = "yymmp" Or CurVal = "yypt" Or
                CurVal = "mmp" Or CurVal = "pt" Or CurVal = "p" Or
                CurVal = "yyyymm" Or CurVal = "yyyym" Or
                CurVal = "yymm" Or CurVal = "yym" Or
                CurVal = "mm" Or CurVal = "m" Or
                CurVal = "n/a") Then
                    ' The stored grid format is read after the loop by IsDateFormatDekadal, so it
                    ' does not matter whether it comes before or after the monthly settings in the
                    ' section.
                    anIREstr.GRIDDATEFORMAT = CurVal
                Else
                    ErrorMessage += "griddateformat Error" & vbCrLf
                    ErrorMessage += "The griddateformat " & CurVal & " is not a valid option. Try YYYYMMK, YYYYEK, YYMMK, YYEK, YYYYMM, YYMM, YYYYM, YYM, MMK, EK, K, MM, M or N/A." & vbCrLf
                End If

            ElseIf CurParam = "outputstatsfile" Then
                ' Example: for "D:\out\stats.csv", the folder "D:\out" is created if it is missing
                ' and the full path is stored.
                CurVal = GetParamValue("outputstatsfile", CurMainParamLine, "ire")
                Try
                    ' Only the parent folder is created here; the file itself is not. A bare file
                    ' name gives "" from Path.GetDirectoryName, and CreateDirectory("") throws. So
                    ' a value without a folder, or an empty value, ends in the Catch as an error.
                    If Not Directory.Exists(Path.GetDirectoryName(CurVal)) Then _
                    Directory.CreateDirectory(Path.GetDirectoryName(CurVal))
                    ' The folder is tested again after the create call, so the field is set only
                    ' when the folder exists at this point.
                    If Directory.Exists(Path.GetDirectoryName(CurVal)) Then
                        anIREstr.OUTPUTSTATSFILE = CurVal
                    Else
                        ErrorMessage += "outputstatsfile Error" & vbCrLf
                        ErrorMessage += "The outputstatsfile " & CurVal & " cannot be created" & vbCrLf
                    End If
                Catch ex As Exception
                    ErrorMessage += "outputstatsfile Error" & vbCrLf
                    ErrorMessage += "The outputstatsfile " & CurVal & " cannot be created" & vbCrLf
                End Try

            ElseIf CurParam = "outputfolder" Then
                ' Unlike stationfolder and gridfolder, a missing output folder is created here
                ' rather than reported. An error is recorded only if CreateDirectory throws.
                CurVal = GetParamValue("outputfolder", CurMainParamLine, "ire")
                ' As with the other folder settings, an empty value records nothing.
                If CurVal <> Nothing Then
                    If Not CurVal.EndsWith("\") Then CurVal += "\"
                    If Directory.Exists(CurVal) = True Then
                        anIREstr.OUTPUTFOLDER = CurVal
                    Else
                        Try
                            ' CreateDirectory also creates any missing parent folders, so
                            ' "D:\a\b\" is made in one call.
                            Directory.CreateDirectory(CurVal)
                            ' The folder is stored with its trailing backslash, whether it already
                            ' existed or was just created.
                            anIREstr.OUTPUTFOLDER = CurVal
                        Catch ex As Exception
                            ErrorMessage += "outputfolder Error" & vbCrLf
                            ErrorMessage += "The outputfolder " & CurVal & " does not exist and cannot be created" & vbCrLf
                        End Try
                    End If
                End If

            ElseIf CurParam = "outputprefix" Then
                ' outputprefix gets the same character test and "*" rule as the station prefix. A
                ' rejected value leaves OUTPUTPREFIX unchanged.
                CurVal = GetParamValue("outputprefix", CurMainParamLine, "ire")
                If Not (CurVal.Contains("\") Or CurVal.Contains("/") Or
                        CurVal.Contains(":") Or CurVal.Contains("?") Or
                        CurVal.Contains("""") Or CurVal.Contains("<") Or
                        CurVal.Contains(">") Or CurVal.Contains("|")) Then
                    ' This follows the same "*" rule as the other prefixes.
                    If CurVal = "*" Then CurVal = ""
                    anIREstr.OUTPUTPREFIX = CurVal
                Else
                    ErrorMessage += "outputprefix Error" & vbCrLf
                    ErrorMessage += "The outputprefix " & CurVal & " contains invalid characters" & vbCrLf
                End If

            ElseIf CurParam = "outputsuffix" Then
                ' outputsuffix gets the same check as the other suffixes, and the value is stored
                ' lower-cased.
                CurVal = GetParamValue("outputsuffix", CurMainParamLine, "ire")
                If Not (CurVal.Contains("\") Or CurVal.Contains("/") Or
                        CurVal.Contains(":") Or CurVal.Contains("?") Or
                        CurVal.Contains("""") Or CurVal.Contains("<") Or
                        CurVal.Contains(">") Or CurVal.Contains("|")) Then
                    ' This follows the same "*" rule as the other suffixes.
                    If CurVal = "*" Then CurVal = ""
                    anIREstr.OUTPUTSUFFIX = CurVal
                Else
                    ErrorMessage += "outputsuffix Error" & vbCrLf
                    ErrorMessage += "The outputsuffix " & CurVal & " contains invalid characters" & vbCrLf
                End If

            ElseIf CurParam = "outputdateformat" Then
                ' The same 33-name list applies here. A rejected value leaves OUTPUTDATEFORMAT as
                ' it was.
                CurVal = GetParamValue("outputdateformat", CurMainParamLine, "ire")
                ' The output format is only stored here and changes no mode flag.
                If (CurVal = "yyyymmdd" Or CurVal = "yyyymmd" Or
                    CurVal = "yyyyjjj" Or CurVal = "yyyyj" Or
                    CurVal = "yymmdd" Or CurVal = "yymmd" Or
                    CurVal = "yyjjj" Or CurVal = "yyj" Or
                    CurVal = "mmdd" Or CurVal = "mmd" Or
                    CurVal = "jjj" Or CurVal = "j" Or
                    CurVal = "yyyymmk" Or CurVal = "yyyyek" Or
                    CurVal = "yymmk" Or CurVal = "yyek" Or
                    CurVal = "mmk" Or CurVal = "ek" Or CurVal = "k" Or
                    CurVal = "yyyymmp" Or CurVal = "yyyypt" Or
                    CurVal = "yymmp" Or CurVal = "yypt" Or
                    CurVal = "mmp" Or CurVal = "pt" Or CurVal = "p" Or
                    CurVal = "yyyymm" Or CurVal = "yyyym" Or
                    CurVal = "yymm" Or CurVal = "yym" Or
                    CurVal = "mm" Or CurVal = "m" Or
                    CurVal = "n/a") Then
                    anIREstr.OUTPUTDATEFORMAT = CurVal
                Else
                    ErrorMessage += "outputdateformat Error" & vbCrLf
                    ErrorMessage += "The outputdateformat " & CurVal & " is not a valid option. Try YYYYMMK, YYYYEK, YYMMK, YYEK, MMK, EK, K, or N/A." & vbCrLf
                End If

            ElseIf CurParam = "outsamplegrid" Then
                ' Only existence is checked here, so the file is neither opened nor read as a grid
                ' at this point.
                CurVal = GetParamValue("outsamplegrid", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    If File.Exists(CurVal) = True Then
                        anIREstr.OUTSAMPLEGRID = CurVal
                    Else
                        ErrorMessage += "outsamplegrid Error" & vbCrLf
                        ErrorMessage += "The outsamplegrid " & CurVal & " does not exist" & vbCrLf
                    End If
                End If

            ElseIf CurParam = "outpixelsize" Then
                ' Example: "0.05" is stored as 0.05 on a machine whose decimal mark is '.', while
                ' "0" and "-1" are rejected.
                CurVal = GetParamValue("outpixelsize", CurMainParamLine, "ire")
                If (CurVal <> Nothing) Then
                    Try
                        ' CDbl reads the text using the current culture, so whether '.' or ',' is
                        ' the decimal mark depends on the machine settings. Zero and negative
                        ' sizes are rejected.
                        If CDbl(CurVal) > 0 Then
                            ' The text is converted again for storing, which gives the same number
                            ' that passed the test.
                            anIREstr.OUTPIXELSIZE = CDbl(CurVal)
                        Else
                            ErrorMessage += "outpixelsize Error" & vbCrLf
                            ErrorMessage += "The output pixel size is not valid" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "outpixelsize Error" & vbCrLf
                        ErrorMessage += "The output pixel size is not valid" & vbCrLf
                    End Try
                End If

            ElseIf CurParam = "datebracket" Then

                ' IndexOf must be greater than 0 because token 0 is the keyword "datebracket", so
                ' "from" and "to" must follow it. When either one is missing, no date is stored at
                ' all.
                If (Array.IndexOf(CurMainParamLine, "from") > 0) And (Array.IndexOf(CurMainParamLine, "to") > 0) Then
                    ' errFlg stays 0 until any part of either date fails. The value -9999 is only
                    ' a marker tested after both dates have been read.
                    Dim errFlg As Integer = 0
                    Dim fromto() As String
                    ' "from" is used as the key, so the token after it is the date. For example,
                    ' "datebracket from 2010/3/1 to 2010/5/3" gives "2010/3/1".
                    CurVal = GetParamValue("from", CurMainParamLine, "datebracket")
                    ' A datebracket with "from" present but no value after it records no error
                    ' here.
                    If CurVal <> Nothing Then
                        ' The value is split on '/'. The first part must be a year above 1900 and
                        ' the second a month from 1 to 12. An optional third part from 1 to 31
                        ' goes into the Dekad field. For example, "2010/3/2" gives Year 2010,
                        ' Month 3, Dekad 2.
                        fromto = CurVal.Split("/"c)
                        ' A value must have two or three parts. "2010/3" and "2010/3/1" pass,
                        ' while "2010" and "2010/3/1/5" only set the flag.
                        If ((fromto.GetUpperBound(0) = 1) Or (fromto.GetUpperBound(0) = 2)) Then
                            ' Val returns 0 for text that does not start with a number, so such a
                            ' part fails the range test instead of throwing.
                            If Val(fromto(0)) > 1900 Then
                                ' Val has already shown that the part starts with a number above
                                ' 1900. For example, "2010" stores Year 2010, while "1900" fails
                                ' because the test is strictly greater.
                                anIREstr.DATEBRACKETfrom.Year = CInt(fromto(0))
                            Else
                                ' A bad part only sets the flag. The parts of the same value that
                                ' are valid are still stored, and one shared message covers every
                                ' failing part.
                                errFlg = -9999
                            End If
                            If (Val(fromto(1)) >= 1) And (Val(fromto(1)) <= 12) Then
                                ' The month must lie from 1 to 12, so "2010/13" sets the flag and
                                ' leaves the stored month unchanged.
                                anIREstr.DATEBRACKETfrom.Month = CInt(fromto(1))
                            Else
                                errFlg = -9999
                            End If
                            If (fromto.GetUpperBound(0) = 2) Then
                                If (Val(fromto(2)) >= 1) And (Val(fromto(2)) <= 31) Then
                                    ' The third part goes into the Dekad field and must lie from 1
                                    ' to 31. When there is no third part, Dekad keeps its earlier
                                    ' value.
                                    anIREstr.DATEBRACKETfrom.Dekad = CInt(fromto(2))
                                Else
                                    errFlg = -9999
                                End If
                            End If
                        Else
                            errFlg = -9999
                        End If
                    End If

                    ' The "to" value is looked up in the same way, as the token that follows "to".
                    CurVal = GetParamValue("to", CurMainParamLine, "datebracket")
                    If CurVal <> Nothing Then
                        fromto = CurVal.Split("/"c)
                        ' The 'to' value is accepted only with three parts.
                        If (fromto.GetUpperBound(0) = 2) Then
                            If Val(fromto(0)) > 1900 Then
                                ' The 'to' year has the same lower limit as the 'from' year.
                                ' Nothing here checks that 'to' comes after 'from'.
                                anIREstr.DATEBRACKETto.Year = CInt(fromto(0))
                            Else
                                errFlg = -9999
                            End If
                            If (Val(fromto(1)) >= 1) And (Val(fromto(1)) <= 12) Then
                                anIREstr.DATEBRACKETto.Month = CInt(fromto(1))
                            Else
                                errFlg = -9999
                            End If
                            If (fromto.GetUpperBound(0) = 2) Then
                                If (Val(fromto(2)) >= 1) And (Val(fromto(2)) <= 31) Then
                                    anIREstr.DATEBRACKETto.Dekad = CInt(fromto(2))
                                Else
                                    errFlg = -9999
                                End If
                            End If
                        Else
                            errFlg = -9999
                        End If
                    End If

                    ' One shared message covers every failing part of either date, so the box does
                    ' not say which part was wrong.
                    If errFlg = -9999 Then
                        ErrorMessage += "datebracket Error" & vbCrLf
                        ErrorMessage += "The datebracket does not contain appropriate 'to' and 'from' date brackets" & vbCrLf
                    End If
                Else
                    ' This branch is taken when "from" or "to" is absent. For example,
                    ' "datebracket 2010/3/1 2010/5/3" stores no date and records this error.
                    ErrorMessage += "datebracket Error" & vbCrLf
                    ErrorMessage += "The datebracket does not contain appropriate 'to' and 'from' date brackets" & vbCrLf
                End If

            ElseIf CurParam = "missingvaluerange" Then
                CurVal = GetParamValue("missingvaluerange", CurMainParamLine, "ire")
                ' A single value is a range of that one value, so the second is asked for only
                ' when the line has one.
                CurVal2 = If(CurMainParamLine.Length > 2, Get2ndParamValue("missingvaluerange", CurMainParamLine, "ire"), Nothing)
                If CurVal <> Nothing Then
                    Try
                        ' Example: "missingvaluerange -9999" copies "-9999" into CurVal2, so FROM
                        ' and TO both become -9999.
                        If CurVal2 = Nothing Then CurVal2 = CurVal
                        ' The two bounds are stored in ascending order whatever order they were
                        ' written in. Both "-9999 -999" and "-999 -9999" give FROM = -9999 and TO
                        ' = -999.
                        If (CInt(CurVal) > CInt(CurVal2)) = True Then
                            ' CInt rounds here as well, so "-999.5" is stored as -1000.
                            anIREstr.MISSINGVALUEFROM = CInt(CurVal2)
                            anIREstr.MISSINGVALUETO = CInt(CurVal)
                        Else
                            anIREstr.MISSINGVALUEFROM = CInt(CurVal)
                            anIREstr.MISSINGVALUETO = CInt(CurVal2)
                        End If
                    Catch ex As Exception
                        ErrorMessage += "missingvaluerange Error" & vbCrLf
                        ErrorMessage += "The missingvaluerange value " & CurVal & vbCrLf
                    End Try
                Else
                    ErrorMessage += "missingvaluerange Error" & vbCrLf
                    ErrorMessage += "A missingvaluerange value was not specified" & vbCrLf
                End If

            ElseIf CurParam = "minpermissiblevalue" Then
                ' Values set through the IREstruct type name are shared members common to every
                ' IREstruct value, not fields of anIREstr. They take effect apart from the
                ' structure this function returns.
                CurVal = GetParamValue("minpermissiblevalue", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' CShort(CDbl(...)) rounds half to even and allows only -32768 to 32767.
                        ' So 12.5 is stored as 12, 13.5 as 14, and 40000 throws OverflowException,
                        ' which lands in the Catch.
                        IREstruct.MINPERMISSIBLEVALUE = CShort(CDbl(CurVal))
                    Catch ex As Exception
                        ErrorMessage += "minpermissiblevalue Error" & vbCrLf
                        ErrorMessage += "The minpermissiblevalue " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "minpermissiblevalue Error" & vbCrLf
                    ErrorMessage += "No minpermissiblevalue value was specified" & vbCrLf
                End If

            ElseIf CurParam = "maxpermissiblevalue" Then
                ' The maximum is stored on its own, so a section may set only one of the two
                ' limits.
                CurVal = GetParamValue("maxpermissiblevalue", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' This has the same rounding and Short range as minpermissiblevalue.
                        ' Nothing here compares the two limits with each other.
                        IREstruct.MAXPERMISSIBLEVALUE = CShort(CDbl(CurVal))
                    Catch ex As Exception
                        ErrorMessage += "maxpermissiblevalue Error" & vbCrLf
                        ErrorMessage += "The maxpermissiblevalue " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "maxpermissiblevalue Error" & vbCrLf
                    ErrorMessage += "No maxpermissiblevalue value was specified" & vbCrLf
                End If

            ElseIf CurParam = "mincrossvaldist" Then
                ' mincrossvaldist is parsed with CDbl and stored as Double, unlike the two
                ' permissible-value limits, which are narrowed to Short.
                CurVal = GetParamValue("mincrossvaldist", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' Any number is accepted, including zero and negative values.
                        IREstruct.MINCROSSVALDIST = CDbl(CurVal)
                    Catch ex As Exception
                        ErrorMessage += "mincrossvaldist Error" & vbCrLf
                        ErrorMessage += "The mincrossvaldist " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "mincrossvaldist Error" & vbCrLf
                    ErrorMessage += "No mincrossvaldist value was specified" & vbCrLf
                End If

            ElseIf CurParam = "delimiter" Then
                ' This top-level delimiter sets the shared STATIONDELIMITER. It is separate from
                ' the delimiter inside filedetails, which sets MULTISTATIONFILEDETAILS.Delimiter.
                CurVal = GetParamValue("delimiter", CurMainParamLine, "ire")
                ' An accepted value is mapped by the Select exactly as in the filedetails
                ' delimiter, so "tab" stores vbTab.
                If CurVal <> Nothing Then
                    If (CurVal = "space") Or (CurVal = "comma") Or (CurVal = "semicolon") Or _
                    (CurVal = " ") Or (CurVal = ",") Or (CurVal = ";") Or (CurVal = "tab") Then
                        Select Case CurVal
                            Case "space", " "
                                IREstruct.STATIONDELIMITER = " "
                            Case "comma", ","
                                IREstruct.STATIONDELIMITER = ","
                            Case "semicolon", ";"
                                IREstruct.STATIONDELIMITER = ";"
                            Case "tab"
                                IREstruct.STATIONDELIMITER = vbTab
                        End Select
                    Else
                        ErrorMessage += "delimiter Error" & vbCrLf
                        ErrorMessage += "The delimiter " & CurVal & " is not valid" & vbCrLf
                    End If

                Else
                    ' An empty value gives a "stationdelimiter" heading and a detail line with no
                    ' delimiter text.
                    ErrorMessage += "stationdelimiter Error" & vbCrLf
                    ErrorMessage += "The delimiter " & CurVal & " is not valid" & vbCrLf
                End If

            ElseIf CurParam = "searchradius" Then
                ' Example: "searchradius 150" stores 150.0, while "0" and "-5" are rejected with
                ' the greater-than-0 message.
                CurVal = GetParamValue("searchradius", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' The radius must be strictly positive. CDbl follows the current culture
                        ' for the decimal mark.
                        If CDbl(CurVal) > 0 Then
                            IREstruct.SEARCHRADIUS = CDbl(CurVal)
                        Else
                            ErrorMessage += "searchradius Error" & vbCrLf
                            ErrorMessage += "The searchradius value must be greater than 0" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "searchradius Error" & vbCrLf
                        ErrorMessage += "The searchradius " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "searchradius Error" & vbCrLf
                    ErrorMessage += "No searchradius value was specified" & vbCrLf
                End If

            ElseIf CurParam = "weightpower" Then
                ' Example: "weightpower 2" stores 2.0, and "0.5" is also accepted because any
                ' positive number passes.
                CurVal = GetParamValue("weightpower", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' The power must be strictly positive; zero is rejected.
                        If CDbl(CurVal) > 0 Then
                            IREstruct.WEIGHTPOWER = CDbl(CurVal)
                        Else
                            ErrorMessage += "weightpower Error" & vbCrLf
                            ErrorMessage += "The weightpower value must be greater than 0" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "weightpower Error" & vbCrLf
                        ErrorMessage += "The weightpower " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "weightpower Error" & vbCrLf
                    ErrorMessage += "No weightpower value was specified" & vbCrLf
                End If

            ElseIf CurParam = "minstns" Then
                ' minstns goes through CInt for the test and through CDbl then CInt for storing.
                ' Both round half to even, so "3.5" is tested and stored as 4.
                CurVal = GetParamValue("minstns", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' The test and the stored value both round the text to a whole number, so
                        ' "2.5" is stored as 2. Zero is allowed.
                        If CInt(CurVal) >= 0 Then
                            IREstruct.MINSTNS = CInt(CDbl(CurVal))
                        Else
                            ErrorMessage += "minstns Error" & vbCrLf
                            ErrorMessage += "The minstns value must be at least 0" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "minstns Error" & vbCrLf
                        ErrorMessage += "The minstns " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "minstns Error" & vbCrLf
                    ErrorMessage += "No minstns value was specified" & vbCrLf
                End If

            ElseIf CurParam = "maxstns" Then
                CurVal = GetParamValue("maxstns", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' This follows the same rounding and lower bound as minstns. Nothing here
                        ' checks maxstns against minstns.
                        If CInt(CurVal) >= 0 Then
                            ' maxstns is stored as a whole number in the shared MAXSTNS member,
                            ' independently of MINSTNS.
                            IREstruct.MAXSTNS = CInt(CDbl(CurVal))
                        Else
                            ErrorMessage += "maxstns Error" & vbCrLf
                            ErrorMessage += "The maxstns value must be at least 0" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "maxstns Error" & vbCrLf
                        ErrorMessage += "The maxstns " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "maxstns Error" & vbCrLf
                    ErrorMessage += "No maxstns value was specified" & vbCrLf
                End If

            ElseIf CurParam = "maxeffectivedist" Then
                ' Example: "maxeffectivedist 250.5" passes the positive test and is stored as the
                ' Single 250.5.
                CurVal = GetParamValue("maxeffectivedist", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        If CDbl(CurVal) > 0 Then
                            ' The value is parsed as Double and then narrowed to Single for
                            ' storage.
                            IREstruct.MAXEFFECTIVEDIST = CSng(CDbl(CurVal))
                        Else
                            ErrorMessage += "maxeffectivedist Error" & vbCrLf
                            ErrorMessage += "The maxeffectivedist value must be greater than 0" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "maxeffectivedist Error" & vbCrLf
                        ErrorMessage += "The maxeffectivedist " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "maxeffectivedist Error" & vbCrLf
                    ErrorMessage += "No maxeffectivedist value was specified" & vbCrLf
                End If

            ElseIf CurParam = "maxratio" Then
                ' Example: "maxratio 3" is stored as 3, while "0" is rejected.
                CurVal = GetParamValue("maxratio", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        If CDbl(CurVal) > 0 Then
                            ' This must be strictly positive and is narrowed to Single like
                            ' maxeffectivedist.
                            IREstruct.MAXRATIO = CSng(CDbl(CurVal))
                        Else
                            ErrorMessage += "maxratio Error" & vbCrLf
                            ErrorMessage += "The maxratio value must be greater than 0" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "maxratio Error" & vbCrLf
                        ErrorMessage += "The maxratio " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "maxratio Error" & vbCrLf
                    ErrorMessage += "No maxratio value was specified" & vbCrLf
                End If

            ElseIf CurParam = "interpolationalgorithm" Then
                CurVal = GetParamValue("interpolationalgorithm", CurMainParamLine, "ire")

                ' Only these two names are accepted. Because the token was lower-cased, the name
                ' can be written in any case in the file.
                If (CurVal = "idw_o") Or (CurVal = "idw_s") Then
                    ' The name is stored in lower case. INTERPOLATIONALGORITHMDEK is set only by
                    ' its own line, so the two algorithms can differ.
                    IREstruct.INTERPOLATIONALGORITHM = CurVal
                Else
                    ErrorMessage += "interpolationalgorithm Error" & vbCrLf
                    ErrorMessage += "The interpolationalgorithm " & CurVal & " is not a valid option. Try idw_o or idw_s." & vbCrLf
                End If

            ElseIf CurParam = "interpolationalgorithmdek" Then
                ' This accepts the same two names as interpolationalgorithm but stores them in the
                ' separate shared member INTERPOLATIONALGORITHMDEK.
                CurVal = GetParamValue("interpolationalgorithmdek", CurMainParamLine, "ire")

                If (CurVal = "idw_o") Or (CurVal = "idw_s") Then
                    IREstruct.INTERPOLATIONALGORITHMDEK = CurVal
                Else
                    ErrorMessage += "interpolationalgorithmdek Error" & vbCrLf
                    ErrorMessage += "The interpolationalgorithmdek " & CurVal & " is not a valid option. Try idw_o or idw_s." & vbCrLf
                End If

            ElseIf CurParam = "cointerpolationtype" Then
                CurVal = GetParamValue("cointerpolationtype", CurMainParamLine, "ire")
                ' Only these three names are accepted.
                If (CurVal = "ratio") Or (CurVal = "ratio_and_anom") Or (CurVal = "regression") Then
                    ' The name is stored lower-cased, so "Regression" in the file becomes
                    ' "regression".
                    IREstruct.COINTERPOLATIONTYPE = CurVal
                Else
                    ErrorMessage += "interpolationalgorithm Error" & vbCrLf
                    ErrorMessage += "The interpolationalgorithm " & CurVal & " is not a valid option. Try idw_o or idw_s." & vbCrLf
                End If

            ElseIf CurParam = "fuzzfactor" Then
                ' Examples: "0" and "0.25" are accepted, and "-0.1" is rejected.
                CurVal = GetParamValue("fuzzfactor", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' Zero is allowed here, unlike searchradius and weightpower.
                        If CDbl(CurVal) >= 0 Then
                            ' The value is narrowed from Double to Single for storage, as for
                            ' maxeffectivedist and maxratio.
                            IREstruct.FUZZFACTOR = CSng(CDbl(CurVal))
                        Else
                            ErrorMessage += "fuzzfactor Error" & vbCrLf
                            ErrorMessage += "The fuzzfactor value must be greater than or equal to 0" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "fuzzfactor Error" & vbCrLf
                        ErrorMessage += "The fuzzfactor " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "fuzzfactor Error" & vbCrLf
                    ErrorMessage += "No fuzzfactor value was specified" & vbCrLf
                End If

            ElseIf CurParam = "forcedlongrangeval" Then
                CurVal = GetParamValue("forcedlongrangeval", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' Any number is accepted, with no range check.
                        IREstruct.FORCEDLONGRANGEVAL = CDbl(CurVal)
                    Catch ex As Exception
                        ErrorMessage += "forcedlongrangeval Error" & vbCrLf
                        ErrorMessage += "The forcedlongrangeval " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "forcedlongrangeval Error" & vbCrLf
                    ErrorMessage += "No forcedlongrangeval value was specified" & vbCrLf
                End If
            ElseIf CurParam = "forcedlongrangevaldek" Then
                ' forcedlongrangevaldek is stored in its own shared member, so it can differ from
                ' forcedlongrangeval.
                CurVal = GetParamValue("forcedlongrangevaldek", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        IREstruct.FORCEDLONGRANGEVALDEK = CDbl(CurVal)
                    Catch ex As Exception
                        ErrorMessage += "forcedlongrangevaldek Error" & vbCrLf
                        ErrorMessage += "The forcedlongrangevaldek " & CurVal & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "forcedlongrangevaldek Error" & vbCrLf
                    ErrorMessage += "No forcedlongrangevaldek value was specified" & vbCrLf
                End If
            ElseIf CurParam = "diagnosticoutputs" Then

                ' Examples: "true" turns diagnostic outputs on, and "0" turns them off.
                CurVal = GetParamValue("diagnosticoutputs", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' This is the same CBool rule as the filedetails flags: true, false or
                        ' numeric text.
                        IREstruct.DIAGNOSTICOUTPUTS = CBool(CurVal)
                    Catch ex As Exception
                        ErrorMessage += "DiagnosticOutputs Error" & vbCrLf
                        ErrorMessage += "The DiagnosticOutputs value must be true or false" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "DiagnosticOutputs Error" & vbCrLf
                    ErrorMessage += "No DiagnosticOutputs value was specified" & vbCrLf
                End If

            ElseIf CurParam = "allownegativestationvalues" Then
                ' This uses the same CBool rule, so "1" allows negative station values and "false"
                ' does not.
                CurVal = GetParamValue("allownegativestationvalues", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        IREstruct.ALLOWNEGATIVESTATIONVALUES = CBool(CurVal)
                    Catch ex As Exception
                        ErrorMessage += "AllowNegativeStationValues Error" & vbCrLf
                        ErrorMessage += "The AllowNegativeStationValues value must be true or false" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "AllowNegativeStationValues Error" & vbCrLf
                    ErrorMessage += "No AllowNegativeStationValues value was specified" & vbCrLf
                End If

            ElseIf CurParam = "unbiasrfe" Then
                ' This uses the same CBool rule as the other flags. A value such as "on" throws
                ' and is reported.
                CurVal = GetParamValue("unbiasrfe", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' The "unbiasrfe" line sets the member UNBIASRFEBEFOREIRE.
                        IREstruct.UNBIASRFEBEFOREIRE = CBool(CurVal)
                    Catch ex As Exception
                        ErrorMessage += "unbiasrfe Error" & vbCrLf
                        ErrorMessage += "The unbiasrfe value must be true or false" & vbCrLf
                    End Try
                Else
                    ErrorMessage += "unbiasrfe Error" & vbCrLf
                    ErrorMessage += "No unbiasrfe value was specified" & vbCrLf
                End If

            ElseIf CurParam = "upperleft_xy" Then
                ' Both coordinates are read before the checks, and CurVal2 is used even when only
                ' the first value was given.
                CurVal = GetParamValue("upperleft_xy", CurMainParamLine, "ire")
                CurVal2 = Get2ndParamValue("upperleft_xy", CurMainParamLine, "ire")
                ' When the first value is missing, nothing is recorded and the previous corner
                ' stays in place.
                If CurVal <> Nothing Then
                    Try
                        ' Character codes 45 to 57 are '-', '.', '/' and the digits, so a value
                        ' starting with '+', a letter or a blank is rejected before conversion. A
                        ' '/' passes this test, but CDbl then throws into the Catch. When the
                        ' second value is missing, Left returns "" and Asc("") throws, which also
                        ' ends in the Catch.
                        If (Asc(Left(CurVal2, 1)) >= 45) And (Asc(Left(CurVal2, 1)) <= 57) And
                           (Asc(Left(CurVal, 1)) >= 45) And (Asc(Left(CurVal, 1)) <= 57) Then
                            ' Example: "upperleft_xy -20.5 15" stores ULX = -20.5 and ULY = 15.
                            ' ULX is assigned before ULY is converted, so if CDbl rejects the
                            ' second value, ULX has already changed when the Catch records the
                            ' error.
                            IREstruct.ULX = CDbl(CurVal)
                            IREstruct.ULY = CDbl(CurVal2)
                        Else
                            ErrorMessage += "upperleft_xy value Error" & vbCrLf
                            ErrorMessage += "The upperleft_xy value is not valid" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "upperleft_xy value Error" & vbCrLf
                        ErrorMessage += "The upperleft_xy value is not valid" & vbCrLf
                    End Try
                End If

            ElseIf CurParam = "lowerright_xy" Then
                ' lowerright_xy gets the same parsing as upperleft_xy, but it fills LRX and LRY.
                CurVal = GetParamValue("lowerright_xy", CurMainParamLine, "ire")
                CurVal2 = Get2ndParamValue("lowerright_xy", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    Try
                        ' This uses the same leading-character rule as upperleft_xy. Nothing here
                        ' checks that this corner lies below and to the right of the other one.
                        If (Asc(Left(CurVal2, 1)) >= 45) And (Asc(Left(CurVal2, 1)) <= 57) And
                           (Asc(Left(CurVal, 1)) >= 45) And (Asc(Left(CurVal, 1)) <= 57) Then
                            ' As with the upper-left corner, LRX is assigned before LRY is
                            ' converted, so a failing second value leaves LRX changed.
                            IREstruct.LRX = CDbl(CurVal)
                            IREstruct.LRY = CDbl(CurVal2)
                        Else
                            ErrorMessage += "lowerright_xy value Error" & vbCrLf
                            ErrorMessage += "The lowerright_xy value is not valid" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage += "lowerright_xy value Error" & vbCrLf
                        ErrorMessage += "The lowerright_xy value is not valid" & vbCrLf
                    End Try
                End If

            ElseIf CurParam = "getmaplimits_fromvectorfile" Then

                ' This sets the same four shared corners as the two corner settings, so whichever
                ' of these three lines comes last decides the corners.
                CurVal = GetParamValue("getmaplimits_fromvectorfile", CurMainParamLine, "ire")
                If CurVal <> Nothing Then
                    If File.Exists(CurVal) = True Then
                        ' AV is given to ReadVectorFile, and the corners are then taken from its
                        ' MapUL and MapLR.
                        Dim AV As VectorMapSet
                        ' If ReadVectorFile returns False, the corners are left unchanged and no
                        ' error is recorded.
                        If ReadVectorFile(AV, CurVal) = True Then
                            ' The buffer widths are in the same units as the map coordinates of
                            ' the vector file.
                            Dim buffXinc As Double
                            Dim buffYinc As Double

                            ' The box taken from the vector file is widened by a twentieth of its
                            ' extent on each side. For example, X from 20 to 40 and Y from 10 down
                            ' to -10 give offsets of 1, so ULX = 19, ULY = 11, LRX = 41 and LRY =
                            ' -11.
                            buffXinc = (AV.MapLR.X - AV.MapUL.X) / 20
                            ' Y is taken as upper minus lower, so the buffer is positive when the
                            ' upper-left corner has the larger Y.
                            buffYinc = (AV.MapUL.Y - AV.MapLR.Y) / 20

                            ' The upper-left corner moves left by the X buffer and up by the Y
                            ' buffer, and the lower-right corner moves the opposite way.
                            IREstruct.ULX = AV.MapUL.X - buffXinc
                            IREstruct.ULY = AV.MapUL.Y + buffYinc
                            IREstruct.LRX = AV.MapLR.X + buffXinc
                            IREstruct.LRY = AV.MapLR.Y - buffYinc
                        End If
                    Else
                        ErrorMessage += "outsamplegrid Error" & vbCrLf
                        ErrorMessage += "The outsamplegrid " & CurVal & " does not exist" & vbCrLf
                    End If
                End If
            End If

        Loop

        ' This runs only after the whole section has been read, so it sees the final mode flags
        ' whatever order the lines came in. A monthly mode combined with a grid date format that
        ' IsDateFormatDekadal accepts becomes month-to-dekad mode. The error exits never reach
        ' this point.
        If (IsDateFormatDekadal(anIREstr.GRIDDATEFORMAT) = True) And (anIREstr.IRE_MONTH = True) Then
            ' Example: a monthly stationdateformat such as "yyyymm", together with a grid format
            ' that IsDateFormatDekadal accepts, returns IRE_MONTH as False and IRE_MONTHTODEKAD as
            ' True.
            anIREstr.IRE_MONTH = False
            ' IRE_MONTHTODEKAD is only ever set to True here. It is cleared by pentad01to72cols
            ' and day01to31cols.
            anIREstr.IRE_MONTHTODEKAD = True
        End If
        ' anIREstr is never reset in this function, so any field not named in this section keeps
        ' the value it held before the call. The values set through the IREstruct type name are
        ' shared members, and this function does not reset them either.
        Return anIREstr

    End Function
#End Region

End Module
