' Turns one batch command line into interpolation settings by reading named options and writing
' each accepted value into the module-level anIREstr, which it then returns. Problems do not stop
' parsing: each check appends a two-line message to the shared ErrorMessage, so one run reports
' every bad or missing option, and the caller has to inspect ErrorMessage to tell whether the
' returned settings are usable. anIREstr is never cleared here, so any field whose option is
' absent or rejected keeps the value it had from earlier use. Station file, grid file, delimiter
' and the numeric interpolation options are always required, and a dekad date is also required for
' commands starting with "iregeoclim". Every other command needs an output file instead.
Partial Module WRSI

    Public Function ReadIREbatchcommand(ByRef CommandString As String) As IREstruct
        Dim aDateArr() As String
        Dim VectorMapSet As gisfunctions.gisTypes.VectorMapSet
        ' Cleared first because everything below only appends to it. A non-empty value after
        ' FixLineArguments can therefore come only from that call.
        ErrorMessage = ""
        Dim OutputGridExists As Boolean = False
        Dim SOSExists As Boolean = False
        Dim DateOK As Boolean = False
        Dim ValueText As String
        Dim aDekStr As String
        Dim aDate As String
        Dim aString As String
        Dim aCommand As String
        Dim i As Integer

        Dim IREOutputFileExists As Boolean
        Dim year_test As Integer
        aCommand = CommandString
        ' FixLineArguments can report a malformed command through ErrorMessage. In that case the
        ' user is shown the message and the function exits before any option is read, so anIREstr
        ' is left as it was.
        Dim cmdString() As String = ProgrammingUtilities.FixLineArguments(aCommand, True)

        If ErrorMessage <> "" Then
            MsgBox(ErrorMessage, MsgBoxStyle.Critical)
            Exit Function
        End If

        ' All names and values are matched in lower case. Option words therefore reach anIREstr
        ' lowercased; file paths get their spelling on disk from GetParamValue.
        Dim cmdStringLower(0 To cmdString.GetUpperBound(0)) As String
        For i = 0 To cmdString.GetUpperBound(0)
            cmdStringLower(i) = cmdString(i).ToLower
        Next

        ValueText = ProgrammingUtilities.GetParamValue("stationfile", cmdStringLower, "ire")
        ' Only this file-existence check and the final SOSExists test enforce the station file. A
        ' missing option adds only the "not specified" message, while a nonexistent path adds both
        ' messages.
        If ValueText <> Nothing Then
            If IO.File.Exists(ValueText) Then
                anIREstr.STATION = ValueText
                SOSExists = True
            Else
                ErrorMessage = ErrorMessage & "irestationfile Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The irestationfile " & ValueText & " does not exist" & vbCrLf
            End If
        End If
        ValueText = ProgrammingUtilities.GetParamValue("upperleft_xy", cmdStringLower, "ire")
        aString = ProgrammingUtilities.Get2ndParamValue("upperleft_xy", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                ' Codes 45 to 57 are '-', '.', '/' and the digits, so each coordinate must start
                ' with a sign, a point or a digit. For example, "-12.5 40" is accepted and "abc
                ' 40" is rejected. If the second value is missing, Asc receives an empty string
                ' and throws, which the Catch reports as the same error.
                If Asc(Microsoft.VisualBasic.Left(aString, 1)) >= 45 And Asc(Microsoft.VisualBasic.Left(aString, 1)) <= 57 And Asc(Microsoft.VisualBasic.Left(ValueText, 1)) >= 45 And Asc(Microsoft.VisualBasic.Left(ValueText, 1)) <= 57 Then
                    anIREstr.ULX = ValueText
                    anIREstr.ULY = aString
                Else
                    ErrorMessage = ErrorMessage & "upperleft_xy value Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The upperleft_xy value is not valid" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "upperleft_xy value Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The upperleft_xy value is not valid" & vbCrLf
            End Try
        End If
        ValueText = ProgrammingUtilities.GetParamValue("lowerright_xy", cmdStringLower, "ire")
        aString = ProgrammingUtilities.Get2ndParamValue("lowerright_xy", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                ' Same first-character test as upperleft_xy, applied to the two lower-right
                ' coordinates.
                If Asc(Microsoft.VisualBasic.Left(aString, 1)) >= 45 And Asc(Microsoft.VisualBasic.Left(aString, 1)) <= 57 And Asc(Microsoft.VisualBasic.Left(ValueText, 1)) >= 45 And Asc(Microsoft.VisualBasic.Left(ValueText, 1)) <= 57 Then
                    anIREstr.LRX = ValueText
                    anIREstr.LRY = aString
                Else
                    ErrorMessage = ErrorMessage & "lowerright_xy value Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The lowerright_xy value is not valid" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "lowerright_xy value Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The lowerright_xy value is not valid" & vbCrLf
            End Try
        End If
        ' Because this option is read after the explicit corners, a vector file overwrites any
        ' upperleft_xy and lowerright_xy already stored.
        ValueText = ProgrammingUtilities.GetParamValue("getmaplimits_fromvectorfile", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            If IO.File.Exists(ValueText) Then
                Dim aDelta As Double
                Dim aDelta2 As Double
                ' If ReadVectorFile returns False, no message is added and the corners keep their
                ' previous values.
                If gisfunctions.MapIO.ReadVectorFile(VectorMapSet, ValueText) = True Then
                    ' Widens the vector extent by a twentieth of its size on each side. For
                    ' example, UL=(0,50) and LR=(100,10) give deltas of 5 and 2, so the stored
                    ' corners become (-5,52) and (105,8).
                    aDelta = (VectorMapSet.MapLR.X - VectorMapSet.MapUL.X) / 20
                    aDelta2 = (VectorMapSet.MapUL.Y - VectorMapSet.MapLR.Y) / 20
                    anIREstr.ULX = VectorMapSet.MapUL.X - aDelta
                    anIREstr.ULY = VectorMapSet.MapUL.Y + aDelta2
                    anIREstr.LRX = VectorMapSet.MapLR.X + aDelta
                    anIREstr.LRY = VectorMapSet.MapLR.Y - aDelta2
                End If
            Else
                ErrorMessage = ErrorMessage & "outsamplegrid Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The outsamplegrid " & ValueText & " does not exist" & vbCrLf
            End If
        End If
        ValueText = ProgrammingUtilities.GetParamValue("gridfile", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            If IO.File.Exists(ValueText) Then
                anIREstr.GRID = ValueText
                OutputGridExists = True
            Else
                ErrorMessage = ErrorMessage & "iregridfile Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The iregridfile " & ValueText & " does not exist" & vbCrLf
            End If
        End If
        ValueText = ProgrammingUtilities.GetParamValue("missingvaluerange", cmdStringLower, "ire")
        aString = ProgrammingUtilities.Get2ndParamValue("missingvaluerange", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                ' The range starts as a single value, with both ends set from the first number.
                ' CInt rounds, so "2.5" becomes 2 and "3.5" becomes 4.
                anIREstr.MISSINGVALUEFROM = CInt(CDbl(ValueText))
                anIREstr.MISSINGVALUETO = CInt(CDbl(ValueText))
                If Len(aString) > 0 Then
                    ' The upper end is replaced only when the second value starts with a digit. A
                    ' negative second value such as "-9990" is therefore silently ignored and the
                    ' range stays one value wide.
                    If Asc(Microsoft.VisualBasic.Left(aString, 1)) >= 48 And Asc(Microsoft.VisualBasic.Left(aString, 1)) <= 57 Then
                        anIREstr.MISSINGVALUETO = CInt(CDbl(aString))
                    End If
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "missingvaluerange Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The missingvaluerange is not valid" & vbCrLf
            End Try
        End If
        ValueText = ProgrammingUtilities.GetParamValue("outputfile", cmdStringLower, "ire")
        ' Output filename
        If ValueText <> Nothing Then
            ' Check to see if filename directory exists
            If IO.Path.GetDirectoryName(ValueText) = "" OrElse IO.Directory.Exists(IO.Path.GetDirectoryName(ValueText)) Then
                ' Input to IRE Output file
                anIREstr.OUTPUT = ValueText
                IREOutputFileExists = True
            Else
                ' Create directory
                Try
                    ' A missing output directory is created now, so a later write does not fail on
                    ' the path. If creation throws, for example because of permissions, the error
                    ' is reported instead.
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(ValueText))
                    ' Input to IRE Output file
                    anIREstr.OUTPUT = ValueText
                    IREOutputFileExists = True

                Catch ex As Exception
                    ErrorMessage = ErrorMessage & "ireoutputfile Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The ireoutputfile directory for " & ValueText & " does not exist and cannot be created" & vbCrLf
                End Try
            End If
        End If
        ValueText = ProgrammingUtilities.GetParamValue("delimiter", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            ' Only these words and symbols are allowed. Tab can be given only as the word "tab".
            If ValueText = "space" Or ValueText = "comma" Or ValueText = "semicolon" Or ValueText = " " Or ValueText = "," Or ValueText = ";" Or ValueText = "tab" Then
                Select Case ValueText
                    Case "space", " "
                        anIREstr.STATIONDELIMITER = " "
                    Case "comma", ","
                        anIREstr.STATIONDELIMITER = ","
                    Case "semicolon", ";"
                        anIREstr.STATIONDELIMITER = ";"
                    Case "tab"
                        anIREstr.STATIONDELIMITER = vbTab
                End Select
            Else
                ErrorMessage = ErrorMessage & "delimiter Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The delimiter " & ValueText & " is not valid" & vbCrLf
            End If
        Else
            ' A delimiter is required, so an absent option is reported here. The message shows an
            ' empty value.
            ErrorMessage = ErrorMessage & "stationdelimiter Error" & vbCrLf
            ErrorMessage = ErrorMessage & "The delimiter " & ValueText & " is not valid" & vbCrLf
        End If
        ' searchradius, weightpower, maxeffectivedist and fuzzfactor all follow the same pattern.
        ' Each is required and must be strictly positive, and non-numeric text makes CDbl throw,
        ' which is reported as invalid.
        ValueText = ProgrammingUtilities.GetParamValue("searchradius", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                If CDbl(ValueText) > 0 Then
                    anIREstr.SEARCHRADIUS = CDbl(ValueText)
                Else
                    ErrorMessage = ErrorMessage & "searchradius Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The searchradius value must be greater than 0" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "searchradius Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The searchradius " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "searchradius Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No searchradius value was specified" & vbCrLf
        End If
        ValueText = ProgrammingUtilities.GetParamValue("weightpower", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                If CDbl(ValueText) > 0 Then
                    anIREstr.WEIGHTPOWER = CDbl(ValueText)
                Else
                    ErrorMessage = ErrorMessage & "weightpower Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The weightpower value must be greater than 0" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "weightpower Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The weightpower " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "weightpower Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No weightpower value was specified" & vbCrLf
        End If
        ValueText = ProgrammingUtilities.GetParamValue("minstns", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                ' The test uses CInt on the raw text, so a value is rejected if it rounds to 0 or
                ' less. For example, "0.4" fails, while "2.6" passes and is stored as 3.
                If CInt(ValueText) > 0 Then
                    anIREstr.MINSTNS = CInt(CDbl(ValueText))
                Else
                    ErrorMessage = ErrorMessage & "minstns Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The minstns value must be greater than 0" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "minstns Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The minstns " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "minstns Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No minstns value was specified" & vbCrLf
        End If
        ValueText = ProgrammingUtilities.GetParamValue("maxstns", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                If CInt(ValueText) > 0 Then
                    anIREstr.MAXSTNS = CInt(CDbl(ValueText))
                Else
                    ErrorMessage = ErrorMessage & "maxstns Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The maxstns value must be greater than 0" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "maxstns Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The maxstns " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "maxstns Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No maxstns value was specified" & vbCrLf
        End If
        ValueText = ProgrammingUtilities.GetParamValue("maxeffectivedist", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                If CDbl(ValueText) > 0 Then
                    anIREstr.MAXEFFECTIVEDIST = CDbl(ValueText)
                Else
                    ErrorMessage = ErrorMessage & "maxeffectivedist Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The maxeffectivedist value must be greater than 0" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "maxeffectivedist Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The maxeffectivedist " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "maxeffectivedist Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No maxeffectivedist value was specified" & vbCrLf
        End If
        ' Both algorithm options are required and must be exactly "idw_o" or "idw_s" after
        ' lowercasing. An absent option fails the comparison and produces a message with an empty
        ' name.
        aDekStr = ProgrammingUtilities.GetParamValue("interpolationalgorithm", cmdStringLower, "ire")
        If aDekStr = "idw_o" Or aDekStr = "idw_s" Then
            anIREstr.INTERPOLATIONALGORITHM = aDekStr
        Else
            ErrorMessage = ErrorMessage & "interpolationalgorithm Error" & vbCrLf
            ErrorMessage = ErrorMessage & "The interpolationalgorithm " & aDekStr & " is not a valid option. Try idw_o or idw_s." & vbCrLf
        End If
        aDekStr = ProgrammingUtilities.GetParamValue("interpolationalgorithmdek", cmdStringLower, "ire")
        If aDekStr = "idw_o" Or aDekStr = "idw_s" Then
            anIREstr.INTERPOLATIONALGORITHMDEK = aDekStr
        Else
            ErrorMessage = ErrorMessage & "interpolationalgorithmdek Error" & vbCrLf
            ErrorMessage = ErrorMessage & "The interpolationalgorithmdek " & aDekStr & " is not a valid option. Try idw_o or idw_s." & vbCrLf
        End If
        ValueText = ProgrammingUtilities.GetParamValue("fuzzfactor", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                If CDbl(ValueText) > 0 Then
                    anIREstr.FUZZFACTOR = CDbl(ValueText)
                Else
                    ErrorMessage = ErrorMessage & "fuzzfactor Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The fuzzfactor value must be greater than 0" & vbCrLf
                End If
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "fuzzfactor Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The fuzzfactor " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "fuzzfactor Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No fuzzfactor value was specified" & vbCrLf
        End If
        ' Unlike the other numeric options, zero and negative values are accepted here. The only
        ' check is that the text converts to a number.
        ValueText = ProgrammingUtilities.GetParamValue("forcedlongrangeval", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                anIREstr.FORCEDLONGRANGEVAL = CDbl(ValueText)
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "forcedlongrangeval Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The forcedlongrangeval " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "forcedlongrangeval Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No forcedlongrangeval value was specified" & vbCrLf
        End If
        ValueText = ProgrammingUtilities.GetParamValue("forcedlongrangevaldek", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                anIREstr.FORCEDLONGRANGEVALDEK = CDbl(ValueText)
            Catch ex As Exception
                ErrorMessage = ErrorMessage & "forcedlongrangevaldek Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The forcedlongrangevaldek " & ValueText & " is not valid" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "forcedlongrangevaldek Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No forcedlongrangevaldek value was specified" & vbCrLf
        End If
        ValueText = ProgrammingUtilities.GetParamValue("diagnosticoutputs", cmdStringLower, "ire")
        If ValueText <> Nothing Then
            Try
                ' CBool accepts "true" or "false" in any case, as well as numeric text where
                ' nonzero means True. Any other text throws and is reported.
                anIREstr.DIAGNOSTICOUTPUTS = CBool(ValueText)

            Catch ex As Exception
                ErrorMessage = ErrorMessage & "DiagnosticOutputs Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The DiagnosticOutputs value must be true or false" & vbCrLf
            End Try
        Else
            ErrorMessage = ErrorMessage & "DiagnosticOutputs Error" & vbCrLf
            ErrorMessage = ErrorMessage & "No DiagnosticOutputs value was specified" & vbCrLf
        End If


        ' year_test is only a failure flag for the date parts. Setting it to -9999 marks that at
        ' least one part was out of range.
        year_test = 0
        'Reset date return
        aDate = ProgrammingUtilities.GetParamValue("date", cmdStringLower, "ire")
        ' The original command text is tested here, not the parsed arguments. The date is
        ' therefore enforced only when the command itself begins with iregeoclim.
        If CommandString.ToLower.StartsWith("iregeoclim") Then

            If aDate <> Nothing Then
                aDateArr = aDate.Split("/")
                ' The date must split into exactly three parts, year/month/dekad. For example,
                ' "2005/7/2" gives year 2005, month 7 and dekad 2, while "2005/7" fails this
                ' count.
                If aDateArr.GetUpperBound(0) = 2 Then
                    ' Val returns 0 for non-numeric text, so a non-numeric part fails its range
                    ' check. Parts that pass are stored even when another part fails, so DATE_ can
                    ' be partly updated on error.
                    If Val(aDateArr(0)) > 1900 Then
                        anIREstr.DATE_.Year = CInt(aDateArr(0))
                    Else
                        year_test = -9999
                    End If
                    If Val(aDateArr(1)) >= 1 And Val(aDateArr(1)) <= 12 Then
                        anIREstr.DATE_.Month = CInt(aDateArr(1))
                    Else
                        year_test = -9999
                    End If
                    ' A dekad is one of three parts of a month, so only 1 to 3 is accepted.
                    If Val(aDateArr(2)) >= 1 And Val(aDateArr(2)) <= 3 Then
                        anIREstr.DATE_.Dekad = CInt(aDateArr(2))
                    Else
                        year_test = -9999
                    End If
                Else
                    year_test = -9999
                End If
                If year_test = -9999 Then
                    ErrorMessage = ErrorMessage & "iredate Error" & vbCrLf
                    ErrorMessage = ErrorMessage & "The iredate is not in a valid format" & vbCrLf
                Else
                    DateOK = True
                End If
            Else
                ErrorMessage = ErrorMessage & "iredate Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The iredate is not in a valid format" & vbCrLf
            End If
            ' DateOK stays False for both a missing and an invalid date, so either case also adds
            ' this "not specified" message after the format message.
            If Not DateOK Then
                ErrorMessage = ErrorMessage & "iredate Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The iredate was not specified" & vbCrLf
            End If
        Else
            ' Commands other than iregeoclim must name an output file. An output path whose
            ' directory could not be created also ends up here, because IREOutputFileExists was
            ' never set.
            If Not IREOutputFileExists Then
                ErrorMessage = ErrorMessage & "ireoutputfile Error" & vbCrLf
                ErrorMessage = ErrorMessage & "The ireoutputfile was not specified" & vbCrLf
            End If
        End If
        ' The grid file is required for every command. A nonexistent path has already added its
        ' own message above, so it gets this one as well.
        If Not OutputGridExists Then
            ErrorMessage = ErrorMessage & "iregridfile Error" & vbCrLf
            ErrorMessage = ErrorMessage & "The iregridfile was not specified" & vbCrLf
        End If
        If Not SOSExists Then
            ErrorMessage = ErrorMessage & "irestationfile Error" & vbCrLf
            ErrorMessage = ErrorMessage & "The irestationfile was not specified" & vbCrLf
        End If

        ' anIREstr is returned even when errors were recorded. Callers must check ErrorMessage
        ' before using it.
        Return anIREstr
    End Function
End Module
