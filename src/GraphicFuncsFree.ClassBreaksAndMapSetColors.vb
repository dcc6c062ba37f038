' Turns class breaks and color ramps, chosen by name or by a numeric code, into color tables and
' category graphics for vector map sets. It also gives map sets either one category per distinct
' field value or a single category. The usual path starts with GetClassBreaks computing breaks
' from the data. ReadColorRampToColorTableInfo then passes the breaks and the ramp's RGB triples
' to MakeColorRamp, and ReadColorTableInfoToCatGraphics turns that table into the CategoryGraphics
' array stored in MapGraphics. Category arrays are 1-based with element 0 left empty, and
' FeatureValuesOfInterest holds each feature's value at index n+1, matching the From/To values of
' the categories.
Imports System
Imports System.Math
Imports System.Array
Imports System.Drawing.Drawing2D
Imports gisfunctions
Imports gisfunctions.gisTypes


Partial Module GraphicFuncsFree

    ''' <summary>
    ''' Codes are digits joined with &amp;, which concatenates text: 7 &amp; 8 becomes "78" and is
    ''' compared as 78. So Case 1 matches 1 while Case 1 &amp; 2 matches 12. Two-color cases pass a
    ''' start and an end RGB triple, and the three-color codes 259 and 952 add a middle triple. A
    ''' code with no case returns the default ColorTableInfo. ConvertColorRampTextToInteger produces
    ''' these same codes.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo(ByVal ColorRamp As Integer, ByVal classbreaks() As Integer) As ColorTableInfo

        Select Case ColorRamp

            Case 1
                Return MakeColorRamp(255, 255, 255, 255, 0, 0, classbreaks)
            Case 2
                Return MakeColorRamp(255, 255, 255, 0, 255, 0, classbreaks)
            Case 3
                Return MakeColorRamp(255, 255, 255, 0, 0, 255, classbreaks)
            Case 7 & 8
                Return MakeColorRamp(0, 0, 0, 255, 255, 255, classbreaks)
            Case 8 & 7
                Return MakeColorRamp(255, 255, 255, 0, 0, 0, classbreaks)
            Case 1 & 2
                Return MakeColorRamp(255, 0, 0, 0, 255, 0, classbreaks)
            Case 2 & 9
                Return MakeColorRamp(50, 255, 50, 140, 90, 50, classbreaks)
            Case 1 & 3
                Return MakeColorRamp(255, 50, 50, 50, 50, 255, classbreaks)
            Case 2 & 1
                Return MakeColorRamp(50, 255, 50, 255, 50, 50, classbreaks)
            Case 2 & 3
                Return MakeColorRamp(50, 255, 50, 50, 50, 255, classbreaks)
            Case 3 & 1
                Return MakeColorRamp(50, 50, 255, 255, 50, 50, classbreaks)

            Case 2 & 5 & 9
                Return MakeColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)
            Case 9 & 5 & 2

                Return MakeColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)

        End Select

    End Function

    ''' <summary>
    ''' The name is lower-cased first, so matching ignores case, and a Nothing name throws on
    ''' ToLower. An unknown name returns the default ColorTableInfo. The names use the same RGB
    ''' triples as the integer codes, plus two random entries that pass one value for all nine
    ''' components.
    ''' </summary>
    Public Function ReadColorRampToColorTableInfo(ByVal ColorRamp As String, ByVal classbreaks() As Integer) As ColorTableInfo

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

            Case "bright random"

                Return MakeColorRamp(255, 255, 255, 255, 255, 255, 255, 255, 255, classbreaks)

            Case "random"
                Return MakeColorRamp(200, 200, 200, 200, 200, 200, 200, 200, 200, classbreaks)

        End Select

    End Function


    ''' <summary>
    ''' Same name-to-colors table as the string overload of ReadColorRampToColorTableInfo, but the
    ''' triples and breaks go to MakeUniqueValuesColorRamp instead of MakeColorRamp.
    ''' </summary>
    Public Function ReadUniqueValuesColorRampToColorTableInfo(ByVal ColorRamp As String, ByVal classbreaks() As Integer) As ColorTableInfo
        Select Case ColorRamp.ToLower

            Case "red"
                Return MakeUniqueValuesColorRamp(255, 255, 255, 255, 0, 0, classbreaks)

            Case "green"
                Return MakeUniqueValuesColorRamp(255, 255, 255, 0, 255, 0, classbreaks)

            Case "blue"
                Return MakeUniqueValuesColorRamp(255, 255, 255, 0, 0, 255, classbreaks)

            Case "black to white"
                Return MakeUniqueValuesColorRamp(0, 0, 0, 255, 255, 255, classbreaks)

            Case "white to black"
                Return MakeUniqueValuesColorRamp(255, 255, 255, 0, 0, 0, classbreaks)

            Case "red to green"
                Return MakeUniqueValuesColorRamp(255, 0, 0, 0, 255, 0, classbreaks)

            Case "green to brown"
                Return MakeUniqueValuesColorRamp(50, 255, 50, 140, 90, 50, classbreaks)

            Case "red to blue"
                Return MakeUniqueValuesColorRamp(255, 50, 50, 50, 50, 255, classbreaks)

            Case "green to red"
                Return MakeUniqueValuesColorRamp(50, 255, 50, 255, 50, 50, classbreaks)

            Case "blue to red"
                Return MakeUniqueValuesColorRamp(50, 50, 255, 255, 50, 50, classbreaks)

            Case "green to yellow to brown"
                Return MakeUniqueValuesColorRamp(50, 200, 50, 255, 255, 50, 140, 90, 50, classbreaks)

            Case "brown to yellow to green"

                Return MakeUniqueValuesColorRamp(140, 90, 50, 255, 255, 50, 50, 200, 50, classbreaks)

            Case "bright random"

                Return MakeUniqueValuesColorRamp(255, 255, 255, 255, 255, 255, 255, 255, 255, classbreaks)

            Case "random"
                Return MakeUniqueValuesColorRamp(200, 200, 200, 200, 200, 200, 200, 200, 200, classbreaks)

        End Select

    End Function


    ''' <summary>
    ''' ColorRampType 1 gives equal intervals between the dataset's minimum and maximum, and 2 gives
    ''' percentile breaks. Any other type leaves classbreaks as it was passed in, so a caller's
    ''' unassigned array stays Nothing.
    ''' </summary>
    Public Sub GetClassBreaks(ByRef classbreaks() As Double, ByVal theDataset() As Double, ByVal NumClasses As Integer, ByVal ColorRampType As Integer)
        Dim Min As Double
        Dim Max As Double

        If ColorRampType = 1 Then

            ' CalcImgMinMax fills Min and Max by reference; -9999 and the two flags are passed
            ' through as given.
            ImageGlobalStatistics.CalcImgMinMax(theDataset, Min, Max, -9999, True, False)
            classbreaks = CalculateEqualIntervals(Min, Max, NumClasses)
        ElseIf ColorRampType = 2 Then

            classbreaks = CalculatePercentiles(theDataset, NumClasses)
        End If

    End Sub

    ''' <summary>
    ''' Integer twin of the Double overload, with the same two type codes and the same untouched
    ''' result for other types.
    ''' </summary>
    Public Sub GetClassBreaks(ByRef classbreaks() As Integer, ByVal theDataset() As Integer, ByVal NumClasses As Integer, ByVal ColorRampType As Integer)
        Dim Min As Integer
        Dim Max As Integer

        If ColorRampType = 1 Then

            ImageGlobalStatistics.CalcImgMinMax(theDataset, Min, Max, -9999, True, False)
            classbreaks = CalculateEqualIntervals(Min, Max, NumClasses)
        ElseIf ColorRampType = 2 Then
            classbreaks = CalculatePercentiles(theDataset, NumClasses)
        End If

    End Sub


    ''' <summary>
    ''' Breaks come first because the color table is built from them, and the category graphics from
    ''' the table. The result replaces any MapGraphics the map set already had.
    ''' </summary>
    Public Sub ReadColorRampToMapSetGraphics(ByRef aMapset As gisfunctions.gisTypes.VectorMapSet, ByVal ColorRamp As Integer, ByVal ColorRampType As Integer, ByVal numclasses As Integer, ByVal theDataSet() As Double)
        Dim aclrinfo() As gisTypes.CategoryGraphics
        Dim acolortableinfo As ColorTableInfo
        Dim theclasses() As Double


        GetClassBreaks(theclasses, theDataSet, numclasses, ColorRampType)
        acolortableinfo = ReadColorRampToColorTableInfo(ColorRamp, theclasses)
        aclrinfo = ReadColorTableInfoToCatGraphics(acolortableinfo)

        aMapset.MapGraphics = aclrinfo
    End Sub

    ''' <summary>
    ''' Same pipeline keyed by ramp name, so the case-insensitive name lookup applies.
    ''' </summary>
    Public Sub ReadColorRampToMapSetGraphics(ByRef aMapset As gisfunctions.gisTypes.VectorMapSet, ByVal ColorRamp As String, ByVal ColorRampType As Integer, ByVal numclasses As Integer, ByVal theDataSet() As Double)
        Dim aclrinfo() As gisTypes.CategoryGraphics
        Dim acolortableinfo As ColorTableInfo
        Dim theclasses() As Double


        GetClassBreaks(theclasses, theDataSet, numclasses, ColorRampType)
        acolortableinfo = ReadColorRampToColorTableInfo(ColorRamp, theclasses)
        aclrinfo = ReadColorTableInfoToCatGraphics(acolortableinfo)

        aMapset.MapGraphics = aclrinfo
    End Sub
    ''' <summary>
    ''' Inverse of the integer ramp cases: each name returns its concatenated code, e.g. "Green to
    ''' Yellow to Brown" gives "259", converted to 259. Matching here is case-sensitive and needs
    ''' the exact capitals shown. Any other name returns 0, which no case in the integer overload
    ''' matches.
    ''' </summary>
    Public Function ConvertColorRampTextToInteger(ByVal ColorRampString) As Integer
        Select Case ColorRampString
            Case "Red"
                Return 1
            Case "Green"
                Return 2
            Case "Blue"
                Return 3
            Case "White to Black"
                Return 8 & 7
            Case "Black to White"
                Return 7 & 8
            Case "Red to Green"
                Return 1 & 2
            Case "Red to Blue"
                Return 1 & 3
            Case "Green to Red"
                Return 2 & 1
            Case "Green to Blue"
                Return 2 & 3
            Case "Green to Brown"
                Return 2 & 9
            Case "Green to Yellow to Brown"
                Return 2 & 5 & 9
            Case "Brown to Yellow to Green"
                Return 9 & 5 & 2
        End Select
    End Function

    ''' <summary>
    ''' ColorTableNumVals is the upper bound, not the length, because slot 0 is unused: categories
    ''' in slots 1..4 give 4 rows. Columns 1 to 6 hold from, to, red, green, blue and alpha. Column
    ''' 7 and row and column 0 are allocated but not filled. Line colors, thickness, point settings
    ''' and all of slot 0 are not carried over.
    ''' </summary>
    Public Function ReadCatGraphicsToColorTableInfo(ByVal aclrinfo() As gisfunctions.gisTypes.CategoryGraphics) As ColorTableInfo
        Dim aColorInfo As ColorTableInfo

        aColorInfo.ColorTableNumVals = aclrinfo.GetUpperBound(0)
        ReDim aColorInfo.ColorTableDoubleNums(aColorInfo.ColorTableNumVals, 7)
        ReDim aColorInfo.ColorTableLabels(aColorInfo.ColorTableNumVals)
        For i = 1 To aColorInfo.ColorTableNumVals
            aColorInfo.ColorTableDoubleNums(i, 1) = aclrinfo(i).FromValue
            aColorInfo.ColorTableDoubleNums(i, 2) = aclrinfo(i).ToValue
            aColorInfo.ColorTableDoubleNums(i, 3) = aclrinfo(i).FillRed
            aColorInfo.ColorTableDoubleNums(i, 4) = aclrinfo(i).FillGreen
            aColorInfo.ColorTableDoubleNums(i, 5) = aclrinfo(i).FillBlue
            aColorInfo.ColorTableDoubleNums(i, 6) = aclrinfo(i).FillAlpha
            aColorInfo.ColorTableLabels(i) = aclrinfo(i).CategoryLabel

        Next

        Return aColorInfo

    End Function

    Public Function ReadColorTableToCatGraphics(ByVal fname As String) As gisfunctions.gisTypes.CategoryGraphics()
        Dim xfile As New System.IO.FileStream(fname, IO.FileMode.Open)
        Dim sr As New System.IO.StreamReader(xfile)
        ' This first line is read before the loop and never parsed, so the file must begin with
        ' one header line.
        Dim tmp As String = sr.ReadLine
        Dim sa() As String
        Dim c As Integer
        Dim cats() As gisfunctions.gisTypes.CategoryGraphics

        ReDim cats(0)

        Do Until sr.EndOfStream = True

            tmp = sr.ReadLine
            ' Blank lines are skipped without using a slot, so c counts only data rows and cats
            ' ends at index c with cats(0) empty.
            If tmp <> "" Then
                c += 1
                ReDim Preserve cats(c)
                ' Fields are tab-separated: from, to, red, green, blue, label. A line with fewer
                ' than six fields raises IndexOutOfRangeException. The numeric fields are
                ' converted implicitly, so non-numeric text throws.
                sa = tmp.Split(Chr(9))
                cats(c).FromValue = sa(0)
                cats(c).ToValue = sa(1)
                cats(c).FillRed = sa(2)
                cats(c).FillGreen = sa(3)
                cats(c).FillBlue = sa(4)
                ' Only values and fill colors come from the file; every category is opaque with a
                ' black line of thickness 1 and hidden points of size 4.
                cats(c).FillAlpha = 255
                cats(c).LineRed = 0
                cats(c).LineGreen = 0
                cats(c).LineBlue = 0
                cats(c).LineAlpha = 255
                cats(c).LineThickness = 1
                cats(c).PointSize = 4
                cats(c).ShowPoint = False
                cats(c).CategoryLabel = sa(5)
            End If
        Loop

        ' Closing the reader also closes the FileStream beneath it.
        sr.Close()
        Return cats

    End Function

    ''' <summary>
    ''' Builds one category per distinct non-null value of the field, in first-seen order, each with
    ''' a random bright fill and the shared line and point settings. Example: field values 5, 3, 5,
    ''' null, 7 give uvals(1..3) = 5, 3, 7 and c = 3, so three categories.
    ''' </summary>
    Public Sub GiveMapSetUniqueRandomColors(ByRef amap As VectorMapSet, ByVal uniquefieldname As String, ByVal fillAlpha As Integer, ByVal lineAlpha As Integer, ByVal lineRed As Integer, ByVal lineGreen As Integer, ByVal lineBlue As Integer, ByVal lineThickness As Integer, ByVal pointSize As Integer, ByVal pointSymbolType As Integer)
        Dim blue() As Double
        Dim green() As Double
        Dim red() As Double
        Dim val As Integer
        Dim c As Integer = 0
        Dim uvals() As Integer
        Dim found As Integer
        ReDim uvals(0)

        For n = 0 To amap.MapDataTable.Rows.Count - 1
            If Not IsDBNull(amap.MapDataTable.Rows(n).Item(uniquefieldname)) Then
                ' The array is allocated only if absent, with upper bound NumFeatures, and row n
                ' is stored at n+1. An existing array is kept and must reach index Rows.Count.
                ' Null rows leave their slot unchanged.
                If IsNothing(amap.FeatureValuesOfInterest) Then
                    ReDim amap.FeatureValuesOfInterest(amap.NumFeatures)
                End If
                amap.FeatureValuesOfInterest(n + 1) = CInt(amap.MapDataTable.Rows(n).Item(uniquefieldname))

            End If
            ' A null field has no value to give a category.
            If IsDBNull(amap.MapDataTable.Rows(n).Item(uniquefieldname)) Then Continue For
            ' Row 0 is appended without a search because the list is empty. If row 0 is null, the
            ' first non-null row goes through the search instead, which runs zero times over the
            ' empty list and also appends.
            If n = 0 Then
                c += 1
                ReDim Preserve uvals(c)
                uvals(c) = amap.MapDataTable.Rows(0).Item(uniquefieldname)
            Else
                ' found uses -1 as True: Not -1 is 0 and Not 0 is -1, so If Not found appends only
                ' when the search ended without a match. The search is linear, so total work grows
                ' with rows times distinct values.
                found = 0
                For n1 = 1 To uvals.GetUpperBound(0)
                    If Not IsDBNull(amap.MapDataTable.Rows(n).Item(uniquefieldname)) Then
                        If CInt(amap.MapDataTable.Rows(n).Item(uniquefieldname)) = uvals(n1) Then
                            found = -1
                            Exit For
                        End If
                    End If
                Next
                If Not found Then
                    c += 1
                    ReDim Preserve uvals(c)
                    uvals(c) = amap.MapDataTable.Rows(n).Item(uniquefieldname)
                End If
            End If
        Next


        ' Any previous categories are dropped. GetRandomBrightColorSet fills red, green and blue
        ' for c colors, which are then read at indexes 1 to c.
        ReDim amap.MapGraphics(c)
        GetRandomBrightColorSet(red, green, blue, c)
        For val = 1 To c

            amap.MapGraphics(val).FromValue = uvals(val)
            amap.MapGraphics(val).ToValue = uvals(val)
            amap.MapGraphics(val).FillAlpha = fillAlpha
            amap.MapGraphics(val).FillRed = red(val)
            amap.MapGraphics(val).FillGreen = green(val)
            amap.MapGraphics(val).FillBlue = blue(val)
            amap.MapGraphics(val).LineAlpha = lineAlpha
            amap.MapGraphics(val).LineRed = lineRed
            amap.MapGraphics(val).LineGreen = lineGreen
            amap.MapGraphics(val).LineBlue = lineBlue
            amap.MapGraphics(val).LineThickness = lineThickness
            amap.MapGraphics(val).PointSize = pointSize
            amap.MapGraphics(val).PointSymbol_Type = pointSymbolType
            ' The label is the category's value converted to text, so the value shows as the
            ' category name.
            amap.MapGraphics(val).CategoryLabel = uvals(val)
        Next

    End Sub


    ''' <summary>
    ''' Makes a single category, 1, with From and To both 1, and sets every feature slot
    ''' 1..NumFeatures to 1, so all features fall in it. FeatureValuesOfInterest is always
    ''' reallocated, discarding earlier values.
    ''' </summary>
    Public Sub GiveMapSetUniColor(ByRef amap As VectorMapSet, ByVal fillAlpha As Integer, ByVal fillRed As Integer, ByVal fillGreen As Integer, ByVal fillBlue As Integer, ByVal lineAlpha As Integer, ByVal lineRed As Integer, ByVal lineGreen As Integer, ByVal lineBlue As Integer, ByVal lineThickness As Integer, ByVal pointSize As Integer, ByVal pointSymbolType As Integer)
        Dim val As Integer

        ReDim amap.MapGraphics(1)
        ReDim amap.FeatureValuesOfInterest(amap.NumFeatures)

        amap.MapGraphics(1).FromValue = 1
        amap.MapGraphics(1).ToValue = 1
        amap.MapGraphics(1).FillAlpha = fillAlpha
        amap.MapGraphics(1).FillRed = fillRed
        amap.MapGraphics(1).FillGreen = fillGreen
        amap.MapGraphics(1).FillBlue = fillBlue
        amap.MapGraphics(1).LineAlpha = lineAlpha
        amap.MapGraphics(1).LineRed = lineRed
        amap.MapGraphics(1).LineGreen = lineGreen
        amap.MapGraphics(1).LineBlue = lineBlue
        amap.MapGraphics(1).LineThickness = lineThickness
        amap.MapGraphics(1).PointSize = pointSize
        amap.MapGraphics(1).PointSymbol_Type = pointSymbolType
        For val = 1 To amap.NumFeatures
            amap.FeatureValuesOfInterest(val) = 1
        Next


    End Sub

    ''' <summary>
    ''' Same single-category setup with settings read from the form: brush settings become the fill
    ''' and pen settings become the line. CInt throws if the size text box is not a number.
    ''' SelectedIndex + 1 makes the symbol type 1-based, and with no selection (-1) it becomes 0.
    ''' </summary>
    Public Sub GiveMapSetUniColor(ByRef amap As VectorMapSet, ByVal vecSelect As frmSelectVectorMapForDisplay)
        Dim val As Integer

        ReDim amap.MapGraphics(1)
        ReDim amap.FeatureValuesOfInterest(amap.NumFeatures)

        amap.MapGraphics(1).FromValue = 1
        amap.MapGraphics(1).ToValue = 1
        amap.MapGraphics(1).FillAlpha = vecSelect.BrushTransparency
        amap.MapGraphics(1).FillRed = vecSelect.BrushColor.R
        amap.MapGraphics(1).FillGreen = vecSelect.BrushColor.G
        amap.MapGraphics(1).FillBlue = vecSelect.BrushColor.B
        amap.MapGraphics(1).LineAlpha = vecSelect.PenTransparency
        amap.MapGraphics(1).LineRed = vecSelect.PenColor.R
        amap.MapGraphics(1).LineGreen = vecSelect.PenColor.G
        amap.MapGraphics(1).LineBlue = vecSelect.PenColor.B
        amap.MapGraphics(1).LineThickness = vecSelect.PenWidth
        amap.MapGraphics(1).PointSize = CInt(vecSelect.txtPointSymbolSize.Text)
        amap.MapGraphics(1).PointSymbol_Type = vecSelect.cmbPointSymbolType.SelectedIndex + 1
        For val = 1 To amap.NumFeatures
            amap.FeatureValuesOfInterest(val) = 1
        Next


    End Sub

End Module
