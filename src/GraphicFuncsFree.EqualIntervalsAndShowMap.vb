Option Explicit On
Imports System.Math
Imports gisfunctions
Imports gisfunctions.gisTypes

Partial Module GraphicFuncsFree
    ''' <summary>
    ''' Sorts the caller's array in place, because the array reference is passed ByVal and
    ''' Array.Sort reorders it. Returns NumClasses + 1 limits: index 0 is the minimum, index
    ''' NumClasses the maximum, and the ones between come from sorted positions. An empty array
    ''' fails at the first read below.
    ''' </summary>
    Public Function CalculatePercentiles(ByVal ValuesArray() As Single, ByVal NumClasses As Integer) As Double()
        ' This function extracts percentile values from a one-dimensional array of single-precision real values. 
        ' The function makes no assumptions about the distribution of the variable that is contained in ValuesArray.
        ' The function returns an array of class limits. 
        ' This is to be consistent with the output of the CalculateEqualIntervals function.
        ' A major concern in this algorithm is  a lingering bias to produce frequencies in the highest class 
        ' that are disproportionately larger in size.
        ' Get the lower and upper bounds of the input array. Get the highest array index value
        Dim ArrayUpper As Integer = ValuesArray.GetUpperBound(0)
        'Sort the array
        Array.Sort(ValuesArray)
        ' Declare local variables
        Dim irow, icol As Integer
        Dim ClassLimits() As Double
        Dim TempClassLimits() As Double
        Dim IsClassLimit() As Boolean
        Dim Remainder As Integer, Quotient As Integer
        Dim NumTiedValues As Integer, TiedValues() As Integer
        Dim TiedValIndices() As Integer
        Dim TempIndex() As Integer
        Dim TotalNumTiedValues As Integer
        Dim AdjustedQuotient As Integer, RunningSum As Integer
        Dim NewIndex() As Integer
        Dim ValDownArray() As Integer, ValUpArray() As Integer
        Dim TiedBlockStarts() As Integer
        Dim AdjustmentFactor() As Double
        Dim LowerVal As Double, UpperVal As Double
        Dim ipercent As Double

        LowerVal = ValuesArray(0)
        UpperVal = ValuesArray(ValuesArray.GetUpperBound(0))

        IsClassLimit = New Boolean(NumClasses) {}
        ClassLimits = New Double(NumClasses) {}
        TempClassLimits = New Double(NumClasses) {}
        TempIndex = New Integer(NumClasses) {}
        NewIndex = New Integer(NumClasses) {}
        ValDownArray = New Integer(NumClasses) {}
        ValUpArray = New Integer(NumClasses) {}
        AdjustmentFactor = New Double(NumClasses) {}

        ' Integer assignment rounds the Double quotient half to even. For example, 11 values in 3
        ' classes gives 3.67 → 4, and 10 values gives 3.33 → 3. With at most half as many values
        ' as classes the quotient is 0, so the index below is held within 0..ArrayUpper. NumClasses of 0
        ' gives an infinite quotient that cannot convert to Integer.
        Quotient = (ValuesArray.GetUpperBound(0) + 1) / NumClasses
        ClassLimits(0) = LowerVal
        ClassLimits(NumClasses) = UpperVal
        TempIndex(0) = 0
        TempIndex(NumClasses) = ArrayUpper
        ' Calculate the tentative indices of eache class limit
        For icol = 1 To NumClasses - 1
            ' Tentative limits sit at the last index of each block of Quotient values; for
            ' example, 100 values in 4 classes gives indices 24, 49 and 74. These positions are
            ' replaced later through NewIndex.
            TempIndex(icol) = Math.Min(Math.Max(Quotient * icol - 1, 0), ArrayUpper)
            ClassLimits(icol) = ValuesArray(TempIndex(icol))
        Next
        NumTiedValues = 0
        TotalNumTiedValues = 0
        TempClassLimits(0) = ClassLimits(0)
        ' Find any repeated class limits
        For icol = 0 To NumClasses - 1
            ' Neighbouring limits are compared for exact equality. IsClassLimit(k) becomes True
            ' when limit k repeats limit k-1, so True marks a repeat and IsClassLimit(0) stays
            ' False.
            If ClassLimits(icol) <> ClassLimits(icol + 1) Then
                NumTiedValues = NumTiedValues + 1
            Else
                IsClassLimit(icol + 1) = True
                TotalNumTiedValues = TotalNumTiedValues + 1
            End If
        Next icol
        ReDim TiedValues(1)
        ReDim TiedValIndices(1)
        Dim TiedBlockCount As Integer = 1
        ' Find pairs  of indices that mark the start and end index of a block of repeated class limit values.
        For icol = 1 To NumClasses - 1
            If Not IsClassLimit(icol) Then
                ' Comparing an Integer with Nothing compares it with 0, and icol starts at 1, so 0
                ' means the slot has no start yet. Each slot i records the first position of a run
                ' of non-repeated limits, and TiedValues records the run length. Example: with 5
                ' classes and a repeat only at position 2, slot 1 is start 1, length 1, and slot 2
                ' is start 3, length 2.
                If TiedValIndices(TiedBlockCount) = Nothing Then TiedValIndices(TiedBlockCount) = icol
                If TiedValIndices(TiedBlockCount) <> Nothing Then TiedValues(TiedBlockCount) += 1
            Else
                If TiedValIndices(TiedBlockCount) <> Nothing Then
                    ' A new slot opens only on the first repeat after a run, so consecutive
                    ' repeats share one slot, and slot 0 is never used.
                    TiedBlockCount = TiedBlockCount + 1
                    ReDim Preserve TiedValues(TiedBlockCount)
                    ReDim Preserve TiedValIndices(TiedBlockCount)
                End If
            End If
        Next
        ' The extra last entry is a sentinel holding NumClasses + 1, so the fill loop below stops
        ' before the next block start.
        ReDim Preserve TiedBlockStarts(TiedBlockCount + 1)
        Dim TiedBlockNum As Integer = 0
        ' A block start is a position whose limit repeats while the one before does not. Entries
        ' are filled from 1 upward.
        For irow = 1 To NumClasses
            ' Store the first index value of a repeated class limit value.
            If Not IsClassLimit(irow - 1) And IsClassLimit(irow) Then
                TiedBlockNum += 1
                TiedBlockStarts(TiedBlockNum) = irow
            End If
        Next irow
        TiedBlockStarts(TiedBlockCount + 1) = NumClasses + 1

        For icol = 1 To NumClasses - 1
            ipercent = ClassLimits(icol)
            If IsClassLimit(icol) And Not IsClassLimit(icol + 1) Then
                For fcol = 0 To ArrayUpper
                    If ValuesArray(fcol) > ipercent Then
                        ValUpArray(icol) = fcol - 1
                        TempIndex(icol) = fcol - 1
                        Exit For
                    End If
                Next
            End If
            If Not IsClassLimit(icol - 1) And IsClassLimit(icol) Then
                For fcol = ArrayUpper To 0 Step -1
                    If ValuesArray(fcol) < ipercent Then
                        ValDownArray(icol) = fcol
                        Exit For
                    End If
                Next
            End If
        Next icol

        RunningSum = 0
        For i = 1 To TiedValues.GetUpperBound(0)
            ' Adds the index span covered by each run of non-repeated limits, measured from just
            ' after the limit before the run to the limit at its end.
            If TiedValIndices(i) <> 0 Then RunningSum += TempIndex(TiedValIndices(i) + TiedValues(i)) - (TempIndex(TiedValIndices(i) - 1) + 1)
        Next
        ' The summed span is shared evenly over the classes not counted as blocks, and Math.Round
        ' rounds half to even. If TiedBlockCount equals NumClasses the divisor is 0, and the
        ' conversion to Integer throws.
        AdjustedQuotient = Math.Round(RunningSum / (NumClasses - TiedBlockCount))

        For i = 1 To TiedBlockStarts.GetUpperBound(0) - 1
            If (TiedBlockNum > 0 And i > TiedBlockNum) Or TiedValIndices(i) = 0 Then Exit For
            NewIndex(TiedBlockStarts(i)) = ValDownArray(TiedBlockStarts(i))
            Dim FirstIndex As Integer = TiedBlockStarts(i) + 1
            Dim LastIndex As Integer = TiedBlockStarts(i + 1) - 1
            If TiedBlockStarts(i + 1) = 0 Then LastIndex = NumClasses
            For j = TiedBlockStarts(i) + 1 To LastIndex
                ' Limits after a block start are placed at equal steps of AdjustedQuotient,
                ' counted from the tentative index of the limit just before slot i's run.
                NewIndex(j) = TempIndex(TiedValIndices(i) - 1) + AdjustedQuotient * (j - FirstIndex + 1)
            Next
        Next
        ' With no repeated limits the tentative indices already hold equal counts, and they stand.
        If TiedBlockNum = 0 Then NewIndex = TempIndex
        ' Only positions 1 to NumClasses - 1 are read back, so the outer limits stay the minimum
        ' and maximum set at the start.
        NewIndex(NumClasses) = ValuesArray.GetUpperBound(0)
        For icol = 1 To NumClasses - 1
            ' A NewIndex entry that no loop assigned keeps 0 and yields the minimum value.
            ClassLimits(icol) = ValuesArray(NewIndex(icol))
        Next
        Return ClassLimits
    End Function
    ''' <summary>
    ''' Same steps as the Single overload, and it also sorts the caller's array in place. The two
    ''' are laid out line for line alike.
    ''' </summary>
    Public Function CalculatePercentiles(ByVal ValuesArray() As Double, ByVal NumClasses As Integer) As Double()
        ' This function extracts percentile values from a one-dimensional array of double-precision real values. 
        ' The function makes no assumptions about the distribution of the variable that is contained in ValuesArray.
        ' The function returns an array of class limits. 
        ' This is to be consistent with the output of the CalculateEqualIntervals function.
        ' A major concern in this algorithm is  a lingering bias to produce frequencies in the highest class 
        ' that are disproportionately larger in size.
        ' Get the lower and upper bounds of the input array. Get the highest array index value
        Dim ArrayUpper As Integer = ValuesArray.GetUpperBound(0)
        'Sort the array
        Array.Sort(ValuesArray)
        ' Declare local variables
        Dim irow, icol As Integer
        Dim ClassLimits() As Double
        Dim TempClassLimits() As Double
        Dim IsClassLimit() As Boolean
        Dim Remainder As Integer, Quotient As Integer
        Dim NumTiedValues As Integer, TiedValues() As Integer
        Dim TiedValIndices() As Integer
        Dim TempIndex() As Integer
        Dim TotalNumTiedValues As Integer
        Dim AdjustedQuotient As Integer, RunningSum As Integer
        Dim NewIndex() As Integer
        Dim ValDownArray() As Integer, ValUpArray() As Integer
        Dim TiedBlockStarts() As Integer
        Dim AdjustmentFactor() As Double
        Dim LowerVal As Double, UpperVal As Double
        Dim ipercent As Double

        LowerVal = ValuesArray(0)
        UpperVal = ValuesArray(ValuesArray.GetUpperBound(0))

        IsClassLimit = New Boolean(NumClasses) {}
        ClassLimits = New Double(NumClasses) {}
        TempClassLimits = New Double(NumClasses) {}
        TempIndex = New Integer(NumClasses) {}
        NewIndex = New Integer(NumClasses) {}
        ValDownArray = New Integer(NumClasses) {}
        ValUpArray = New Integer(NumClasses) {}
        AdjustmentFactor = New Double(NumClasses) {}

        Quotient = (ValuesArray.GetUpperBound(0) + 1) / NumClasses
        ClassLimits(0) = LowerVal
        ClassLimits(NumClasses) = UpperVal
        TempIndex(0) = 0
        TempIndex(NumClasses) = ArrayUpper
        ' Calculate the tentative indices of eache class limit
        For icol = 1 To NumClasses - 1
            TempIndex(icol) = Math.Min(Math.Max(Quotient * icol - 1, 0), ArrayUpper)
            ClassLimits(icol) = ValuesArray(TempIndex(icol))
        Next
        NumTiedValues = 0
        TotalNumTiedValues = 0
        TempClassLimits(0) = ClassLimits(0)
        ' Find any repeated class limits
        For icol = 0 To NumClasses - 1
            If ClassLimits(icol) <> ClassLimits(icol + 1) Then
                NumTiedValues = NumTiedValues + 1
            Else
                IsClassLimit(icol + 1) = True
                TotalNumTiedValues = TotalNumTiedValues + 1
            End If
        Next icol
        ReDim TiedValues(1)
        ReDim TiedValIndices(1)
        Dim TiedBlockCount As Integer = 1
        ' Find pairs  of indices that mark the start and end index of a block of repeated class limit values.
        For icol = 1 To NumClasses - 1
            If Not IsClassLimit(icol) Then
                If TiedValIndices(TiedBlockCount) = Nothing Then TiedValIndices(TiedBlockCount) = icol
                If TiedValIndices(TiedBlockCount) <> Nothing Then TiedValues(TiedBlockCount) += 1
            Else
                If TiedValIndices(TiedBlockCount) <> Nothing Then
                    TiedBlockCount = TiedBlockCount + 1
                    ReDim Preserve TiedValues(TiedBlockCount)
                    ReDim Preserve TiedValIndices(TiedBlockCount)
                End If
            End If
        Next
        ReDim Preserve TiedBlockStarts(TiedBlockCount + 1)
        Dim TiedBlockNum As Integer = 0
        For irow = 1 To NumClasses
            ' Store the first index value of a repeated class limit value.
            If Not IsClassLimit(irow - 1) And IsClassLimit(irow) Then
                TiedBlockNum += 1
                TiedBlockStarts(TiedBlockNum) = irow
            End If
        Next irow
        TiedBlockStarts(TiedBlockCount + 1) = NumClasses + 1

        For icol = 1 To NumClasses - 1
            ipercent = ClassLimits(icol)
            If IsClassLimit(icol) And Not IsClassLimit(icol + 1) Then
                For fcol = 0 To ArrayUpper
                    If ValuesArray(fcol) > ipercent Then
                        ValUpArray(icol) = fcol - 1
                        TempIndex(icol) = fcol - 1
                        Exit For
                    End If
                Next
            End If
            If Not IsClassLimit(icol - 1) And IsClassLimit(icol) Then
                For fcol = ArrayUpper To 0 Step -1
                    If ValuesArray(fcol) < ipercent Then
                        ValDownArray(icol) = fcol
                        Exit For
                    End If
                Next
            End If
        Next icol

        RunningSum = 0
        For i = 1 To TiedValues.GetUpperBound(0)
            If TiedValIndices(i) <> 0 Then RunningSum += TempIndex(TiedValIndices(i) + TiedValues(i)) - (TempIndex(TiedValIndices(i) - 1) + 1)
        Next
        AdjustedQuotient = Math.Round(RunningSum / (NumClasses - TiedBlockCount))

        For i = 1 To TiedBlockStarts.GetUpperBound(0) - 1
            If (TiedBlockNum > 0 And i > TiedBlockNum) Or TiedValIndices(i) = 0 Then Exit For
            NewIndex(TiedBlockStarts(i)) = ValDownArray(TiedBlockStarts(i))
            Dim FirstIndex As Integer = TiedBlockStarts(i) + 1
            Dim LastIndex As Integer = TiedBlockStarts(i + 1) - 1
            If TiedBlockStarts(i + 1) = 0 Then LastIndex = NumClasses
            For j = TiedBlockStarts(i) + 1 To LastIndex
                NewIndex(j) = TempIndex(TiedValIndices(i) - 1) + AdjustedQuotient * (j - FirstIndex + 1)
            Next
        Next
        If TiedBlockNum = 0 Then NewIndex = TempIndex
        NewIndex(NumClasses) = ValuesArray.GetUpperBound(0)
        For icol = 1 To NumClasses - 1
            ClassLimits(icol) = ValuesArray(NewIndex(icol))
        Next
        Return ClassLimits
    End Function

    ''' <summary>
    ''' Limits come from repeated addition, so interior values can drift by rounding, while the last
    ''' limit is set to ValueEnd exactly. Example: 0 to 10 in 4 classes gives 0, 2.5, 5, 7.5, 10. A
    ''' reversed range gives descending limits.
    ''' </summary>
    Public Function CalculateEqualIntervals(ByVal ValueStart As Double, ByVal ValueEnd As Double, ByVal NumClasses As Integer) As Double()
        Dim ClassLimits() As Double
        Dim ValueRange As Double = ValueEnd - ValueStart
        Dim icol As Integer
        Dim ClassRange As Double = ValueRange / NumClasses
        Dim TempValue As Double = ValueStart
        ClassLimits = New Double(NumClasses) {}
        For icol = 1 To NumClasses - 1
            TempValue += ClassRange
            ClassLimits(icol) = TempValue
        Next icol
        ClassLimits(0) = ValueStart
        ClassLimits(NumClasses) = ValueEnd
        Return ClassLimits
    End Function
    ''' <summary>
    ''' NumClasses is ByRef and is lowered to the count of integers in the range when that count is
    ''' smaller, so the caller sees the class count actually used.
    ''' </summary>
    Public Function CalculateEqualIntervals(ByVal ValueStart As Int64, ByVal ValueEnd As Int64,
                                       ByRef NumClasses As Integer) As Integer()
        ' Returns an array of integers representing class limits for integer variables.
        Dim ClassLimits() As Integer
        Dim ValueRange As Int64
        Dim icol As Integer

        If ((ValueEnd - ValueStart) + 1) < NumClasses Then NumClasses = ((ValueEnd - ValueStart) + 1)
        ValueRange = (ValueEnd - ValueStart) + 1
        ' Example: 0 to 9 in 4 classes gives a range of 10 and a step of 2.5. Math.Round rounds
        ' half to even, so the limits are 0, 2, 5, 8, 9.
        Dim ClassRange As Double = ValueRange / NumClasses
        Dim TempValue As Double = ValueStart
        ClassLimits = New Integer(NumClasses) {}
        For icol = 1 To NumClasses - 1
            If icol = 1 Then
                ' With one class per integer value the first step is skipped, so the limits stay
                ' on the values themselves. For example, 1 to 3 asked for 5 classes becomes 3
                ' classes with limits 1, 1, 2, 3.
                If NumClasses <> ((ValueEnd - ValueStart) + 1) Then TempValue += ClassRange
            Else
                TempValue += ClassRange
            End If
            ClassLimits(icol) = Math.Round(TempValue)
        Next icol
        ClassLimits(0) = ValueStart
        ClassLimits(NumClasses) = ValueEnd
        Return ClassLimits
    End Function

    ''' <summary>
    ''' Builds a 1-based table, leaving row 0 of every array empty. Class 1 gets the start colour,
    ''' class MidColor the middle colour and class NumClasses the end colour, with straight-line
    ''' steps between them. Colour components must lie in 0 to 255, or Color.FromArgb throws.
    ''' </summary>
    Public Function MakeColorRamp_OLD(ByVal RedStart As Int32, ByVal GreenStart As Int32, ByVal BlueStart As Int32, _
                                    ByVal RedMid As Int32, ByVal GreenMid As Int32, ByVal BlueMid As Int32, _
                                    ByVal RedEnd As Int32, ByVal GreenEnd As Int32, ByVal BlueEnd As Int32, _
                                    ByVal ValueStart As Double, ByVal ValueEnd As Double, ByVal NumClasses As Integer) As ColorTableInfo
        Dim aclrtable As ColorTableInfo
        aclrtable.ColorTableNumVals = NumClasses
        aclrtable.ColorTableDoubleNums = New Double(NumClasses, 5) {}
        aclrtable.ColorTableLabels = New String(NumClasses) {}
        aclrtable.ColorTableBrushes = New SolidBrush(NumClasses) {}
        aclrtable.ColorTablePens = New Pen(NumClasses) {}
        Dim BasePen As Pen
        Dim BaseBrush As SolidBrush
        Dim BlueInc, GreenInc, RedInc As Double
        Dim BlueInc2, GreenInc2, RedInc2 As Double
        Dim rownum, stepnum As Int32
        Dim BlueTmp, GreenTmp, RedTmp As Double
        Dim RedVals(), GreenVals(), BlueVals() As Double
        Dim LowerB() As Double, UpperB() As Double, LowerV As Double
        Dim MidColor As Int32, CInc As Double
        Dim TempVal As Double
        RedVals = New Double(NumClasses) {}
        GreenVals = New Double(NumClasses) {}
        BlueVals = New Double(NumClasses) {}
        LowerB = New Double(NumClasses) {}
        UpperB = New Double(NumClasses) {}
        LowerV = ValueStart
        RedTmp = RedStart
        GreenTmp = GreenStart
        BlueTmp = BlueStart
        TempVal = ValueStart + (ValueEnd - ValueStart) / 2
        CInc = (ValueEnd - ValueStart) / NumClasses
        BasePen = New Pen(Color.Black)
        BaseBrush = New SolidBrush(Color.Black)
        LowerB(1) = ValueStart
        UpperB(NumClasses) = ValueEnd
        RedVals(1) = RedStart
        GreenVals(1) = GreenStart
        BlueVals(1) = BlueStart

        For rownum = 1 To NumClasses - 1
            LowerV = LowerV + CInc
            UpperB(rownum) = LowerV
            ' Adjacent classes share a boundary: the upper bound of class k is the lower bound of
            ' class k+1, and the last upper bound is ValueEnd.
            LowerB(rownum + 1) = UpperB(rownum)
        Next rownum

        ' Math.Round rounds half to even, so 5 classes gives a middle class of 2 and 7 classes
        ' gives 4. Example with 5 classes and red 0, 100, 200: red steps by 100 up to class 2,
        ' then by (200 - 100) / 3 per class, giving 0, 100, 133, 167, 200 after CInt.
        MidColor = Math.Round(NumClasses / 2.0)
        RedInc2 = (RedEnd - RedMid) / (NumClasses - MidColor)
        GreenInc2 = (GreenEnd - GreenMid) / (NumClasses - MidColor)
        BlueInc2 = (BlueEnd - BlueMid) / (NumClasses - MidColor)
        RedInc = (RedMid - RedStart) / (MidColor - 1)
        GreenInc = (GreenMid - GreenStart) / (MidColor - 1)
        BlueInc = (BlueMid - BlueStart) / (MidColor - 1)
        RedVals(1) = RedStart
        GreenVals(1) = GreenStart
        BlueVals(1) = BlueStart
        For rownum = 1 To (MidColor - 1)
            RedTmp = RedTmp + RedInc
            GreenTmp = GreenTmp + GreenInc
            BlueTmp = BlueTmp + BlueInc
            RedVals(rownum + 1) = RedTmp
            GreenVals(rownum + 1) = GreenTmp
            BlueVals(rownum + 1) = BlueTmp
        Next
        ' Sets the middle class exactly, overwriting any rounding drift from the stepping above.
        RedVals(MidColor) = RedMid
        GreenVals(MidColor) = GreenMid
        BlueVals(MidColor) = BlueMid
        RedTmp = RedMid
        GreenTmp = GreenMid
        BlueTmp = BlueMid
        For rownum = MidColor To NumClasses - 1
            RedTmp = RedTmp + RedInc2
            GreenTmp = GreenTmp + GreenInc2
            BlueTmp = BlueTmp + BlueInc2
            RedVals(rownum + 1) = RedTmp
            GreenVals(rownum + 1) = GreenTmp
            BlueVals(rownum + 1) = BlueTmp
        Next
        For stepnum = 1 To NumClasses
            aclrtable.ColorTableDoubleNums(stepnum, 1) = LowerB(stepnum)
            aclrtable.ColorTableDoubleNums(stepnum, 2) = UpperB(stepnum)
            aclrtable.ColorTableDoubleNums(stepnum, 3) = CInt(RedVals(stepnum))
            aclrtable.ColorTableDoubleNums(stepnum, 4) = CInt(GreenVals(stepnum))
            aclrtable.ColorTableDoubleNums(stepnum, 5) = CInt(BlueVals(stepnum))
            ' Labels round the bounds to two decimals, so distinct classes can show the same text.
            aclrtable.ColorTableLabels(stepnum) = CStr(Math.Round(LowerB(stepnum), 2)) & " - " & CStr(Math.Round(UpperB(stepnum), 2))
            ' Clone gives each class its own pen and brush, so setting Color changes only that
            ' class. These GDI+ objects belong to the returned table.
            aclrtable.ColorTablePens(stepnum) = BasePen.Clone
            aclrtable.ColorTablePens(stepnum).Color = System.Drawing.Color.FromArgb(aclrtable.ColorTableDoubleNums(stepnum, 3), aclrtable.ColorTableDoubleNums(stepnum, 4), aclrtable.ColorTableDoubleNums(stepnum, 5))
            aclrtable.ColorTableBrushes(stepnum) = BaseBrush.Clone
            aclrtable.ColorTableBrushes(stepnum).Color = System.Drawing.Color.FromArgb(aclrtable.ColorTableDoubleNums(stepnum, 3), aclrtable.ColorTableDoubleNums(stepnum, 4), aclrtable.ColorTableDoubleNums(stepnum, 5))
        Next stepnum
        BasePen.Dispose()
        BaseBrush.Dispose()
        Return aclrtable
    End Function

    ''' <summary>
    ''' FileMode.Create replaces an existing file. The header names six columns, but each row writes
    ''' five values and a trailing tab, so Files stays empty. Numbers are converted with the current
    ''' culture, so the decimal separator follows the system setting. Closing the writer also closes
    ''' the stream.
    ''' </summary>
    Public Sub WriteColorTable(ByVal afilename As String, ByVal aclrtable As ColorTableInfo)
        Dim ColorTableStream As New System.IO.FileStream(afilename, System.IO.FileMode.Create)
        Dim clrtblwrite As New System.IO.StreamWriter(ColorTableStream), rowstr As String
        rowstr = "From" & vbTab & "To" & vbTab & "Red" & vbTab & "Green" & vbTab & "Blue" & vbTab & "Files"
        clrtblwrite.WriteLine(rowstr)
        For rownum As Integer = 1 To aclrtable.ColorTableNumVals
            rowstr = aclrtable.ColorTableDoubleNums(rownum, 1) & vbTab & aclrtable.ColorTableDoubleNums(rownum, 2) & _
                        vbTab & aclrtable.ColorTableDoubleNums(rownum, 3) & vbTab & aclrtable.ColorTableDoubleNums(rownum, 4) & _
                        vbTab & aclrtable.ColorTableDoubleNums(rownum, 5) & vbTab
            clrtblwrite.WriteLine(rowstr)
        Next
        clrtblwrite.Close()
    End Sub

    ''' <summary>
    ''' When acolortable names no existing file it is read as a class count: "7" gives 7 classes,
    ''' and text that is not a number gives 5. An existing file is passed on as the colour table
    ''' instead.
    ''' </summary>
    Public Sub ShowMap(ByVal imagefilename As String, Optional ByVal acolortable As String = "")
        Dim intmp As New frmSpatialDataViewer, BilData(,) As Byte, SingleData(,) As Single
        Dim BilInfo As New MapIO
        Dim ImageHeader As BilHeader = MapIO.ReadBil_HeaderFile(imagefilename)
        Dim Float16(,) As Int16, LayerData(,) As Int32
        Dim colortabfilename As String
        Dim VectMapSet As VectorMapSet
        Dim i, IUL As Integer
        Dim xmax, ymax, ymin, xmin As Single
        Dim NumClasses As Int32

        If acolortable <> "" Then
            If Not System.IO.File.Exists(acolortable) Then
                Try
                    NumClasses = acolortable
                    NumClasses = NumClasses
                    acolortable = ""
                Catch ex As Exception
                    NumClasses = 5
                    acolortable = ""
                End Try
            End If
        Else
            NumClasses = 5

        End If
        ' Only nbits 8, 16, 32 and 33 are read; any other value reads nothing.
        With ImageHeader
            Select Case .nbits
                Case 8
                    BilInfo.ReadBilImageTo2DArray(imagefilename, BilData)
                Case 16
                    BilInfo.ReadBilImageTo2DArray(imagefilename, Float16)
                Case 32
                    BilInfo.ReadBilImageTo2DArray(imagefilename, LayerData)
                Case 33
                    BilInfo.ReadFloatImageTo2D_FloatArray(imagefilename, SingleData)

            End Select

        End With
        intmp.ImageMapWindowName = "ImageMapWindow"
        If IsNothing(intmp.VectorMaps) Then
            i = 0
        Else
            i = intmp.VectorMaps.GetUpperBound(0)

        End If
        ' Both arrays get i + 1 elements, and TotalNumberOfMaps holds the upper bound i, not the
        ' count.
        ReDim intmp.MapDisplayIndex(i), intmp.MapDisplayDataType(i)
        intmp.TotalNumberOfMaps = intmp.MapDisplayIndex.GetUpperBound(0)
        ' The extent comes from the header: ulxmap and ulymap are the upper-left cell centre, so
        ' the outer cell edges lie half a cell beyond the outer centres, with y decreasing
        ' downward. Example: ulx 30, uly 10, and 100 columns and rows of 0.05 give x from 29.975
        ' to 34.975 and y from 5.025 to 10.025.
        xmin = ImageHeader.ulxmap - ImageHeader.xdim / 2
        ymax = ImageHeader.ulymap + ImageHeader.ydim / 2
        xmax = ImageHeader.ulxmap + ImageHeader.ncols * ImageHeader.xdim - ImageHeader.xdim / 2
        ymin = ImageHeader.ulymap - ImageHeader.nrows * ImageHeader.ydim + ImageHeader.ydim / 2


        If acolortable = "" Then
            LoadImage2("Green To Yellow To Brown", intmp, imagefilename, 1, 1, NumClasses, _
                       xmin, ymax, xmax, ymin)
        Else
            LoadImage2(intmp, imagefilename, 1, acolortable, xmin, ymax, xmax, ymin)
        End If


        ' ShowDialog is modal, so this call returns only after the viewer closes.
        intmp.ShowDialog()
        intmp.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps the upper-left corner, and takes the lower-right corner from GeoXfree and GeoYfree at
    ''' AvailableWidth and AvailableHeight. The zoom factor is multiplied by zoomby, and both axes are
    ''' then recomputed from it.
    ''' </summary>
    Public Sub GetFreeNewDragZoom(ByVal zoomby As Double, ByVal fromForm As frmSpatialDataViewer)
        Dim newulxgeo As Double, newulygeo As Double, newlrxgeo As Double, newlrygeo As Double
        Dim ImageXYExtent As Double, ImageWidthX As Double, ImageHeightY As Double
        Dim TempFormrefer As frmSpatialDataViewer = fromForm

        With TempFormrefer
            newulxgeo = .ZoomParameters.ZoomXulGeo
            newulygeo = .ZoomParameters.ZoomYulGeo
            newlrxgeo = GeoXfree(fromForm.ZoomParameters.AvailableWidth, fromForm)
            newlrygeo = GeoYfree(fromForm.ZoomParameters.AvailableHeight, fromForm)
            .ZoomParameters.ZoomXulGeo = newulxgeo
            .ZoomParameters.ZoomYulGeo = newulygeo
            .ZoomParameters.ZoomXlrGeo = newlrxgeo
            .ZoomParameters.ZoomYlrGeo = newlrygeo


            ImageWidthX = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            ImageHeightY = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo
            ' ImageXYExtent is the pixel height the area would take if its width filled
            ' AvailableWidth. Comparing it with AvailableHeight tells which axis limits the fit.
            ImageXYExtent = .ZoomParameters.AvailableWidth / ImageWidthX
            ImageXYExtent = ImageXYExtent * ImageHeightY

            ' the image ratio is different from screen ratio: we need to find out whether the height or
            ' the width of the zoom window is at maximum
            If ImageXYExtent >= .ZoomParameters.AvailableHeight Then
                ' This means, that the width is at maximum on the zoom window. Values of top(upper border) and
                ' bottom(lower border) image coordinates are redefined
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.AvailableHeight / (.ZoomParameters.ZoomFactor * zoomby)
                ' then zoom factor is recalculated
                .ZoomParameters.ZoomFactor = .ZoomParameters.ZoomFactor * zoomby
                ' values of left and right border image coorinates are recalculated using the new zoom factor
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                ' The right edge follows from the new factor. For example, with AvailableWidth 800
                ' and ZoomFactor 40 it lies 20 units right of the left edge.
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + .ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor
            Else
                ' Here, the height is at maximum of the zoom window. That's why we adjust the boundary values
                ' of X coordinate and recalculate the zoom factor
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + .ZoomParameters.AvailableWidth / (.ZoomParameters.ZoomFactor * zoomby)
                .ZoomParameters.ZoomFactor = .ZoomParameters.ZoomFactor * zoomby
                ' the analogue calculation for Y coordinate
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor
            End If

            ' The window extent becomes the current zoom extent before CalcZoomXY_ULandLRfromGeo
            ' runs, so the pixel corners are computed from the adjusted extent.
            ' checkFreeZoomParams runs last on the result.
            .ZoomParameters.ZoomXlrGeo = .ZoomParameters.WindowZoomLRxGeo
            .ZoomParameters.ZoomYlrGeo = .ZoomParameters.WindowZoomLRyGeo
            .ZoomParameters.ZoomXulGeo = .ZoomParameters.WindowZoomULxGeo
            .ZoomParameters.ZoomYulGeo = .ZoomParameters.WindowZoomULyGeo
            CalcZoomXY_ULandLRfromGeo(.ZoomParameters)
            ' the procedure for checking the correctness of zoom parameters
            checkFreeZoomParams(fromForm)


        End With

    End Sub
    ''' <summary>
    ''' Centres a new extent on the clicked point, dividing each span by zoomby, so zoomby above 1
    ''' zooms in and below 1 zooms out. A span of 10 units with zoomby 2 becomes 5, with 2.5 on each
    ''' side of the click.
    ''' </summary>
    Public Sub GetFreeNewZoomPoint(ByVal zoomby As Single, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal fromForm As frmSpatialDataViewer)
        Dim clickxgeo As Double, clickygeo As Double
        Dim newulxgeo As Double, newulygeo As Double, newlrxgeo As Double, newlrygeo As Double
        Dim ImageXYExtent As Double, ImageWidthX As Double, ImageHeightY As Double
        Dim TempFormrefer As frmSpatialDataViewer = fromForm

        With TempFormrefer
            ' Converts pixel to map coordinates. x grows with e.X, while y is subtracted from the
            ' top because screen y grows downward. Example: ZoomXul 0, ZoomFactor 50, ZoomXulGeo
            ' 30 and e.X 100 gives x 32.
            clickxgeo = (e.X - .ZoomParameters.ZoomXul) / .ZoomParameters.ZoomFactor + .ZoomParameters.ZoomXulGeo
            clickygeo = .ZoomParameters.ZoomYulGeo - (e.Y - .ZoomParameters.ZoomYul) / .ZoomParameters.ZoomFactor

            newulxgeo = clickxgeo - (.ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo) / (zoomby * 2)
            newulygeo = clickygeo + (.ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo) / (zoomby * 2)

            newlrxgeo = clickxgeo + (.ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo) / (zoomby * 2)
            newlrygeo = clickygeo - (.ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo) / (zoomby * 2)

            .ZoomParameters.ZoomXulGeo = newulxgeo
            .ZoomParameters.ZoomYulGeo = newulygeo
            .ZoomParameters.ZoomXlrGeo = newlrxgeo
            .ZoomParameters.ZoomYlrGeo = newlrygeo

            ImageWidthX = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            ImageHeightY = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo
            ImageXYExtent = .ZoomParameters.AvailableWidth / ImageWidthX
            ImageXYExtent = ImageXYExtent * ImageHeightY

            ' the image ratio is different from screen ratio: we need to find out whether the height or
            ' the width of the zoom window is at maximum
            If ImageXYExtent >= .ZoomParameters.AvailableHeight Then
                ' This means, that the width is at maximum on the zoom window. Values of top(upper border) and
                ' bottom(lower border) image coordinates are redefined
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                ' In this branch the factor is set so the full y span fills AvailableHeight, and
                ' the x span is widened to match. Example: a window of 800 by 600 and an area of
                ' 10 by 10 gives an extent of 800, so the factor is 60 and x covers 800 / 60 =
                ' 13.33 units.
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo
                ' then zoom factor is recalculated
                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo)
                ' values of left and right border image coorinates are recalculated using the new zoom factor
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + .ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor
            Else
                ' Here, the height is at maximum of the zoom window. That's why we adjust the boundary values
                ' of X coordinate and recalculate the zoom factor
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo
                ' Here the full x span fills AvailableWidth, and the y span is recomputed to
                ' match.
                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableWidth / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo)
                ' the analogue calculation for Y coordinate
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - .ZoomParameters.AvailableHeight / .ZoomParameters.ZoomFactor
            End If

            .ZoomParameters.ZoomXlrGeo = .ZoomParameters.WindowZoomLRxGeo
            .ZoomParameters.ZoomYlrGeo = .ZoomParameters.WindowZoomLRyGeo
            .ZoomParameters.ZoomXulGeo = .ZoomParameters.WindowZoomULxGeo
            .ZoomParameters.ZoomYulGeo = .ZoomParameters.WindowZoomULyGeo
            CalcZoomXY_ULandLRfromGeo(.ZoomParameters)
            ' the procedure for checking the correctness of zoom parameters
            checkFreeZoomParams(fromForm)


        End With

    End Sub

End Module
