' Builds display graphics for raster and vector layers of the spatial data viewer form.
' ReadColorRampToRasterMapSet picks class breaks for a raster by equal intervals, percentiles or
' distinct values. It turns those breaks and a colour ramp into a colour table, then into category
' graphics stored on the raster set. The GetUniqueArrayValues overloads supply the distinct values
' for that third path. The loader functions read or accept a vector map set, give it graphics,
' append it to the form's 1-based VectorMaps array, register it in the form's parallel display
' arrays and then move it to the top of the legend.
Option Strict Off
Option Explicit On
Imports gisfunctions.gisTypes
Imports GeoCLIMv1.ColorTableInfo
Imports System.Math

Imports gisfunctions
Imports gisfunctions.MapIO
Partial Module GraphicFuncsFree

#Region "Creating Map Graphics"
    ''' <summary>
    ''' ColorRampType 1 gives equal intervals, 2 gives percentiles and 4 gives unique values.
    ''' Integer-like rasters (Byte, Short, Integer, Long) put their breaks in ClassBreaksI, while
    ''' Float rasters use the Double array ClassBreaks. The result is written into
    ''' aRasterMapSet.MapGraphics, which is passed ByRef, so the caller's set is updated in place.
    ''' </summary>
    Public Sub ReadColorRampToRasterMapSet(ByRef aRasterMapSet As RasterMapSet, ByVal ColorRamp As String, ByVal ColorRampType As Integer, ByVal numclasses As Integer)
        Dim mystats As New ImageGlobalStatistics

        'The values need to be assigned EVEN for the unique value types - this will define them as classified, and then the code below will read 
        'the unique values from the color table
        Dim ClassBreaks() As Double, ClassBreaksI() As Integer
        Dim ColorTable As ColorTableInfo
        Dim i As Integer
        ' imax and imin are filled only for Float rasters; minval and maxval serve the
        ' integer-like types.
        Dim imax As Double, imin As Double
        Dim minval As Integer, maxval As Integer
        Dim mysRow As Integer

        Dim ValueSet As ArraySet

        ' Equal intervals: the grid's min and max are found by CalcImgMinMax (called with -9999 as
        ' its last argument) and then split into numclasses intervals. Note that max is passed
        ' before min in both calls.
        If ColorRampType = 1 Then
            Select Case aRasterMapSet.RasterDataType
                Case ImageDataType.ByteType
                    ImageGlobalStatistics.CalcImgMinMax(aRasterMapSet.ByteArray, maxval, minval, -9999)
                Case ImageDataType.Short
                    ImageGlobalStatistics.CalcImgMinMax(aRasterMapSet.ShortArray, maxval, minval, -9999)
                Case ImageDataType.Integer
                    ImageGlobalStatistics.CalcImgMinMax(aRasterMapSet.IntegerArray, maxval, minval, -9999)
                Case ImageDataType.Float
                    Call ImageGlobalStatistics.CalcImgMinMax(aRasterMapSet.SingleArray, imax, imin, -9999)
                Case ImageDataType.Long
                    Call ImageGlobalStatistics.CalcImgMinMax(aRasterMapSet.LongArray, maxval, minval, -9999)

            End Select
            ' Float breaks stay Double so fractional interval edges survive; the integer types
            ' share one Integer break array.
            Select Case aRasterMapSet.RasterDataType
                Case ImageDataType.ByteType, ImageDataType.Short, ImageDataType.Integer, ImageDataType.Long
                    ClassBreaksI = CalculateEqualIntervals(maxval, minval, numclasses)
                Case ImageDataType.Float
                    ClassBreaks = CalculateEqualIntervals(imax, imin, numclasses)
            End Select
        ElseIf ColorRampType = 2 Then
            ' Percentiles: the 2D grid is flattened to 1D with Convert2DArrayTo1DArray_CR, and the
            ' copy is kept in the ValueSet field matching the pixel type before
            ' CalculatePercentiles ranks it.
            Select Case aRasterMapSet.RasterDataType
                Case ImageDataType.ByteType
                    ValueSet.aByte = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.ByteArray)
                    ClassBreaksI = CalculatePercentiles(ValueSet.aByte, numclasses)
                Case ImageDataType.Short
                    ValueSet.aShort = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.ShortArray)
                    ClassBreaksI = CalculatePercentiles(ValueSet.aShort, numclasses)
                Case ImageDataType.Integer
                    ValueSet.aInteger = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.IntegerArray)
                    ClassBreaksI = CalculatePercentiles(ValueSet.aInteger, numclasses)
                Case ImageDataType.Float
                    ValueSet.aSingle = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.SingleArray)
                    ClassBreaks = CalculatePercentiles(ValueSet.aSingle, numclasses)
                Case ImageDataType.Long
                    ValueSet.aLong = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.LongArray)
                    ClassBreaksI = CalculatePercentiles(ValueSet.aLong, numclasses)
            End Select
        ElseIf ColorRampType = 4 Then
            'unique values
            Dim TempValues As New ArraySet
            Dim UniqueValues() As Integer
            Dim UniqueInt As Integer
            Dim UniqueLong() As Long
            Dim UniqueFloat() As Single

            Select Case aRasterMapSet.RasterDataType
                Case ImageDataType.ByteType
                    TempValues.aByte = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.ByteArray)
                    UniqueValues = GetUniqueArrayValues(TempValues.aByte)
                    ClassBreaksI = UniqueValues
                Case ImageDataType.Short
                    TempValues.aShort = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.ShortArray)
                    UniqueValues = GetUniqueArrayValues(TempValues.aShort)
                    ClassBreaksI = UniqueValues
                Case ImageDataType.Integer
                    TempValues.aInteger = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.IntegerArray)
                    UniqueValues = GetUniqueArrayValues(TempValues.aInteger)
                    ClassBreaksI = UniqueValues
                ' Float grids put their distinct values into UniqueFloat only. The colour table
                ' step below then rejects Float with a message and leaves the raster's graphics
                ' unchanged.
                Case ImageDataType.Float
                    TempValues.aSingle = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.SingleArray)
                    UniqueFloat = GetUniqueArrayValues(TempValues.aSingle)
                Case ImageDataType.Long
                    TempValues.aLong = gisfunctions.ProgrammingUtilities.Convert2DArrayTo1DArray_CR(aRasterMapSet.LongArray)
                    UniqueLong = GetUniqueArrayValues(TempValues.aLong)
                    ' Long values are narrowed with CInt so they can share ClassBreaksI. CInt
                    ' raises an OverflowException for any value beyond the Integer range.
                    UniqueValues = Array.ConvertAll(Of Long, Integer)(UniqueLong, Function(v As Long) CInt(v))
                    ClassBreaksI = UniqueValues
            End Select
            ' The upper bound equals the count of distinct values because slot 0 is never filled:
            ' {3,3,7} gives [0,3,7], whose upper bound is 2. For Float, UniqueValues stays Nothing
            ' and numclasses is untouched.
            If UniqueValues IsNot Nothing Then numclasses = UniqueValues.GetUpperBound(0)
        End If
        ' Break-based ramps go through ReadColorRampToColorTableInfo. Unique values go through
        ' ReadUniqueValuesColorRampToColorTableInfo, where each distinct value becomes its own
        ' class.
        If ColorRampType <> 4 Then
            Select Case aRasterMapSet.RasterDataType
                Case ImageDataType.ByteType, ImageDataType.Short, ImageDataType.Integer, ImageDataType.Long
                    ColorTable = ReadColorRampToColorTableInfo(ColorRamp, ClassBreaksI)
                Case ImageDataType.Float
                    ColorTable = ReadColorRampToColorTableInfo(ColorRamp, ClassBreaks)
            End Select
        Else
            Select Case aRasterMapSet.RasterDataType
                Case ImageDataType.ByteType, ImageDataType.Short, ImageDataType.Integer, ImageDataType.Long
                    ColorTable = ReadUniqueValuesColorRampToColorTableInfo(ColorRamp, ClassBreaksI)
                Case ImageDataType.Float
                    MsgBox("floating point grids cannot be displayed as unique values", MsgBoxStyle.Information, "Error")
                    Exit Sub
            End Select

        End If
        ' This is reached only when a colour table was built; the Float unique-value case has
        ' already left the method.
        aRasterMapSet.MapGraphics = ReadColorTableInfoToCatGraphics(ColorTable)

    End Sub

    ''' <summary>
    ''' Collects the distinct values in first-seen order into a 1-based array, widening them to
    ''' Integer. Slot 0 keeps its default 0 and is never compared. Each pixel is checked against
    ''' every value found so far, so the cost grows with pixels times distinct values. For example,
    ''' {5,2,5,9} gives [0,5,2,9]. An empty input never enters the loop and returns Nothing.
    ''' </summary>
    Public Function GetUniqueArrayValues(ByVal anImage() As Byte) As Integer()

        Dim myValues() As Integer
        Dim NumValues As Integer = 0
        Dim ARow As Integer
        Dim IsValue As Integer
        Dim ATest As Integer
        Dim mymaxValue As Integer = anImage.GetUpperBound(0)
        Dim mymaxVSize As Integer
        Dim k As Integer
        For ARow = 0 To mymaxValue
            ' The first element is added without a search because myValues is still Nothing here,
            ' and GetUpperBound on it would fail.
            If ARow = 0 Then
                NumValues = NumValues + 1
                ReDim Preserve myValues(NumValues)
                myValues(NumValues) = anImage(ARow)

            Else
                IsValue = 0
                mymaxVSize = myValues.GetUpperBound(0)
                ' The search starts at 1 so that the unused slot 0, which holds 0, cannot hide a
                ' real 0 in the data.
                For k = 1 To mymaxVSize
                    If anImage(ARow) = myValues(k) Then
                        IsValue = -1
                        Exit For
                    End If
                Next

                ' IsValue is set to -1 when a match is found. Otherwise the array grows by one
                ' slot with ReDim Preserve and takes the new value.
                If IsValue <> -1 Then
                    NumValues = NumValues + 1
                    ReDim Preserve myValues(NumValues)
                    myValues(NumValues) = anImage(ARow)
                End If
            End If
        Next
        Return myValues
    End Function
    ''' <summary>
    ''' This works the same way as the Byte overload, but the collected values are sorted ascending
    ''' before returning.
    ''' </summary>
    Public Function GetUniqueArrayValues(ByVal anImage() As Short) As Integer()

        Dim myValues() As Integer
        Dim NumValues As Integer = 0
        Dim ARow As Integer
        Dim IsValue As Integer
        Dim ATest As Integer
        Dim mymaxValue As Integer = anImage.GetUpperBound(0)
        Dim mymaxVSize As Integer
        Dim k As Integer
        For ARow = 0 To mymaxValue
            If ARow = 0 Then
                NumValues = NumValues + 1
                ReDim Preserve myValues(NumValues)
                myValues(NumValues) = anImage(ARow)

            Else
                IsValue = 0
                mymaxVSize = myValues.GetUpperBound(0)
                For k = 1 To mymaxVSize
                    If anImage(ARow) = myValues(k) Then
                        IsValue = -1
                        Exit For
                    End If
                Next

                If IsValue <> -1 Then
                    NumValues = NumValues + 1
                    ReDim Preserve myValues(NumValues)
                    myValues(NumValues) = anImage(ARow)
                End If
            End If
        Next
        ' Array.Sort(array, index, length) with start 1 and length equal to the upper bound sorts
        ' exactly the filled slots 1..n and leaves slot 0 alone: [0,5,2,9] becomes [0,2,5,9]. An
        ' empty input arrives here with myValues still Nothing, so callers must pass at least one
        ' value.
        Array.Sort(myValues, 1, myValues.GetUpperBound(0))
        Return myValues
    End Function
    ''' <summary>
    ''' This works the same way as the Byte overload, and the values stay in first-seen order
    ''' without sorting.
    ''' </summary>
    Public Function GetUniqueArrayValues(ByVal anImage() As Integer) As Integer()

        Dim myValues() As Integer
        Dim NumValues As Integer = 0
        Dim ARow As Integer
        Dim IsValue As Integer
        Dim ATest As Integer
        Dim mymaxValue As Integer = anImage.GetUpperBound(0)
        Dim mymaxVSize As Integer
        Dim k As Integer
        For ARow = 0 To mymaxValue
            If ARow = 0 Then
                NumValues = NumValues + 1
                ReDim Preserve myValues(NumValues)
                myValues(NumValues) = anImage(ARow)

            Else
                IsValue = 0
                mymaxVSize = myValues.GetUpperBound(0)
                For k = 1 To mymaxVSize
                    If anImage(ARow) = myValues(k) Then
                        IsValue = -1
                        Exit For
                    End If
                Next

                If IsValue <> -1 Then
                    NumValues = NumValues + 1
                    ReDim Preserve myValues(NumValues)
                    myValues(NumValues) = anImage(ARow)
                End If
            End If
        Next
        Return myValues
    End Function
    ''' <summary>
    ''' This overload returns Long values, so callers that need Integer breaks must narrow them
    ''' themselves.
    ''' </summary>
    Public Function GetUniqueArrayValues(ByVal anImage() As Long) As Long()

        Dim myValues() As Long
        Dim NumValues As Integer = 0
        Dim ARow As Integer
        Dim IsValue As Integer
        Dim ATest As Integer
        Dim mymaxValue As Integer = anImage.GetUpperBound(0)
        Dim mymaxVSize As Integer
        Dim k As Integer
        For ARow = 0 To mymaxValue
            If ARow = 0 Then
                NumValues = NumValues + 1
                ReDim Preserve myValues(NumValues)
                myValues(NumValues) = anImage(ARow)

            Else
                IsValue = 0
                mymaxVSize = myValues.GetUpperBound(0)
                For k = 1 To mymaxVSize
                    If anImage(ARow) = myValues(k) Then
                        IsValue = -1
                        Exit For
                    End If
                Next

                If IsValue <> -1 Then
                    NumValues = NumValues + 1
                    ReDim Preserve myValues(NumValues)
                    myValues(NumValues) = anImage(ARow)
                End If
            End If
        Next

        Return myValues
    End Function
    ''' <summary>
    ''' Values are compared with exact Single equality, so numbers differing only in the last bit
    ''' are kept as separate entries. A NaN never equals itself, so each NaN is added again.
    ''' </summary>
    Public Function GetUniqueArrayValues(ByVal anImage() As Single) As Single()

        Dim myValues() As Single
        Dim NumValues As Integer = 0
        Dim ARow As Integer
        Dim IsValue As Integer
        Dim ATest As Integer
        Dim mymaxValue As Integer = anImage.GetUpperBound(0)
        Dim mymaxVSize As Integer
        Dim k As Integer
        For ARow = 0 To mymaxValue
            If ARow = 0 Then
                NumValues = NumValues + 1
                ReDim Preserve myValues(NumValues)
                myValues(NumValues) = anImage(ARow)

            Else
                IsValue = 0
                mymaxVSize = myValues.GetUpperBound(0)
                For k = 1 To mymaxVSize
                    If anImage(ARow) = myValues(k) Then
                        IsValue = -1
                        Exit For
                    End If
                Next

                If IsValue <> -1 Then
                    NumValues = NumValues + 1
                    ReDim Preserve myValues(NumValues)
                    myValues(NumValues) = anImage(ARow)
                End If
            End If
        Next
        Return myValues
    End Function

    ''' <summary>
    ''' Reads a vector file, gives every feature the single graphic amapgraphicset and appends the
    ''' map to fromForm. The new map is registered as the last display layer, and the function
    ''' returns True once it is stored.
    ''' </summary>
    Public Function LoadUniClassVectorMap(ByRef fromForm As frmSpatialDataViewer, ByVal vectormapname As String, ByVal amapgraphicset As CategoryGraphics) As Boolean

        Dim vectormap As VectorMapSet
        Dim CategoryNum As Integer
        Dim arow As Integer
        LoadUniClassVectorMap = False
        Call ReadVectorFileForDisplay(vectormap, vectormapname)
        ' Both arrays get NumFeatures as their upper bound, giving one entry per feature index
        ' before GiveMapSetUniColor fills them.
        ReDim vectormap.MapGraphics(vectormap.NumFeatures)
        ReDim vectormap.FeatureValuesOfInterest(vectormap.NumFeatures)

        Call GiveMapSetUniColor(vectormap, amapgraphicset)
        ' VectorMaps is 1-based: with 2 maps loaded, the count becomes 3 and the new map goes into
        ' VectorMaps(3), leaving slot 0 unused.
        fromForm.NumberOfVectorMaps = fromForm.NumberOfVectorMaps + 1
        ReDim Preserve fromForm.VectorMaps(fromForm.NumberOfVectorMaps)
        fromForm.VectorMaps(fromForm.NumberOfVectorMaps) = vectormap
        LoadUniClassVectorMap = True

        ReDim Preserve fromForm.ShowLabel(fromForm.NumberOfVectorMaps)

        ' After the resize, the upper bound equals NumberOfVectorMaps, so CategoryNum is the new
        ' map's index in VectorMaps.
        CategoryNum = fromForm.VectorMaps.GetUpperBound(0)

        ' The three display arrays grow in step to TotalNumberOfMaps + 1, and the new last slot
        ' describes this layer. With 3 layers shown, slot 4 gets MapDisplayIndex 3 and type
        ' VectorMap, and TotalNumberOfMaps becomes 4.
        ReDim Preserve fromForm.MapDisplayIndex(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapDisplayDataType(fromForm.TotalNumberOfMaps + 1)


        fromForm.MapDisplayIndex(fromForm.MapDisplayIndex.GetUpperBound(0)) = CategoryNum
        fromForm.MapDisplayDataType(fromForm.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
        fromForm.TotalNumberOfMaps = fromForm.TotalNumberOfMaps + 1

        ' After the increment the bound equals TotalNumberOfMaps, so MapIsHidden keeps the same
        ' size as MapDisplayIndex and MapDisplayDataType.
        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps)

        'Changes Here
        fromForm.VectorMaps(CategoryNum).MapFileName = vectormapname
        ' FileNameRef is the name without folder or extension, so rivers.shp becomes rivers.
        fromForm.VectorMaps(CategoryNum).FileNameRef = IO.Path.GetFileNameWithoutExtension(vectormapname)
        ' The new layer's display slot, the last one, is the slot moved to the top of the legend.
        Call MoveLayerToTopOfLegend(fromForm, fromForm.MapDisplayIndex.GetUpperBound(0))
    End Function

    ''' <summary>
    ''' This overload behaves like the one above but builds its own default graphic instead of
    ''' taking one from the caller.
    ''' </summary>
    Public Function LoadUniClassVectorMap(ByRef fromForm As frmSpatialDataViewer, ByVal vectormapname As String) As Boolean
        Dim vectormap As VectorMapSet
        Dim vecName As String
        Dim vecpath As String
        Dim CategoryNum As Integer
        Dim amapgraphicset As CategoryGraphics
        ''Give the graphic set a default value'''''''''''''''''

        With amapgraphicset
            ' The defaults make one class (FromValue and ToValue both 1) with a fully transparent
            ' white fill, so polygons show as outlines only. Lines are opaque black, and points
            ' are drawn as size-5 circles.
            .FromValue = 1
            .ToValue = 1
            .FillAlpha = 0
            .FillRed = 255
            .FillGreen = 255
            .FillBlue = 255
            .LineAlpha = 255
            .LineRed = 0
            .LineGreen = 0
            .LineBlue = 0
            .LineThickness = 0
            .PointSize = 5
            .PointSymbol_Type = PointSymbolType.Circle
        End With
        LoadUniClassVectorMap = False
        Call ReadVectorFileForDisplay(vectormap, vectormapname)
        ReDim vectormap.MapGraphics(vectormap.NumFeatures)
        ReDim vectormap.FeatureValuesOfInterest(vectormap.NumFeatures)

        Call GiveMapSetUniColor(vectormap, amapgraphicset)
        fromForm.NumberOfVectorMaps = fromForm.NumberOfVectorMaps + 1
        ReDim Preserve fromForm.VectorMaps(fromForm.NumberOfVectorMaps)
        ' ShowLabel grows alongside VectorMaps, so the two arrays keep the same upper bound.
        ReDim Preserve fromForm.ShowLabel(fromForm.NumberOfVectorMaps)
        fromForm.VectorMaps(fromForm.NumberOfVectorMaps) = vectormap
        LoadUniClassVectorMap = True

        CategoryNum = fromForm.VectorMaps.GetUpperBound(0)

        ReDim Preserve fromForm.MapDisplayIndex(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapDisplayDataType(fromForm.TotalNumberOfMaps + 1)


        fromForm.MapDisplayIndex(fromForm.MapDisplayIndex.GetUpperBound(0)) = CategoryNum
        fromForm.MapDisplayDataType(fromForm.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
        fromForm.TotalNumberOfMaps = fromForm.TotalNumberOfMaps + 1

        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps)

        'Changes Here
        fromForm.VectorMaps(CategoryNum).MapFileName = vectormapname
        fromForm.VectorMaps(CategoryNum).FileNameRef = IO.Path.GetFileNameWithoutExtension(vectormapname)
        Call MoveLayerToTopOfLegend(fromForm, fromForm.MapDisplayIndex.GetUpperBound(0))

    End Function


    ''' <summary>
    ''' The GiveMapSetUniColor overload here takes its single graphic from the vector selection form
    ''' rather than from a CategoryGraphics value. Registration with the form follows the same steps
    ''' as the other loaders.
    ''' </summary>
    Public Function LoadUniClassVectorMap(ByRef fromForm As frmSpatialDataViewer, ByVal vectormapname As String, ByVal vecselect As frmSelectVectorMapForDisplay) As Boolean

        Dim vectormap As VectorMapSet
        Dim CategoryNum As Integer
        Dim arow As Integer
        LoadUniClassVectorMap = False
        Call ReadVectorFileForDisplay(vectormap, vectormapname)
        ReDim vectormap.MapGraphics(vectormap.NumFeatures)
        ReDim vectormap.FeatureValuesOfInterest(vectormap.NumFeatures)

        Call GiveMapSetUniColor(vectormap, vecselect)
        fromForm.NumberOfVectorMaps = fromForm.NumberOfVectorMaps + 1
        ReDim Preserve fromForm.VectorMaps(fromForm.NumberOfVectorMaps)
        ReDim Preserve fromForm.ShowLabel(fromForm.NumberOfVectorMaps)

        fromForm.VectorMaps(fromForm.NumberOfVectorMaps) = vectormap
        LoadUniClassVectorMap = True

        CategoryNum = fromForm.VectorMaps.GetUpperBound(0)

        ReDim Preserve fromForm.MapDisplayIndex(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapDisplayDataType(fromForm.TotalNumberOfMaps + 1)


        fromForm.MapDisplayIndex(fromForm.MapDisplayIndex.GetUpperBound(0)) = CategoryNum
        fromForm.MapDisplayDataType(fromForm.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
        fromForm.TotalNumberOfMaps = fromForm.TotalNumberOfMaps + 1

        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps)
        'Changes Here
        fromForm.VectorMaps(CategoryNum).MapFileName = vectormapname
        fromForm.VectorMaps(CategoryNum).FileNameRef = IO.Path.GetFileNameWithoutExtension(vectormapname)
        Call MoveLayerToTopOfLegend(fromForm, fromForm.MapDisplayIndex.GetUpperBound(0))
    End Function

    ''' <summary>
    ''' Each feature gets its graphics from the colour table file instead of one shared graphic. The
    ''' map is then appended and registered with the form like the single-colour loaders.
    ''' </summary>
    Public Function LoadMultiClassVectorMap(ByRef fromForm As frmSpatialDataViewer, ByVal vectormapname As String, ByVal acolortablefile As String) As Boolean
        Dim vectormap As VectorMapSet
        Dim CategoryNum As Integer

        LoadMultiClassVectorMap = False
        Call ReadVectorFileForDisplay(vectormap, vectormapname)

        ' Unlike the single-colour loaders, MapGraphics and FeatureValuesOfInterest are not sized
        ' here before the colour table is applied.
        Call ReadColortableToMapSetGraphics(vectormap, acolortablefile)
        fromForm.NumberOfVectorMaps = fromForm.NumberOfVectorMaps + 1
        ReDim Preserve fromForm.VectorMaps(fromForm.NumberOfVectorMaps)
        ReDim Preserve fromForm.ShowLabel(fromForm.NumberOfVectorMaps)

        fromForm.VectorMaps(fromForm.NumberOfVectorMaps) = vectormap
        LoadMultiClassVectorMap = True

        CategoryNum = fromForm.VectorMaps.GetUpperBound(0)

        ReDim Preserve fromForm.MapDisplayIndex(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapDisplayDataType(fromForm.TotalNumberOfMaps + 1)


        fromForm.MapDisplayIndex(fromForm.MapDisplayIndex.GetUpperBound(0)) = CategoryNum
        fromForm.MapDisplayDataType(fromForm.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
        fromForm.TotalNumberOfMaps = fromForm.TotalNumberOfMaps + 1

        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps)
        'Changes Here
        fromForm.VectorMaps(CategoryNum).MapFileName = vectormapname
        fromForm.VectorMaps(CategoryNum).FileNameRef = IO.Path.GetFileNameWithoutExtension(vectormapname)
        Call MoveLayerToTopOfLegend(fromForm, fromForm.MapDisplayIndex.GetUpperBound(0))
    End Function

    ''' <summary>
    ''' Takes a map set that is already built, so no file is read and aMap must already carry its
    ''' graphics. Registration matches the file-based loaders.
    ''' </summary>
    Public Function LoadMultiClassVectorMap(ByRef fromForm As frmSpatialDataViewer, ByVal aMap As VectorMapSet) As Boolean
        Dim CategoryNum As Integer

        LoadMultiClassVectorMap = False

        fromForm.NumberOfVectorMaps = fromForm.NumberOfVectorMaps + 1
        ReDim Preserve fromForm.VectorMaps(fromForm.NumberOfVectorMaps)
        fromForm.VectorMaps(fromForm.NumberOfVectorMaps) = aMap
        LoadMultiClassVectorMap = True
        ReDim Preserve fromForm.ShowLabel(fromForm.NumberOfVectorMaps)

        CategoryNum = fromForm.VectorMaps.GetUpperBound(0)

        ReDim Preserve fromForm.MapDisplayIndex(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps + 1)
        ReDim Preserve fromForm.MapDisplayDataType(fromForm.TotalNumberOfMaps + 1)


        fromForm.MapDisplayIndex(fromForm.MapDisplayIndex.GetUpperBound(0)) = CategoryNum
        fromForm.MapDisplayDataType(fromForm.MapDisplayDataType.GetUpperBound(0)) = DisplayDataType.VectorMap
        fromForm.TotalNumberOfMaps = fromForm.TotalNumberOfMaps + 1

        ReDim Preserve fromForm.MapIsHidden(fromForm.TotalNumberOfMaps)
        'Changes Here
        fromForm.VectorMaps(CategoryNum).MapFileName = aMap.MapFileName
        ' The display names come from the map set's own MapFileName, because no file name is
        ' passed in.
        fromForm.VectorMaps(CategoryNum).FileNameRef = IO.Path.GetFileNameWithoutExtension(aMap.MapFileName)
        Call MoveLayerToTopOfLegend(fromForm, fromForm.MapDisplayIndex.GetUpperBound(0))
    End Function

#End Region

End Module
