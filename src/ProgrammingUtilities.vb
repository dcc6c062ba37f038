' Helpers for a line-driven command reader: measuring folder sizes, zero-padding numbers,
' splitting command lines into arguments, and checking option values and output paths. A command
' line goes through FixLineArguments, which substitutes keywords, keeps quoted text as single
' arguments and splits on spaces. GetParamValue and IsCorrectNumParams then inspect the resulting
' array. Errors are not thrown but appended to the shared WRSI.ErrorMessage text, which
' FixLineArguments clears at the start of each parse, so callers check it after each call.
Option Explicit On
Option Strict On

Imports System.IO

Module ProgrammingUtilities
    ''' <summary>
    ''' Sums the lengths of the files directly in the folder, then recurses into each subfolder and
    ''' adds its total, so the result covers the whole tree in bytes.
    ''' </summary>
    Public Function DirectorySize(ByVal aDirectory As String) As Long

        Dim Directory As New IO.DirectoryInfo(aDirectory)
        Dim subdirectory As IO.DirectoryInfo
        Dim allsubdirectories() As IO.DirectoryInfo
        Dim file As IO.FileInfo
        Dim allfiles() As IO.FileInfo
        Dim dirSize As Long = 0

        allfiles = Directory.GetFiles
        For Each file In allfiles
            dirSize = dirSize + file.Length
        Next

        allsubdirectories = Directory.GetDirectories
        For Each subdirectory In allsubdirectories
            ' Recursion depth follows folder nesting, and every level creates its own
            ' DirectoryInfo from the full path.
            dirSize = dirSize + DirectorySize(subdirectory.FullName)
        Next

        Return dirSize

    End Function

    ''' <summary>
    ''' Converts with decimal megabytes (1,000,000 bytes), not 1,048,576, so 2,500,000 bytes gives
    ''' 2.5.
    ''' </summary>
    Public Function DirectorySizeInMB(ByVal aDirectory As String) As Double
        Dim size As Long = DirectorySize(aDirectory)
        ' Assigning to a Double first makes the division floating-point, keeping the fraction.
        Dim MB As Double = size
        MB = MB / (1000 * 1000)
        Return MB

    End Function


    ''' <summary>
    ''' Pads to two characters, so 7 gives "07" and 42 stays "42"; values of 100 and above come back
    ''' unpadded, and a negative value returns an error sentence instead of a number.
    ''' </summary>
    Public Function justify2digitstr(ByVal adigit As Integer) As String

        If adigit < 0 Then
            Return "negative digit won't work"
        End If
        If adigit < 10 Then
            justify2digitstr = "0" & adigit
        Else
            justify2digitstr = CStr(adigit)
        End If
    End Function
    ''' <summary>
    ''' Same idea with three characters: 7 gives "007", 42 gives "042", 123 stays "123".
    ''' </summary>
    Public Function justify3digitstr(ByVal adigit As Integer) As String

        If adigit < 0 Then
            Return "negative digit won't work"
        End If
        If adigit < 10 Then
            justify3digitstr = "00" & adigit
        ElseIf adigit < 100 Then
            justify3digitstr = "0" & adigit
        Else
            justify3digitstr = CStr(adigit)
        End If
    End Function
    ''' <summary>
    ''' Reads the next line from the reader and parses it with keyword substitution on, then
    ''' lower-cases every argument.
    ''' </summary>
    Public Function GetSplitInputLoweredArray(ByRef aSR As StreamReader) As String()
        Dim aLine As String
        aLine = aSR.ReadLine
        Dim MYSA() As String = FixLineArguments(aLine)
        ' On a parse error the user is shown the message and the function returns Nothing, so
        ' callers must test for Nothing before using the array.
        If WRSI.ErrorMessage <> "" Then
            MsgBox(WRSI.ErrorMessage, MsgBoxStyle.Critical)
            Exit Function
        End If
        ' Builds a separate array of the same size, leaving the parsed array untouched.
        Dim mySA2(MYSA.GetUpperBound(0)) As String
        For i = 0 To MYSA.GetUpperBound(0)
            mySA2(i) = MYSA(i).ToLower
        Next

        Return mySA2
    End Function
    ''' <summary>
    ''' Same as GetSplitInputLoweredArray but keeps the original letter case.
    ''' </summary>
    Public Function GetSplitInputArray(ByRef aSR As StreamReader) As String()
        Dim aLine As String = aSR.ReadLine
        Dim MYSA() As String = FixLineArguments(aLine)
        If WRSI.ErrorMessage <> "" Then
            MsgBox(WRSI.ErrorMessage, MsgBoxStyle.Critical)
            Exit Function
        End If

        Return MYSA
    End Function


    ''' <summary>
    ''' Lower-cases an already split array into a new one; the input array itself is not changed.
    ''' </summary>
    Public Function GetLoweredInputArray(ByRef ParamsLineArray() As String) As String()
        Dim mySA2(ParamsLineArray.GetUpperBound(0)) As String
        For i = 0 To ParamsLineArray.GetUpperBound(0)
            mySA2(i) = ParamsLineArray(i).ToLower
        Next
        Return mySA2

    End Function
    ''' <summary>
    ''' Splits a line on the first character of the delimiter after protecting quoted text; no
    ''' keyword substitution is done here, and runs of spaces are still collapsed whatever the
    ''' delimiter is.
    ''' </summary>
    Public Function FixLineArguments(ByVal aholder As String, ByVal delimiter As String) As String()
        WRSI.ErrorMessage = ""
        Dim aholdercopy As String = aholder
        ' check for paired "
        Dim quotepairs(,) As Integer
        Dim quotestringholder() As String
        Dim i As Integer = 0
        ' Each pass removes one pair of quotes and swaps the quoted text for a numbered
        ' placeholder, so delimiters inside quotes cannot split it; the counter i ends as the
        ' number of pairs.
        While aholder.Contains(ControlChars.Quote)
            i = i + 1
            ReDim Preserve quotepairs(2, i)
            ReDim Preserve quotestringholder(i)
            quotepairs(1, i) = aholder.IndexOf(ControlChars.Quote)
            aholder = aholder.Remove(quotepairs(1, i), 1)
            ' Indexes are taken after the first quote is removed, so the second index already
            ' points to where the closing quote now sits.
            quotepairs(2, i) = aholder.IndexOf(ControlChars.Quote)
            ' An unpaired quote stops parsing: the error text is appended and Nothing is returned.
            If quotepairs(2, i) = -1 Then
                WRSI.ErrorMessage = WRSI.ErrorMessage & "The command " & aholdercopy & "has an error. Cannot complete processing command." & ControlChars.NewLine
                Return Nothing
            Else
                aholder = aholder.Remove(quotepairs(2, i), 1)
            End If

            ' Trace for copy "a b" c: the opening quote is at 5, the closing one at 8 after
            ' removal, and Substring(5, 3) keeps "a b".
            quotestringholder(i) = aholder.Substring(quotepairs(1, i), quotepairs(2, i) - quotepairs(1, i))
            ' The line becomes copy CodeQuotationStringReplacement15521_1 c, which no longer
            ' contains quotes, so the loop moves on to the next pair.
            aholder = aholder.Remove(quotepairs(1, i), quotepairs(2, i) - quotepairs(1, i)).Insert(quotepairs(1, i), "CodeQuotationStringReplacement15521_" & CStr(i))
        End While

        ' check for multiple spaces, or just spaces
        While aholder.Contains("  ")
            aholder = aholder.Replace("  ", " ")
        End While

        ' Trim drops leading and trailing spaces so the split does not produce empty first or last
        ' elements.
        Dim mysa() As String = aholder.Trim.Split(CChar(delimiter))

        ' Each placeholder is looked up and replaced by its saved text, so the example ends as
        ' copy, a b, c.
        If i > 0 Then
            Dim index As Integer
            For j As Integer = 1 To i
                index = Array.IndexOf(mysa, "CodeQuotationStringReplacement15521_" & CStr(j))
                mysa(index) = quotestringholder(j)
            Next
        End If
        Return mysa
    End Function
    ''' <summary>
    ''' Main parser: optionally replaces keyword markers, then protects quoted text and splits on
    ''' single spaces.
    ''' </summary>
    Public Function FixLineArguments(ByVal aholder As String, Optional ByVal interpretkeywords As Boolean = True) As String()
        WRSI.ErrorMessage = ""
        ' make a copy of the line, lower case
        Dim aholdercopylower As String = aholder.ToLower

        ' replace the keywords

        If interpretkeywords Then
            Dim index As Integer
            Dim test As String
            ' Entries from index 1 upward are used; each key is matched case-insensitively when
            ' followed by "$", so a key root turns Root$ or ROOT$ into the entry's value.
            For k = 1 To WRSI.KEYWORDS.GetUpperBound(0)
                test = WRSI.KEYWORDS(k).Key.ToString.ToLower & "$"
                ' Matching happens in the lower-case copy, but the same splice is applied to both
                ' strings, so their indexes stay aligned and the original case of the rest of the
                ' line is kept.
                Do While aholdercopylower.Contains(test)
                    index = aholdercopylower.IndexOf(test)
                    aholder = aholder.Substring(0, index) & WRSI.KEYWORDS(k).Value.ToString & aholder.Substring(index + test.Length, aholder.Length - (index + test.Length))
                    aholdercopylower = aholdercopylower.Substring(0, index) & WRSI.KEYWORDS(k).Value.ToString & aholdercopylower.Substring(index + test.Length, aholdercopylower.Length - (index + test.Length))
                Loop

            Next

        End If

        ' Copy taken after substitution, so error messages show the line with keywords already
        ' replaced.
        Dim aholdercopy As String = aholder

        ' check for paired "
        Dim quotepairs(,) As Integer
        Dim quotestringholder() As String
        Dim i As Integer = 0
        While aholder.Contains(ControlChars.Quote)
            i = i + 1
            ReDim Preserve quotepairs(2, i)
            ReDim Preserve quotestringholder(i)
            quotepairs(1, i) = aholder.IndexOf(ControlChars.Quote)
            aholder = aholder.Remove(quotepairs(1, i), 1)
            quotepairs(2, i) = aholder.IndexOf(ControlChars.Quote)
            If quotepairs(2, i) = -1 Then
                WRSI.ErrorMessage = WRSI.ErrorMessage & "The command " & aholdercopy & "has an error. Cannot complete processing command." & ControlChars.NewLine
                Return Nothing
            Else
                aholder = aholder.Remove(quotepairs(2, i), 1)
            End If

            quotestringholder(i) = aholder.Substring(quotepairs(1, i), quotepairs(2, i) - quotepairs(1, i))
            aholder = aholder.Remove(quotepairs(1, i), quotepairs(2, i) - quotepairs(1, i)).Insert(quotepairs(1, i), "CodeQuotationStringReplacement15521_" & CStr(i))
        End While

        ' check for multiple spaces, or just spaces
        While aholder.Contains("  ")
            aholder = aholder.Replace("  ", " ")
        End While

        ' Splitting on a single space is safe only because the loop above has reduced every run of
        ' spaces to one.
        Dim mysa() As String = aholder.Trim.Split(" "c)

        If i > 0 Then
            Dim index As Integer
            For j As Integer = 1 To i
                index = Array.IndexOf(mysa, "CodeQuotationStringReplacement15521_" & CStr(j))
                mysa(index) = quotestringholder(j)
            Next
        End If
        Return mysa
    End Function

    ''' <summary>
    ''' Checks how many arguments follow an option name, using upper bounds: for resize -s 10 20,
    ''' dex is 1 and the upper bound 3, so with min 1 and max 2 it passes.
    ''' </summary>
    Public Function IsCorrectNumParams(ByVal parentparamname As String, ByVal mainparamname As String, ByVal theArray() As String, ByVal minnumparams As Integer, ByVal maxnumparams As Integer) As Boolean
        Dim dex As Integer = Array.IndexOf(theArray, mainparamname)
        ' The name must sit after position 0; if it is absent or first, the function falls through
        ' and returns the default False without adding any error text.
        If dex > 0 Then
            If theArray.GetUpperBound(0) > dex + maxnumparams Then
                WRSI.ErrorMessage = WRSI.ErrorMessage & parentparamname & " Error" & ControlChars.NewLine
                WRSI.ErrorMessage = WRSI.ErrorMessage & "Too many parameters after '" & mainparamname & "'" & ControlChars.NewLine
                Return False
            ElseIf theArray.GetUpperBound(0) < dex + minnumparams Then
                WRSI.ErrorMessage = WRSI.ErrorMessage & parentparamname & " Error" & ControlChars.NewLine
                WRSI.ErrorMessage = WRSI.ErrorMessage & "Not enough parameters after '" & mainparamname & "'" & ControlChars.NewLine
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' The batch readers lower-case their values. A rooted path gets each part that exists under
    ''' another letter case spelt as on disk, so it reaches its folder where names are
    ''' case-sensitive; parts that don't exist yet stay as given, other values come back unchanged.
    ''' </summary>
    Public Function ExistingCasePath(ByVal apath As String) As String
        ' An empty or relative path is returned unchanged.
        If apath = Nothing OrElse Not Path.IsPathRooted(apath) Then Return apath
        Dim pos As Integer = 0
        ' pos tracks where the current part starts in apath, so folder is everything before it,
        ' separator included.
        For Each part As String In apath.Split("\"c, "/"c)
            Dim folder As String = apath.Substring(0, pos)
            ' A folder is scanned only when the part, as given, does not already exist there.
            If part <> "" AndAlso Directory.Exists(folder) AndAlso Not File.Exists(folder & part) AndAlso Not Directory.Exists(folder & part) Then
                For Each entry As FileSystemInfo In New DirectoryInfo(folder).GetFileSystemInfos()
                    ' A case-insensitive ordinal match has the same length as the part, so pos
                    ' stays valid after the splice: C:\Data\x with folder data on disk becomes
                    ' C:\data\x.
                    If String.Equals(entry.Name, part, StringComparison.OrdinalIgnoreCase) Then apath = folder & entry.Name & apath.Substring(pos + part.Length) : Exit For
                Next
            End If
            ' Adds 1 for the separator that Split removed.
            pos += part.Length + 1
        Next
        Return apath
    End Function

    ''' <summary>
    ''' Returns the argument right after the option name, case-corrected if it is a rooted path. A
    ''' missing option gives Nothing silently, and an option with nothing after it gives Nothing
    ''' plus error text.
    ''' </summary>
    Public Function GetParamValue(ByVal mainparamname As String, ByVal theArray() As String, ByVal parentparam As String) As String
        ' Array.IndexOf matches exactly, so the name must have the same case as the array, for
        ' example lower case after GetSplitInputLoweredArray.
        If Array.IndexOf(theArray, mainparamname) >= 0 Then
            Dim dex As Integer = Array.IndexOf(theArray, mainparamname)
            If theArray.GetUpperBound(0) >= dex + 1 Then
                Return ExistingCasePath(theArray(dex + 1))
            Else
                WRSI.ErrorMessage = WRSI.ErrorMessage & parentparam & " Error" & ControlChars.NewLine
                WRSI.ErrorMessage = WRSI.ErrorMessage & "Too few parameters have been specified for the " & mainparamname & " option." & ControlChars.NewLine
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same as GetParamValue but returns the second argument after the option name.
    ''' </summary>
    Public Function Get2ndParamValue(ByVal mainparamname As String, ByVal theArray() As String, ByVal parentparam As String) As String
        If Array.IndexOf(theArray, mainparamname) >= 0 Then
            Dim dex As Integer = Array.IndexOf(theArray, mainparamname)
            If theArray.GetUpperBound(0) >= dex + 2 Then
                Return ExistingCasePath(theArray(dex + 2))
            Else
                WRSI.ErrorMessage = WRSI.ErrorMessage & parentparam & " Error" & ControlChars.NewLine
                WRSI.ErrorMessage = WRSI.ErrorMessage & "Too few parameters have been specified for the " & mainparamname & " option." & ControlChars.NewLine
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Besides checking the folder, this creates it when it is missing, so calling it has a side
    ''' effect; an empty input returns the default False.
    ''' </summary>
    Public Function IsValidDirectory(ByVal testoutputfile As String) As Boolean
        Dim foldername As String = testoutputfile
        If Not foldername = Nothing Then
            ' A trailing backslash makes the value always be treated as a folder name.
            If Not foldername.EndsWith("\") Then
                foldername = foldername & "\"
            End If
            If IO.Directory.Exists(foldername) Then
                Return True
            Else
                ' A failure to create the folder, for example from bad characters or no access, is
                ' turned into False instead of an exception.
                Try
                    IO.Directory.CreateDirectory(foldername)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If
    End Function
    ''' <summary>
    ''' An existing file passes. Otherwise its parent folder must exist or be created; a bare file
    ''' name has an empty parent and counts as the current folder.
    ''' </summary>
    Public Function IsValidOutputFile(ByVal testoutputfile As String) As Boolean
        Dim foldername As String = testoutputfile
        Dim folderNameFromPath As String
        If Not foldername = Nothing Then
            If IO.File.Exists(foldername) Then
                Return True
            End If
            If Not IO.File.Exists(foldername) Then
                folderNameFromPath = IO.Path.GetDirectoryName(foldername)
                ' A root path gives no parent (Nothing), skips this test and ends in False through
                ' the catch below.
                If (folderNameFromPath IsNot Nothing AndAlso folderNameFromPath.Length = 0) OrElse IO.Directory.Exists(folderNameFromPath) Then
                    Return True
                Else
                    Try
                        IO.Directory.CreateDirectory(folderNameFromPath)
                        Return True
                    Catch ex As Exception
                        Return False
                    End Try
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Reads a list file of "label,path" lines, as the list builder saves it, into an array whose
    ''' row 1 holds the labels and row 2 the paths, one column a line.
    ''' </summary>
    Public Function LoadListFileToArray(ByVal strfile As String) As String(,)
        ' FileMode.Open throws if the file is missing, and an empty file returns Nothing.
        Dim fs As New System.IO.FileStream(strfile, IO.FileMode.Open)
        Dim sr As New System.IO.StreamReader(fs)
        Dim strsplit() As String
        Dim strline As String
        Dim imagesarray(,) As String = Nothing
        Dim i As Integer = 0
        Do While Not (sr.EndOfStream)
            i += 1
            strline = sr.ReadLine
            strsplit = strline.Split(","c)
            ' ReDim Preserve can only grow the last dimension, which is why lines are columns and
            ' rows 1 and 2 hold the fields; row 0 stays unused.
            ReDim Preserve imagesarray(2, i - 1)
            imagesarray(1, i - 1) = strsplit(0)
            ' Only the first two comma fields are kept, so text after a second comma is dropped,
            ' and a line without a comma throws.
            imagesarray(2, i - 1) = strsplit(1)
        Loop
        sr.Close()
        Return imagesarray
    End Function

End Module
