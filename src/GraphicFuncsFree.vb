' Keeps module-wide state for free-standing map viewer forms and builds the two things a viewer
' needs before drawing: a starting zoom window and colour tables for classed data.
' CreateNewFreeMapDisplay grows the shared FreeMapDisplays array one form at a time.
' InitializeWorldExtent fits the whole longitude/latitude range into a form's drawing area and
' then passes the result through CalcZoomXY_ULandLRfromGeo and checkFreeZoomParams. The
' MakeColorRamp family fills a ColorTableInfo by interpolating RGB values between two or three end
' colours. Every overload uses the same table layout: rows 1..NumClasses, column 1 lower bound,
' column 2 upper bound, columns 3-5 red, green, blue.
Imports System.Drawing.Imaging.ColorMatrix
Imports GISfuncs

Partial Module GraphicFuncsFree

    Public WindowWidth As Integer
    Public WindowHeight As Integer

    Public ZoomRect1 As intPoint
    Public ZoomRect2 As intPoint

    ''' <summary>
    ''' Module-level drawing objects, created once and shared by any code that draws with them.
    ''' Disposing one would affect every later user.
    ''' </summary>
    Public blackPen As New Pen(Color.Black, 1)
    Public blackBrush As New SolidBrush(Color.Black)
    Public whiteBrush As New SolidBrush(Color.White)

    ''' <summary>
    ''' Stays Nothing until the first CreateNewFreeMapDisplay call, and again after
    ''' ClearFreeMapDisplays. Otherwise each slot holds the viewer created by one call, at the index
    ''' that call returned.
    ''' </summary>
    Public FreeMapDisplays() As frmSpatialDataViewer
    ''' <summary>
    ''' Appends a new viewer form and returns its zero-based index. The first call returns 0 and
    ''' later calls return the old Length: after three calls the array holds indexes 0, 1 and 2.
    ''' </summary>
    Public Function CreateNewFreeMapDisplay() As Integer
        Dim UB As Integer
        ' The first call must allocate the array, because ReDim Preserve below reads Length, which
        ' cannot be read while the array is Nothing.
        If IsNothing(FreeMapDisplays) Then
            ReDim FreeMapDisplays(0 To 0)
            FreeMapDisplays(0) = New frmSpatialDataViewer
            UB = 1
            Return 0
        Else
            UB = FreeMapDisplays.Length
            ' ReDim Preserve copies the existing form references into a new array that is one slot
            ' longer. The new slot is at index UB, the old Length.
            ReDim Preserve FreeMapDisplays(0 To UB)
            FreeMapDisplays(UB) = New frmSpatialDataViewer
            UB += +1
            Return UB - 1
        End If
    End Function

    ''' <summary>
    ''' Drops the whole array of references, so the next CreateNewFreeMapDisplay starts again at
    ''' index 0. It does not call Close on the forms.
    ''' </summary>
    Public Function ClearFreeMapDisplays()
        FreeMapDisplays = Nothing
    End Function

    ''' <summary>
    ''' Sets the form's zoom window so the full globe (-180..180, -90..90) fits its free drawing
    ''' area. It uses one scale, ZoomFactor in pixels per degree, on both axes. The axis that limits
    ''' the fit shows exactly its full range, and the other axis extends past the globe's edge to
    ''' fill the remaining pixels.
    ''' </summary>
    Public Function InitializeWorldExtent(ByRef fromform As frmSpatialDataViewer)
        Dim FullExtentWidth As Double
        Dim FullExtentHeight As Double
        Dim LR_AvailRatio As Double
        Dim availratio As Double
        Dim zoomratio As Double
        With fromform
            ' The legend takes width from the right side only while it is shown. Otherwise the
            ' whole picture box width is available for the map.
            If .ShowLegend = True Then .ZoomParameters.AvailableWidth = .PictureBox1.Width - .LegendWidth Else .ZoomParameters.AvailableWidth = .PictureBox1.Width
            If .ShowMapTitle = True Then
                ' The title height is stored on the form and also subtracted from the picture box
                ' height, so the map area starts below the title.
                .MapTitleHeight = GetMapTitleHeight(fromform)
                .ZoomParameters.AvailableHeight = .PictureBox1.Height - .MapTitleHeight
            Else
                .ZoomParameters.AvailableHeight = .PictureBox1.Height
            End If

            ' The globe in degrees. The full extent computed below is always 360 wide and 180
            ' high.
            .ZoomParameters.ZoomXlrGeo = 180.0
            .ZoomParameters.ZoomYulGeo = 90.0
            .ZoomParameters.ZoomXulGeo = -180.0
            .ZoomParameters.ZoomYlrGeo = -90.0
            FullExtentWidth = .ZoomParameters.ZoomXlrGeo - .ZoomParameters.ZoomXulGeo
            FullExtentHeight = .ZoomParameters.ZoomYulGeo - .ZoomParameters.ZoomYlrGeo
            ' LR_AvailRatio is the pixels per degree if the width were the limit. availratio is
            ' the pixel height that 180 degrees of latitude would need at that scale.
            LR_AvailRatio = .ZoomParameters.AvailableWidth / FullExtentWidth
            availratio = LR_AvailRatio * FullExtentHeight
            ' Height is the limit here. Example: available 720x300 gives availratio 2*180=360,
            ' which is at least 300, so ZoomFactor=300/180≈1.667. Longitude then runs from -180 to
            ' -180+720/1.667=252.
            If availratio >= .ZoomParameters.AvailableHeight Then
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYlrGeo
                .ZoomParameters.ZoomFactor = .ZoomParameters.AvailableHeight / (.ZoomParameters.WindowZoomULyGeo - .ZoomParameters.WindowZoomLRyGeo)
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXulGeo + (.ZoomParameters.AvailableWidth / .ZoomParameters.ZoomFactor)
            Else
                .ZoomParameters.WindowZoomULxGeo = .ZoomParameters.ZoomXulGeo
                .ZoomParameters.WindowZoomLRxGeo = .ZoomParameters.ZoomXlrGeo
                .ZoomParameters.ZoomFactor = (.ZoomParameters.AvailableWidth) / (.ZoomParameters.WindowZoomLRxGeo - .ZoomParameters.WindowZoomULxGeo)
                .ZoomParameters.WindowZoomULyGeo = .ZoomParameters.ZoomYulGeo
                .ZoomParameters.WindowZoomLRyGeo = .ZoomParameters.ZoomYulGeo - (.ZoomParameters.AvailableHeight) / .ZoomParameters.ZoomFactor
            End If

            ' Called only after all four window edges and ZoomFactor are set, because it receives
            ' the parameters those lines just filled in.
            CalcZoomXY_ULandLRfromGeo(.ZoomParameters)
            ' The checked parameters replace the form's own, so the data-extent lines below write
            ' into the returned copy.
            fromform.ZoomParameters = checkFreeZoomParams(fromform)

            ' Records the full globe as the extent of all data, independent of the window computed
            ' above.
            .ZoomParameters.AllData_maxGeoX = .ZoomParameters.ZoomXlrGeo
            .ZoomParameters.AllData_maxGeoY = .ZoomParameters.ZoomYulGeo
            .ZoomParameters.AllData_minGeoX = .ZoomParameters.ZoomXulGeo
            .ZoomParameters.AllData_minGeoY = .ZoomParameters.ZoomYlrGeo
        End With
    End Function

    ''' <summary>
    ''' Builds an equal-interval table that splits ValueStart..ValueEnd into NumClasses ranges. The
    ''' colours run from the start RGB at class 1 to the end RGB at class NumClasses. Values step by
    ''' range/NumClasses because there are NumClasses+1 boundaries. Colours step by /(NumClasses-1)
    ''' because the first and last classes carry the end colours exactly.
    ''' </summary>
    Public Function MakeColorRamp_VERYOLD(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal ValueStart As Double, ByVal ValueEnd As Double, ByVal NumClasses As Integer) As ColorTableInfo
        Dim RedVals() As Double
        Dim GreenVals() As Double
        Dim BlueVals() As Double
        Dim RedCurrent As Double
        Dim GreenCurrent As Double
        Dim BlueCurrent As Double
        Dim RedStep As Double
        Dim GreenStep As Double
        Dim BlueStep As Double
        Dim ValCurrent As Double
        Dim ValStep As Double
        Dim PenCounter As Integer
        Dim TmpPen As Pen
        Dim TmpBrush As SolidBrush
        Dim ValVals() As Double
        Dim ValVals2() As Double

        Dim ColorRamp As ColorTableInfo
        With ColorRamp
            .ColorTableNumVals = NumClasses
            ' Row 0 and column 0 are allocated but never filled. Rows 1..NumClasses hold the
            ' classes, so a caller must start reading at index 1.
            ReDim .ColorTableDoubleNums(0 To NumClasses, 0 To 5)
            ReDim .ColorTableLabels(0 To NumClasses)
            ReDim .ColorTableBrushes(0 To NumClasses)
            ReDim .ColorTablePens(0 To NumClasses)

            ReDim RedVals(0 To NumClasses)
            ReDim GreenVals(0 To NumClasses)
            ReDim BlueVals(0 To NumClasses)
            ReDim ValVals2(0 To NumClasses)

            ReDim ValVals(0 To NumClasses)

            RedCurrent = RedStart
            GreenCurrent = GreenStart
            BlueCurrent = BlueStart
            ValCurrent = ValueStart
            ' With NumClasses=1 this divides by zero and gives a non-finite step. The loop below
            ' is then empty, so class 1 simply gets the start colour.
            RedStep = (RedEnd - RedStart) / (NumClasses - 1)
            GreenStep = (GreenEnd - GreenStart) / (NumClasses - 1)
            BlueStep = (BlueEnd - BlueStart) / (NumClasses - 1)
            ValStep = (ValueEnd - ValueStart) / (NumClasses)

            TmpPen = New Pen(Color.Black)
            TmpBrush = New SolidBrush(Color.Black)

            ' ValVals2 holds each class's lower bound and ValVals its upper bound. Only the outer
            ' two are set here; the loop fills the shared inner boundaries.
            ValVals2(1) = ValueStart
            ValVals(NumClasses) = ValueEnd

            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart
            ' Example: 0..100 in 4 classes gives ValStep 25. The loop sets uppers 25, 50, 75 and
            ' copies each one as the next class's lower, producing 0-25, 25-50, 50-75, 75-100.
            For PenCounter = 1 To NumClasses - 1
                RedCurrent = RedCurrent + RedStep
                GreenCurrent = GreenCurrent + GreenStep
                BlueCurrent = BlueCurrent + BlueStep
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
                ValCurrent = ValCurrent + ValStep
                ValVals(PenCounter) = ValCurrent
                ValVals2(PenCounter + 1) = ValVals(PenCounter)
            Next
            ' CInt rounds each interpolated channel to the nearest integer, with halves going to
            ' the even number. Color.FromArgb throws if a channel leaves 0..255, so the start and
            ' end values must stay in that range.
            For PenCounter = 1 To NumClasses
                .ColorTableDoubleNums(PenCounter, 1) = ValVals2(PenCounter)
                .ColorTableDoubleNums(PenCounter, 2) = ValVals(PenCounter)
                .ColorTableDoubleNums(PenCounter, 3) = CInt(RedVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 4) = CInt(GreenVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 5) = CInt(BlueVals(PenCounter))
                .ColorTableLabels(PenCounter) = Math.Round(ValVals2(PenCounter), 2) & " - " & Math.Round(ValVals(PenCounter), 2)
                ' Each class gets its own clone of the black template, which is then recoloured.
                ' The clones belong to the returned table, while the templates are disposed below.
                .ColorTablePens(PenCounter) = TmpPen.Clone
                .ColorTablePens(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
                .ColorTableBrushes(PenCounter) = TmpBrush.Clone
                .ColorTableBrushes(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
            Next
        End With
        TmpPen.Dispose()
        TmpBrush.Dispose()
        Return ColorRamp
    End Function

    ''' <summary>
    ''' Same table as MakeColorRamp, built from explicit class breaks. The array's upper bound is
    ''' the number of classes, so N+1 breaks make N classes.
    ''' </summary>
    Public Function MakeColorRamp_OLD(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Double) As ColorTableInfo
        Dim RedVals() As Double
        Dim GreenVals() As Double
        Dim BlueVals() As Double
        Dim RedCurrent As Double
        Dim GreenCurrent As Double
        Dim BlueCurrent As Double
        Dim RedStep As Double
        Dim GreenStep As Double
        Dim BlueStep As Double
        Dim PenCounter As Integer
        Dim TmpPen As Pen
        Dim TmpBrush As SolidBrush
        Dim ValVals() As Double
        Dim NumClasses As Integer
        NumClasses = classbreaks.GetUpperBound(0)

        Dim ColorRamp As ColorTableInfo
        With ColorRamp
            .ColorTableNumVals = NumClasses
            ReDim .ColorTableDoubleNums(0 To NumClasses, 0 To 5)
            ReDim .ColorTableLabels(0 To NumClasses)
            ReDim .ColorTableBrushes(0 To NumClasses)
            ReDim .ColorTablePens(0 To NumClasses)

            ReDim RedVals(0 To NumClasses)
            ReDim GreenVals(0 To NumClasses)
            ReDim BlueVals(0 To NumClasses)

            RedCurrent = RedStart
            GreenCurrent = GreenStart
            BlueCurrent = BlueStart
            RedStep = (RedEnd - RedStart) / (NumClasses - 1)
            GreenStep = (GreenEnd - GreenStart) / (NumClasses - 1)
            BlueStep = (BlueEnd - BlueStart) / (NumClasses - 1)
            TmpPen = New Pen(Color.Black)
            TmpBrush = New SolidBrush(Color.Black)
            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart
            For PenCounter = 1 To NumClasses - 1
                RedCurrent = RedCurrent + RedStep
                GreenCurrent = GreenCurrent + GreenStep
                BlueCurrent = BlueCurrent + BlueStep
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
            Next
            For PenCounter = 1 To NumClasses
                .ColorTableDoubleNums(PenCounter, 1) = classbreaks(PenCounter - 1)
                .ColorTableDoubleNums(PenCounter, 2) = classbreaks(PenCounter)
                .ColorTableDoubleNums(PenCounter, 3) = CInt(RedVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 4) = CInt(GreenVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 5) = CInt(BlueVals(PenCounter))
                .ColorTableLabels(PenCounter) = Math.Round(classbreaks(PenCounter - 1), 2) & " - " & Math.Round(classbreaks(PenCounter), 2)
                .ColorTablePens(PenCounter) = TmpPen.Clone
                .ColorTablePens(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
                .ColorTableBrushes(PenCounter) = TmpBrush.Clone
                .ColorTableBrushes(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
            Next
        End With

        TmpPen.Dispose()
        TmpBrush.Dispose()
        Return ColorRamp
    End Function

    ''' <summary>
    ''' Three-colour variant: class 1 gets the start colour, class MidClass the middle colour and
    ''' class NumClasses the end colour. Each half is interpolated on its own.
    ''' </summary>
    Public Function MakeColorRamp_OLD(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedMid As Integer, ByVal GreenMid As Integer, ByVal BlueMid As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Double) As ColorTableInfo
        Dim RedVals() As Double
        Dim GreenVals() As Double
        Dim BlueVals() As Double
        Dim RedCurrent As Double
        Dim GreenCurrent As Double
        Dim BlueCurrent As Double
        Dim RedStep As Double
        Dim GreenStep As Double
        Dim BlueStep As Double
        Dim PenCounter As Integer
        Dim TmpPen As Pen
        Dim TmpBrush As SolidBrush
        Dim ValVals() As Double
        Dim NumClasses As Integer
        Dim MidClass As Integer
        NumClasses = classbreaks.GetUpperBound(0)

        Dim ColorRamp As ColorTableInfo
        With ColorRamp
            .ColorTableNumVals = NumClasses
            ReDim .ColorTableDoubleNums(0 To NumClasses, 0 To 5)
            ReDim .ColorTableLabels(0 To NumClasses)
            ReDim .ColorTableBrushes(0 To NumClasses)
            ReDim .ColorTablePens(0 To NumClasses)

            ReDim RedVals(0 To NumClasses)
            ReDim GreenVals(0 To NumClasses)
            ReDim BlueVals(0 To NumClasses)

            RedCurrent = RedStart
            GreenCurrent = GreenStart
            BlueCurrent = BlueStart


            TmpPen = New Pen(Color.Black)
            TmpBrush = New SolidBrush(Color.Black)
            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart

            ' Math.Round rounds halves to even, so 5 classes give MidClass 2 and 3 classes also
            ' give 2. With 2 classes MidClass is 1, and class 1 takes the middle colour instead of
            ' the start colour.
            MidClass = Math.Round(((NumClasses) / 2))

            RedStep = (RedEnd - RedMid) / (NumClasses - MidClass)
            GreenStep = (GreenEnd - GreenMid) / (NumClasses - MidClass)
            BlueStep = (BlueEnd - BlueMid) / (NumClasses - MidClass)

            ' Divides by MidClass-1. When MidClass is 1 the step is non-finite but unused, because
            ' the first loop below is then empty.
            Dim RedStep2 As Double = (RedMid - RedStart) / (MidClass - 1)
            Dim GreenStep2 As Double = (GreenMid - GreenStart) / (MidClass - 1)
            Dim BlueStep2 As Double = (BlueMid - BlueStart) / (MidClass - 1)

            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart

            ' Example with 6 classes: MidClass=3, and this loop fills class 2 halfway between the
            ' start and middle colours.
            For PenCounter = 1 To MidClass - 1
                RedCurrent = RedCurrent + RedStep2
                GreenCurrent = GreenCurrent + GreenStep2
                BlueCurrent = BlueCurrent + BlueStep2
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
            Next

            ' Setting the middle colour explicitly guarantees it is exact at MidClass, even if the
            ' step sum drifts.
            RedVals(MidClass) = RedMid
            GreenVals(MidClass) = GreenMid
            BlueVals(MidClass) = BlueMid

            RedCurrent = RedMid
            GreenCurrent = GreenMid
            BlueCurrent = BlueMid

            ' Continues from the middle colour. With 6 classes the step is (End-Mid)/3, and
            ' classes 4, 5 and 6 receive it, so class 6 gets the end colour.
            For PenCounter = MidClass To NumClasses - 1
                RedCurrent = RedCurrent + RedStep
                GreenCurrent = GreenCurrent + GreenStep
                BlueCurrent = BlueCurrent + BlueStep
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
            Next
            For PenCounter = 1 To NumClasses
                .ColorTableDoubleNums(PenCounter, 1) = classbreaks(PenCounter - 1)
                .ColorTableDoubleNums(PenCounter, 2) = classbreaks(PenCounter)
                .ColorTableDoubleNums(PenCounter, 3) = CInt(RedVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 4) = CInt(GreenVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 5) = CInt(BlueVals(PenCounter))
                .ColorTableLabels(PenCounter) = Math.Round(classbreaks(PenCounter - 1), 2) & " - " & Math.Round(classbreaks(PenCounter), 2)
                .ColorTablePens(PenCounter) = TmpPen.Clone
                .ColorTablePens(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
                .ColorTableBrushes(PenCounter) = TmpBrush.Clone
                .ColorTableBrushes(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
            Next
        End With

        TmpPen.Dispose()
        TmpBrush.Dispose()
        Return ColorRamp
    End Function

    ''' <summary>
    ''' Integer-break variant of the two-colour ramp. Adjacent classes do not share a boundary
    ''' value, because each range after the first starts one above the previous break.
    ''' </summary>
    Public Function MakeColorRamp_OLD(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Integer) As ColorTableInfo
        Dim RedVals() As Double
        Dim GreenVals() As Double
        Dim BlueVals() As Double
        Dim RedCurrent As Double
        Dim GreenCurrent As Double
        Dim BlueCurrent As Double
        Dim RedStep As Double
        Dim GreenStep As Double
        Dim BlueStep As Double
        Dim PenCounter As Integer
        Dim TmpPen As Pen
        Dim TmpBrush As SolidBrush
        Dim ValVals() As Double
        Dim NumClasses As Integer
        NumClasses = classbreaks.GetUpperBound(0)

        Dim ColorRamp As ColorTableInfo
        With ColorRamp
            .ColorTableNumVals = NumClasses
            ReDim .ColorTableDoubleNums(0 To NumClasses, 0 To 5)
            ReDim .ColorTableLabels(0 To NumClasses)
            ReDim .ColorTableBrushes(0 To NumClasses)
            ReDim .ColorTablePens(0 To NumClasses)

            ReDim RedVals(0 To NumClasses)
            ReDim GreenVals(0 To NumClasses)
            ReDim BlueVals(0 To NumClasses)

            RedCurrent = RedStart
            GreenCurrent = GreenStart
            BlueCurrent = BlueStart
            RedStep = (RedEnd - RedStart) / (NumClasses - 1)
            GreenStep = (GreenEnd - GreenStart) / (NumClasses - 1)
            BlueStep = (BlueEnd - BlueStart) / (NumClasses - 1)
            TmpPen = New Pen(Color.Black)
            TmpBrush = New SolidBrush(Color.Black)
            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart
            For PenCounter = 1 To NumClasses - 1
                RedCurrent = RedCurrent + RedStep
                GreenCurrent = GreenCurrent + GreenStep
                BlueCurrent = BlueCurrent + BlueStep
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
            Next
            For PenCounter = 1 To NumClasses
                ' Example: breaks {0,10,20} give class 1 the range 0-10 and class 2 the range
                ' 11-20, labelled "0 - 10" and "11 - 20".
                If PenCounter = 1 Then
                    .ColorTableDoubleNums(PenCounter, 1) = CInt(classbreaks(PenCounter - 1))
                Else
                    .ColorTableDoubleNums(PenCounter, 1) = CInt(classbreaks(PenCounter - 1) + 1)

                End If
                .ColorTableDoubleNums(PenCounter, 2) = classbreaks(PenCounter)
                .ColorTableDoubleNums(PenCounter, 3) = CInt(RedVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 4) = CInt(GreenVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 5) = CInt(BlueVals(PenCounter))
                .ColorTableLabels(PenCounter) = CInt(.ColorTableDoubleNums(PenCounter, 1)) & " - " & Math.Round(classbreaks(PenCounter), 2)
                .ColorTablePens(PenCounter) = TmpPen.Clone
                .ColorTablePens(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
                .ColorTableBrushes(PenCounter) = TmpBrush.Clone
                .ColorTableBrushes(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
            Next
        End With

        TmpPen.Dispose()
        TmpBrush.Dispose()
        Return ColorRamp
    End Function

    ''' <summary>
    ''' Combines the midpoint colour scheme of the Double three-colour overload with the Integer
    ''' break handling, where each range after the first starts one above the previous break.
    ''' </summary>
    Public Function MakeColorRamp_OLD(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedMid As Integer, ByVal GreenMid As Integer, ByVal BlueMid As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Integer) As ColorTableInfo
        Dim RedVals() As Double
        Dim GreenVals() As Double
        Dim BlueVals() As Double
        Dim RedCurrent As Double
        Dim GreenCurrent As Double
        Dim BlueCurrent As Double
        Dim RedStep As Double
        Dim GreenStep As Double
        Dim BlueStep As Double
        Dim PenCounter As Integer
        Dim TmpPen As Pen
        Dim TmpBrush As SolidBrush
        Dim ValVals() As Double
        Dim NumClasses As Integer
        Dim MidClass As Integer
        NumClasses = classbreaks.GetUpperBound(0)

        Dim ColorRamp As ColorTableInfo
        With ColorRamp
            .ColorTableNumVals = NumClasses
            ReDim .ColorTableDoubleNums(0 To NumClasses, 0 To 5)
            ReDim .ColorTableLabels(0 To NumClasses)
            ReDim .ColorTableBrushes(0 To NumClasses)
            ReDim .ColorTablePens(0 To NumClasses)

            ReDim RedVals(0 To NumClasses)
            ReDim GreenVals(0 To NumClasses)
            ReDim BlueVals(0 To NumClasses)

            RedCurrent = RedStart
            GreenCurrent = GreenStart
            BlueCurrent = BlueStart


            TmpPen = New Pen(Color.Black)
            TmpBrush = New SolidBrush(Color.Black)
            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart

            ' Same rounding as the Double midpoint variant: halves go to even, so 3 or 5 classes
            ' both put the middle colour at class 2.
            MidClass = Math.Round(((NumClasses) / 2))

            RedStep = (RedEnd - RedMid) / (NumClasses - MidClass)
            GreenStep = (GreenEnd - GreenMid) / (NumClasses - MidClass)
            BlueStep = (BlueEnd - BlueMid) / (NumClasses - MidClass)

            Dim RedStep2 As Double = (RedMid - RedStart) / (MidClass - 1)
            Dim GreenStep2 As Double = (GreenMid - GreenStart) / (MidClass - 1)
            Dim BlueStep2 As Double = (BlueMid - BlueStart) / (MidClass - 1)

            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart

            For PenCounter = 1 To MidClass - 1
                RedCurrent = RedCurrent + RedStep2
                GreenCurrent = GreenCurrent + GreenStep2
                BlueCurrent = BlueCurrent + BlueStep2
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
            Next

            RedVals(MidClass) = RedMid
            GreenVals(MidClass) = GreenMid
            BlueVals(MidClass) = BlueMid

            RedCurrent = RedMid
            GreenCurrent = GreenMid
            BlueCurrent = BlueMid

            For PenCounter = MidClass To NumClasses - 1
                RedCurrent = RedCurrent + RedStep
                GreenCurrent = GreenCurrent + GreenStep
                BlueCurrent = BlueCurrent + BlueStep
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
            Next
            For PenCounter = 1 To NumClasses
                ' Only the first class keeps its break as the lower bound. Later classes start at
                ' the previous break plus one.
                If PenCounter = 1 Then
                    .ColorTableDoubleNums(PenCounter, 1) = CInt(classbreaks(PenCounter - 1))
                Else
                    .ColorTableDoubleNums(PenCounter, 1) = CInt(classbreaks(PenCounter - 1) + 1)
                End If
                .ColorTableDoubleNums(PenCounter, 2) = classbreaks(PenCounter)
                .ColorTableDoubleNums(PenCounter, 3) = CInt(RedVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 4) = CInt(GreenVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 5) = CInt(BlueVals(PenCounter))
                .ColorTableLabels(PenCounter) = CInt(.ColorTableDoubleNums(PenCounter, 1)) & " - " & Math.Round(classbreaks(PenCounter), 2)
                .ColorTablePens(PenCounter) = TmpPen.Clone
                .ColorTablePens(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
                .ColorTableBrushes(PenCounter) = TmpBrush.Clone
                .ColorTableBrushes(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
            Next
        End With

        TmpPen.Dispose()
        TmpBrush.Dispose()
        Return ColorRamp
    End Function

    ''' <summary>
    ''' Builds a table of NumClasses = upper bound of classbreaks ranges, with colours linearly
    ''' spaced from the start RGB to the end RGB. Example: breaks {0,10,20,30} with red 0→200 give 3
    ''' classes. Their red values are 0, 100 and 200, and their ranges are 0-10, 10-20 and 20-30.
    ''' </summary>
    Public Function MakeColorRamp(ByVal RedStart As Integer, ByVal GreenStart As Integer, ByVal BlueStart As Integer, ByVal RedEnd As Integer, ByVal GreenEnd As Integer, ByVal BlueEnd As Integer, ByVal classbreaks() As Double) As ColorTableInfo
        Dim RedVals() As Double
        Dim GreenVals() As Double
        Dim BlueVals() As Double
        Dim RedCurrent As Double
        Dim GreenCurrent As Double
        Dim BlueCurrent As Double
        Dim RedStep As Double
        Dim GreenStep As Double
        Dim BlueStep As Double
        Dim PenCounter As Integer
        Dim TmpPen As Pen
        Dim TmpBrush As SolidBrush
        Dim ValVals() As Double
        Dim NumClasses As Integer
        ' GetUpperBound is one less than Length, so the breaks array must hold at least two values
        ' to produce a class. Consecutive breaks become each class's lower and upper bounds.
        NumClasses = classbreaks.GetUpperBound(0)

        Dim ColorRamp As ColorTableInfo
        With ColorRamp
            .ColorTableNumVals = NumClasses
            ReDim .ColorTableDoubleNums(0 To NumClasses, 0 To 5)
            ReDim .ColorTableLabels(0 To NumClasses)
            ReDim .ColorTableBrushes(0 To NumClasses)
            ReDim .ColorTablePens(0 To NumClasses)

            ReDim RedVals(0 To NumClasses)
            ReDim GreenVals(0 To NumClasses)
            ReDim BlueVals(0 To NumClasses)

            RedCurrent = RedStart
            GreenCurrent = GreenStart
            BlueCurrent = BlueStart
            ' The step divides by NumClasses-1 so the last class gets exactly the end colour. With
            ' a single class the step is non-finite but never used, and that class gets the start
            ' colour.
            RedStep = (RedEnd - RedStart) / (NumClasses - 1)
            GreenStep = (GreenEnd - GreenStart) / (NumClasses - 1)
            BlueStep = (BlueEnd - BlueStart) / (NumClasses - 1)
            TmpPen = New Pen(Color.Black)
            TmpBrush = New SolidBrush(Color.Black)
            RedVals(1) = RedStart
            GreenVals(1) = GreenStart
            BlueVals(1) = BlueStart
            ' Class 1 was set to the start colour above. Each pass sets the next class, so class k
            ' receives start+(k-1)*step.
            For PenCounter = 1 To NumClasses - 1
                RedCurrent = RedCurrent + RedStep
                GreenCurrent = GreenCurrent + GreenStep
                BlueCurrent = BlueCurrent + BlueStep
                RedVals(PenCounter + 1) = RedCurrent
                GreenVals(PenCounter + 1) = GreenCurrent
                BlueVals(PenCounter + 1) = BlueCurrent
            Next
            For PenCounter = 1 To NumClasses
                ' Neighbouring classes share a boundary: class k's upper bound is class k+1's
                ' lower bound.
                .ColorTableDoubleNums(PenCounter, 1) = classbreaks(PenCounter - 1)
                .ColorTableDoubleNums(PenCounter, 2) = classbreaks(PenCounter)
                .ColorTableDoubleNums(PenCounter, 3) = CInt(RedVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 4) = CInt(GreenVals(PenCounter))
                .ColorTableDoubleNums(PenCounter, 5) = CInt(BlueVals(PenCounter))
                ' Labels round both bounds to two decimals for display only. Columns 1 and 2 keep
                ' the unrounded break values.
                .ColorTableLabels(PenCounter) = Math.Round(classbreaks(PenCounter - 1), 2) & " - " & Math.Round(classbreaks(PenCounter), 2)
                .ColorTablePens(PenCounter) = TmpPen.Clone
                .ColorTablePens(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
                .ColorTableBrushes(PenCounter) = TmpBrush.Clone
                .ColorTableBrushes(PenCounter).Color = Color.FromArgb(CInt(.ColorTableDoubleNums(PenCounter, 3)), CInt(.ColorTableDoubleNums(PenCounter, 4)), CInt(.ColorTableDoubleNums(PenCounter, 5)))
            Next
        End With
        ' Only the black templates are disposed. The cloned pens and brushes stored in the table
        ' stay alive for the caller.
        TmpPen.Dispose()
        TmpBrush.Dispose()
        Return ColorRamp
    End Function

End Module
