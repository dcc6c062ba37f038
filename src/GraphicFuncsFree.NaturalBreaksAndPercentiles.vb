Imports Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports gisfunctions.gisTypes
Partial Module GraphicFuncsFree
    ''' <summary>
    ''' Results come back only through the ByRef arrays. They are reallocated to 0..NumClasses, so
    ''' anything passed in is discarded. Index 0 is left at 0 and the classes use 1..NumClasses.
    ''' </summary>
    Function GetRandomColorSet(ByRef reds() As Double, ByRef greens() As Double, ByRef blues() As Double, ByVal NumClasses As Integer)
        ReDim reds(NumClasses)
        ReDim greens(NumClasses)
        ReDim blues(NumClasses)
        Dim indx As Integer
        Dim RandClass As Integer
        Dim RGen As New Random()
        Dim Again As Boolean
        For indx = 1 To NumClasses
            ' Random.Next excludes its upper bound, so each channel starts in 50..254, which keeps
            ' every colour away from black.
            reds(indx) = RGen.Next(50, 255)
            greens(indx) = RGen.Next(50, 255)
            blues(indx) = RGen.Next(50, 255)
            'if some colors are too dark, make them a little brighter
            If reds(indx) < 100 And greens(indx) < 100 And blues(indx) < 100 Then
                ' Next(1, 4) yields 1, 2 or 3, so exactly one branch below runs and one channel is
                ' lifted to 150..254; e.g. (60, 80, 90) can become (60, 200, 90).
                RandClass = RGen.Next(1, 4)
                If RandClass = 1 Then
                    reds(indx) = RGen.Next(150, 255)
                ElseIf RandClass = 2 Then
                    greens(indx) = RGen.Next(150, 255)
                ElseIf RandClass = 3 Then
                    blues(indx) = RGen.Next(150, 255)
                End If
            End If
            'color classes are very similar - make them more diferent
            Again = (Math.Abs(reds(indx) - greens(indx)) < 50 And Math.Abs(reds(indx) - blues(indx)) < 50 And Math.Abs(greens(indx) - blues(indx)) < 50)
            ' All three channel gaps under 50 means a near-grey colour such as (120, 140, 160).
            ' One random channel is redrawn in 100..254 until at least one gap reaches 50; e.g.
            ' red redrawn to 200 gives a red-green gap of 60 and ends the loop.
            If Again Then
                Do
                    RandClass = RGen.Next(1, 4)
                    If RandClass = 1 Then
                        reds(indx) = RGen.Next(100, 255)
                    ElseIf RandClass = 2 Then
                        greens(indx) = RGen.Next(100, 255)
                    ElseIf RandClass = 3 Then
                        blues(indx) = RGen.Next(100, 255)
                    End If
                    Again = (Math.Abs(reds(indx) - greens(indx)) < 50 And Math.Abs(reds(indx) - blues(indx)) < 50 And Math.Abs(greens(indx) - blues(indx)) < 50)
                Loop Until Not Again
            End If
        Next
    End Function
    Function CalculateNaturalBreaks(ByRef ValuesArray() As Double, ByVal ValueStart As Double, ByVal ValueEnd As Double, ByVal NumClasses As Double) As Double(,)

        Dim indx As Integer
        ' mean value - dV is mean difference between value at each percentile
        Dim dV As Double
        Dim PercentileValue As Double
        ' confirm array bounds
        Dim MaxIndex As Integer
        MaxIndex = ValuesArray.GetUpperBound(0)
        'find 1st percentile (minimum) ; last percentile is maximum 
        '    is class breaks, thus, it starts with its values == to the minimum and maximum
        Dim FirstPercentile(), LastPercentileIndx() As Double
        Dim CBreaks() As ArraySet
        ReDim FirstPercentile(NumClasses), LastPercentileIndx(NumClasses)
        FirstPercentile(1) = ValueStart
        LastPercentileIndx(NumClasses) = ValueEnd
        'calculate every percentile
        For indx = 1 To NumClasses - 1
            PercentileValue = PercentileValue + dV
            LastPercentileIndx(indx) = PercentileValue
            FirstPercentile(indx + 1) = LastPercentileIndx(indx)
        Next
        ' Sorting works on the caller's array object, so the caller sees its order changed.
        Array.Sort(ValuesArray)

        ReDim CBreaks(NumClasses - 1)

    End Function
    ''' <summary>
    ''' Returns NumClasses + 1 break values. Element 0 is the minimum, element NumClasses the
    ''' maximum, and elements 1..NumClasses-1 are the interior class breaks. The input must hold at
    ''' least one value, since element 0 is read directly.
    ''' </summary>
    Function CalculatePercentiles(ByVal ValuesArray() As Byte, ByVal NumClasses As Integer) As Integer()
        'confirm array bounds
        Dim MaxIndex As Integer
        MaxIndex = ValuesArray.GetUpperBound(0)

        ' sort list
        Array.Sort(ValuesArray)
        'initialize variables
        Dim indx, NIndx, indx2 As Integer
        Dim mNc, Count1 As Integer
        Dim PSize, LastIndx As Integer
        Dim ClassWith0() As Boolean
        Dim NClassIndx() As Integer
        Dim MoreClassesIndx() As Integer
        Dim POfC() As Integer
        Dim FirstPercentile() As Integer
        Dim PartFirst() As Integer
        Dim LastPercentileIndx() As Integer
        Dim BreakIndx() As Integer
        Dim Pos() As Double
        Dim PartEnd() As Integer
        Dim PartStart() As Integer
        Dim PStart, PEnd, PseudoPElement As Integer
        Dim PartSum, MeanC As Integer
        Dim Mean, dV, d0 As Double
        ' find minimum and maximum values
        Dim MinValue, MaxValue As Double
        ' ValuesArray is sorted by now, so element 0 is the minimum and the last element the
        ' maximum. The sort also reorders the caller's array, because passing ByVal copies only
        ' the array reference.
        MinValue = ValuesArray(0)
        MaxValue = ValuesArray(ValuesArray.GetUpperBound(0))
        'initialize variables
        ReDim FirstPercentile(NumClasses)
        ReDim PartFirst(NumClasses)
        ReDim ClassWith0(NumClasses)
        ReDim LastPercentileIndx(NumClasses)
        ReDim BreakIndx(NumClasses)
        ReDim Pos(NumClasses)
        ReDim PartEnd(NumClasses)
        ReDim PartStart(NumClasses)
        ' number of values in each percentile
        PSize = CInt((ValuesArray.GetUpperBound(0) + 1) / NumClasses)
        'find 1st percentile (minimum) ; last percentile is maximum 
        '    is class breaks, thus, it starts with its values == to the minimum and maximum
        FirstPercentile(0) = CInt(MinValue)
        FirstPercentile(NumClasses) = CInt(MaxValue)
        LastPercentileIndx(0) = 0
        LastPercentileIndx(NumClasses) = MaxIndex
        'calculate every percentile
        For indx = 1 To NumClasses - 1
            ' PSize is the value count per class rounded with banker's rounding. For example, 10
            ' values and 3 classes give PSize 3 and breaks at indices 2 and 5, while 10 values and
            ' 4 classes give 2.5, rounded to 2. With more classes than values PSize can become 0,
            ' and a rounded-up PSize can pass the end, so the index is held within 0..MaxIndex.
            ' FirstPercentile holds break values, LastPercentileIndx the matching sorted indices.
            LastPercentileIndx(indx) = Math.Min(Math.Max(PSize * indx - 1, 0), MaxIndex)
            FirstPercentile(indx) = ValuesArray(LastPercentileIndx(indx))
        Next
        ' redefine class breaks - same min-max, if same percentile claulated 
        '     multiple times
        mNc = 0
        PseudoPElement = 0
        PartFirst(0) = FirstPercentile(0)
        For indx = 0 To NumClasses - 1
            ' A break equal to the one before it marks a class with no value range, which happens
            ' when many values repeat. ClassWith0(k) flags such a class k, and ClassWith0(0) stays
            ' False.
            If FirstPercentile(indx) <> FirstPercentile(indx + 1) Then
                mNc = mNc + 1
            Else
                ClassWith0(indx + 1) = True
                PseudoPElement = PseudoPElement + 1
            End If
        Next
        ReDim NClassIndx(1)
        ReDim MoreClassesIndx(1)
        NIndx = 1
        ' Groups consecutive non-flagged interior breaks into runs: MoreClassesIndx(n) is the
        ' first break of run n and NClassIndx(n) its length, with slot 0 unused. A zero start
        ' means the slot is still empty, which works because breaks begin at 1. With six classes
        ' and flags F,F,T,F,T for breaks 1..5, run 1 is (1, 2), run 2 is (4, 1), and NIndx ends at
        ' 3 with slot 3 still empty.
        For indx = 1 To NumClasses - 1
            If Not ClassWith0(indx) Then
                If MoreClassesIndx(NIndx) = 0 Then
                    MoreClassesIndx(NIndx) = indx
                End If
                If MoreClassesIndx(NIndx) <> 0 Then
                    NClassIndx(NIndx) = NClassIndx(NIndx) + 1
                End If
            Else
                If MoreClassesIndx(NIndx) <> 0 Then
                    NIndx = NIndx + 1
                    ReDim Preserve NClassIndx(NIndx)
                    ReDim Preserve MoreClassesIndx(NIndx)
                End If
            End If
        Next
        ReDim Preserve POfC(NIndx + 1)
        Count1 = 0
        ' POfC(c) records the class where the c-th flagged stretch begins, i.e. where the flag
        ' turns from False to True. The range reaches NumClasses, so the maximum break is
        ' included.
        For indx = 1 To NumClasses
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then
                Count1 = Count1 + 1
                POfC(Count1) = indx
            End If
        Next

        ' redefine values for the previous classes with minimum bins
        POfC(NIndx + 1) = NumClasses + 1
        LastIndx = ValuesArray.GetUpperBound(0)
        ' Starting at 1 and stopping at NumClasses - 1 keeps indx - 1 and indx + 1 inside
        ' ClassWith0's 0..NumClasses bounds.
        For indx = 1 To NumClasses - 1    'calculate positions
            dV = FirstPercentile(indx)
            If ClassWith0(indx) And Not ClassWith0(indx + 1) Then   'max
                For indx2 = 0 To LastIndx
                    If ValuesArray(indx2) > dV Then
                        PartEnd(indx) = indx2 - 1
                        LastPercentileIndx(indx) = indx2 - 1
                        Exit For
                    End If
                Next
            End If
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then   'min
                For indx2 = LastIndx To 0 Step -1
                    If ValuesArray(indx2) < dV Then
                        PartStart(indx) = indx2
                        Exit For
                    End If
                Next
            End If
        Next

        'start with defining initial and final percentiles
        'calculate number of classes necessary
        PartSum = 0
        For indx = 1 To NClassIndx.GetUpperBound(0)
            ' For each run, this adds the index distance from just past the break before the run
            ' to the break that follows it.
            If MoreClassesIndx(indx) <> 0 Then PartSum = PartSum + (LastPercentileIndx(MoreClassesIndx(indx) + NClassIndx(indx)) - (LastPercentileIndx(MoreClassesIndx(indx) - 1) + 1))
        Next
        ' MeanC spreads that total over the classes left after NIndx; e.g. PartSum 60 with
        ' NumClasses 5 and NIndx 2 gives 20. When NumClasses equals NIndx the division is by zero
        ' and CInt throws OverflowException.
        MeanC = CInt(PartSum / (NumClasses - NIndx))

        'recalculate
        For indx = 1 To POfC.GetUpperBound(0) - 1
            If (Count1 > 0 And indx > Count1) Or MoreClassesIndx(indx) = 0 Then Exit For
            BreakIndx(POfC(indx)) = PartStart(POfC(indx))
            PStart = POfC(indx) + 1
            PEnd = POfC(indx + 1) - 1
            If POfC(indx + 1) = 0 Then PEnd = NumClasses
            ' POfC(NIndx + 1) was set to NumClasses + 1, so for the last stretch this inner loop
            ' stops at class NumClasses.
            For indx2 = POfC(indx) + 1 To PEnd
                ' Breaks after the first of a stretch are placed MeanC indices apart, counted from
                ' the break just before run number indx: base 19 and MeanC 20 give 39, then 59.
                BreakIndx(indx2) = LastPercentileIndx(MoreClassesIndx(indx) - 1) + MeanC * (indx2 - PStart + 1)
            Next
        Next
        ' With no class flagged, the first break indices already hold equal counts, and they stand.
        If Count1 = 0 Then BreakIndx = LastPercentileIndx
        ' last percentile value is max value
        BreakIndx(NumClasses) = ValuesArray.GetUpperBound(0)
        ' final values of classes breaks
        For indx = 1 To NumClasses - 1
            ' Only interior entries are replaced, so element 0 keeps the minimum and element
            ' NumClasses the maximum set earlier.
            FirstPercentile(indx) = ValuesArray(BreakIndx(indx))
        Next

        Return FirstPercentile
    End Function
    ''' <summary>
    ''' Same steps as the Byte overload, except NumClasses is first capped at MaxValue - MinValue;
    ''' e.g. values 10..14 allow at most 4 classes. If every value is equal, only the minimum and
    ''' maximum are returned, as a single class.
    ''' </summary>
    Function CalculatePercentiles(ByVal ValuesArray() As Short, ByVal NumClasses As Integer) As Integer()
        'confirm array bounds
        Dim MaxIndex As Integer
        MaxIndex = ValuesArray.GetUpperBound(0)

        ' sort list
        Array.Sort(ValuesArray)
        'initialize variables
        Dim indx, NIndx, indx2 As Integer
        Dim mNc, Count1 As Integer
        Dim PSize, LastIndx As Integer
        Dim ClassWith0() As Boolean
        Dim NClassIndx() As Integer
        Dim MoreClassesIndx() As Integer
        Dim POfC() As Integer
        Dim FirstPercentile() As Integer
        Dim PartFirst() As Integer
        Dim LastPercentileIndx() As Integer
        Dim BreakIndx() As Integer
        Dim Pos() As Double
        Dim PartEnd() As Integer
        Dim PartStart() As Integer
        Dim PStart, PEnd, PseudoPElement As Integer
        Dim PartSum, MeanC As Integer
        Dim Mean, dV, d0 As Double
        ' find minimum and maximum values
        Dim MinValue, MaxValue As Double
        MinValue = ValuesArray(0)
        MaxValue = ValuesArray(ValuesArray.GetUpperBound(0))


        'initialize variables - a number of classes > range of values - NClasses <= CInt(MaxValue - MinValue)
        If NumClasses > MaxValue - MinValue Then NumClasses = CInt(MaxValue - MinValue)
        If MaxValue = MinValue Then Return New Integer() {CInt(MinValue), CInt(MaxValue)}

        ' The cap above may have lowered NumClasses, so the returned array can have fewer than the
        ' requested NumClasses + 1 entries.
        ReDim FirstPercentile(NumClasses)
        ReDim PartFirst(NumClasses)
        ReDim ClassWith0(NumClasses)
        ReDim LastPercentileIndx(NumClasses)
        ReDim BreakIndx(NumClasses)
        ReDim Pos(NumClasses)
        ReDim PartEnd(NumClasses)
        ReDim PartStart(NumClasses)
        ' number of values in each percentile
        PSize = CInt((ValuesArray.GetUpperBound(0) + 1) / NumClasses)
        'find 1st percentile (minimum) ; last percentile is maximum 
        '    is class breaks, thus, it starts with its values == to the minimum and maximum
        FirstPercentile(0) = CInt(MinValue)
        FirstPercentile(NumClasses) = CInt(MaxValue)
        LastPercentileIndx(0) = 0
        LastPercentileIndx(NumClasses) = MaxIndex
        'calculate every percentile
        For indx = 1 To NumClasses - 1
            ' Same PSize rule as the Byte overload, with the index held within 0..MaxIndex.
            LastPercentileIndx(indx) = Math.Min(Math.Max(PSize * indx - 1, 0), MaxIndex)
            FirstPercentile(indx) = ValuesArray(LastPercentileIndx(indx))
        Next
        ' redefine class breaks - same min-max, if same percentile claulated 
        '     multiple times
        mNc = 0
        PseudoPElement = 0
        PartFirst(0) = FirstPercentile(0)
        For indx = 0 To NumClasses - 1
            If FirstPercentile(indx) <> FirstPercentile(indx + 1) Then
                mNc = mNc + 1
            Else
                ClassWith0(indx + 1) = True
                PseudoPElement = PseudoPElement + 1
            End If
        Next
        ReDim NClassIndx(1)
        ReDim MoreClassesIndx(1)
        NIndx = 1
        For indx = 1 To NumClasses - 1
            If Not ClassWith0(indx) Then
                If MoreClassesIndx(NIndx) = 0 Then
                    MoreClassesIndx(NIndx) = indx
                End If
                If MoreClassesIndx(NIndx) <> 0 Then
                    NClassIndx(NIndx) = NClassIndx(NIndx) + 1
                End If
            Else
                If MoreClassesIndx(NIndx) <> 0 Then
                    NIndx = NIndx + 1
                    ReDim Preserve NClassIndx(NIndx)
                    ReDim Preserve MoreClassesIndx(NIndx)
                End If
            End If
        Next
        ReDim Preserve POfC(NIndx + 1)
        Count1 = 0
        For indx = 1 To NumClasses
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then
                Count1 = Count1 + 1
                POfC(Count1) = indx
            End If
        Next

        ' redefine values for the previous classes with minimum bins
        POfC(NIndx + 1) = NumClasses + 1
        LastIndx = ValuesArray.GetUpperBound(0)
        For indx = 1 To NumClasses - 1    'calculate positions
            dV = FirstPercentile(indx)
            If ClassWith0(indx) And Not ClassWith0(indx + 1) Then   'max
                For indx2 = 0 To LastIndx
                    If ValuesArray(indx2) > dV Then
                        PartEnd(indx) = indx2 - 1
                        LastPercentileIndx(indx) = indx2 - 1
                        Exit For
                    End If
                Next
            End If
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then   'min
                For indx2 = LastIndx To 0 Step -1
                    If ValuesArray(indx2) < dV Then
                        PartStart(indx) = indx2
                        Exit For
                    End If
                Next
            End If
        Next

        'start with defining initial and final percentiles
        'calculate number of classes necessary
        PartSum = 0
        For indx = 1 To NClassIndx.GetUpperBound(0)
            If MoreClassesIndx(indx) <> 0 Then PartSum = PartSum + (LastPercentileIndx(MoreClassesIndx(indx) + NClassIndx(indx)) - (LastPercentileIndx(MoreClassesIndx(indx) - 1) + 1))
        Next
        MeanC = CInt(PartSum / (NumClasses - NIndx))

        'recalculate
        For indx = 1 To POfC.GetUpperBound(0) - 1
            If (Count1 > 0 And indx > Count1) Or MoreClassesIndx(indx) = 0 Then Exit For
            BreakIndx(POfC(indx)) = PartStart(POfC(indx))
            PStart = POfC(indx) + 1
            PEnd = POfC(indx + 1) - 1
            If POfC(indx + 1) = 0 Then PEnd = NumClasses
            For indx2 = POfC(indx) + 1 To PEnd
                BreakIndx(indx2) = LastPercentileIndx(MoreClassesIndx(indx) - 1) + MeanC * (indx2 - PStart + 1)
            Next
        Next
        If Count1 = 0 Then BreakIndx = LastPercentileIndx
        ' last percentile value is max value
        BreakIndx(NumClasses) = ValuesArray.GetUpperBound(0)
        ' final values of classes breaks
        For indx = 1 To NumClasses - 1
            FirstPercentile(indx) = ValuesArray(BreakIndx(indx))
        Next

        Return FirstPercentile
    End Function
    ''' <summary>
    ''' Same steps as the Byte overload, without the cap on NumClasses.
    ''' </summary>
    Function CalculatePercentiles(ByVal ValuesArray() As Integer, ByVal NumClasses As Integer) As Integer()

        'confirm array bounds
        Dim MaxIndex As Integer
        MaxIndex = ValuesArray.GetUpperBound(0)

        ' sort list
        Array.Sort(ValuesArray)
        'initialize variables
        Dim indx, NIndx, indx2 As Integer
        Dim mNc, Count1 As Integer
        Dim PSize, LastIndx As Integer
        Dim ClassWith0() As Boolean
        Dim NClassIndx() As Integer
        Dim MoreClassesIndx() As Integer
        Dim POfC() As Integer
        Dim FirstPercentile() As Integer
        Dim PartFirst() As Integer
        Dim LastPercentileIndx() As Integer
        Dim BreakIndx() As Integer
        Dim Pos() As Double
        Dim PartEnd() As Integer
        Dim PartStart() As Integer
        Dim PStart, PEnd, PseudoPElement As Integer
        Dim PartSum, MeanC As Integer
        Dim Mean, dV, d0 As Double
        ' find minimum and maximum values
        Dim MinValue, MaxValue As Double
        MinValue = ValuesArray(0)
        MaxValue = ValuesArray(ValuesArray.GetUpperBound(0))


        'initialize variables

        ReDim FirstPercentile(NumClasses)
        ReDim PartFirst(NumClasses)
        ReDim ClassWith0(NumClasses)
        ReDim LastPercentileIndx(NumClasses)
        ReDim BreakIndx(NumClasses)
        ReDim Pos(NumClasses)
        ReDim PartEnd(NumClasses)
        ReDim PartStart(NumClasses)
        ' number of values in each percentile
        PSize = CInt((ValuesArray.GetUpperBound(0) + 1) / NumClasses)
        'find 1st percentile (minimum) ; last percentile is maximum 
        '    is class breaks, thus, it starts with its values == to the minimum and maximum
        FirstPercentile(0) = CInt(MinValue)
        FirstPercentile(NumClasses) = CInt(MaxValue)
        LastPercentileIndx(0) = 0
        LastPercentileIndx(NumClasses) = MaxIndex
        'calculate every percentile
        For indx = 1 To NumClasses - 1
            ' Same PSize rule as the Byte overload, with the index held within 0..MaxIndex.
            LastPercentileIndx(indx) = Math.Min(Math.Max(PSize * indx - 1, 0), MaxIndex)
            FirstPercentile(indx) = ValuesArray(LastPercentileIndx(indx))
        Next
        ' redefine class breaks - same min-max, if same percentile claulated 
        '     multiple times
        mNc = 0
        PseudoPElement = 0
        PartFirst(0) = FirstPercentile(0)
        For indx = 0 To NumClasses - 1
            If FirstPercentile(indx) <> FirstPercentile(indx + 1) Then
                mNc = mNc + 1
            Else
                ClassWith0(indx + 1) = True
                PseudoPElement = PseudoPElement + 1
            End If
        Next
        ReDim NClassIndx(1)
        ReDim MoreClassesIndx(1)
        NIndx = 1
        For indx = 1 To NumClasses - 1
            If Not ClassWith0(indx) Then
                If MoreClassesIndx(NIndx) = 0 Then
                    MoreClassesIndx(NIndx) = indx
                End If
                If MoreClassesIndx(NIndx) <> 0 Then
                    NClassIndx(NIndx) = NClassIndx(NIndx) + 1
                End If
            Else
                If MoreClassesIndx(NIndx) <> 0 Then
                    NIndx = NIndx + 1
                    ReDim Preserve NClassIndx(NIndx)
                    ReDim Preserve MoreClassesIndx(NIndx)
                End If
            End If
        Next
        ReDim Preserve POfC(NIndx + 1)
        Count1 = 0
        For indx = 1 To NumClasses
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then
                Count1 = Count1 + 1
                POfC(Count1) = indx
            End If
        Next

        ' redefine values for the previous classes with minimum bins
        POfC(NIndx + 1) = NumClasses + 1
        LastIndx = ValuesArray.GetUpperBound(0)
        For indx = 1 To NumClasses - 1    'calculate positions
            dV = FirstPercentile(indx)
            If ClassWith0(indx) And Not ClassWith0(indx + 1) Then   'max
                For indx2 = 0 To LastIndx
                    If ValuesArray(indx2) > dV Then
                        PartEnd(indx) = indx2 - 1
                        LastPercentileIndx(indx) = indx2 - 1
                        Exit For
                    End If
                Next
            End If
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then   'min
                For indx2 = LastIndx To 0 Step -1
                    If ValuesArray(indx2) < dV Then
                        PartStart(indx) = indx2
                        Exit For
                    End If
                Next
            End If
        Next

        'start with defining initial and final percentiles
        'calculate number of classes necessary
        PartSum = 0
        For indx = 1 To NClassIndx.GetUpperBound(0)
            If MoreClassesIndx(indx) <> 0 Then PartSum = PartSum + (LastPercentileIndx(MoreClassesIndx(indx) + NClassIndx(indx)) - (LastPercentileIndx(MoreClassesIndx(indx) - 1) + 1))
        Next
        MeanC = CInt(PartSum / (NumClasses - NIndx))

        'recalculate
        For indx = 1 To POfC.GetUpperBound(0) - 1
            If (Count1 > 0 And indx > Count1) Or MoreClassesIndx(indx) = 0 Then Exit For
            BreakIndx(POfC(indx)) = PartStart(POfC(indx))
            PStart = POfC(indx) + 1
            PEnd = POfC(indx + 1) - 1
            If POfC(indx + 1) = 0 Then PEnd = NumClasses
            For indx2 = POfC(indx) + 1 To PEnd
                BreakIndx(indx2) = LastPercentileIndx(MoreClassesIndx(indx) - 1) + MeanC * (indx2 - PStart + 1)
            Next
        Next
        If Count1 = 0 Then BreakIndx = LastPercentileIndx
        ' last percentile value is max value
        BreakIndx(NumClasses) = ValuesArray.GetUpperBound(0)
        ' final values of classes breaks
        For indx = 1 To NumClasses - 1
            FirstPercentile(indx) = ValuesArray(BreakIndx(indx))
        Next

        Return FirstPercentile
    End Function

    ''' <summary>
    ''' Same steps as the Byte overload, but the returned breaks are Integer, so every Int64 value
    ''' stored in them passes through CInt.
    ''' </summary>
    Function CalculatePercentiles(ByVal ValuesArray() As Int64, ByVal NumClasses As Integer) As Integer()

        'confirm array bounds
        Dim MaxIndex As Integer
        MaxIndex = ValuesArray.GetUpperBound(0)

        ' sort list
        Array.Sort(ValuesArray)
        'initialize variables
        Dim indx, NIndx, indx2 As Integer
        Dim mNc, Count1 As Integer
        Dim PSize, LastIndx As Integer
        Dim ClassWith0() As Boolean
        Dim NClassIndx() As Integer
        Dim MoreClassesIndx() As Integer
        Dim POfC() As Integer
        Dim FirstPercentile() As Integer
        Dim PartFirst() As Integer
        Dim LastPercentileIndx() As Integer
        Dim BreakIndx() As Integer
        Dim Pos() As Double
        Dim PartEnd() As Integer
        Dim PartStart() As Integer
        Dim PStart, PEnd, PseudoPElement As Integer
        Dim PartSum, MeanC As Integer
        Dim Mean, dV, d0 As Double
        ' find minimum and maximum values
        Dim MinValue, MaxValue As Double
        ' MinValue and MaxValue are Double, so Int64 values beyond 2^53 in magnitude lose
        ' precision here.
        MinValue = ValuesArray(0)
        MaxValue = ValuesArray(ValuesArray.GetUpperBound(0))


        'initialize variables

        ReDim FirstPercentile(NumClasses)
        ReDim PartFirst(NumClasses)
        ReDim ClassWith0(NumClasses)
        ReDim LastPercentileIndx(NumClasses)
        ReDim BreakIndx(NumClasses)
        ReDim Pos(NumClasses)
        ReDim PartEnd(NumClasses)
        ReDim PartStart(NumClasses)
        ' number of values in each percentile
        PSize = CInt((ValuesArray.GetUpperBound(0) + 1) / NumClasses)
        'find 1st percentile (minimum) ; last percentile is maximum 
        '    is class breaks, thus, it starts with its values == to the minimum and maximum
        FirstPercentile(0) = CInt(MinValue)
        FirstPercentile(NumClasses) = CInt(MaxValue)
        LastPercentileIndx(0) = 0
        LastPercentileIndx(NumClasses) = MaxIndex
        'calculate every percentile
        For indx = 1 To NumClasses - 1
            ' CInt throws OverflowException for values outside the Integer range; the same holds
            ' for the minimum and maximum above and the final breaks below.
            LastPercentileIndx(indx) = Math.Min(Math.Max(PSize * indx - 1, 0), MaxIndex)
            FirstPercentile(indx) = CInt(ValuesArray(LastPercentileIndx(indx)))
        Next
        ' redefine class breaks - same min-max, if same percentile claulated 
        '     multiple times
        mNc = 0
        PseudoPElement = 0
        PartFirst(0) = FirstPercentile(0)
        For indx = 0 To NumClasses - 1
            If FirstPercentile(indx) <> FirstPercentile(indx + 1) Then
                mNc = mNc + 1
            Else
                ClassWith0(indx + 1) = True
                PseudoPElement = PseudoPElement + 1
            End If
        Next
        ReDim NClassIndx(1)
        ReDim MoreClassesIndx(1)
        NIndx = 1
        For indx = 1 To NumClasses - 1
            If Not ClassWith0(indx) Then
                If MoreClassesIndx(NIndx) = 0 Then
                    MoreClassesIndx(NIndx) = indx
                End If
                If MoreClassesIndx(NIndx) <> 0 Then
                    NClassIndx(NIndx) = NClassIndx(NIndx) + 1
                End If
            Else
                If MoreClassesIndx(NIndx) <> 0 Then
                    NIndx = NIndx + 1
                    ReDim Preserve NClassIndx(NIndx)
                    ReDim Preserve MoreClassesIndx(NIndx)
                End If
            End If
        Next
        ReDim Preserve POfC(NIndx + 1)
        Count1 = 0
        For indx = 1 To NumClasses
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then
                Count1 = Count1 + 1
                POfC(Count1) = indx
            End If
        Next

        ' redefine values for the previous classes with minimum bins
        POfC(NIndx + 1) = NumClasses + 1
        LastIndx = ValuesArray.GetUpperBound(0)
        For indx = 1 To NumClasses - 1    'calculate positions
            dV = FirstPercentile(indx)
            If ClassWith0(indx) And Not ClassWith0(indx + 1) Then   'max
                For indx2 = 0 To LastIndx
                    If ValuesArray(indx2) > dV Then
                        PartEnd(indx) = indx2 - 1
                        LastPercentileIndx(indx) = indx2 - 1
                        Exit For
                    End If
                Next
            End If
            If Not ClassWith0(indx - 1) And ClassWith0(indx) Then   'min
                For indx2 = LastIndx To 0 Step -1
                    If ValuesArray(indx2) < dV Then
                        PartStart(indx) = indx2
                        Exit For
                    End If
                Next
            End If
        Next

        'start with defining initial and final percentiles
        'calculate number of classes necessary
        PartSum = 0
        For indx = 1 To NClassIndx.GetUpperBound(0)
            If MoreClassesIndx(indx) <> 0 Then PartSum = PartSum + (LastPercentileIndx(MoreClassesIndx(indx) + NClassIndx(indx)) - (LastPercentileIndx(MoreClassesIndx(indx) - 1) + 1))
        Next
        MeanC = CInt(PartSum / (NumClasses - NIndx))

        'recalculate
        For indx = 1 To POfC.GetUpperBound(0) - 1
            If (Count1 > 0 And indx > Count1) Or MoreClassesIndx(indx) = 0 Then Exit For
            BreakIndx(POfC(indx)) = PartStart(POfC(indx))
            PStart = POfC(indx) + 1
            PEnd = POfC(indx + 1) - 1
            If POfC(indx + 1) = 0 Then PEnd = NumClasses
            For indx2 = POfC(indx) + 1 To PEnd
                BreakIndx(indx2) = LastPercentileIndx(MoreClassesIndx(indx) - 1) + MeanC * (indx2 - PStart + 1)
            Next
        Next
        If Count1 = 0 Then BreakIndx = LastPercentileIndx
        ' last percentile value is max value
        BreakIndx(NumClasses) = ValuesArray.GetUpperBound(0)
        ' final values of classes breaks
        For indx = 1 To NumClasses - 1
            FirstPercentile(indx) = CInt(ValuesArray(BreakIndx(indx)))
        Next

        Return FirstPercentile
    End Function

End Module
