' Parses one "unbiasrfe" block of a batch command file, reading lines from the given reader until
' one reads "end unbiasrfe". The block can set folders, file-name prefixes and suffixes, date
' formats, a date bracket, a missing-value range, a maximum ratio, two flags and map corner
' coordinates. Each line is split by ProgrammingUtilities.FixLineArguments, lowercased, and
' dispatched on its first token; a recognised keyword checks its value and writes it to anIREstr
' or IREstruct, or appends text to the shared ErrorMessage. Any recorded error is shown in a
' message box when the next line is read, and the function then returns Nothing. Lines with
' unknown keywords are ignored, and if a keyword appears twice the later line wins.
Imports System.IO
Imports gisfunctions
Partial Module WRSI

    ''' <summary>
    ''' Returns anIREstr once the terminator line has been read, or Nothing as soon as an error has
    ''' been recorded; on success the reader is left just past the terminator line.
    ''' </summary>
    Public Function ReadUnbiasRFEbatchLoopInfo(ByRef calcWRSI_SR As System.IO.StreamReader) As IREstruct

        ' ErrorMessage is cleared only here, so every message appended while the block is read
        ' stays until the abort check at the top of the loop sees it.
        ErrorMessage = ""

        ' Starting with an empty line lets the loop condition be tested before anything has been
        ' read.
        Dim aLine As String = ""

        ' The condition is tested before each read, so the terminator line is itself split and
        ' dispatched once; its first token matches no keyword, so it sets nothing.
        Do While Not aLine.ToLower.Trim.Equals("end unbiasrfe")
            aLine = calcWRSI_SR.ReadLine

            'split line by two to first eliminate comment lines
            Dim split() As String = If(ErrorMessage = "", ProgrammingUtilities.FixLineArguments(aLine, True), Nothing)

            ' A non-empty ErrorMessage here comes either from FixLineArguments on this line or
            ' from a command on the previous line, so a bad setting is reported one line later, at
            ' the latest on the terminator line.
            If ErrorMessage <> "" Then
                MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                ' The reader stays where it is, inside the block, after the line just read.
                Return Nothing
            End If

            'this splits the command line into its string sets
            Dim lowSplit(split.GetUpperBound(0)) As String
            ' Lowercasing every token makes keywords and values case-insensitive: "RfeDateFormat
            ' YYYYEK" is read as command "rfedateformat" with value "yyyyek".
            For y = 0 To split.GetUpperBound(0)
                lowSplit(y) = split(y).ToLower
            Next

            Dim Value As String
            Dim Value2 As String
            ' Commands are compared in lower case, and values are taken from lowSplit. Prefixes and
            ' suffixes are therefore stored in lower case; folders get their spelling on disk.
            Dim command As String = lowSplit(0).ToLower

            '###############################################
            'READ RFE AND OUTPUT FOLDERS/PREFIXES/SUFFIXES/DATEFORMATS
            '###############################################
            If command = "rfefolder" Then
                Value = ProgrammingUtilities.GetParamValue("rfefolder", lowSplit, "ire")
                ' In VB a string compared with Nothing equals the empty string, so an empty value
                ' skips the block with no error and the setting keeps its earlier value.
                If Value <> Nothing Then
                    ' Stored folder paths therefore always end in a backslash: "c:\data\rfe"
                    ' becomes "c:\data\rfe\".
                    If Not Value.EndsWith("\"c) Then Value &= "\"
                    ' rfefolder must already exist; unlike outputfolder, nothing is created for
                    ' it.
                    If Directory.Exists(Value) Then
                        anIREstr.RFEFOLDER = Value
                    Else
                        ErrorMessage &= "rfefolder Error" & vbCrLf
                        ErrorMessage &= "The rfefolder " & Value & " does not exist" & vbCrLf
                    End If
                End If
            ElseIf command = "rfeprefix" Then
                Value = ProgrammingUtilities.GetParamValue("rfeprefix", lowSplit, "ire")
                ' Backslash, slash, colon, question mark, double quote, angle brackets and pipe
                ' are rejected, all characters Windows forbids in file names.
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    ' A lone "*" means no prefix and is stored as the empty string.
                    If Value = "*" Then Value = ""
                    anIREstr.RFEPREFIX = Value
                Else
                    ErrorMessage &= "rfeprefix Error" & vbCrLf
                    ErrorMessage &= "The rfeprefix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "rfesuffix" Then
                Value = ProgrammingUtilities.GetParamValue("rfesuffix", lowSplit, "ire")
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    If Value = "*" Then Value = ""
                    anIREstr.RFESUFFIX = Value
                Else
                    ErrorMessage &= "rfesuffix Error" & vbCrLf
                    ErrorMessage &= "The rfesuffix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "rfedateformat" Then
                Value = ProgrammingUtilities.GetParamValue("rfedateformat", lowSplit, "ire")
                ' Only the listed lowercase tokens are accepted; because the value comes from
                ' lowSplit, "YYYYMMK" written in the file matches "yyyymmk".
                If Value = "yyyymmk" Or Value = "yyyyek" Or Value = "yymmk" Or Value = "yyek" Or Value = "yyyymm" Or Value = "yyyym" Or Value = "yymm" _
Or Value = "yym" Or Value = "yyyymmp" Or Value = "yyyypt" Or Value = "yymmp" Or Value = "yypt" Or Value = "mmp" Or Value = "pt" _
Or Value = "p" Or Value = "mmk" Or Value = "ek" Or Value = "k" Or Value = "n/a" Then
                    anIREstr.RFEDATEFORMAT = Value
                Else
                    ErrorMessage &= "rfedateformat Error" & vbCrLf
                    ErrorMessage &= "The rfedateformat " & Value & " is not a valid option. Try YYYYMMK, YYYYEK, YYMMK, YYEK, MMK, EK, K, or N/A." & vbCrLf
                End If

            ElseIf command = "outputfolder" Then
                Value = ProgrammingUtilities.GetParamValue("outputfolder", lowSplit, "ire")
                If Value <> Nothing Then
                    ' The trailing backslash is added before the existence test, so the same path
                    ' string is tested, created and stored.
                    If Not Value.EndsWith("\"c) Then Value &= "\"
                    If Directory.Exists(Value) Then
                        anIREstr.OUTPUTFOLDER = Value
                    Else
                        'try to create directory
                        Try
                            ' CreateDirectory also creates any missing parent folders; a failure
                            ' such as an invalid path or a denied permission is caught and
                            ' recorded.
                            Directory.CreateDirectory(Value)
                            anIREstr.OUTPUTFOLDER = Value
                        Catch ex As Exception
                            ErrorMessage &= "outputfolder Error" & vbCrLf
                            ErrorMessage &= "The outputfolder " & Value & " does not exist and cannot be created" & vbCrLf
                        End Try
                    End If
                End If
            ElseIf command = "outputprefix" Then
                Value = ProgrammingUtilities.GetParamValue("outputprefix", lowSplit, "ire")
                ' Same character check and "*" rule as rfeprefix.
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    If Value = "*" Then Value = ""
                    anIREstr.OUTPUTPREFIX = Value
                Else
                    ErrorMessage &= "outputprefix Error" & vbCrLf
                    ErrorMessage &= "The outputprefix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "outputsuffix" Then
                Value = ProgrammingUtilities.GetParamValue("outputsuffix", lowSplit, "ire")
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    If Value = "*" Then Value = ""
                    anIREstr.OUTPUTSUFFIX = Value
                Else
                    ErrorMessage &= "outputsuffix Error" & vbCrLf
                    ErrorMessage &= "The outputsuffix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "outputdateformat" Then
                Value = ProgrammingUtilities.GetParamValue("outputdateformat", lowSplit, "ire")
                ' Same accepted set of tokens as rfedateformat.
                If Value = "yyyymmk" Or Value = "yyyyek" Or Value = "yymmk" Or Value = "yyek" Or Value = "yyyymm" Or Value = "yyyym" Or Value = "yymm" _
Or Value = "yym" Or Value = "yyyymmp" Or Value = "yyyypt" Or Value = "yymmp" Or Value = "yypt" Or Value = "mmp" Or Value = "pt" _
Or Value = "p" Or Value = "mmk" Or Value = "ek" Or Value = "k" Or Value = "n/a" Then
                    anIREstr.OUTPUTDATEFORMAT = Value
                Else
                    ErrorMessage &= "outputdateformat Error" & vbCrLf
                    ErrorMessage &= "The outputdateformat " & Value & " is not a valid option. Try YYYYMMK, YYYYEK, YYMMK, YYEK, MMK, EK, K, or N/A." & vbCrLf
                End If

                '###############################################
                'READ DATE BRACKET(FROM - TO)
                '###############################################
            ElseIf command = "datebracket" Then
                ' IndexOf > 0 requires both "from" and "to" to appear after the command token;
                ' their order relative to each other is not checked.
                If (Array.IndexOf(lowSplit, "from") > 0) And (Array.IndexOf(lowSplit, "to") > 0) Then
                    Dim from_to As String
                    Dim split2() As String
                    Dim DateError As Integer = 0

                    from_to = ProgrammingUtilities.GetParamValue("from", lowSplit, "datebracket")
                    If from_to <> Nothing Then
                        ' A date is written as year/month/dekad with slashes, so exactly three
                        ' parts are needed: "2010/4/2" gives upper bound 2 and passes, while
                        ' "2010/4" gives upper bound 1 and sets DateError.
                        split2 = from_to.Split("/"c)
                        If split2.GetUpperBound(0) = 2 Then
                            ' Val reads the leading number of each part; the year must exceed
                            ' 1900, so 1900 itself fails. Each field is tested and assigned on its
                            ' own, so a bad month still leaves the year stored, while DateError
                            ' marks the line as failed.
                            If Val(split2(0)) > 1900 Then anIREstr.DATEBRACKETfrom.Year = split2(0) Else DateError = -9999
                            If (Val(split2(1)) >= 1 And Val(split2(1)) <= 12) Then anIREstr.DATEBRACKETfrom.Month = split2(1) Else DateError = -9999
                            If (Val(split2(2)) >= 1 And Val(split2(2)) <= 31) Then anIREstr.DATEBRACKETfrom.Dekad = split2(2) Else DateError = -9999
                        Else : DateError = -9999
                        End If
                    End If

                    ' The "to" date follows the same three-part rules; nothing compares it with
                    ' the "from" date.
                    from_to = ProgrammingUtilities.GetParamValue("to", lowSplit, "datebracket")
                    If from_to <> Nothing Then
                        split2 = from_to.Split("/"c)
                        If split2.GetUpperBound(0) = 2 Then
                            If Val(split2(0)) > 1900 Then anIREstr.DATEBRACKETto.Year = split2(0) Else DateError = -9999
                            If (Val(split2(1)) >= 1 And Val(split2(1)) <= 12) Then anIREstr.DATEBRACKETto.Month = split2(1) Else DateError = -9999
                            If (Val(split2(2)) >= 1 And Val(split2(2)) <= 31) Then anIREstr.DATEBRACKETto.Dekad = split2(2) Else DateError = -9999
                        Else : DateError = -9999
                        End If
                    End If

                    ' -9999 serves only as a marker: any failed part of either date produces this
                    ' single message.
                    If DateError = -9999 Then
                        ErrorMessage &= "datebracket Error" & vbCrLf
                        ErrorMessage &= "The datebracket does not contain appropriate 'to' and 'from' date brackets" & vbCrLf
                    End If
                Else
                    ErrorMessage &= "datebracket Error" & vbCrLf
                    ErrorMessage &= "The datebracket does not contain appropriate 'to' and 'from' date brackets" & vbCrLf
                End If

                'MISSING VALUE RANGE
            ElseIf command = "missingvaluerange" Then
                Value = ProgrammingUtilities.GetParamValue("missingvaluerange", lowSplit, "ire")
                ' The second value is optional; it may be missing or empty.
                Value2 = ProgrammingUtilities.Get2ndParamValue("missingvaluerange", lowSplit, "ire")
                'If the user supplies two values listing a missing range
                If Not Value = Nothing Then
                    Try
                        ' With one value the range covers a single number: "missingvaluerange
                        ' -9999" gives FROM = TO = -9999.
                        If Value2 = Nothing Then Value2 = Value
                        'find out which one is greater so that we can assign it to the appropriate variable
                        If CInt(Value) > CInt(Value2) Then
                            ' The missing range, maxratio, both flags and the corner coordinates
                            ' are written through IREstruct, not through anIREstr.
                            IREstruct.UNBIASMISSINGVALUEFROM = Value2
                            IREstruct.UNBIASMISSINGVALUETO = Value
                        Else
                            IREstruct.UNBIASMISSINGVALUEFROM = Value
                            IREstruct.UNBIASMISSINGVALUETO = Value2
                        End If
                    Catch ex As Exception
                        ErrorMessage &= "missingvaluerange Error" & vbCrLf
                        ErrorMessage &= "The missingvaluerange value " & Value & vbCrLf
                    End Try
                    'If the user does not supply missing value information
                Else
                    ErrorMessage &= "missingvaluerange Error" & vbCrLf
                    ErrorMessage &= "A missingvaluerange value was not specified" & vbCrLf
                End If

                '###############################################
                'READ RAINCLIM AND OUTPUT INFORMATION
                '###############################################
            ElseIf command = "rainclimfolder" Then
                Value = ProgrammingUtilities.GetParamValue("rainclimfolder", lowSplit, "ire")
                If Value <> Nothing Then
                    ' rainclimfolder must already exist; it is not created.
                    If Not Value.EndsWith("\"c) Then Value &= "\"
                    If Directory.Exists(Value) Then
                        anIREstr.RAINCLIMFOLDER = Value
                    Else
                        ErrorMessage &= "rainclimfolder Error" & vbCrLf
                        ErrorMessage &= "The rainclimfolder " & Value & " does not exist" & vbCrLf
                    End If
                End If
            ElseIf command = "rainclimprefix" Then
                Value = ProgrammingUtilities.GetParamValue("rainclimprefix", lowSplit, "ire")
                ' Same character check and "*" rule as rfeprefix.
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    If Value = "*" Then Value = ""
                    anIREstr.RAINCLIMPREFIX = Value
                Else
                    ErrorMessage &= "rainclimprefix Error" & vbCrLf
                    ErrorMessage &= "The rainclimprefix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "rainclimsuffix" Then
                Value = ProgrammingUtilities.GetParamValue("rainclimsuffix", lowSplit, "ire")
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    If Value = "*" Then Value = ""
                    anIREstr.RAINCLIMSUFFIX = Value
                Else
                    ErrorMessage &= "rainclimsuffix Error" & vbCrLf
                    ErrorMessage &= "The rainclimsuffix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "rainclimdateformat" Then
                Value = ProgrammingUtilities.GetParamValue("rainclimdateformat", lowSplit, "ire")
                ' Accepted only if the value is one of the tokens listed in this condition, the
                ' same set as rfedateformat.
                If Value = "yyyymmk" Or Value = "yyyyek" Or Value = "yymmk" Or Value = "yyek" Or Value = "yyyymm" Or Value = "yyyym" Or Value = "yymm" _
Or Value = "yym" Or Value = "yyyymmp" Or Value = "yyyypt" Or Value = "yymmp" Or Value = "yypt" Or Value = "mmp" Or Value = "pt" _
Or Value = "p" Or Value = "mmk" Or Value = "ek" Or Value = "k" Or Value = "n/a" Then
                    anIREstr.RAINCLIMDATEFORMAT = Value
                Else
                    ErrorMessage &= "rainclimdateformat Error" & vbCrLf
                    ErrorMessage &= "The rainclimdateformat " & Value & " is not a valid option. Try YYYYMMK, YYYYEK, YYMMK, YYEK, YYYYMM, YYMM, YYYYM, YYM, MMK, EK, K, MM, M or N/A." & vbCrLf
                End If

                '###############################################
                'READ RFEAVG AND OUTPUT INFORMATION
                '###############################################
            ElseIf command = "rfeavgfolder" Then
                Value = ProgrammingUtilities.GetParamValue("rfeavgfolder", lowSplit, "ire")
                If Value <> Nothing Then
                    ' rfeavgfolder must already exist; it is not created.
                    If Not Value.EndsWith("\"c) Then Value &= "\"
                    If Directory.Exists(Value) Then
                        anIREstr.RFEAVGFOLDER = Value
                    Else
                        ErrorMessage &= "rfeavgfolder Error" & vbCrLf
                        ErrorMessage &= "The rfeavgfolder " & Value & " does not exist" & vbCrLf
                    End If
                End If
            ElseIf command = "rfeavgprefix" Then
                Value = ProgrammingUtilities.GetParamValue("rfeavgprefix", lowSplit, "ire")
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    If Value = "*" Then Value = ""
                    anIREstr.RFEAVGPREFIX = Value
                Else
                    ErrorMessage &= "rfeavgprefix Error" & vbCrLf
                    ErrorMessage &= "The rfeavgprefix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "rfeavgsuffix" Then
                Value = ProgrammingUtilities.GetParamValue("rfeavgsuffix", lowSplit, "ire")
                If Not ((Value.Contains("\"c) Or Value.Contains("/"c) Or Value.Contains(":"c) Or Value.Contains("?"c) Or Value.Contains(""""c) Or Value.Contains("<"c) Or Value.Contains(">"c) Or Value.Contains("|"c))) Then
                    If Value = "*" Then Value = ""
                    anIREstr.RFEAVGSUFFIX = Value
                Else
                    ErrorMessage &= "rfeavgsuffix Error" & vbCrLf
                    ErrorMessage &= "The rfeavgsuffix " & Value & " contains invalid characters" & vbCrLf
                End If
            ElseIf command = "rfeavgdateformat" Then
                Value = ProgrammingUtilities.GetParamValue("rfeavgdateformat", lowSplit, "ire")
                ' Same accepted set of tokens as rfedateformat.
                If Value = "yyyymmk" Or Value = "yyyyek" Or Value = "yymmk" Or Value = "yyek" Or Value = "yyyymm" Or Value = "yyyym" Or Value = "yymm" _
Or Value = "yym" Or Value = "yyyymmp" Or Value = "yyyypt" Or Value = "yymmp" Or Value = "yypt" Or Value = "mmp" Or Value = "pt" _
Or Value = "p" Or Value = "mmk" Or Value = "ek" Or Value = "k" Or Value = "n/a" Then
                    anIREstr.RFEAVGDATEFORMAT = Value
                Else
                    ErrorMessage &= "rfeavgdateformat Error" & vbCrLf
                    ErrorMessage &= "The rfeavgdateformat " & Value & " is not a valid option. Try YYYYMMK, YYYYEK, YYMMK, YYEK, MMK, EK, K, or N/A." & vbCrLf
                End If

                'OUTSAMPLEGRID
                'MAXRATIO
            ElseIf command = "outsamplegrid" Then
                Value = ProgrammingUtilities.GetParamValue("outsamplegrid", lowSplit, "ire")
                If Value <> Nothing Then
                    ' outsamplegrid names a file, not a folder, so no backslash is added; the
                    ' lowercase path must already exist.
                    If File.Exists(Value) Then
                        anIREstr.OUTSAMPLEGRID = Value
                    Else
                        ErrorMessage &= "outsamplegrid Error" & vbCrLf
                        ErrorMessage &= "The outsamplegrid " & Value & " does not exist" & vbCrLf
                    End If
                End If

            ElseIf command = "maxratio" Then
                Value = ProgrammingUtilities.GetParamValue("maxratio", lowSplit, "ire")
                If Value <> Nothing Then
                    Try
                        ' Value > 0 compares the text with a number, so VB converts it to Double,
                        ' and non-numeric text throws into the catch. The Else part runs both
                        ' appends after the colon, so "0" or "-2" records the must-be-greater
                        ' message and leaves MAXRATIO unchanged.
                        If Value > 0 Then IREstruct.MAXRATIO = CDbl(Value) Else _
                        ErrorMessage &= "maxratio Error" & vbCrLf : _
                        ErrorMessage &= "The maxratio value must be greater than 0" & vbCrLf

                    Catch ex As Exception
                        ErrorMessage &= "maxratio Error" & vbCrLf
                        ErrorMessage &= "The maxratio " & Value & " is not valid" & vbCrLf
                    End Try
                Else
                    ErrorMessage &= "maxratio Error" & vbCrLf
                    ErrorMessage &= "No maxratio value was specified" & vbCrLf
                End If

            ElseIf command = "diagnosticoutputs" Then
                Value = ProgrammingUtilities.GetParamValue("diagnosticoutputs", lowSplit, "ire")
                If Value <> Nothing Then
                    Try
                        ' CBool on a string accepts "true" or "false" in any case, and also
                        ' numeric text (zero is False, any other number True); anything else
                        ' throws and is reported.
                        IREstruct.DIAGNOSTICOUTPUTS = CBool(Value)
                    Catch ex As Exception
                        ErrorMessage &= "DiagnosticOutputs Error" & vbCrLf
                        ErrorMessage &= "The DiagnosticOutputs value must be true or false" & vbCrLf
                    End Try
                Else
                    ErrorMessage &= "DiagnosticOutputs Error" & vbCrLf
                    ErrorMessage &= "No DiagnosticOutputs value was specified" & vbCrLf
                End If

            ElseIf command = "highres" Then
                Value = ProgrammingUtilities.GetParamValue("highres", lowSplit, "ire")
                If Value <> Nothing Then
                    Try
                        ' Takes its value by the same CBool rules as diagnosticoutputs.
                        IREstruct.UNBIAS_AT_HIGHRESOLUTION = CBool(Value)
                    Catch ex As Exception
                        ErrorMessage &= "HighResolution Error" & vbCrLf
                        ErrorMessage &= "The HighResolution value must be true or false" & vbCrLf
                    End Try
                Else
                    ErrorMessage &= "HighResolution Error" & vbCrLf
                    ErrorMessage &= "No HighResolution value was specified" & vbCrLf
                End If

            ElseIf command = "upperleft_xy" Then
                Value = ProgrammingUtilities.GetParamValue("upperleft_xy", lowSplit, "ire")
                Value2 = ProgrammingUtilities.Get2ndParamValue("upperleft_xy", lowSplit, "ire")
                If Value <> Nothing Then
                    Try
                        ' ASCII codes 45 to 57 cover '-', '.', '/' and the digits, so each value
                        ' must start like a number before CDbl does the full parse. If the second
                        ' value is missing, Left returns "" and Asc("") throws, so the catch
                        ' records the error.
                        If Asc(Left(Value2, 1)) >= 45 And Asc(Left(Value2, 1)) <= 57 And Asc(Left(Value, 1)) >= 45 And Asc(Left(Value, 1)) <= 57 Then
                            ' ULX is set before CDbl(Value2) is tried, so a failing second value
                            ' can leave ULX changed, though the recorded error still makes the
                            ' read return Nothing.
                            IREstruct.ULX = CDbl(Value)
                            IREstruct.ULY = CDbl(Value2)
                        Else
                            ErrorMessage &= "upperleft_xy value Error" & vbCrLf
                            ErrorMessage &= "The upperleft_xy value is not valid" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage &= "upperleft_xy value Error" & vbCrLf
                        ErrorMessage &= "The upperleft_xy value is not valid" & vbCrLf
                    End Try
                End If

            ElseIf command = "lowerright_xy" Then
                Value = ProgrammingUtilities.GetParamValue("lowerright_xy", lowSplit, "ire")
                Value2 = ProgrammingUtilities.Get2ndParamValue("lowerright_xy", lowSplit, "ire")
                If Value <> Nothing Then
                    Try
                        ' Same first-character test and conversion as upperleft_xy; nothing checks
                        ' that this corner lies right of and below the upper-left one.
                        If Asc(Left(Value2, 1)) >= 45 And Asc(Left(Value2, 1)) <= 57 And Asc(Left(Value, 1)) >= 45 And Asc(Left(Value, 1)) <= 57 Then
                            IREstruct.LRX = CDbl(Value)
                            IREstruct.LRY = CDbl(Value2)
                        Else
                            ErrorMessage &= "lowerright_xy value Error" & vbCrLf
                            ErrorMessage &= "The lowerright_xy value is not valid" & vbCrLf
                        End If
                    Catch ex As Exception
                        ErrorMessage &= "lowerright_xy value Error" & vbCrLf
                        ErrorMessage &= "The lowerright_xy value is not valid" & vbCrLf
                    End Try
                End If

            ElseIf command = "getmaplimits_fromvectorfile" Then
                Value = ProgrammingUtilities.GetParamValue("getmaplimits_fromvectorfile", lowSplit, "ire")
                If Value <> Nothing Then
                    If File.Exists(Value) Then
                        Dim aVect As gisfunctions.gisTypes.VectorMapSet
                        ' If ReadVectorFile reports failure, no corner is set and no error is
                        ' recorded.
                        Dim vectOK As Boolean = MapIO.ReadVectorFile(aVect, Value)
                        If vectOK Then
                            ' The extent is padded by a twentieth of its width and height on each
                            ' side. With UL (30, 10) and LR (50, -10): xdiff = 20/20 = 1 and ydiff
                            ' = 20/20 = 1, giving ULX 29, ULY 11, LRX 51, LRY -11.
                            Dim xdiff As Double = (aVect.MapLR.X - aVect.MapUL.X) / 20
                            Dim ydiff As Double = (aVect.MapUL.Y - aVect.MapLR.Y) / 20
                            ' These overwrite corners from any earlier upperleft_xy or
                            ' lowerright_xy line, and a later corner line overwrites them in turn.
                            IREstruct.ULX = aVect.MapUL.X - xdiff
                            IREstruct.ULY = aVect.MapUL.Y + ydiff
                            IREstruct.LRX = aVect.MapLR.X + xdiff
                            IREstruct.LRY = aVect.MapLR.Y - ydiff
                        End If
                    Else
                        ErrorMessage &= "outsamplegrid Error" & vbCrLf
                        ErrorMessage &= "The outsamplegrid " & Value & " does not exist" & vbCrLf
                    End If
                End If

            End If

        Loop

        ' The fields of anIREstr for keywords absent from the block keep whatever they held before
        ' the call, because nothing here resets them.
        Return anIREstr

    End Function

End Module
