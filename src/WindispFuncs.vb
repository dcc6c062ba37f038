' Converts raster images between a BIL layout and the Windisp format, and holds small helpers used
' next to those conversions. ExportToWindisp builds a Windisp header from a BIL header and passes
' it to the converter. Each import function reads the Windisp header first and rejects zero pixel
' sizes or unhandled projection codes with a message box. Otherwise it converts directly or
' reprojects onto a BIL grid taken from a region or from fixed values. The other members find the
' extremes of a 16-bit grid outside a missing-value band, declare wp5.dll entry points and decode
' a 6-character real.
Imports System.Runtime.InteropServices

Module WindispFuncs
    ''' <summary>
    ''' Structures default to sequential layout, and this one is passed to ProcessHeaderLoad and
    ''' ProcessHeaderSave, so the order and types of its fields decide how it is marshalled to the
    ''' DLL.
    ''' </summary>
    Structure HeaderType
        Dim Title As String
        Dim ImageType As Byte
        Dim Projection As Byte
        Dim Height As Short
        Dim Width As Short
        Dim LatCenter As Double
        Dim LongCenter As Double
        Dim XCenter As Double
        Dim yCenter As Double
        Dim DX As Double
        Dim DY As Double
        Dim Parallel1 As Double
        Dim Parallel2 As Double
        Dim Lower As Byte
        Dim Upper As Byte
        Dim Missing As Byte
        Dim Slope As Double
        Dim Intercept As Double
        Dim Decimals As Byte
    End Structure

    Structure BILheaderType
        Dim byteOrder As String
        Dim layout As String
        Dim nbits As Integer
        Dim xdim As Double
        Dim ydim As Double
        Dim ncols As Integer
        Dim nrows As Integer
        Dim nbands As Integer
        Dim ulxmap As Double
        Dim ulymap As Double
    End Structure

    'this function obtains a windows form handle
    Public Sub FromHwndHwnd(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The paint arguments are not read; a Graphics is created from form4WD's window handle and
        ' released at once.
        Dim hWnd As New IntPtr
        hWnd = form4WD.Handle
        Dim grx As Graphics = Graphics.FromHwnd(hWnd)
        grx.Dispose()
    End Sub

    ''' <summary>
    ''' Builds a Windisp header from the BIL header of theFileName and hands it to Bil2Windisp with
    ''' the same file name. The centre is derived from the upper-left corner: for ulymap 40, nrows
    ''' 801 and ydim 0.1, LatCenter is 40 - 400.5 * 0.1 = -0.05. For ulxmap -20, ncols 751 and xdim
    ''' 0.1, LongCenter is -20 + 375.5 * 0.1 = 17.55.
    ''' </summary>
    Function ExportToWindisp(ByVal theFileName As String)

        Dim theIMLName As String
        Dim myIMLHeader As New gisfunctions.gisTypes.WindispHeader
        Dim myDataType As New gisfunctions.ConvertImgDataTypes
        'this function converts a bil image data calued from byte to short data types ... Windisp image data types
        'this function also converts a byte valued bil header file to the corresponding windisp header file
        'that can then be used to read a windisp image.
        'This is required since this process requires user interaction (an australian project) which does not fall in to
        'our web application plans

        Dim myBilheader As gisfunctions.gisTypes.BilHeader

        Dim newFilename As String
        myBilheader = gisfunctions.MapIO.ReadBil_HeaderFile(theFileName)

        'create a windisp header
        With myIMLHeader

            .Title = "Export from Bil Image"
            .DX = myBilheader.xdim
            .DY = myBilheader.ydim
            ' CType to Short throws OverflowException when the BIL has more than 32767 rows or
            ' columns.
            .Height = CType(myBilheader.nrows, Short)
            .Width = CType(myBilheader.ncols, Short)
            .XCenter = myBilheader.ncols / 2
            .yCenter = myBilheader.nrows / 2
            .Lower = 0
            .Upper = 252
            .LatCenter = myBilheader.ulymap - (myBilheader.nrows / 2) * myBilheader.ydim
            .LongCenter = myBilheader.ulxmap + (myBilheader.ncols / 2) * myBilheader.xdim
            .ImageType = 200
            .Projection = 3
            .Missing = 255
            .Decimals = 0

            ' Slope 1 and intercept 0 are set only for 8-bit data; other depths keep whatever the
            ' new header holds.
            If myBilheader.nbits = 8 Then
                .Intercept = 0
                .Slope = 1
                newFilename = theFileName
            End If
        End With

        'now read the contents of the image file
        theIMLName = (Left(theFileName, Len(theFileName) - 3)) & "iml"
        Call myDataType.Bil2Windisp(theFileName, myIMLHeader)
    End Function

    'this function (import windisp img to bil img file) writes a bil header and image file
    'from a windisp image 
    Public Function ImportWindispToBil(ByVal theADDSfile As String, ByVal theOutBil As String) As Boolean
        ' Only projection codes 8 and 3 go to Windisp2Bil, which writes theOutBil; any other code
        ' shows a message and returns False without converting.
        Dim theHeaderName As String = Left(theOutBil, Len(theOutBil) - 3) & "hdr"
        Dim imageContents() As Byte
        Dim aWindispHeader As gisfunctions.gisTypes.WindispHeader
        Dim nFileNum As Integer = FreeFile()

        aWindispHeader = gisfunctions.MapIO.ReadWindispheader(theADDSfile)
        If aWindispHeader.Projection = 8 Or aWindispHeader.Projection = 3 Then
            Dim myDatatypes As New gisfunctions.ConvertImgDataTypes
            myDatatypes.Windisp2Bil(theADDSfile, theOutBil)
            Return True
        Else
            MsgBox("Sorry, this module can only import windisp images in albers and geographic projection at the moment", MsgBoxStyle.Exclamation, "Error")
            Return False
        End If

    End Function
    ''' <summary>
    ''' Codes 8 and 3 first go through Windisp2Bil. The header is then read again; a zero DX or DY
    ''' shows the title and returns False. Code 8 is then reprojected onto a grid built from the
    ''' user region settings, and code 3 goes through Windisp2Bil_inout, both into theOutBil.
    ''' </summary>
    Public Function ImportRFEFromWindisp_old(ByVal theADDSfile As String, ByVal theOutBil As String) As Boolean
        Dim theHeaderName As String = Left(theOutBil, Len(theOutBil) - 3) & "hdr"
        Dim imageContents() As Byte
        Dim aWindispHeader As gisfunctions.gisTypes.WindispHeader
        Dim nFileNum As Integer = FreeFile()

        aWindispHeader = gisfunctions.MapIO.ReadWindispheader(theADDSfile)
        If aWindispHeader.Projection = 8 Or aWindispHeader.Projection = 3 Then
            Dim myDatatypes As New gisfunctions.ConvertImgDataTypes
            myDatatypes.Windisp2Bil(theADDSfile, theOutBil)
        End If

        Call gisfunctions.MapIO.ReadWindispImageTo1DArray(theADDSfile, imageContents)
        Dim wp5_2_bil As New Windisp2Bil.wd2bilconvClass
        Dim thechecker As String


        Dim theWinDispHeader As gisfunctions.gisTypes.WindispHeader = gisfunctions.MapIO.ReadWindispheader(theADDSfile)


        Dim checker As Integer
        Dim theBILHeader As gisfunctions.gisTypes.BilHeader
        Dim myprojection As gisfunctions.Projection
        Dim amsg As String


        If theWinDispHeader.DX = 0 Or theWinDispHeader.DY = 0 Then
            checker = 1
            MsgBox(theWinDispHeader.Title, MsgBoxStyle.Exclamation, "Error")
            Return False
        Else
            If theWinDispHeader.Projection = 8 Then

                ' The target is one 8-bit band with byte order I, its cell size, corner and extent
                ' taken from UserModelSettings.UserRegionSet and nCols and nRows.
                theBILHeader.byteorder = "I"
                theBILHeader.layout = "BIL"
                theBILHeader.nbits = 8
                theBILHeader.nbands = 1

                'SETUP the extent of the bil to be exported
                theBILHeader.xdim = CType(UserModelSettings.UserRegionSet.PixelLon, Single)
                theBILHeader.ydim = CType(UserModelSettings.UserRegionSet.PixelLat, Single)
                theBILHeader.ncols = nCols
                theBILHeader.nrows = nRows
                theBILHeader.ulxmap = UserModelSettings.UserRegionSet.minLon
                theBILHeader.ulymap = UserModelSettings.UserRegionSet.maxLat
                myprojection = New gisfunctions.Projection
                myprojection.reproject_image_inverse(theADDSfile, theOutBil, theBILHeader, Nothing, "")
                Return True
            ElseIf theWinDispHeader.Projection = 3 Then
                Call wp5_2_bil.Windisp2Bil_inout(theADDSfile, theOutBil)
                Return True
            Else
                MsgBox("Sorry, this module can only import windisp images in albers and geographic projection at the moment", MsgBoxStyle.Exclamation, "Error")
                Return False
            End If

        End If
    End Function
    'Pass one aregion name to this function and it will take the current region set and set the bil and regionset Values up as they are for the sent region
    'This functions returns true if the projection is correct and has been dealt with
    Public Function ImportRFEFromWindisp(ByVal theADDSfile As String, ByVal theOutBil As String, ByVal aregionname As String) As Boolean
        ' The region is read and turned into the BIL target header before the Windisp header is
        ' checked; that header is used only for projection code 8.
        Dim AregionSet As RegionSet = ReadARegion(aregionname)
        Dim theBILHeader As gisfunctions.gisTypes.BilHeader = GetHeaderFromRegionSet(AregionSet)

        Dim theWinDispHeader As gisfunctions.gisTypes.WindispHeader = gisfunctions.MapIO.ReadWindispheader(theADDSfile)
        Dim wp5_2_bil As New Windisp2Bil.wd2bilconvClass
        Dim checker As Integer
        ' A zero DX or DY rejects the file whatever its projection, and the message box shows only
        ' the header title.
        If theWinDispHeader.DX = 0 Or theWinDispHeader.DY = 0 Then
            checker = 1
            MsgBox(theWinDispHeader.Title, MsgBoxStyle.Exclamation, "Error")
            Return False
        ElseIf theWinDispHeader.Projection = 8 Then
            Dim myprojection As New gisfunctions.Projection
            'SETUP the extent of the bil to be exported

            myprojection.reproject_image_inverse(theADDSfile, theOutBil, theBILHeader, Nothing, "")
            Return True
        ElseIf theWinDispHeader.Projection = 3 Then
            ' Code 3 is converted directly, so the region has no effect on this output.
            Call wp5_2_bil.Windisp2Bil_inout(theADDSfile, theOutBil)
            Return True
        Else
            MsgBox("Sorry, this module can only import windisp images in albers and geographic projection at the moment", MsgBoxStyle.Exclamation, "Error")
            Return False

        End If
    End Function

    ''' <summary>
    ''' Accepts only 1152 by 1152 Windisp images with non-zero pixel sizes. Code 8 is reprojected
    ''' onto a fixed grid of 751 columns by 801 rows at 0.1 spacing from corner -20, 40. The last
    ''' column therefore sits at -20 + 750 * 0.1 = 55 and the last row at 40 - 800 * 0.1 = -40. Code
    ''' 3 is converted directly; other codes or sizes return False after a message.
    ''' </summary>
    Public Function ImportStandardAfricaWideRFEFromWindisp(ByVal theADDSfile As String, ByVal theOutBil As String) As Boolean
        Dim theHeaderName As String = Left(theOutBil, Len(theOutBil) - 3) & "hdr"
        Dim aWindispHeader As gisfunctions.gisTypes.WindispHeader
        Dim nFileNum As Integer = FreeFile()

        Dim theBilHeader As gisfunctions.gisTypes.BilHeader

        Dim wp5_2_bil As New Windisp2Bil.wd2bilconvClass
        Dim thechecker As String


        aWindispHeader = gisfunctions.MapIO.ReadWindispheader(theADDSfile)
        Dim checker As Integer
        If aWindispHeader.DX = 0 Or aWindispHeader.DY = 0 Then
            checker = 1
            MsgBox(aWindispHeader.Title, MsgBoxStyle.Exclamation, "Error")
            Return False

        ElseIf aWindispHeader.Width = 1152 And aWindispHeader.Height = 1152 Then
            If aWindispHeader.Projection = 8 Then
                theBilHeader.byteorder = "I"
                theBilHeader.layout = "BIL"
                theBilHeader.nbits = 8
                theBilHeader.nbands = 1

                'SETUP the extent of the bil to be exported
                theBilHeader.xdim = 0.1
                theBilHeader.ydim = 0.1
                theBilHeader.ncols = 751
                theBilHeader.nrows = 801
                theBilHeader.ulxmap = -20
                theBilHeader.ulymap = 40
                Dim myprojection As New gisfunctions.Projection
                myprojection.reproject_image_inverse(theADDSfile, theOutBil, theBilHeader, Nothing, "")
                Return True
            ElseIf aWindispHeader.Projection = 3 Then
                Call wp5_2_bil.Windisp2Bil_inout(theADDSfile, theOutBil)
                Return True
            Else
                MsgBox("Sorry, this module can only import windisp images in albers and geographic projection at the moment", MsgBoxStyle.Exclamation, "Error")
                Return False
            End If
        Else
            MsgBox("Sorry, this module can only import Africa-wide RFE images in albers projection at the moment", MsgBoxStyle.Exclamation, "Error")
            Return False

        End If
    End Function

    ''' <summary>
    ''' Skips values inside the inclusive band missvals_min to missvals_max. Starting at -32768, the
    ''' result stays there when the array is empty or every cell is missing. Cells 5, -9999 and 12
    ''' with band -9999 to -9999 give 12. If missvals_min exceeds missvals_max, no cell is excluded.
    ''' </summary>
    Public Function Max16Bit2DimArr(anArr(,) As Short, missvals_min As Short, missvals_max As Short) As Integer
        Dim maxval As Integer = -32768
        For row As Integer = 0 To anArr.GetUpperBound(0)
            For col As Integer = 0 To anArr.GetUpperBound(1)
                If Not (anArr(row, col) >= missvals_min And anArr(row, col) <= missvals_max) Then
                    If anArr(row, col) > maxval Then
                        maxval = anArr(row, col)
                    End If
                End If
            Next
        Next
        Return maxval
    End Function

    ''' <summary>
    ''' Works like Max16Bit2DimArr but starts at 32767, which is also returned when no cell lies
    ''' outside the band; cells 5, -9999 and 12 with band -9999 to -9999 give 5.
    ''' </summary>
    Public Function Min16Bit2DimArr(anArr(,) As Short, missvals_min As Short, missvals_max As Short) As Integer
        Dim minval As Integer = 32767
        For row As Integer = 0 To anArr.GetUpperBound(0)
            For col As Integer = 0 To anArr.GetUpperBound(1)
                If Not (anArr(row, col) >= missvals_min And anArr(row, col) <= missvals_max) Then
                    If anArr(row, col) < minval Then
                        minval = anArr(row, col)
                    End If
                End If
            Next
        Next
        Return minval
    End Function

#Region "Dll Declarations for the wp5.dll library"

    ''' <summary>
    ''' Declare binds each routine by name to wp5.dll, loaded on first call, so a missing DLL or
    ''' entry point throws at the call; String arguments are marshalled as ANSI by default.
    ''' </summary>
    Public Declare Function ProcessFunction Lib "wp5.dll" (ByVal OptionFunction As String, _
        ByVal OptionParameters As String) As Integer


    Public Declare Function ProcessRunAwaySetup Lib "wp5.dll" _
        (ByVal pichWnd As IntPtr) As Integer


    Public Declare Function ProcessRunAwayCancel Lib "wp5.dll" () As Integer


    Public Declare Function ProcessRunAwayCalled Lib "wp5.dll" () As Integer


    Public Declare Sub ProcessGetDllError Lib "wp5.dll" (ByVal ErrorString As String, _
        ByVal ErrorFunction As String)


    Public Declare Function ProcessHeaderLoad Lib "wp5.dll" (ByVal s As HeaderType, ByVal FileName As String) As Integer


    Public Declare Sub ProcessHeaderSave Lib "wp5.dll" (ByVal s As HeaderType, ByVal FileName As String)
#End Region

    ''' <summary>
    ''' Character 1 is the exponent biased by &amp;H81, and the top bit of character 6 is the sign.
    ''' The other 39 bits, from bit 6 of character 6 down to bit 0 of character 2, form the fraction
    ''' after an implied leading 1. A wrong length exits with the Double default 0.
    ''' </summary>
    Function RealToDouble(ByVal Data As String) As Double
        ' This function will convert a 6 ASCII character
        ' Real Data Type to a Double value.

        Dim Mantissa As Double ' Mantissa value
        Dim i As Integer, j As Long ' Increment and Counter varilables
        Dim Denom As Long ' Exponent of the current mantissa bit

        ' Check for valid Data
        If Len(Data) <> 6 Then
            Exit Function
        End If

        ' Initial some variables
        Mantissa = 1.0
        i = 6

        ' Compute the Real Double contained in the 23 Bit
        ' Mantissa of the Real.
        Do Until i < 2
            ' The first character only utilizes 7 bits
            If i = 6 Then
                j = 6
            Else
                j = 7
            End If
            Do Until j < 0
                Denom += 1
                If (Asc(Mid$(Data, i, 1)) And (2 ^ j)) Then _
                    Mantissa += 2 ^ -Denom
                j -= 1
            Loop
            i -= 1
        Loop

        ' Sign the mantissa value, and then
        ' translate the exponent into the Double value
        If (Asc(Mid$(Data, 6, 1)) And &H80) = &H80 Then
            ' Exponent character &H82 with all fraction bits clear gives 1 * 2^(130 - 129) = 2,
            ' and &H81 gives 1; a zero exponent character gives 2^-129, which the rounding below
            ' turns into 0.
            RealToDouble = -Mantissa * (2 ^ (Asc(Mid$(Data, 1, 1)) - &H81))
        Else
            RealToDouble = Mantissa * (2 ^ (Asc(Mid$(Data, 1, 1)) - &H81))
        End If
        Try
            ' Rounds to two decimals through Decimal; a magnitude too large for Decimal makes CDec
            ' throw, and the result is then 0.
            RealToDouble = Convert.ToDouble(Decimal.Round(CDec(RealToDouble), 2))
        Catch ex As Exception
            RealToDouble = 0
        End Try
    End Function

End Module
