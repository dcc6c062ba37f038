' Turns a rainfall grid into SPI values in three steps that CalculateSPI runs in order. FitGamma
' fits a gamma shape (alpha) and scale (beta) for each cell from the mean and standard deviation
' of a series of grids, and writes both as BIL files. CalcProbabilityOfExceedenceUsingGamma reads
' those files back and converts the rainfall grid into a 0–100 percentile grid.
' PercentileToSPIvalue maps each percentile through a CSV z-score table into SPIgridX100. The
' steps hand data on only through class fields, so they must run in that order on one instance.
Imports gisfunctions.Dbf
Imports gisfunctions.ImageAlgebraFunctions
Imports gisfunctions.gisTypes
Imports gisfunctions.MapIO
Imports System.IO
Imports gisfunctions
Class SPIcalculator
    ''' <summary>
    ''' Whole-percent progress, set only by CalcAlphaAndBeta after each of its steps.
    ''' </summary>
    Dim ProcessingProgress_Value As Integer
#Region "spi Functions"
    ''' <summary>
    ''' FitGamma sets alphafilename and betafilename, which the probability step reads. That step
    ''' fills RainAsPercentile, which the table lookup reads.
    ''' </summary>
    Public Sub CalculateSPI(ByVal rainfallFile As String, ByVal yearfrom As Integer, ByVal yearto As Integer, ByVal timeseries() As String, ByVal periodofaccumulation_prefix As String, ByVal spi_outputfile As String, ByVal ahdr_regn As BilHeader)

        'Fit Alpha & Beta for Rainfall(Gamma)
        FitGamma(timeseries, yearfrom, yearto, periodofaccumulation_prefix, ahdr_regn)

        'Calc Probability of Exceedence using Gamma
        CalcProbabilityOfExceedenceUsingGamma(rainfallFile, ahdr_regn)

        'Calc z values based on Percentile probabiliies based on Z tables
        PercentileToSPIvalue(spi_outputfile)

    End Sub
    'Calculates Alpha & Beta for Gamma from RFE Data
    Public Sub FitGamma(ByVal timeseries() As String, ByVal yearfrom As Integer, ByVal yearto As Integer, ByVal prefix As String, ByVal ahdr_regn As BilHeader)
        Dim WRSIoutputFolder As String = Settings4Outputs.OutputFolder
        If Not WRSIoutputFolder.EndsWith("\") Then WRSIoutputFolder = WRSIoutputFolder & "\"

        ' With prefix "spi3_", yearfrom 1981 and yearto 2010 this gives
        ' "spi3_1981to2010_alpha.bil".
        alphafilename = WRSIoutputFolder & prefix & yearfrom & "to" & yearto & "_" & "alpha.bil"
        betafilename = WRSIoutputFolder & prefix & yearfrom & "to" & yearto & "_" & "beta.bil"

        'All RFE images have to be same size and dimensions
        CalcAlphaAndBeta(timeseries, ahdr_regn, alphafilename, betafilename, yearfrom, yearto)

    End Sub
    'Derives the gamma shape (alpha) and scale (beta) grids from the mean and standard deviation of the series
    Public Sub CalcAlphaAndBeta(ByRef files() As String, ByVal ahdr As BilHeader, ByVal alphafile As String, ByVal betafile As String, ByVal yearfrom As Integer, ByVal yearto As Integer)
        ' Moment fit: beta = variance / mean and alpha = mean / beta, which equals mean² /
        ' variance. For a cell with mean 50 and standard deviation 20, variance is 400, beta is 8
        ' and alpha is 6.25.
        Dim alpha() As Single = Nothing
        Dim beta() As Single = Nothing
        Dim meanGrid() As Single = Nothing
        Dim stdDevGrid() As Single = Nothing
        Dim varianceGrid() As Single = Nothing
        Dim meanFile As String
        Dim stdDevFile As String
        ' The intermediate mean and stddev grids are written beside the alpha file, and each run
        ' overwrites them.
        Dim folder As String = Path.GetDirectoryName(alphafile) & "\"

        meanFile = folder & "mean.bil"
        ImageListFunctionsNew(files, "average", meanGrid, meanFile, ahdr, -9999, -9999, -9999, 50, False, False)
        ' Progress counts the series plus six later steps. For 1981 to 2010 this step gives 30/36,
        ' or 83, and the last step gives 36/36 = 100.
        ProcessingProgress_Value = CInt((yearto - yearfrom + 1) / (yearto - yearfrom + 7) * 100)

        stdDevFile = folder & "stddev.bil"
        ImageListFunctionsNew(files, "stddev", stdDevGrid, stdDevFile, ahdr, -9999, -9999, -9999, 50, False, False)
        ProcessingProgress_Value = CInt((yearto - yearfrom + 2) / (yearto - yearfrom + 7) * 100)

        'Variance
        ImageMultiply(stdDevGrid, stdDevGrid, varianceGrid, -9999, -9999)
        ProcessingProgress_Value = CInt((yearto - yearfrom + 3) / (yearto - yearfrom + 7) * 100)

        'Beta = variance / mean
        ImageDivide(varianceGrid, meanGrid, beta, -9999)
        ProcessingProgress_Value = CInt((yearto - yearfrom + 4) / (yearto - yearfrom + 7) * 100)

        'Alpha = mean / beta
        ImageDivide(meanGrid, beta, alpha, -9999)
        ProcessingProgress_Value = CInt((yearto - yearfrom + 5) / (yearto - yearfrom + 7) * 100)

        ' No-data cells become 0 before writing, so the saved alpha and beta grids hold 0 rather
        ' than -9999.
        For i As Integer = 0 To alpha.GetUpperBound(0)
            If alpha(i) = -9999 Then alpha(i) = 0
        Next
        writeArrayToBilFile(alphafile, alpha, ahdr)
        ProcessingProgress_Value = CInt((yearto - yearfrom + 6) / (yearto - yearfrom + 7) * 100)

        For j As Integer = 0 To beta.GetUpperBound(0)
            If beta(j) = -9999 Then beta(j) = 0
        Next
        writeArrayToBilFile(betafile, beta, ahdr)
        ProcessingProgress_Value = CInt((yearto - yearfrom + 7) / (yearto - yearfrom + 7) * 100)

    End Sub
    Private RainAsPercentileFile As String
    Dim alphafilename As String
    Dim betafilename As String
    ''' <summary>
    ''' Percent per cell from 0 to 100, or -1 for no-data. PercentileToSPIvalue reads it, so it must
    ''' be filled first.
    ''' </summary>
    Dim RainAsPercentile() As Single
    ''' <summary>
    ''' Z-score from the table for each cell, or -9999 where the percentile is -1.
    ''' </summary>
    Public SPIgridX100() As Single
    'Uses Alpha & Beta for SPI(gamma from gamma(alpha) function in excel) to get probability of exceedence for rainfall values
    Private Sub CalcProbabilityOfExceedenceUsingGamma(ByVal RainfallQtyBilFile As String, ByVal ahdr_regn As BilHeader)

        'Read RainfallQty File
        Dim RainfallQty() As Short
        Try


            Dim ca_regn As BilHeader = ahdr_regn
            ' This is an upper index, not a count: a 100 x 50 region gives 4999 and so an array of
            ' 5000 cells.
            Dim size As Integer = (ca_regn.ncols * ca_regn.nrows) - 1

            ReDim RainfallQty(size)

            If File.Exists(RainfallQtyBilFile) Then
                Dim rainfallqty_ahdr As BilHeader = ReadBilOrFloat_Headerfile(RainfallQtyBilFile)

                ReadClipResampleAnyBilImageTo1DArray(RainfallQtyBilFile, ca_regn, RainfallQty, -9999999, -9999999, -9999)

                For i As Integer = 0 To RainfallQty.GetUpperBound(0)
                    ' Zero rainfall is marked as no-data, so dry cells end with a percentile of -1
                    ' rather than a low probability.
                    If RainfallQty(i) = 0 Then
                        RainfallQty(i) = -9999
                    End If
                Next

            Else
                ' Without a rainfall file every cell is no-data, which gives an all -1 percentile
                ' grid.
                For i As Integer = 0 To RainfallQty.GetUpperBound(0)
                    RainfallQty(i) = -9999
                Next
            End If

            ' When either parameter file is missing nothing is computed, and RainAsPercentile is
            ' left as it was.
            If System.IO.File.Exists(alphafilename) = True And System.IO.File.Exists(betafilename) = True Then

                Dim th_ahdrAlpha As BilHeader = ReadBilOrFloat_Headerfile(alphafilename)
                Dim Alpha() As Single = Nothing
                Dim Beta() As Single = Nothing
                ReadAnyBilImageTo1D_FloatArray(alphafilename, Alpha)
                ReadAnyBilImageTo1D_FloatArray(betafilename, Beta)

                ' The array is sized from the alpha grid but indexed in step with RainfallQty, so
                ' both must hold the same number of cells.
                ReDim RainAsPercentile(Alpha.GetUpperBound(0))

                For i As Integer = 0 To Alpha.GetUpperBound(0)

                    ' The gamma CDF gives the probability of less rain than observed; times 100 it
                    ' becomes a percent, so 0.25 becomes 25.
                    Dim percentile As Single = Gamma.gamma_cdf(RainfallQty(i), Alpha(i), Beta(i))
                    If percentile > -900 Then
                        RainAsPercentile(i) = percentile * 100
                    Else
                        RainAsPercentile(i) = -1
                    End If

                    ' Catches values that passed the first test but fall below -900 once scaled: a
                    ' result of -10 becomes -1000 and is reset to -1.
                    If RainAsPercentile(i) < -900 Then
                        RainAsPercentile(i) = -1
                    End If

                    ' This runs last, so no-data rainfall always ends as -1 whatever the CDF
                    ' returned.
                    If RainfallQty(i) = -9999 Then
                        RainAsPercentile(i) = -1
                    End If
                Next


                Dim outputFolder As String = Settings4Outputs.OutputFolder
                If Not outputFolder.EndsWith("\") Then outputFolder = outputFolder & "\"
                RainAsPercentileFile = outputFolder & "ProbOfRainLT" & "_BilFile" & ".bil"
                Dim rainAsrainEqByDesc As String = "Climatological probability of receiving less rainfall than in " & Path.GetFileName(RainfallQtyBilFile)

                ' Written with the alpha header, so the grid keeps the layout of the fitted
                ' parameters.
                WriteArrayToOptimumIntBilFile(RainAsPercentileFile, RainAsPercentile, th_ahdrAlpha)


            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub PercentileToSPIvalue(ByVal spigridfile As String)

        ' The table has one header line and then 10001 rows of percentile,z-score. A shorter file
        ' makes ReadLine return Nothing, and the Split call then throws.
        Dim zsfilename As String = ProgramApplicationDataDirectory & "data\static\PercentileToZScoreTable.csv"
        Using zsreader As New StreamReader(zsfilename)
        Dim pctReader As String
        zsreader.ReadLine()
        Dim n As Integer

        Dim array() As String

        Dim percentiles(10000) As Double
        Dim zscores(10000) As Short
        Dim i As Integer = 0
        Do
            pctReader = zsreader.ReadLine
            array = pctReader.Split(",")
            ' The lookup below finds a z-score by row position only, so row i must hold percentile
            ' i/100, and each z-score must fit in a Short.
            percentiles(i) = CDbl(array(0)) : zscores(i) = CShort(array(1))
            i = i + 1
        Loop Until i = 10001

        'Reclassify using floor function
        n = RainAsPercentile.GetUpperBound(0)
        ReDim SPIgridX100(n)
        For j As Integer = 0 To n
            If RainAsPercentile(j) = -1 Then
                SPIgridX100(j) = -9999

            Else
                ' Percent times 100 picks the row, and CInt rounds to nearest: 12.347 gives 1234.7
                ' and so row 1235. Valid percentiles run from 0 to 100.
                SPIgridX100(j) = zscores(CInt(RainAsPercentile(j) * 100))

            End If
        Next j
        End Using

    End Sub
#End Region



End Class
