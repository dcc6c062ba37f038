' Builds ColorTableInfo records that map numeric class ranges or single values to colors, with one
' pen and one solid brush per class for drawing. Each public function reads the class count from
' the upper bound of the breaks array and fills per-class red, green and blue arrays. The colors
' come from linear interpolation from a start color, optionally through a middle color, or from
' random palettes when every color argument is 200 or every one is 255. Each function then writes
' bounds, rounded RGB values, a label and a recolored clone of a black pen and brush into slots 1
' through the class count, leaving slot 0 of every output array at its default. The three-point
' Integer overloads hand the random palettes to GetRandomColorSet and GetRandomBrightColorSet,
' which return them through ByRef array parameters, while the Double overload builds the same
' palettes inline.
Partial Module GraphicFuncsFree
    ''' <summary>
    ''' Three-point ramp over Double breaks. classbreaks holds n+1 edges for n classes, and class i
    ''' spans breaks(i-1) to breaks(i) with both edges copied unchanged, so neighbouring classes
    ''' share an edge. Every color argument should lie in 0..255, because Color.FromArgb rejects
    ''' anything else; interpolation never leaves the range spanned by the start, middle and end
    ''' values.
    ''' </summary>
    Public Function MakeColorRamp(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedMid As Integer, ByVal GreenMid As Integer, ByVal BlueMid As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Double) As ColorTableInfo
        ' This function can be used to create a color table
        Dim ColorTable As ColorTableInfo
        ' The class count is the upper bound, not the length: breaks {0, 1.5, 3, 4.5} give 3
        ' classes.
        Dim NumClasses As Integer = classbreaks.GetUpperBound(0)
        ColorTable.ColorTableNumVals = NumClasses
        ' Column 1 holds the lower bound, column 2 the upper bound, and columns 3 to 5 hold red,
        ' green and blue; row 0 and column 0 stay unused.
        ReDim ColorTable.ColorTableDoubleNums(NumClasses, 5)
        ReDim ColorTable.ColorTableLabels(NumClasses)
        ReDim ColorTable.ColorTableBrushes(NumClasses)
        ReDim ColorTable.ColorTablePens(NumClasses)
        Dim RedSpacingMid As Double
        Dim RedSpacingStart As Double
        Dim RedVal As Double
        ' The channels are kept as Double so that fractional steps accumulate without rounding
        ' until CInt is applied when the table is filled.
        Dim RedColors(NumClasses) As Double
        Dim GeeSpacingMid As Double
        Dim GeeSpacingStart As Double
        Dim GeeVal As Double
        Dim GeeColors(NumClasses) As Double
        Dim BlueSpacingMid As Double
        Dim BlueSpacingStart As Double
        Dim BlueVal As Double
        Dim BlueColors(NumClasses) As Double
        RedVal = RedStart
        GeeVal = GreenStart
        BlueVal = BlueStart
        Dim shitpen As Pen
        ' Black templates that are cloned once per class and recolored; only these templates are
        ' disposed at the end, and the clones belong to the returned table.
        shitpen = New Pen(Color.Black)
        Dim shitpenbrush As SolidBrush
        shitpenbrush = New SolidBrush(Color.Black)
        RedColors(1) = RedStart
        GeeColors(1) = GreenStart
        BlueColors(1) = BlueStart
        ' Assigning this Double quotient to an Integer rounds half to even: 5 classes give 2 (from
        ' 2.5), 7 give 4 (from 3.5) and 6 give 3. The first segment runs from class 1 to MidClass
        ' and the second from MidClass to NumClasses.
        Dim MidClass As Integer = NumClasses / 2
        ' The step for the second segment spreads middle-to-end over the classes after the
        ' midpoint; with 5 classes, a middle of 100 and an end of 250, it is 150 / 3 = 50.
        RedSpacingMid = (RedEnd - RedMid) / (NumClasses - MidClass)
        GeeSpacingMid = (GreenEnd - GreenMid) / (NumClasses - MidClass)
        BlueSpacingMid = (BlueEnd - BlueMid) / (NumClasses - MidClass)
        ' When MidClass is 1, this divides by zero, but the loop that uses the start step then
        ' runs zero times, so the result is never read.
        RedSpacingStart = (RedMid - RedStart) / (MidClass - 1)
        GeeSpacingStart = (GreenMid - GreenStart) / (MidClass - 1)
        BlueSpacingStart = (BlueMid - BlueStart) / (MidClass - 1)
        ' The all-200 sentinel switches off interpolation and gives each class a random, clearly
        ' colored value, overwriting the start color set just above.
        If RedStart = 200 And GreenStart = 200 And BlueStart = 200 And RedMid = 200 And GreenMid = 200 And BlueMid = 200 And RedEnd = 200 And GreenEnd = 200 And BlueEnd = 200 Then
            Dim RandomNumberVariable As System.Random = New Random
            Dim Whichcol As Integer

            For i = 1 To NumClasses
                ' Random.Next excludes its upper limit, so each channel starts in 50..254.
                RedColors(i) = RandomNumberVariable.Next(50, 255)
                GeeColors(i) = RandomNumberVariable.Next(50, 255)
                BlueColors(i) = RandomNumberVariable.Next(50, 255)
                ' If all three channels are below 100, the color is too dark, so one channel,
                ' chosen by Next(1, 4) (1, 2 or 3, each handled), is raised to 150..254.
                If RedColors(i) < 100 And GeeColors(i) < 100 And BlueColors(i) < 100 Then
                    Whichcol = RandomNumberVariable.Next(1, 4)
                    If Whichcol = 1 Then
                        RedColors(i) = RandomNumberVariable.Next(150, 255)
                    ElseIf Whichcol = 2 Then
                        GeeColors(i) = RandomNumberVariable.Next(150, 255)
                    ElseIf Whichcol = 3 Then
                        BlueColors(i) = RandomNumberVariable.Next(150, 255)
                    End If
                End If
                Dim keepchecking As Boolean
                ' The flag is true when every pair of channels differs by less than 50, which
                ' means a near-gray color. The loop then rerolls one random channel in 100..254
                ' until some pair differs by 50 or more. For example, (120, 130, 140) is gray;
                ' rerolling blue to 200 gives |120 - 200| = 80 and ends the loop. The loop ends
                ' only by chance, one channel per pass.
                keepchecking = Math.Abs(RedColors(i) - GeeColors(i)) < 50 And Math.Abs(RedColors(i) - BlueColors(i)) < 50 And Math.Abs(GeeColors(i) - BlueColors(i)) < 50
                If keepchecking = True Then
                    Do While keepchecking = True
                        Whichcol = RandomNumberVariable.Next(1, 4)
                        If Whichcol = 1 Then
                            RedColors(i) = RandomNumberVariable.Next(100, 255)
                        ElseIf Whichcol = 2 Then
                            GeeColors(i) = RandomNumberVariable.Next(100, 255)
                        ElseIf Whichcol = 3 Then
                            BlueColors(i) = RandomNumberVariable.Next(100, 255)
                        End If
                        keepchecking = Math.Abs(RedColors(i) - GeeColors(i)) < 50 And Math.Abs(RedColors(i) - BlueColors(i)) < 50 And Math.Abs(GeeColors(i) - BlueColors(i)) < 50
                    Loop
                End If
            Next i
        ElseIf RedStart = 255 And GreenStart = 255 And BlueStart = 255 And RedMid = 255 And GreenMid = 255 And BlueMid = 255 And RedEnd = 255 And GreenEnd = 255 And BlueEnd = 255 Then
            Dim RandomNumberVariable As System.Random = New Random
            Dim Whichcol As Integer
            For i = 1 To NumClasses
                ' Next(1, 10) yields 1..9, and each value has its own branch, so every class
                ' receives a color; each branch holds each channel to a fixed band whose top value
                ' is at most 254.
                Whichcol = RandomNumberVariable.Next(1, 10)
                If Whichcol = 1 Then
                    'orange
                    RedColors(i) = RandomNumberVariable.Next(200, 255)
                    ' Green is drawn from the full 0..254 range, so this family can vary from
                    ' red-orange to yellowish.
                    GeeColors(i) = RandomNumberVariable.Next(0, 255)
                    BlueColors(i) = RandomNumberVariable.Next(100, 200)
                ElseIf Whichcol = 2 Then
                    'pale yellow
                    RedColors(i) = RandomNumberVariable.Next(200, 255)
                    GeeColors(i) = RandomNumberVariable.Next(200, 255)
                    BlueColors(i) = RandomNumberVariable.Next(100, 200)
                ElseIf Whichcol = 3 Then
                    'pale green
                    RedColors(i) = RandomNumberVariable.Next(100, 200)
                    GeeColors(i) = RandomNumberVariable.Next(200, 255)
                    BlueColors(i) = RandomNumberVariable.Next(0, 255)
                ElseIf Whichcol = 4 Then
                    'pale aqua
                    RedColors(i) = RandomNumberVariable.Next(100, 200)
                    GeeColors(i) = RandomNumberVariable.Next(200, 255)
                    BlueColors(i) = RandomNumberVariable.Next(200, 255)
                ElseIf Whichcol = 5 Then
                    'pale blue
                    RedColors(i) = RandomNumberVariable.Next(0, 255)
                    GeeColors(i) = RandomNumberVariable.Next(100, 200)
                    BlueColors(i) = RandomNumberVariable.Next(200, 255)
                ElseIf Whichcol = 6 Then
                    'pale purple
                    RedColors(i) = RandomNumberVariable.Next(200, 255)
                    GeeColors(i) = RandomNumberVariable.Next(100, 200)
                    BlueColors(i) = RandomNumberVariable.Next(200, 255)
                ElseIf Whichcol = 7 Then
                    'red
                    RedColors(i) = RandomNumberVariable.Next(200, 255)
                    GeeColors(i) = RandomNumberVariable.Next(0, 100)
                    BlueColors(i) = RandomNumberVariable.Next(100, 200)
                ElseIf Whichcol = 8 Then
                    'green
                    RedColors(i) = RandomNumberVariable.Next(100, 200)
                    GeeColors(i) = RandomNumberVariable.Next(200, 255)
                    BlueColors(i) = RandomNumberVariable.Next(0, 100)
                ElseIf Whichcol = 9 Then
                    'blue
                    RedColors(i) = RandomNumberVariable.Next(0, 100)
                    GeeColors(i) = RandomNumberVariable.Next(100, 200)
                    BlueColors(i) = RandomNumberVariable.Next(200, 255)
                End If
            Next i
        Else
            ' This is the interpolation branch; the start color is placed in class 1 again before
            ' stepping.
            RedColors(1) = RedStart
            GeeColors(1) = GreenStart
            BlueColors(1) = BlueStart
            ' The running value is advanced by the start step and written one slot ahead, filling
            ' classes 2 through MidClass. With 5 classes, a red start of 0 and a middle of 100,
            ' MidClass is 2, the step is 100 and RedColors(2) becomes 100.
            For i = 1 To MidClass - 1
                RedVal = RedVal + RedSpacingStart
                GeeVal = GeeVal + GeeSpacingStart
                BlueVal = BlueVal + BlueSpacingStart
                RedColors(i + 1) = RedVal
                GeeColors(i + 1) = GeeVal
                BlueColors(i + 1) = BlueVal
            Next i
            ' The midpoint is pinned to the exact middle color, which removes accumulated floating
            ' error. When MidClass is 1, class 1 itself takes the middle color in place of the
            ' start color.
            RedColors(MidClass) = RedMid
            GeeColors(MidClass) = GreenMid
            BlueColors(MidClass) = BlueMid
            ' The second segment restarts from the exact middle values rather than from whatever
            ' the first loop reached.
            RedVal = RedMid
            GeeVal = GreenMid
            BlueVal = BlueMid
            ' This continues the example: i = 2, 3, 4 writes 150, 200 and 250, so the last class
            ' lands on the end color, up to floating rounding.
            For i = MidClass To NumClasses - 1
                RedVal = RedVal + RedSpacingMid
                GeeVal = GeeVal + GeeSpacingMid
                BlueVal = BlueVal + BlueSpacingMid
                RedColors(i + 1) = RedVal
                GeeColors(i + 1) = GeeVal
                BlueColors(i + 1) = BlueVal
            Next i
        End If

        For i = 1 To NumClasses
            ' The edges are copied as they are, so a value equal to a shared edge falls within the
            ' range of two neighbouring classes.
            ColorTable.ColorTableDoubleNums(i, 1) = classbreaks(i - 1)
            ColorTable.ColorTableDoubleNums(i, 2) = classbreaks(i)
            ' CInt rounds half to even, so 126.5 becomes 126 and 127.5 becomes 128; the result is
            ' stored back as Double in the table.
            ColorTable.ColorTableDoubleNums(i, 3) = CInt(RedColors(i))
            ColorTable.ColorTableDoubleNums(i, 4) = CInt(GeeColors(i))
            ColorTable.ColorTableDoubleNums(i, 5) = CInt(BlueColors(i))
            ' Both edges are rounded to two decimals and formatted with the current culture, so
            ' 0.3333 to 1.5 becomes "0.33 - 1.5".
            ColorTable.ColorTableLabels(i) = CStr(Math.Round(classbreaks(i - 1), 2)) & " - " & CStr(Math.Round(classbreaks(i), 2))
            ' Each class gets its own clone of the template, so disposing or recoloring one pen
            ' does not touch another. FromArgb receives the Double columns converted to Integer
            ' and throws if any value falls outside 0..255.
            ColorTable.ColorTablePens(i) = CType(shitpen.Clone, Pen)
            ColorTable.ColorTablePens(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
            ColorTable.ColorTableBrushes(i) = CType(shitpenbrush.Clone, SolidBrush)
            ColorTable.ColorTableBrushes(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
        Next i
        ' Only the templates are released here; the clones stored in the table stay usable by the
        ' caller.
        shitpen.Dispose()
        shitpenbrush.Dispose()

        Return ColorTable
    End Function
    ''' <summary>
    ''' Two-point ramp over Integer breaks. Colors step evenly from the start color to the end
    ''' color. Classes after the first begin one above the previous edge, so the integer ranges do
    ''' not overlap.
    ''' </summary>
    Public Function MakeColorRamp(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Integer) As ColorTableInfo
        ' This function can be used to create a color table
        Dim ColorTable As ColorTableInfo
        Dim NumClasses As Integer = classbreaks.GetUpperBound(0)
        ColorTable.ColorTableNumVals = NumClasses
        ReDim ColorTable.ColorTableDoubleNums(NumClasses, 5)
        ReDim ColorTable.ColorTableLabels(NumClasses)
        ReDim ColorTable.ColorTableBrushes(NumClasses)
        ReDim ColorTable.ColorTablePens(NumClasses)
        Dim RedSpacingMid As Double
        Dim RedSpacingStart As Double
        Dim RedVal As Double
        Dim RedColors(NumClasses) As Double
        Dim GeeSpacingMid As Double
        Dim GeeSpacingStart As Double
        Dim GeeVal As Double
        Dim GeeColors(NumClasses) As Double
        Dim BlueSpacingMid As Double
        Dim BlueSpacingStart As Double
        Dim BlueVal As Double
        Dim BlueColors(NumClasses) As Double
        RedVal = RedStart
        GeeVal = GreenStart
        BlueVal = BlueStart

        ' The difference is spread over NumClasses - 1 gaps: with 3 classes and red going 0 to
        ' 200, the step is 100, giving 0, 100 and 200. With a single class the divisor is zero,
        ' but the loop below runs zero times and class 1 keeps the start color.
        RedSpacingMid = (RedEnd - RedStart) / (NumClasses - 1)
        GeeSpacingMid = (GreenEnd - GreenStart) / (NumClasses - 1)
        BlueSpacingMid = (BlueEnd - BlueStart) / (NumClasses - 1)

        Dim shitpen As Pen
        shitpen = New Pen(Color.Black)
        Dim shitpenbrush As SolidBrush
        shitpenbrush = New SolidBrush(Color.Black)
        RedColors(1) = RedStart
        GeeColors(1) = GreenStart
        BlueColors(1) = BlueStart
        ' Each pass writes slot i + 1, so classes 2 through NumClasses are filled and the last one
        ' reaches the end color.
        For i = 1 To NumClasses - 1
            RedVal = RedVal + RedSpacingMid
            GeeVal = GeeVal + GeeSpacingMid
            BlueVal = BlueVal + BlueSpacingMid
            RedColors(i + 1) = RedVal
            GeeColors(i + 1) = GeeVal
            BlueColors(i + 1) = BlueVal
        Next i

        For i = 1 To NumClasses
            ' Only the first class keeps its lower edge as given. Breaks {0, 10, 20, 30} produce
            ' the ranges 0-10, 11-20 and 21-30.
            If i = 1 Then
                ColorTable.ColorTableDoubleNums(i, 1) = classbreaks(i - 1)
            Else
                ColorTable.ColorTableDoubleNums(i, 1) = classbreaks(i - 1) + 1
            End If
            ColorTable.ColorTableDoubleNums(i, 2) = classbreaks(i)
            ColorTable.ColorTableDoubleNums(i, 3) = CInt(RedColors(i))
            ColorTable.ColorTableDoubleNums(i, 4) = CInt(GeeColors(i))
            ColorTable.ColorTableDoubleNums(i, 5) = CInt(BlueColors(i))
            ' The label takes the lower bound from the shifted column 1 value, not from the raw
            ' edge. Rounding the integer upper edge leaves it unchanged.
            ColorTable.ColorTableLabels(i) = CStr(CInt(ColorTable.ColorTableDoubleNums(i, 1))) & " - " & CStr(Math.Round(classbreaks(i), 2))
            ColorTable.ColorTablePens(i) = CType(shitpen.Clone, Pen)
            ColorTable.ColorTablePens(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
            ColorTable.ColorTableBrushes(i) = CType(shitpenbrush.Clone, SolidBrush)
            ColorTable.ColorTableBrushes(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
        Next i
        shitpen.Dispose()
        shitpenbrush.Dispose()

        Return ColorTable
    End Function
    ''' <summary>
    ''' Unique-value table with a two-point ramp. Elements 1..NumClasses of classbreaks are the
    ''' values themselves, and element 0 is counted in the upper bound but never read: {0, 3, 7, 9}
    ''' gives three classes labelled 3, 7 and 9.
    ''' </summary>
    Public Function MakeUniqueValuesColorRamp(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Integer) As ColorTableInfo
        ' This function can be used to create a color table
        Dim ColorTable As ColorTableInfo
        Dim NumClasses As Integer = classbreaks.GetUpperBound(0)
        ColorTable.ColorTableNumVals = NumClasses
        ReDim ColorTable.ColorTableDoubleNums(NumClasses, 5)
        ReDim ColorTable.ColorTableLabels(NumClasses)
        ReDim ColorTable.ColorTableBrushes(NumClasses)
        ReDim ColorTable.ColorTablePens(NumClasses)
        Dim RedSpacingMid As Double
        Dim RedSpacingStart As Double
        Dim RedVal As Double
        Dim RedColors(NumClasses) As Double
        Dim GeeSpacingMid As Double
        Dim GeeSpacingStart As Double
        Dim GeeVal As Double
        Dim GeeColors(NumClasses) As Double
        Dim BlueSpacingMid As Double
        Dim BlueSpacingStart As Double
        Dim BlueVal As Double
        Dim BlueColors(NumClasses) As Double
        RedVal = RedStart
        GeeVal = GreenStart
        BlueVal = BlueStart

        ' This is the same even spacing as the range ramp, so the first value gets the start color
        ' and the last value gets the end color.
        RedSpacingMid = (RedEnd - RedStart) / (NumClasses - 1)
        GeeSpacingMid = (GreenEnd - GreenStart) / (NumClasses - 1)
        BlueSpacingMid = (BlueEnd - BlueStart) / (NumClasses - 1)

        Dim shitpen As Pen
        shitpen = New Pen(Color.Black)
        Dim shitpenbrush As SolidBrush
        shitpenbrush = New SolidBrush(Color.Black)
        RedColors(1) = RedStart
        GeeColors(1) = GreenStart
        BlueColors(1) = BlueStart
        For i = 1 To NumClasses - 1
            RedVal = RedVal + RedSpacingMid
            GeeVal = GeeVal + GeeSpacingMid
            BlueVal = BlueVal + BlueSpacingMid
            RedColors(i + 1) = RedVal
            GeeColors(i + 1) = GeeVal
            BlueColors(i + 1) = BlueVal
        Next i

        For i = 1 To NumClasses
            ' Both bounds hold the same value, so each row matches exactly one value rather than a
            ' range.
            ColorTable.ColorTableDoubleNums(i, 1) = classbreaks(i)
            ColorTable.ColorTableDoubleNums(i, 2) = classbreaks(i)
            ColorTable.ColorTableDoubleNums(i, 3) = CInt(RedColors(i))
            ColorTable.ColorTableDoubleNums(i, 4) = CInt(GeeColors(i))
            ColorTable.ColorTableDoubleNums(i, 5) = CInt(BlueColors(i))
            ' The label is just the integer value, with no range text.
            ColorTable.ColorTableLabels(i) = CStr(CInt(ColorTable.ColorTableDoubleNums(i, 1)))
            ColorTable.ColorTablePens(i) = CType(shitpen.Clone, Pen)
            ColorTable.ColorTablePens(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
            ColorTable.ColorTableBrushes(i) = CType(shitpenbrush.Clone, SolidBrush)
            ColorTable.ColorTableBrushes(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
        Next i
        shitpen.Dispose()
        shitpenbrush.Dispose()

        Return ColorTable
    End Function
    ''' <summary>
    ''' Three-point ramp over Integer breaks. The interpolation and rounding match the Double
    ''' overload, while labels use the non-overlapping integer ranges of the two-point Integer
    ''' overload. The two random palettes are produced by separate functions.
    ''' </summary>
    Public Function MakeColorRamp(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedMid As Integer, ByVal GreenMid As Integer, ByVal BlueMid As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Integer) As ColorTableInfo
        ' This function can be used to create a color table
        Dim ColorTable As ColorTableInfo
        Dim NumClasses As Integer = classbreaks.GetUpperBound(0)
        ColorTable.ColorTableNumVals = NumClasses
        ReDim ColorTable.ColorTableDoubleNums(NumClasses, 5)
        ReDim ColorTable.ColorTableLabels(NumClasses)
        ReDim ColorTable.ColorTableBrushes(NumClasses)
        ReDim ColorTable.ColorTablePens(NumClasses)
        Dim RedSpacingMid As Double
        Dim RedSpacingStart As Double
        Dim RedVal As Double
        Dim RedColors(NumClasses) As Double
        Dim GeeSpacingMid As Double
        Dim GeeSpacingStart As Double
        Dim GeeVal As Double
        Dim GeeColors(NumClasses) As Double
        Dim BlueSpacingMid As Double
        Dim BlueSpacingStart As Double
        Dim BlueVal As Double
        Dim BlueColors(NumClasses) As Double
        RedVal = RedStart
        GeeVal = GreenStart
        BlueVal = BlueStart
        Dim shitpen As Pen
        shitpen = New Pen(Color.Black)
        Dim shitpenbrush As SolidBrush
        shitpenbrush = New SolidBrush(Color.Black)
        RedColors(1) = RedStart
        GeeColors(1) = GreenStart
        BlueColors(1) = BlueStart
        ' The rounding is half to even, as in the Double overload: 5 classes put the midpoint at
        ' class 2 and 7 classes put it at class 4.
        Dim MidClass As Integer = NumClasses / 2
        RedSpacingMid = (RedEnd - RedMid) / (NumClasses - MidClass)
        GeeSpacingMid = (GreenEnd - GreenMid) / (NumClasses - MidClass)
        BlueSpacingMid = (BlueEnd - BlueMid) / (NumClasses - MidClass)
        RedSpacingStart = (RedMid - RedStart) / (MidClass - 1)
        GeeSpacingStart = (GreenMid - GreenStart) / (MidClass - 1)
        BlueSpacingStart = (BlueMid - BlueStart) / (MidClass - 1)
        If RedStart = 200 And GreenStart = 200 And BlueStart = 200 And RedMid = 200 And GreenMid = 200 And BlueMid = 200 And RedEnd = 200 And GreenEnd = 200 And BlueEnd = 200 Then
            ' The all-200 sentinel passes the three channel arrays and the class count to
            ' GetRandomColorSet, and only its results are used for the colors.
            GetRandomColorSet(RedColors, GeeColors, BlueColors, NumClasses)
        ElseIf RedStart = 255 And GreenStart = 255 And BlueStart = 255 And RedMid = 255 And GreenMid = 255 And BlueMid = 255 And RedEnd = 255 And GreenEnd = 255 And BlueEnd = 255 Then
            ' GetRandomBrightColorSet takes the arrays ByRef and reallocates them. The start
            ' values written just above are discarded, and new arrays of the same length come back
            ' filled for classes 1..NumClasses.
            GetRandomBrightColorSet(RedColors, GeeColors, BlueColors, NumClasses)
        Else
            RedColors(1) = RedStart
            GeeColors(1) = GreenStart
            BlueColors(1) = BlueStart
            ' With MidClass below 2, this loop does not run, and the zero divisor in the start
            ' step is never used.
            For i = 1 To MidClass - 1
                RedVal = RedVal + RedSpacingStart
                GeeVal = GeeVal + GeeSpacingStart
                BlueVal = BlueVal + BlueSpacingStart
                RedColors(i + 1) = RedVal
                GeeColors(i + 1) = GeeVal
                BlueColors(i + 1) = BlueVal
            Next i
            ' Pinning the midpoint after the loop keeps the middle color exact whatever floating
            ' error the steps built up.
            RedColors(MidClass) = RedMid
            GeeColors(MidClass) = GreenMid
            BlueColors(MidClass) = BlueMid
            RedVal = RedMid
            GeeVal = GreenMid
            BlueVal = BlueMid
            ' The second segment writes classes MidClass + 1 through NumClasses from the exact
            ' middle color.
            For i = MidClass To NumClasses - 1
                RedVal = RedVal + RedSpacingMid
                GeeVal = GeeVal + GeeSpacingMid
                BlueVal = BlueVal + BlueSpacingMid
                RedColors(i + 1) = RedVal
                GeeColors(i + 1) = GeeVal
                BlueColors(i + 1) = BlueVal
            Next i
        End If

        For i = 1 To NumClasses
            If i = 1 Then
                ColorTable.ColorTableDoubleNums(i, 1) = classbreaks(i - 1)
            Else
                ' The +1 shift keeps integer ranges from sharing an edge, as in the two-point
                ' Integer overload.
                ColorTable.ColorTableDoubleNums(i, 1) = classbreaks(i - 1) + 1
            End If
            ColorTable.ColorTableDoubleNums(i, 2) = classbreaks(i)
            ColorTable.ColorTableDoubleNums(i, 3) = CInt(RedColors(i))
            ColorTable.ColorTableDoubleNums(i, 4) = CInt(GeeColors(i))
            ColorTable.ColorTableDoubleNums(i, 5) = CInt(BlueColors(i))
            ' The label joins the shifted lower bound and the upper edge, for example "11 - 20".
            ColorTable.ColorTableLabels(i) = CStr(CInt(ColorTable.ColorTableDoubleNums(i, 1))) & " - " & CStr(Math.Round(classbreaks(i), 2))
            ColorTable.ColorTablePens(i) = CType(shitpen.Clone, Pen)
            ColorTable.ColorTablePens(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
            ColorTable.ColorTableBrushes(i) = CType(shitpenbrush.Clone, SolidBrush)
            ColorTable.ColorTableBrushes(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
        Next i
        shitpen.Dispose()
        shitpenbrush.Dispose()

        Return ColorTable
    End Function
    ''' <summary>
    ''' Unique-value table with a three-point ramp. Colors run from the start color through the
    ''' middle color to the end color across the listed values in array order, and either random
    ''' sentinel replaces them.
    ''' </summary>
    Public Function MakeUniqueValuesColorRamp(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedMid As Integer, ByVal GreenMid As Integer, ByVal BlueMid As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Integer) As ColorTableInfo
        ' This function can be used to create a color table
        Dim ColorTable As ColorTableInfo
        Dim NumClasses As Integer = classbreaks.GetUpperBound(0)
        ColorTable.ColorTableNumVals = NumClasses
        ReDim ColorTable.ColorTableDoubleNums(NumClasses, 5)
        ReDim ColorTable.ColorTableLabels(NumClasses)
        ReDim ColorTable.ColorTableBrushes(NumClasses)
        ReDim ColorTable.ColorTablePens(NumClasses)
        Dim RedSpacingMid As Double
        Dim RedSpacingStart As Double
        Dim RedVal As Double
        Dim RedColors(NumClasses) As Double
        Dim GeeSpacingMid As Double
        Dim GeeSpacingStart As Double
        Dim GeeVal As Double
        Dim GeeColors(NumClasses) As Double
        Dim BlueSpacingMid As Double
        Dim BlueSpacingStart As Double
        Dim BlueVal As Double
        Dim BlueColors(NumClasses) As Double
        RedVal = RedStart
        GeeVal = GreenStart
        BlueVal = BlueStart
        Dim shitpen As Pen
        shitpen = New Pen(Color.Black)
        Dim shitpenbrush As SolidBrush
        shitpenbrush = New SolidBrush(Color.Black)
        RedColors(1) = RedStart
        GeeColors(1) = GreenStart
        BlueColors(1) = BlueStart
        ' With 4 values the midpoint is value 2; with 5 values it is also 2, because 2.5 rounds to
        ' even.
        Dim MidClass As Integer = NumClasses / 2
        RedSpacingMid = (RedEnd - RedMid) / (NumClasses - MidClass)
        GeeSpacingMid = (GreenEnd - GreenMid) / (NumClasses - MidClass)
        BlueSpacingMid = (BlueEnd - BlueMid) / (NumClasses - MidClass)
        RedSpacingStart = (RedMid - RedStart) / (MidClass - 1)
        GeeSpacingStart = (GreenMid - GreenStart) / (MidClass - 1)
        BlueSpacingStart = (BlueMid - BlueStart) / (MidClass - 1)
        If RedStart = 200 And GreenStart = 200 And BlueStart = 200 And RedMid = 200 And GreenMid = 200 And BlueMid = 200 And RedEnd = 200 And GreenEnd = 200 And BlueEnd = 200 Then
            ' The all-200 sentinel uses GetRandomColorSet for the colors, as in the range version.
            GetRandomColorSet(RedColors, GeeColors, BlueColors, NumClasses)
        ElseIf RedStart = 255 And GreenStart = 255 And BlueStart = 255 And RedMid = 255 And GreenMid = 255 And BlueMid = 255 And RedEnd = 255 And GreenEnd = 255 And BlueEnd = 255 Then
            ' The arrays are replaced through ByRef, so nothing set before this call survives.
            GetRandomBrightColorSet(RedColors, GeeColors, BlueColors, NumClasses)
        Else
            RedColors(1) = RedStart
            GeeColors(1) = GreenStart
            BlueColors(1) = BlueStart
            ' The first segment fills values 2..MidClass from the start color.
            For i = 1 To MidClass - 1
                RedVal = RedVal + RedSpacingStart
                GeeVal = GeeVal + GeeSpacingStart
                BlueVal = BlueVal + BlueSpacingStart
                RedColors(i + 1) = RedVal
                GeeColors(i + 1) = GeeVal
                BlueColors(i + 1) = BlueVal
            Next i
            RedColors(MidClass) = RedMid
            GeeColors(MidClass) = GreenMid
            BlueColors(MidClass) = BlueMid
            RedVal = RedMid
            GeeVal = GreenMid
            BlueVal = BlueMid
            ' The second segment ends on the end color at the last listed value.
            For i = MidClass To NumClasses - 1
                RedVal = RedVal + RedSpacingMid
                GeeVal = GeeVal + GeeSpacingMid
                BlueVal = BlueVal + BlueSpacingMid
                RedColors(i + 1) = RedVal
                GeeColors(i + 1) = GeeVal
                BlueColors(i + 1) = BlueVal
            Next i
        End If

        For i = 1 To NumClasses
            ' Element 0 of classbreaks is skipped; row i holds the value at index i in both bound
            ' columns.
            ColorTable.ColorTableDoubleNums(i, 1) = classbreaks(i)
            ColorTable.ColorTableDoubleNums(i, 2) = classbreaks(i)
            ColorTable.ColorTableDoubleNums(i, 3) = CInt(RedColors(i))
            ColorTable.ColorTableDoubleNums(i, 4) = CInt(GeeColors(i))
            ColorTable.ColorTableDoubleNums(i, 5) = CInt(BlueColors(i))
            ' The label is the value alone, converted through CInt from the stored Double.
            ColorTable.ColorTableLabels(i) = CStr(CInt(ColorTable.ColorTableDoubleNums(i, 1)))
            ColorTable.ColorTablePens(i) = CType(shitpen.Clone, Pen)
            ColorTable.ColorTablePens(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
            ColorTable.ColorTableBrushes(i) = CType(shitpenbrush.Clone, SolidBrush)
            ColorTable.ColorTableBrushes(i).Color = Color.FromArgb(ColorTable.ColorTableDoubleNums(i, 3), ColorTable.ColorTableDoubleNums(i, 4), ColorTable.ColorTableDoubleNums(i, 5))
        Next i
        shitpen.Dispose()
        shitpenbrush.Dispose()

        Return ColorTable
    End Function
    ''' <summary>
    ''' Random bright palette returned through its ByRef parameters; the function value itself
    ''' carries nothing. The arrays are reallocated with length NumClasses + 1, which discards
    ''' whatever the caller passed and leaves slot 0 at zero. A new Random is created on every call.
    ''' </summary>
    Function GetRandomBrightColorSet(ByRef reds() As Double, ByRef greens() As Double, ByRef blues() As Double, ByVal NumClasses As Integer)

        Dim RandomNumberVariable As System.Random = New Random()
        ' ReDim without Preserve allocates fresh zeroed arrays and points the caller's variables
        ' at them.
        ReDim reds(NumClasses)
        ReDim greens(NumClasses)
        ReDim blues(NumClasses)

        Dim whichcolor As Integer
        For i = 1 To NumClasses
            ' The upper limit is exclusive, so 1..9 are drawn with equal chance, and each value
            ' has its own branch below.
            whichcolor = RandomNumberVariable.Next(1, 10)
            If whichcolor = 1 Then
                'orange
                reds(i) = RandomNumberVariable.Next(200, 255)
                ' Green spans the full 0..254 range in this family, so its hue varies more than in
                ' the others.
                greens(i) = RandomNumberVariable.Next(0, 255)
                blues(i) = RandomNumberVariable.Next(100, 200)
            ElseIf whichcolor = 2 Then
                'pale yellow
                reds(i) = RandomNumberVariable.Next(200, 255)
                greens(i) = RandomNumberVariable.Next(200, 255)
                blues(i) = RandomNumberVariable.Next(100, 200)
            ElseIf whichcolor = 3 Then
                'pale green
                reds(i) = RandomNumberVariable.Next(100, 200)
                greens(i) = RandomNumberVariable.Next(200, 255)
                blues(i) = RandomNumberVariable.Next(0, 255)
            ElseIf whichcolor = 4 Then
                'pale aqua
                reds(i) = RandomNumberVariable.Next(100, 200)
                greens(i) = RandomNumberVariable.Next(200, 255)
                blues(i) = RandomNumberVariable.Next(200, 255)
            ElseIf whichcolor = 5 Then
                'pale blue
                reds(i) = RandomNumberVariable.Next(0, 255)
                greens(i) = RandomNumberVariable.Next(100, 200)
                blues(i) = RandomNumberVariable.Next(200, 255)
            ElseIf whichcolor = 6 Then
                'pale purple
                reds(i) = RandomNumberVariable.Next(200, 255)
                greens(i) = RandomNumberVariable.Next(100, 200)
                blues(i) = RandomNumberVariable.Next(200, 255)
            ElseIf whichcolor = 7 Then
                'red
                reds(i) = RandomNumberVariable.Next(200, 255)
                ' Holding green below 100 keeps this family clearly red, with blue limited to a
                ' middle band.
                greens(i) = RandomNumberVariable.Next(0, 100)
                blues(i) = RandomNumberVariable.Next(100, 200)
            ElseIf whichcolor = 8 Then
                'green
                reds(i) = RandomNumberVariable.Next(100, 200)
                greens(i) = RandomNumberVariable.Next(200, 255)
                blues(i) = RandomNumberVariable.Next(0, 100)
            ElseIf whichcolor = 9 Then
                'blue
                reds(i) = RandomNumberVariable.Next(0, 100)
                greens(i) = RandomNumberVariable.Next(100, 200)
                blues(i) = RandomNumberVariable.Next(200, 255)
            End If
        Next i
    End Function

End Module
