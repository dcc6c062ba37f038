''' <summary>
''' Smooths a .bil raster with a mean low-pass filter, then reclassifies the smoothed values into
''' fixed-width bands (one band per contour interval) and displays the banded result. cmdOK_Click
''' checks the text boxes, copies their text into the form-level String fields, and starts
''' runContours on a new thread. runContours reads only those fields for its inputs, so they must be
''' assigned before the thread starts. The filtered raster goes to a fixed temporary file,
''' tempfiltered.bil in WRSITempDir, which then feeds the reclassification into the chosen output
''' file. cmdOK_Click_old runs a similar sequence on the calling thread, using a combined
''' filter-and-contour call.
''' </summary>
Public Class frmContoursByReclassAndSmooth


    Private Sub frmReclassAndSmooth_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cndBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Select a bil file to be processed"
        OpenFileDialog1.Filter = "Bil File (*.bil)|*.bil|All files (*.*)|*.*"
        OpenFileDialog1.FileName = ""
        ' Drops the last 16 characters of the application data path and appends "output", so that
        ' path must be at least 16 characters long or Substring throws.
        OpenFileDialog1.InitialDirectory = ProgramApplicationDataDirectory.Substring(0, ProgramApplicationDataDirectory.Length - 16) & "output"
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fn As String = OpenFileDialog1.FileName
            txtInputFile.Text = fn
        End If

    End Sub

    Private Sub cmdBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseOutput.Click

        SaveFileDialog1.Title = "Select an output bil file to be processed"
        SaveFileDialog1.Filter = "Bil File (*.bil)|*.bil|All files (*.*)|*.*"
        SaveFileDialog1.FileName = ""
        ' Plain concatenation, so ProgramApplicationDataDirectory must already end with a
        ' separator; the same holds for the colours path built further down.
        SaveFileDialog1.InitialDirectory = ProgramApplicationDataDirectory & "data\Climate"
        SaveFileDialog1.FileName = ""

        ' Only a confirmed choice replaces the output box; cancelling keeps the name derived from
        ' the input file.
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fn As String = SaveFileDialog1.FileName
            txtOutputFile.Text = fn
        End If
    End Sub

    Private Sub txtWindowSizeX_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWindowSizeX.TextChanged

        ' Keeps the window square: Y mirrors X on every edit, and only the X box is read when
        ' processing.
        txtWindowSizeY.Text = txtWindowSizeX.Text

    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when called directly; everything here, including
    ''' display, happens on the caller's thread.
    ''' </summary>
    Private Sub cmdOK_Click_old(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If IO.File.Exists(txtInputFile.Text) = False Then
            MsgBox("Please select a valid input file", MsgBoxStyle.Information, "Error")
            cmdBrowse.PerformClick()
            Return
        End If

        Dim ContourInterval As Integer
        Try
            ' Assigning text to an Integer uses implicit conversion: non-numeric text throws into
            ' the Catch, and fractional text is rounded.
            ContourInterval = txtContourInterval.Text
            ' The suggested value is written back into the box, but the user must press OK again
            ' to use it.
            If ContourInterval < 2 Then
                MsgBox("Please specify a valid contur interval. Suggest 50", MsgBoxStyle.Information, "Error")
                txtContourInterval.Text = 50
                txtContourInterval.Focus()
                Return
            End If
        Catch ex As Exception
            MsgBox("Please specify a valid contour interval", MsgBoxStyle.Information, "Error")
            txtContourInterval.Focus()
            Return

        End Try

        Dim WindowSizeX As Integer
        Try
            WindowSizeX = txtWindowSizeX.Text
            If WindowSizeX < 3 Then
                MsgBox("Please specify a valid window size. Suggest 5", MsgBoxStyle.Information, "Error")
                txtWindowSizeX.Text = 5
                txtWindowSizeX.Focus()
                Return
            End If
        Catch ex As Exception
            MsgBox("Please specify a valid window size. Suggest 5", MsgBoxStyle.Information, "Error")
            txtWindowSizeX.Text = 5
            txtWindowSizeX.Focus()
            Return
        End Try

        Dim GISAccess As New gisfunctions.GISFunctionsAccess()

        Dim tempdir As String = WRSITempDir
        ' Guarantees a trailing separator before the fixed temp name is joined on; every run
        ' overwrites the same file.
        If Not tempdir.EndsWith("\") Then tempdir += "\"
        Dim OutputFilteredFile As String = tempdir & "tempfiltered.bil"

        'Do the filtering
        GISAccess.LowPassFilterAndGridContour(txtInputFile.Text, OutputFilteredFile, txtWindowSizeX.Text, ContourInterval, txtMissingValue.Text)

        'READ IN THE FILTERED IMAGE AND DO THE REST OF THE WORK ON IT
        Dim imgValues() As Short
        ' The filtered image is read as 16-bit values whatever the input depth was.
        gisfunctions.MapIO.ReadAnyBilImageTo1D_ShortArray(OutputFilteredFile, imgValues)

        'get max and min
        Dim max, min As Integer
        max = gisfunctions.ImageGlobalStatistics.Maximum(imgValues, txtMissingValue.Text, True)
        min = gisfunctions.ImageGlobalStatistics.Minimum(imgValues, txtMissingValue.Text, True)
        Dim maxw, minw As Integer
        ' Band limits snap to multiples of the interval, e.g. max 437, min 112, interval 50: maxw
        ' = (8+1)*50 = 450, minw = 2*50 = 100, numcat = 350/50 = 7; a non-negative max always lies
        ' below maxw.
        maxw = (max \ ContourInterval + 1) * ContourInterval
        minw = (min \ ContourInterval) * ContourInterval
        Dim numcat As Integer = (maxw - minw) / ContourInterval
        If maxw = minw Then
            MsgBox("")
        End If
        'build the reclass array
        Dim LUT(,) As Double = New Double(3, numcat) {}
        For i As Integer = 1 To numcat
            LUT(1, i) = minw + (i - 1) * ContourInterval
            LUT(2, i) = minw + i * ContourInterval
            LUT(3, i) = minw + (i - 1) * ContourInterval
        Next
        'Do the reclassification
        gisfunctions.ImageAlgebraFunctions.ImageReclass(OutputFilteredFile, LUT, txtOutputFile.Text)

        'Display The File
        Dim NewMapDisplayID As Integer
        ' Clearing first means the new display is the only free map display; its ID indexes
        ' FreeMapDisplays.
        GraphicFuncsFree.ClearFreeMapDisplays()
        NewMapDisplayID = GraphicFuncsFree.CreateNewFreeMapDisplay()

        Dim defreg As RegionSet = UserModelSettings.UserRegionSet
        Dim nMaps As Integer = defreg.defaultMapFile.GetUpperBound(0)
        ' Sized to the default map list's upper bound and filled from 1, matching that list's
        ' indexing; only the first graphic of each map is copied.
        ReDim GraphicFuncsFree.FreeMapDisplays(NewMapDisplayID).VectorMaps(nMaps)
        For i As Integer = 1 To nMaps
            GraphicFuncsFree.FreeMapDisplays(NewMapDisplayID).VectorMaps(i) = defreg.defaultMapFile(i)
            ReDim GraphicFuncsFree.FreeMapDisplays(NewMapDisplayID).VectorMaps(i).MapGraphics(1)
            GraphicFuncsFree.FreeMapDisplays(NewMapDisplayID).VectorMaps(i).MapGraphics(1) = defreg.defaultMapFile(i).MapGraphics(1)
        Next
        Dim DefaultImageColorPath As String = ProgramApplicationDataDirectory & "colors\" & "DRFE_VHIGH.CLR"

        GraphicFuncsFree.DisplayFreeMapGraphic(GraphicFuncsFree.FreeMapDisplays(NewMapDisplayID), txtOutputFile.Text, DefaultImageColorPath, True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, False)

    End Sub

    ''' <summary>
    ''' Runs on the thread started by cmdOK_Click. Steps in order: read the header, confirm the
    ''' missing value occurs in the data, filter, read the filtered image, compute bands,
    ''' reclassify, display.
    ''' </summary>
    Public Sub runContours()

        Dim GISAccess As New gisfunctions.GISFunctionsAccess()

        Dim tempdir As String = WRSITempDir
        If Not tempdir.EndsWith("\") Then tempdir += "\"
        Dim OutputFilteredFile As String = tempdir & "tempfiltered.bil"

        Dim ContourInterval As Integer
        ' The field is a String and the local of the same name shadows it, so Me. is needed; the
        ' text is converted to Integer here.
        ContourInterval = Me.ContourInterval
        Dim brecord As gisfunctions.gisTypes.BilHeader
        brecord = gisfunctions.MapIO.ReadBilOrFloat_Headerfile(InputFile)
        Dim varImageAndColorTable As New gisfunctions.gisTypes.GridVariable
        Dim flag As Boolean = False
        ' Chooses the reader by bit depth (8 byte, 16 short, 32 integer, 33 float); any other
        ' depth reads nothing, leaves flag False and stops the run below.
        Select Case brecord.nbits
            Case 8
                gisfunctions.MapIO.ReadAnyBilImageTo1D_ByteArray(InputFile, varImageAndColorTable.VarByteArray)
                For i As Integer = 0 To varImageAndColorTable.VarByteArray.GetUpperBound(0)
                    ' Only presence matters, so the scan stops at the first pixel equal to the
                    ' missing value.
                    If varImageAndColorTable.VarByteArray(i) = CDbl(MissingValue) Then
                        flag = True
                        Exit For
                    End If
                Next
            Case 16
                gisfunctions.MapIO.ReadAnyBilImageTo1D_ShortArray(InputFile, varImageAndColorTable.VarShortArray)
                For i As Integer = 0 To varImageAndColorTable.VarShortArray.GetUpperBound(0)
                    If varImageAndColorTable.VarShortArray(i) = CDbl(MissingValue) Then
                        flag = True
                        Exit For
                    End If
                Next
            Case 32
                gisfunctions.MapIO.ReadAnyBilImageTo1D_IntegerArray(InputFile, varImageAndColorTable.VarIntArray)
                For i As Integer = 0 To varImageAndColorTable.VarIntArray.GetUpperBound(0)
                    If varImageAndColorTable.VarIntArray(i) = CDbl(MissingValue) Then
                        flag = True
                        Exit For
                    End If
                Next
            Case 33
                gisfunctions.MapIO.ReadAnyBilImageTo1D_FloatArray(InputFile, varImageAndColorTable.VarArray)
                For i As Integer = 0 To varImageAndColorTable.VarArray.GetUpperBound(0)
                    If varImageAndColorTable.VarArray(i) = CDbl(MissingValue) Then
                        flag = True
                        Exit For
                    End If
                Next
        End Select
        If Not flag Then
            MsgBox("The missing value you assigned could not be found in the data. Please ensure you have set the correct value.", MsgBoxStyle.Critical, "Confirm Missing Data Value")
            Exit Sub
        ElseIf CDbl(MissingValue) = 0 Then
            ' ans is True when the user answers No, so No aborts and Yes continues with a zero
            ' missing value.
            Dim ans As Boolean = MsgBox("A missing value of zero can have bad consequences when processing the data. Are you sure you want to continue?", MsgBoxStyle.YesNo, "Confirm Missing Data Value") = MsgBoxResult.No
            If ans Then
                Exit Sub
            End If
        End If

        'Do the filtering
        gisfunctions.Filter.LowPassFilter(InputFile, OutputFilteredFile, WindowSizeX, gisfunctions.gisTypes.StatisticType.Mean, CInt(MissingValue), False, True)

        'READ IN THE FILTERED IMAGE AND DO THE REST OF THE WORK ON IT
        Dim imgValues() As Short
        gisfunctions.MapIO.ReadAnyBilImageTo1D_ShortArray(OutputFilteredFile, imgValues)

        'get max and min
        Dim max, min As Integer
        max = gisfunctions.ImageGlobalStatistics.Maximum(imgValues, CInt(MissingValue), True)
        min = gisfunctions.ImageGlobalStatistics.Minimum(imgValues, CInt(MissingValue), True)
        Dim maxw, minw As Integer
        maxw = (max \ ContourInterval + 1) * ContourInterval
        minw = (min \ ContourInterval) * ContourInterval
        Dim numcat As Integer = (maxw - minw) / ContourInterval
        If maxw = minw Then
            MsgBox("")
        End If

        'build the reclass array
        Dim LUT(,) As Double = New Double(3, numcat) {}
        For i As Integer = 1 To numcat
            LUT(1, i) = minw + (i - 1) * ContourInterval
            LUT(2, i) = minw + i * ContourInterval
            LUT(3, i) = minw + (i - 1) * ContourInterval
        Next

        'Do the reclassification
        gisfunctions.ImageAlgebraFunctions.ImageReclass(OutputFilteredFile, LUT, OutputFile)

        'Display The File
        Dim frmspatialdataview As New frmSpatialDataViewer
        ' Gives the new viewer a one-element vector map array before the raster is drawn.
        ReDim frmspatialdataview.VectorMaps(0)
        GraphicFuncsFree.DisplayFreeMapGraphic(frmspatialdataview, txtOutputFile.Text, "brown to yellow to green:8", True, False, "", True, "", -9, 0, 0, 0, 0, -9, -9, -9, False, True, True)

    End Sub

    ''' <summary>
    ''' Validates input on the UI thread, then hands the work to runContours on a separate thread.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If IO.File.Exists(txtInputFile.Text) = False Then
            MsgBox("Please select a valid input file", MsgBoxStyle.Information, "Error")
            cmdBrowse.PerformClick()
            Return
        End If

        Dim ContourInterval As Integer
        Try
            ContourInterval = txtContourInterval.Text
            If ContourInterval < 2 Then
                MsgBox("Please specify a valid contur interval. Suggest 50", MsgBoxStyle.Information, "Error")
                txtContourInterval.Text = 50
                txtContourInterval.Focus()
                Return
            End If
        Catch ex As Exception
            MsgBox("Please specify a valid contour interval", MsgBoxStyle.Information, "Error")
            txtContourInterval.Focus()
            Return

        End Try

        Dim WindowSizeX As Integer
        Try
            WindowSizeX = txtWindowSizeX.Text
            If WindowSizeX < 3 Then
                MsgBox("Please specify a valid window size. Suggest 5", MsgBoxStyle.Information, "Error")
                txtWindowSizeX.Text = 5
                txtWindowSizeX.Focus()
                Return
            End If
        Catch ex As Exception
            MsgBox("Please specify a valid window size. Suggest 5", MsgBoxStyle.Information, "Error")
            txtWindowSizeX.Text = 5
            txtWindowSizeX.Focus()
            Return
        End Try

        ' Only emptiness is checked here; the text is converted with CDbl and CInt later in
        ' runContours.
        If txtMissingValue.Text = "" Then
            MsgBox("Please enter the appropriate Missing Data value. Suggest -9999", MsgBoxStyle.Critical, "Error")
            txtMissingValue.Focus()
            Return
        End If

        ' These fields are runContours' only source for inputs, so they are set before the thread
        ' starts.
        InputFile = txtInputFile.Text
        OutputFile = txtOutputFile.Text

        ' Stores the raw text rather than the validated local, which shadows this field and so
        ' needs Me.
        Me.ContourInterval = txtContourInterval.Text
        MissingValue = txtMissingValue.Text
        Me.WindowSizeX = txtWindowSizeX.Text

        'Do the filtering
        Dim processingBackgroundThread As New System.Threading.Thread(AddressOf runContours)
        ' A new thread defaults to a multithreaded apartment; STA is set because runContours
        ' creates a form, and Windows Forms expects STA.
        processingBackgroundThread.SetApartmentState(System.Threading.ApartmentState.STA)
        ' Start returns at once, so the form stays responsive while processing runs.
        processingBackgroundThread.Start()
    End Sub


    ''' <summary>
    ''' Each field holds text from the form; numeric ones are converted wherever runContours uses
    ''' them.
    ''' </summary>
    Dim InputFile, ContourInterval, WindowSizeX, MissingValue, OutputFile As String
    Public Sub MakeUniqueColorTable(ByVal abilfile As String, ByVal missingval As String, ByVal clrramp As String)

    End Sub

    Private Sub txtInputFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInputFile.TextChanged

        ' Derives the output name on every input edit, e.g. C:\data\rain.bil gives
        ' C:\data\rain_filt.bil, replacing any output path chosen earlier.
        txtOutputFile.Text = IO.Path.GetDirectoryName(txtInputFile.Text) & "\" & IO.Path.GetFileNameWithoutExtension(txtInputFile.Text) & "_filt.bil"

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Closing the form does not stop a processing thread that cmdOK_Click has already started.
        Me.Close()

    End Sub
End Class
