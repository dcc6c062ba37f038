' Loads category symbology into CategoryGraphics arrays or into the module's shared color table,
' from tab-separated text files or from a chosen color ramp. ReadSymbolTableToCatGraphics parses a
' full symbol file directly. ReadColorTable fills the shared ColorTableNumVals, ColorTableNums and
' ColorTableLabels from a simpler file. ReadColorTableInfoToCatGraphics turns a ColorTableInfo
' into CategoryGraphics with fixed outline and point styling. The ramp functions map a numeric
' code or a case-insensitive name to color arguments for MakeColorRamp, and each array filled here
' is 1-based with element or row 0 left at its default.
Imports gisfunctions.gisTypes
Partial Module GraphicFuncsFree

    ''' <summary>
    ''' Reads a header line, then one entry per following line, each needing at least 14
    ''' tab-separated integer fields; entries start at index 1. A file with only a header, or an
    ''' empty file, returns a one-element array whose element 0 is default. A non-integer field or a
    ''' short line throws, and the Finally still closes the reader.
    ''' </summary>
    Public Function ReadSymbolTableToCatGraphics(ByVal fname As String) As CategoryGraphics()
        'for reading single band info tables
        Dim fs As New IO.FileStream(fname, IO.FileMode.Open, IO.FileAccess.Read)
        Dim line As String
        Dim sr1 As IO.StreamReader = New IO.StreamReader(fs)
        Try
        ' Discards the header line; its contents are never checked.
        line = sr1.ReadLine
        Dim lineitems() As String
        Dim catptr As Integer
        Dim catGraphics(0) As CategoryGraphics
        Do Until sr1.EndOfStream
            line = sr1.ReadLine
            ' Grows the array by one per line so no counting pass is needed; element 0 stays
            ' unused, so a three-line body gives indices 1 to 3 in an array of length 4.
            catptr += 1
            ReDim Preserve catGraphics(catptr)
            lineitems = line.Split(ControlChars.Tab)
            ' Field order is from, to, fill RGBA, line RGBA, thickness, point size, show-point
            ' flag, label; fields past index 13 are ignored.
            catGraphics(catptr).FromValue = CInt(lineitems(0))
            catGraphics(catptr).ToValue = CInt(lineitems(1))
            catGraphics(catptr).FillRed = CInt(lineitems(2))
            catGraphics(catptr).FillGreen = CInt(lineitems(3))
            catGraphics(catptr).FillBlue = CInt(lineitems(4))
            catGraphics(catptr).FillAlpha = CInt(lineitems(5))
            catGraphics(catptr).LineRed = CInt(lineitems(6))
            catGraphics(catptr).LineGreen = CInt(lineitems(7))
            catGraphics(catptr).LineBlue = CInt(lineitems(8))
            catGraphics(catptr).LineAlpha = CInt(lineitems(9))

            catGraphics(catptr).LineThickness = CInt(lineitems(10))
            catGraphics(catptr).PointSize = CInt(lineitems(11))
            ' The flag goes through CInt first, so "0" gives False and any other integer, such as
            ' "2", gives True.
            catGraphics(catptr).ShowPoint = CBool(CInt(lineitems(12)))
            ' The label is parsed as an integer and written back as text, so "07" becomes "7" and
            ' a non-numeric label throws.
            catGraphics(catptr).CategoryLabel = CStr(CInt(lineitems(13)))
        Loop
        Return catGraphics
        Finally
            ' Closing the StreamReader also closes the FileStream it wraps.
            sr1.Close()
        End Try
    End Function

    ''' <summary>
    ''' Fills the shared ColorTableNumVals, ColorTableNums and ColorTableLabels from a file with a
    ''' header line followed by rows of five tab-separated integers and a label. It reads the file
    ''' twice: first to count data lines so the arrays can be sized, then to fill them. It returns
    ''' True whenever it finishes; a bad field throws rather than returning False.
    ''' </summary>
    Public Function ReadColorTable(fname As String) As Boolean
        ' FreeFile picks an unused file number, and the same number is reused for the second open
        ' after FileClose.
        Dim ff As Integer = FreeFile()
        Dim line As String
        FileOpen(ff, fname, OpenMode.Input)
        line = LineInput(ff)
        ColorTableNumVals = 0
        ' Every line after the header is counted, including a trailing empty one, so each such
        ' line must hold six fields or the second pass throws.
        Do Until EOF(ff)
            line = LineInput(ff)
            ColorTableNumVals += 1
        Loop
        FileClose(ff)
        Dim lineitems() As String
        ' Row 0 and column 0 are allocated but never filled; field y-1 of data line x lands in
        ' ColorTableNums(x, y), so field 0 of the first data line goes to ColorTableNums(1, 1).
        ReDim ColorTableNums(ColorTableNumVals, 5)
        ReDim ColorTableLabels(ColorTableNumVals)

        FileOpen(ff, fname, OpenMode.Input)
        Try
        ' Skips the header again so row 1 lines up with the first data line counted above.
        line = LineInput(ff)
        For x = 1 To ColorTableNumVals
            line = LineInput(ff)
            lineitems = line.Split(ControlChars.Tab)
            For y = 1 To 5
                ColorTableNums(x, y) = CInt(lineitems(y - 1))
                ' Field 5 is kept as raw text, unlike the five numeric fields before it.
                ColorTableLabels(x) = lineitems(5)
            Next
        Next
        Finally
            FileClose(ff)
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Builds CategoryGraphics from ColorTableDoubleNums rows 1 to ColorTableNumVals, whose columns
    ''' 1 to 5 hold from, to and fill red, green, blue. Only those values and the label come from
    ''' the input. Every entry gets opaque fill, an opaque black outline of thickness 1, point size
    ''' 4 and hidden points, and index 0 stays default.
    ''' </summary>
    Public Function ReadColorTableInfoToCatGraphics(ByVal aclrtableinfo As ColorTableInfo) As CategoryGraphics()
        Dim catGraphics(aclrtableinfo.ColorTableNumVals) As CategoryGraphics
        For catptr = 1 To aclrtableinfo.ColorTableNumVals
            catGraphics(catptr).FromValue = aclrtableinfo.ColorTableDoubleNums(catptr, 1)
            catGraphics(catptr).ToValue = aclrtableinfo.ColorTableDoubleNums(catptr, 2)
            ' CInt rounds half to even, so a fill component of 127.5 becomes 128 and 128.5 also
            ' becomes 128.
            catGraphics(catptr).FillRed = CInt(aclrtableinfo.ColorTableDoubleNums(catptr, 3))
            catGraphics(catptr).FillGreen = CInt(aclrtableinfo.ColorTableDoubleNums(catptr, 4))
            catGraphics(catptr).FillBlue = CInt(aclrtableinfo.ColorTableDoubleNums(catptr, 5))
            catGraphics(catptr).FillAlpha = 255
            catGraphics(catptr).LineRed = 0
            catGraphics(catptr).LineGreen = 0
            catGraphics(catptr).LineBlue = 0
            catGraphics(catptr).LineAlpha = 255

            catGraphics(catptr).LineThickness = 1.0!
            catGraphics(catptr).PointSize = 4.0!
            catGraphics(catptr).ShowPoint = False
            catGraphics(catptr).CategoryLabel = aclrtableinfo.ColorTableLabels(catptr)
        Next
        Return catGraphics
    End Function


    ''' <summary>
    ''' Maps a numeric ramp code to MakeColorRamp arguments for Double class breaks. Multi-digit
    ''' cases are built with the string operator &amp;, so (7 &amp; 8) is "78" and matches ColorRamp
    ''' = 78. The codes matched are 1, 2, 3, 78, 87, 12, 29, 13, 21, 31, 259 and 952. A code with no
    ''' case reaches End Function without a Return and yields the default ColorTableInfo.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo_OLD(ByVal ColorRamp As Integer, ByVal classbreaks() As Double) As ColorTableInfo
        Select Case ColorRamp
            Case 1
                ' Arguments are the red, green and blue of the first color, then of the last, as
                ' the name overloads show: code 78 passes the same 0,0,0 then 255,255,255 as
                ' "black to white".
                Return MakeColorRamp(255, 255, 255, 255, 0, 0, classbreaks)
            Case 2
                Return MakeColorRamp(255, 255, 255, 0, 255, 0, classbreaks)
            Case 3
                Return MakeColorRamp(255, 255, 255, 0, 0, 255, classbreaks)
            Case (7 & 8)
                Return MakeColorRamp(0, 0, 0, 255, 255, 255, classbreaks)
            Case (8 & 7)
                Return MakeColorRamp(255, 0, 0, 0, 255, 0, classbreaks)
            Case (1 & 2)
                Return MakeColorRamp(255, 255, 255, 0, 0, 0, classbreaks)
            Case (2 & 9)
                Return MakeColorRamp(50, 255, 50, 140, 90, 50, classbreaks)
            Case (1 & 3)
                Return MakeColorRamp(255, 50, 50, 50, 50, 255, classbreaks)
            Case (2 & 1)
                Return MakeColorRamp(50, 255, 50, 255, 50, 50, classbreaks)
            Case (3 & 1)
                Return MakeColorRamp(50, 50, 255, 255, 50, 50, classbreaks)
            Case (2 & 5 & 9)
                ' Three-color codes pass a third triple; 259 gives the same start, middle and end
                ' as "green to yellow to brown", and 952 gives them in reverse.
                Return MakeColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)
            Case (9 & 5 & 2)
                Return MakeColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)
        End Select

    End Function
    ''' <summary>
    ''' Name-based form of the same table. ToLower makes matching case-insensitive, so "Red To Blue"
    ''' selects the red-to-blue ramp, while a Nothing name throws before any case is tested. Unknown
    ''' names return the default ColorTableInfo.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo_OLD(ByVal ColorRamp As String, ByVal classbreaks() As Double) As ColorTableInfo
        Select Case ColorRamp.ToLower
            Case "red"
                Return MakeColorRamp(255, 255, 255, 255, 0, 0, classbreaks)
            Case "green"
                Return MakeColorRamp(255, 255, 255, 0, 255, 0, classbreaks)
            Case "blue"
                Return MakeColorRamp(255, 255, 255, 0, 0, 255, classbreaks)
            Case "black to white"
                Return MakeColorRamp(0, 0, 0, 255, 255, 255, classbreaks)
            Case "white to black"
                Return MakeColorRamp(255, 255, 255, 0, 0, 0, classbreaks)
            Case "red to green"
                Return MakeColorRamp(255, 0, 0, 0, 255, 0, classbreaks)
            Case "green to brown"
                Return MakeColorRamp(50, 255, 50, 140, 90, 50, classbreaks)
            Case "red to blue"
                Return MakeColorRamp(255, 50, 50, 50, 50, 255, classbreaks)
            Case "green to red"
                Return MakeColorRamp(50, 255, 50, 255, 50, 50, classbreaks)
            Case "blue to red"
                Return MakeColorRamp(50, 50, 255, 255, 50, 50, classbreaks)
            Case "green to yellow to brown"
                Return MakeColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)
            Case "brown to yellow to green"
                Return MakeColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)
            ' The two random entries pass nine equal components and differ only in that value, 255
            ' for "bright random" and 200 for "random".
            Case "bright random"
                Return MakeColorRamp(255, 255, 255, 255, 255, 255, 255, 255, 255, classbreaks)
            Case "random"
                Return MakeColorRamp(200, 200, 200, 200, 200, 200, 200, 200, 200, classbreaks)
        End Select


    End Function

    ''' <summary>
    ''' Same codes and colors as the Double-break code overload, but the class breaks are Integer,
    ''' so they go to the MakeColorRamp overload taking Integer breaks.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo_OLD(ByVal ColorRamp As Integer, ByVal classbreaks() As Integer) As ColorTableInfo
        Select Case ColorRamp
            Case 1
                Return MakeColorRamp(255, 255, 255, 255, 0, 0, classbreaks)
            Case 2
                Return MakeColorRamp(255, 255, 255, 0, 255, 0, classbreaks)
            Case 3
                Return MakeColorRamp(255, 255, 255, 0, 0, 255, classbreaks)
            Case (7 & 8)
                Return MakeColorRamp(0, 0, 0, 255, 255, 255, classbreaks)
            Case (8 & 7)
                Return MakeColorRamp(255, 0, 0, 0, 255, 0, classbreaks)
            Case (1 & 2)
                Return MakeColorRamp(255, 255, 255, 0, 0, 0, classbreaks)
            Case (2 & 9)
                Return MakeColorRamp(50, 255, 50, 140, 90, 50, classbreaks)
            Case (1 & 3)
                Return MakeColorRamp(255, 50, 50, 50, 50, 255, classbreaks)
            Case (2 & 1)
                Return MakeColorRamp(50, 255, 50, 255, 50, 50, classbreaks)
            Case (3 & 1)
                Return MakeColorRamp(50, 50, 255, 255, 50, 50, classbreaks)
            Case (2 & 5 & 9)
                Return MakeColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)
            Case (9 & 5 & 2)
                Return MakeColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)
        End Select

    End Function
    ''' <summary>
    ''' Unlike the Double-break name overload, this one has no "bright random" or "random" entries,
    ''' so those names return the default ColorTableInfo here.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo_OLD(ByVal ColorRamp As String, ByVal classbreaks() As Integer) As ColorTableInfo
        Select Case ColorRamp.ToLower
            Case "red"
                Return MakeColorRamp(255, 255, 255, 255, 0, 0, classbreaks)
            Case "green"
                Return MakeColorRamp(255, 255, 255, 0, 255, 0, classbreaks)
            Case "blue"
                Return MakeColorRamp(255, 255, 255, 0, 0, 255, classbreaks)
            Case "black to white"
                Return MakeColorRamp(0, 0, 0, 255, 255, 255, classbreaks)
            Case "white to black"
                Return MakeColorRamp(255, 255, 255, 0, 0, 0, classbreaks)
            Case "red to green"
                Return MakeColorRamp(255, 0, 0, 0, 255, 0, classbreaks)
            Case "green to brown"
                Return MakeColorRamp(50, 255, 50, 140, 90, 50, classbreaks)
            Case "red to blue"
                Return MakeColorRamp(255, 50, 50, 50, 50, 255, classbreaks)
            Case "green to red"
                Return MakeColorRamp(50, 255, 50, 255, 50, 50, classbreaks)
            Case "blue to red"
                Return MakeColorRamp(50, 50, 255, 255, 50, 50, classbreaks)
            Case "green to yellow to brown"
                Return MakeColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)
            Case "brown to yellow to green"
                Return MakeColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)
        End Select

    End Function
    ''' <summary>
    ''' Same code table as the _OLD Double overload, plus 23 for green to blue.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo(ByVal ColorRamp As Integer, ByVal classbreaks() As Double) As ColorTableInfo
        ' Codes are still matched after & builds them as strings, so (2 & 3) matches 23 and passes
        ' the same colors as "green to blue" in the name overload below.
        Select Case ColorRamp
            Case 1
                Return MakeColorRamp(255, 255, 255, 255, 0, 0, classbreaks)
            Case 2
                Return MakeColorRamp(255, 255, 255, 0, 255, 0, classbreaks)
            Case 3
                Return MakeColorRamp(255, 255, 255, 0, 0, 255, classbreaks)
            Case (7 & 8)
                Return MakeColorRamp(0, 0, 0, 255, 255, 255, classbreaks)
            Case (8 & 7)
                Return MakeColorRamp(255, 0, 0, 0, 255, 0, classbreaks)
            Case (1 & 2)
                Return MakeColorRamp(255, 255, 255, 0, 0, 0, classbreaks)
            Case (2 & 9)
                Return MakeColorRamp(50, 255, 50, 140, 90, 50, classbreaks)
            Case (1 & 3)
                Return MakeColorRamp(255, 50, 50, 50, 50, 255, classbreaks)
            Case (2 & 1)
                Return MakeColorRamp(50, 255, 50, 255, 50, 50, classbreaks)
            Case (2 & 3)
                Return MakeColorRamp(50, 255, 50, 50, 50, 255, classbreaks)
            Case (3 & 1)
                Return MakeColorRamp(50, 50, 255, 255, 50, 50, classbreaks)
            Case (2 & 5 & 9)
                Return MakeColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)
            Case (9 & 5 & 2)
                Return MakeColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)
        End Select

    End Function
    ''' <summary>
    ''' Same name table as the _OLD Double overload, including both random ramps, plus green to
    ''' blue. The Integer-break overload does not include the random ramps.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo(ByVal ColorRamp As String, ByVal classbreaks() As Double) As ColorTableInfo
        ' Each name appears once, so case order does not change results; an unknown name falls
        ' through to the default ColorTableInfo.
        Select Case ColorRamp.ToLower
            Case "red"
                Return MakeColorRamp(255, 255, 255, 255, 0, 0, classbreaks)
            Case "green"
                Return MakeColorRamp(255, 255, 255, 0, 255, 0, classbreaks)
            Case "blue"
                Return MakeColorRamp(255, 255, 255, 0, 0, 255, classbreaks)
            Case "black to white"
                Return MakeColorRamp(0, 0, 0, 255, 255, 255, classbreaks)
            Case "white to black"
                Return MakeColorRamp(255, 255, 255, 0, 0, 0, classbreaks)
            Case "red to green"
                Return MakeColorRamp(255, 0, 0, 0, 255, 0, classbreaks)
            Case "green to brown"
                Return MakeColorRamp(50, 255, 50, 140, 90, 50, classbreaks)
            Case "red to blue"
                Return MakeColorRamp(255, 50, 50, 50, 50, 255, classbreaks)
            Case "green to red"
                Return MakeColorRamp(50, 255, 50, 255, 50, 50, classbreaks)
            Case "green to blue"
                Return MakeColorRamp(50, 255, 50, 50, 50, 255, classbreaks)
            Case "blue to red"
                Return MakeColorRamp(50, 50, 255, 255, 50, 50, classbreaks)
            Case "green to yellow to brown"
                Return MakeColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)
            Case "brown to yellow to green"
                Return MakeColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)
            Case "bright random"
                Return MakeColorRamp(255, 255, 255, 255, 255, 255, 255, 255, 255, classbreaks)
            Case "random"
                Return MakeColorRamp(200, 200, 200, 200, 200, 200, 200, 200, 200, classbreaks)
        End Select

    End Function
End Module
