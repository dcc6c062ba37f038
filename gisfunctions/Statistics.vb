''' <summary>
''' Regression, validation statistics, probabilities and clustering.
''' The statistics vector of LeastSquaresSimpleLinear (index 0 unused) holds, for the valid pairs:
''' 1 count, 2 slope, 3 intercept, 4 correlation r, 5 mean X, 6 mean Y, 7 standard error of the
''' estimate, 8 R-squared, 9 mean absolute error |Y - X|, 10 root mean square error of Y - X,
''' 11 bias (mean of Y - X).
''' </summary>
Public Class Statistics

    Private Shared ReadOnly StatLabels() As String = {"", "Number of valid pairs", "Slope", "Intercept", "Correlation coefficient (r)", "Mean X", "Mean Y", "Standard error of estimate", "R-squared", "Mean absolute error", "Root mean square error", "Bias (mean of Y - X)"}

    ''' <summary>
    ''' Fits Y = intercept + slope * X over the rows 1 to the upper bound of Data(row, column), using
    ''' columns XCol and YCol. A row is left out when either value lies in the missing range.
    ''' Result is Nothing when fewer than two rows are valid.
    ''' </summary>
    Public Shared Sub LeastSquaresSimpleLinear(ByVal Data(,) As Double, ByVal XCol As Integer, ByVal YCol As Integer, ByRef Result() As Double, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double)
        Dim n As Integer = Data.GetUpperBound(0)
        Dim x(n), y(n) As Double
        For i As Integer = 1 To n
            x(i) = Data(i, XCol)
            y(i) = Data(i, YCol)
        Next
        LeastSquaresSimpleLinear(n, x, y, Result, MissingValueFrom, MissingValueTo)
    End Sub

    ''' <summary>
    ''' Same fit over the last NumValues elements of X and Y, so 1-based arrays of NumValues + 1
    ''' elements and 0-based arrays of NumValues elements both work.
    ''' </summary>
    Public Shared Sub LeastSquaresSimpleLinear(ByVal NumValues As Integer, ByVal X() As Double, ByVal Y() As Double, ByRef Result() As Double, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double)
        Dim xs As New List(Of Double), ys As New List(Of Double)
        For k As Integer = 1 To NumValues
            Dim xv As Double = X(X.GetUpperBound(0) - NumValues + k)
            Dim yv As Double = Y(Y.GetUpperBound(0) - NumValues + k)
            If Not (IsMissing(xv, MissingValueFrom, MissingValueTo) OrElse IsMissing(yv, MissingValueFrom, MissingValueTo)) Then
                xs.Add(xv)
                ys.Add(yv)
            End If
        Next
        Result = FitLine(xs, ys)
    End Sub

    Public Shared Sub LeastSquaresSimpleLinear(ByVal NumValues As Integer, ByVal X() As Double, ByVal Y() As Double, ByRef Stats As gisTypes.RegressionStats, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double)
        Dim r() As Double = Nothing
        LeastSquaresSimpleLinear(NumValues, X, Y, r, MissingValueFrom, MissingValueTo)
        Stats = New gisTypes.RegressionStats
        If r Is Nothing Then Return
        Stats.Slope = r(2)
        Stats.Intercept = r(3)
        Stats.R2 = r(8)
        Stats.MAE = r(9)
    End Sub

    Friend Shared Function IsMissing(ByVal v As Double, ByVal MissingValueFrom As Double, ByVal MissingValueTo As Double) As Boolean
        Return (v >= MissingValueFrom AndAlso v <= MissingValueTo) OrElse Double.IsNaN(v)
    End Function

    ''' <summary>Statistics vector of the fit of ys on xs (see the class summary); Nothing below two pairs.</summary>
    Friend Shared Function FitLine(ByVal xs As IList(Of Double), ByVal ys As IList(Of Double)) As Double()
        Dim n As Integer = xs.Count
        If n < 2 Then Return Nothing
        Dim mx As Double = xs.Average, my As Double = ys.Average
        Dim sxx, syy, sxy, sae, sse, sdiff As Double
        For i As Integer = 0 To n - 1
            sxx += (xs(i) - mx) ^ 2
            syy += (ys(i) - my) ^ 2
            sxy += (xs(i) - mx) * (ys(i) - my)
            sae += Math.Abs(ys(i) - xs(i))
            sse += (ys(i) - xs(i)) ^ 2
            sdiff += ys(i) - xs(i)
        Next
        Dim r(11) As Double
        r(1) = n
        r(2) = If(sxx = 0, 0, sxy / sxx)
        r(3) = my - r(2) * mx
        r(4) = If(sxx = 0 OrElse syy = 0, 0, sxy / Math.Sqrt(sxx * syy))
        r(5) = mx
        r(6) = my
        r(7) = If(n > 2, Math.Sqrt(Math.Max(syy - r(2) * sxy, 0) / (n - 2)), 0)
        r(8) = r(4) ^ 2
        r(9) = sae / n
        r(10) = Math.Sqrt(sse / n)
        r(11) = sdiff / n
        Return r
    End Function

    ''' <summary>
    ''' Writes a titled block of the statistics vector to a text file, after what it holds when
    ''' Append is True; WithTimeStamp adds the time of writing under the title.
    ''' </summary>
    Public Shared Sub PrintOutLSqValidationStats(ByVal Stats() As Double, ByVal OutputFile As String, ByVal Title As String, ByVal Append As Boolean, Optional ByVal WithTimeStamp As Boolean = False)
        Using sw As New StreamWriter(OutputFile, Append)
            sw.WriteLine()
            sw.WriteLine(Title)
            If WithTimeStamp Then sw.WriteLine("Written: " & Now.ToString("yyyy-MM-dd HH:mm:ss"))
            If Stats Is Nothing Then
                sw.WriteLine("Fewer than two valid pairs: no statistics")
                Return
            End If
            For i As Integer = 1 To StatLabels.GetUpperBound(0)
                sw.WriteLine(StatLabels(i) & ", " & Math.Round(Stats(i), 4))
            Next
        End Using
    End Sub

    ''' <summary>Sample standard deviation of the values other than the missing value; 0 below two values.</summary>
    Public Shared Function StdDev(ByVal values() As Double, ByVal MissingValue As Double) As Double
        Return SampleStdDev(ImageGlobalStatistics.ValidValues(values, MissingValue))
    End Function

    Friend Shared Function SampleStdDev(ByVal vals As IList(Of Double)) As Double
        If vals.Count < 2 Then Return 0
        Dim m As Double = vals.Average
        Return Math.Sqrt(vals.Sum(Function(v) (v - m) ^ 2) / (vals.Count - 1))
    End Function

    ''' <summary>
    ''' Least-squares fit of Y (rows 1..n) on the predictors X(variable 1..k, row 1..n) with a
    ''' constant. Returns C(1..4, 1..k + 1): estimate, standard error, t value and two-sided
    ''' probability of each coefficient, column 1 being the constant. Fills Anova.
    ''' </summary>
    Public Shared Function MultipleRegression(ByVal X(,) As Double, ByVal Y() As Double, ByRef Anova As gisTypes.ANOVAstats) As Double(,)
        Dim k As Integer = X.GetUpperBound(0), n As Integer = Y.GetUpperBound(0), p As Integer = k + 1
        ' Normal equations A b = c with the design row (1, x1..xk), indexed 1..p.
        Dim a(p, p), c(p) As Double
        Dim row(p) As Double
        For i As Integer = 1 To n
            row(1) = 1
            For v As Integer = 1 To k : row(v + 1) = X(v, i) : Next
            For r As Integer = 1 To p
                c(r) += row(r) * Y(i)
                For s As Integer = 1 To p : a(r, s) += row(r) * row(s) : Next
            Next
        Next
        Dim inv(,) As Double = Invert(a, p)
        Dim coef(4, p) As Double
        For r As Integer = 1 To p
            For s As Integer = 1 To p : coef(1, r) += inv(r, s) * c(s) : Next
        Next
        Dim ybar As Double = 0
        For i As Integer = 1 To n : ybar += Y(i) / n : Next
        Anova = New gisTypes.ANOVAstats
        With Anova
            For i As Integer = 1 To n
                Dim yhat As Double = coef(1, 1)
                For v As Integer = 1 To k : yhat += coef(1, v + 1) * X(v, i) : Next
                .TSS += (Y(i) - ybar) ^ 2
                .ESS += (yhat - ybar) ^ 2
                .RSS += (Y(i) - yhat) ^ 2
            Next
            .Reg_df = k
            .Res_df = n - p
            .Tot_df = n - 1
            .Reg_MS = .ESS / .Reg_df
            .Res_MS = .RSS / .Res_df
            .F_Value = .Reg_MS / .Res_MS
            .Prob_GT_F = FProbability(.F_Value, .Reg_df, .Res_df)
            .R2 = .ESS / .TSS
            .S2 = .TSS / .Tot_df
            .S = Math.Sqrt(.S2)
            .SEE = Math.Sqrt(.Res_MS)
            .CI95pct = TCritical(0.05, .Res_df) * .SEE
            .CI99pct = TCritical(0.01, .Res_df) * .SEE
            For r As Integer = 1 To p
                coef(2, r) = Math.Sqrt(.Res_MS * inv(r, r))
                coef(3, r) = coef(1, r) / coef(2, r)
                coef(4, r) = TProbability(coef(3, r), .Res_df)
            Next
        End With
        Return coef
    End Function

    ''' <summary>Inverse of the 1-based square matrix m of order p by Gauss-Jordan elimination with partial pivoting.</summary>
    Private Shared Function Invert(ByVal m(,) As Double, ByVal p As Integer) As Double(,)
        Dim a(,) As Double = CType(m.Clone, Double(,))
        Dim inv(p, p) As Double
        For i As Integer = 1 To p : inv(i, i) = 1 : Next
        For col As Integer = 1 To p
            Dim piv As Integer = col
            For r As Integer = col + 1 To p
                If Math.Abs(a(r, col)) > Math.Abs(a(piv, col)) Then piv = r
            Next
            For s As Integer = 1 To p
                Dim t As Double = a(col, s) : a(col, s) = a(piv, s) : a(piv, s) = t
                t = inv(col, s) : inv(col, s) = inv(piv, s) : inv(piv, s) = t
            Next
            Dim d As Double = a(col, col)
            For s As Integer = 1 To p
                a(col, s) /= d
                inv(col, s) /= d
            Next
            For r As Integer = 1 To p
                If r <> col Then
                    Dim f As Double = a(r, col)
                    For s As Integer = 1 To p
                        a(r, s) -= f * a(col, s)
                        inv(r, s) -= f * inv(col, s)
                    Next
                End If
            Next
        Next
        Return inv
    End Function

    ''' <summary>Probability that a normal value (Mean, StdDev) lies above Value (Above True) or below it.</summary>
    Public Shared Function CalcProbabilityFromNormalCDF(ByVal Value As Double, ByVal Above As Boolean, ByVal Mean As Double, ByVal StdDev As Double, Optional ByRef ZValue As Double = 0) As Double
        Dim below As Double = NormalBelow(Value, Mean, StdDev, ZValue)
        Return If(Above, 1 - below, below)
    End Function

    ''' <summary>Probability that a normal value (Mean, StdDev) lies between two values.</summary>
    Public Shared Function CalcProbabilityFromNormalCDF(ByVal LowValue As Double, ByVal HighValue As Double, ByVal Mean As Double, ByVal StdDev As Double, Optional ByRef ZValue As Double = 0) As Double
        Dim z2 As Double
        Return NormalBelow(HighValue, Mean, StdDev, z2) - NormalBelow(LowValue, Mean, StdDev, ZValue)
    End Function

    ''' <summary>P(value below x); a zero spread puts all probability at the mean.</summary>
    Private Shared Function NormalBelow(ByVal x As Double, ByVal Mean As Double, ByVal StdDev As Double, ByRef z As Double) As Double
        If StdDev <= 0 Then Return If(x > Mean, 1, 0)
        z = (x - Mean) / StdDev
        Return 0.5 * (1 + Erf(z / Math.Sqrt(2)))
    End Function

    ''' <summary>Error function, Abramowitz and Stegun 7.1.26 (absolute error below 1.5E-7).</summary>
    Private Shared Function Erf(ByVal x As Double) As Double
        Dim t As Double = 1 / (1 + 0.3275911 * Math.Abs(x))
        Dim y As Double = 1 - t * (0.254829592 + t * (-0.284496736 + t * (1.421413741 + t * (-1.453152027 + t * 1.061405429)))) * Math.Exp(-x * x)
        Return Math.Sign(x) * y
    End Function

    ''' <summary>Two-sided probability of a Student t value with df degrees of freedom.</summary>
    Friend Shared Function TProbability(ByVal t As Double, ByVal df As Double) As Double
        If Double.IsNaN(t) Then Return Double.NaN
        Return IncompleteBeta(df / (df + t * t), df / 2, 0.5)
    End Function

    ''' <summary>Probability that an F variable with (df1, df2) degrees of freedom exceeds f.</summary>
    Private Shared Function FProbability(ByVal f As Double, ByVal df1 As Double, ByVal df2 As Double) As Double
        If Double.IsNaN(f) Then Return Double.NaN
        Return IncompleteBeta(df2 / (df2 + df1 * f), df2 / 2, df1 / 2)
    End Function

    ''' <summary>The t value whose two-sided probability is Alpha, by bisection.</summary>
    Private Shared Function TCritical(ByVal Alpha As Double, ByVal df As Double) As Double
        If df < 1 Then Return Double.NaN
        Dim lo As Double = 0, hi As Double = 1000
        For i As Integer = 1 To 100
            Dim mid As Double = (lo + hi) / 2
            If TProbability(mid, df) > Alpha Then lo = mid Else hi = mid
        Next
        Return (lo + hi) / 2
    End Function

    ''' <summary>Regularized incomplete beta function I_x(a, b) by its continued fraction.</summary>
    Private Shared Function IncompleteBeta(ByVal x As Double, ByVal a As Double, ByVal b As Double) As Double
        If x <= 0 Then Return 0
        If x >= 1 Then Return 1
        Dim front As Double = Math.Exp(LogGamma(a + b) - LogGamma(a) - LogGamma(b) + a * Math.Log(x) + b * Math.Log(1 - x))
        If x > (a + 1) / (a + b + 2) Then Return 1 - IncompleteBeta(1 - x, b, a)
        ' Lentz's method for the continued fraction.
        Dim f As Double = 1, c As Double = 1, d As Double = 1 - (a + b) * x / (a + 1)
        If Math.Abs(d) < 1.0E-300 Then d = 1.0E-300
        d = 1 / d
        f = d
        For m As Integer = 1 To 300
            For Each even As Boolean In {True, False}
                Dim num As Double
                If even Then
                    num = m * (b - m) * x / ((a + 2 * m - 1) * (a + 2 * m))
                Else
                    num = -(a + m) * (a + b + m) * x / ((a + 2 * m) * (a + 2 * m + 1))
                End If
                d = 1 + num * d
                If Math.Abs(d) < 1.0E-300 Then d = 1.0E-300
                c = 1 + num / c
                If Math.Abs(c) < 1.0E-300 Then c = 1.0E-300
                d = 1 / d
                f *= c * d
            Next
            If Math.Abs(c * d - 1) < 1.0E-12 Then Exit For
        Next
        Return front * f / a
    End Function

    ''' <summary>Natural logarithm of the gamma function (Lanczos approximation).</summary>
    Private Shared Function LogGamma(ByVal z As Double) As Double
        Dim g() As Double = {76.180091729471457, -86.505320329416776, 24.014098240830911, -1.231739572450155, 0.001208650973866179, -0.000005395239384953}
        Dim y As Double = z, tmp As Double = z + 5.5
        tmp -= (z + 0.5) * Math.Log(tmp)
        Dim ser As Double = 1.0000000001900149
        For Each gj As Double In g
            y += 1
            ser += gj / y
        Next
        Return -tmp + Math.Log(2.5066282746310007 * ser / z)
    End Function

    ''' <summary>
    ''' K-means clustering of the cells of a list of grids (all on the first grid's header) into
    ''' NumClasses classes, NumRecursions passes of assignment and re-centring. Classes are numbered
    ''' 1 to NumClasses by increasing sum of their centre values; a cell missing in any grid is
    ''' written as MissingValue.
    ''' </summary>
    Public Shared Sub Cluster_KMeans_Recursive_Distance(ByVal FileList() As String, ByVal OutputFile As String, ByVal NumClasses As Integer, ByVal NumRecursions As Integer, ByVal MissingValue As Integer)
        Dim hdr As gisTypes.BilHeader = MapIO.ReadBil_HeaderFile(FileList(0))
        Dim nf As Integer = FileList.Length, ncells As Integer = hdr.ncols * hdr.nrows
        Dim layers(nf - 1)() As Single
        For f As Integer = 0 To nf - 1
            MapIO.ReadClipResampleAnyBilImageTo1DArray(FileList(f), hdr, layers(f), MissingValue, MissingValue, MissingValue)
        Next
        Dim valid As List(Of Integer) = Enumerable.Range(0, ncells).Where(Function(i) layers.All(Function(l) l IsNot Nothing AndAlso l(i) <> MissingValue)).ToList
        Dim output(ncells - 1) As Single
        For i As Integer = 0 To ncells - 1 : output(i) = MissingValue : Next
        If valid.Count > 0 Then
            ' Initial centres: cells spread evenly over the valid cells ordered by their value sum.
            Dim cellSum As Func(Of Integer, Double) = Function(i) layers.Sum(Function(l) CDbl(l(i)))
            Dim bySum As List(Of Integer) = valid.OrderBy(cellSum).ToList
            Dim centres(NumClasses - 1, nf - 1) As Double
            For c As Integer = 0 To NumClasses - 1
                Dim cell As Integer = bySum((2 * c + 1) * bySum.Count \ (2 * NumClasses))
                For f As Integer = 0 To nf - 1 : centres(c, f) = layers(f)(cell) : Next
            Next
            Dim member(ncells - 1) As Integer
            For pass As Integer = 1 To Math.Max(NumRecursions, 1)
                For Each i As Integer In valid
                    Dim best As Double = Double.MaxValue
                    For c As Integer = 0 To NumClasses - 1
                        Dim d As Double = 0
                        For f As Integer = 0 To nf - 1 : d += (layers(f)(i) - centres(c, f)) ^ 2 : Next
                        If d < best Then best = d : member(i) = c
                    Next
                Next
                ' An emptied class keeps its centre.
                For c As Integer = 0 To NumClasses - 1
                    Dim cc As Integer = c
                    Dim cells As List(Of Integer) = valid.Where(Function(i) member(i) = cc).ToList
                    If cells.Count > 0 Then
                        For f As Integer = 0 To nf - 1
                            Dim lf() As Single = layers(f)
                            centres(c, f) = cells.Average(Function(i) CDbl(lf(i)))
                        Next
                    End If
                Next
            Next
            Dim order() As Integer = Enumerable.Range(0, NumClasses).OrderBy(Function(c) Enumerable.Range(0, nf).Sum(Function(f) centres(c, f))).ToArray
            For Each i As Integer In valid
                output(i) = Array.IndexOf(order, member(i)) + 1
            Next
        End If
        MapIO.WriteArrayToOptimumIntBilFile(OutputFile, output, hdr)
    End Sub

End Class
