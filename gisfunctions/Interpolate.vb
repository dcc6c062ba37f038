''' <summary>
''' Estimation of values between rain-gauge stations. Station and cell positions are degrees of
''' longitude (x) and latitude (y); every distance is a great-circle distance in km.
''' </summary>
Partial Public Class Interpolate

    ''' <summary>
    ''' Progress of the grid being estimated, 0 to 100. Shared, so any instance shows the job that
    ''' runs, whichever object started it.
    ''' </summary>
    Public Shared PercentDone As Integer

    Friend Const KmPerDegree As Double = 111.195

    ''' <summary>Station points, index 1 to N, with their ids.</summary>
    Friend Class StationSet
        Public N As Integer
        Public X() As Double, Y() As Double, Z() As Double, Id() As String
    End Class

    ''' <summary>
    ''' Inverse-distance settings: the MaxStns nearest stations within Radius km, weighted by
    ''' 1 / distance ^ Power; fewer than MinStns (or none) gives no estimate. Simple weighting
    ''' (INTERPOLATIONALGORITHM idw_s) adds LongRange as one more value, weighted as a station
    ''' MaxEffectiveDist km away, and gives LongRange where stations are lacking; ordinary
    ''' weighting (idw_o) gives NaN there.
    ''' </summary>
    Friend Structure IdwSettings
        Public Radius As Double, Power As Double, MinStns As Integer, MaxStns As Integer
        Public MaxEffectiveDist As Double, Simple As Boolean, LongRange As Double

        Public Sub New(ByVal radius As Double, ByVal power As Double, ByVal minStns As Integer, ByVal maxStns As Integer, ByVal maxEffectiveDist As Double, ByVal algorithm As String, ByVal longRange As Double)
            Me.Radius = radius : Me.Power = power : Me.MinStns = minStns : Me.MaxStns = maxStns
            Me.MaxEffectiveDist = maxEffectiveDist : Simple = (LCase(algorithm) = "idw_s")
            Me.LongRange = longRange
        End Sub
    End Structure

    Friend Shared Function DistanceKm(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim rad As Double = Math.PI / 180
        Dim a As Double = Math.Sin((y2 - y1) * rad / 2) ^ 2 + Math.Cos(y1 * rad) * Math.Cos(y2 * rad) * Math.Sin((x2 - x1) * rad / 2) ^ 2
        Return 2 * 6371.0 * Math.Asin(Math.Min(1.0, Math.Sqrt(a)))
    End Function

    ''' <summary>
    ''' Finds the maxStns nearest stations within radius km of (x, y), nearest first, into idx and
    ''' dist (from 0) and returns their count. Station skip and every station closer than skipDist
    ''' km to it are passed over (cross-validation); skip 0 passes over none.
    ''' </summary>
    Friend Shared Function Nearest(ByVal st As StationSet, ByVal x As Double, ByVal y As Double, ByVal radius As Double, ByVal maxStns As Integer,
                                   ByRef idx() As Integer, ByRef dist() As Double, Optional ByVal skip As Integer = 0, Optional ByVal skipDist As Double = 0) As Integer
        Dim k As Integer = Math.Max(maxStns, 0), m As Integer = 0
        ReDim idx(k), dist(k)
        For i As Integer = 1 To st.N
            If Math.Abs(st.Y(i) - y) * KmPerDegree > radius Then Continue For
            If skip > 0 AndAlso (i = skip OrElse DistanceKm(st.X(i), st.Y(i), st.X(skip), st.Y(skip)) < skipDist) Then Continue For
            Dim d As Double = DistanceKm(x, y, st.X(i), st.Y(i))
            If d > radius OrElse (m = k AndAlso (k = 0 OrElse d >= dist(k - 1))) Then Continue For
            Dim j As Integer = Math.Min(m, k - 1)
            Do While j > 0 AndAlso dist(j - 1) > d
                dist(j) = dist(j - 1) : idx(j) = idx(j - 1) : j -= 1
            Loop
            dist(j) = d : idx(j) = i
            If m < k Then m += 1
        Next
        Return m
    End Function

    ''' <summary>Inverse-distance estimate of the values z (one per station of st) at (x, y).</summary>
    Friend Shared Function IDW(ByVal st As StationSet, ByVal z() As Double, ByVal x As Double, ByVal y As Double, ByVal s As IdwSettings,
                               Optional ByVal skip As Integer = 0, Optional ByVal skipDist As Double = 0) As Double
        Dim idx() As Integer = Nothing, dist() As Double = Nothing
        Dim m As Integer = Nearest(st, x, y, s.Radius, s.MaxStns, idx, dist, skip, skipDist)
        If m = 0 OrElse m < s.MinStns Then Return If(s.Simple, s.LongRange, Double.NaN)
        If dist(0) < 0.000001 Then Return z(idx(0))
        Dim sw, swz As Double
        For j As Integer = 0 To m - 1
            Dim w As Double = 1 / dist(j) ^ s.Power
            sw += w : swz += w * z(idx(j))
        Next
        If s.Simple AndAlso s.MaxEffectiveDist > 0 Then
            Dim w As Double = 1 / s.MaxEffectiveDist ^ s.Power
            sw += w : swz += w * s.LongRange
        End If
        Return swz / sw
    End Function

    ''' <summary>estimate(x, y) at every cell centre of hdr, in row order; PercentDone follows the rows.</summary>
    Friend Shared Function EstimateGrid(ByVal hdr As gisTypes.BilHeader, ByVal estimate As Func(Of Double, Double, Double)) As Double()
        Dim out(hdr.nrows * hdr.ncols - 1) As Double
        For r As Integer = 0 To hdr.nrows - 1
            For c As Integer = 0 To hdr.ncols - 1
                out(r * hdr.ncols + c) = estimate(hdr.ulxmap + c * hdr.xdim, hdr.ulymap - r * hdr.ydim)
            Next
            PercentDone = CInt(100 * (r + 1) / hdr.nrows)
        Next
        Return out
    End Function

    Friend Shared Function IDWGrid(ByVal st As StationSet, ByVal z() As Double, ByVal hdr As gisTypes.BilHeader, ByVal s As IdwSettings) As Double()
        Return EstimateGrid(hdr, Function(x, y) IDW(st, z, x, y, s))
    End Function

#Region "Kriging"

    ''' <summary>
    ''' Semivariance at h km: nugget plus sill times the model shape at h / range. The models
    ''' follow the order of the variogram list offered to the user.
    ''' </summary>
    Friend Shared Function Semivariance(ByVal model As Integer, ByVal h As Double, ByVal nugget As Double, ByVal sill As Double, ByVal range As Double) As Double
        If h <= 0 Then Return 0
        Dim r As Double = h / range, f As Double
        Select Case model
            Case 0 : f = 1                                                                  ' nugget
            Case 1 : f = If(r < 1, 1.5 * r - 0.5 * r ^ 3, 1)                                ' spherical
            Case 2 : f = 1 - Math.Exp(-3 * r)                                               ' exponential
            Case 3 : f = r                                                                  ' linear
            Case 4 : f = Math.Min(r, 1)                                                     ' linear with sill
            Case 5 : f = If(r < 1, 1 - 2 / Math.PI * (Math.Acos(r) - r * Math.Sqrt(1 - r * r)), 1) ' circular
            Case 6 : f = If(r < 1, 15 / 8 * r - 5 / 4 * r ^ 3 + 3 / 8 * r ^ 5, 1)           ' pentaspherical
            Case 7 : f = 1 - Math.Exp(-3 * r * r)                                           ' gaussian
            Case 8 : f = 1 - XBesselK1(r)                                                   ' bessel
            Case 9 : f = Math.Log(1 + r)                                                    ' logarithmic
            Case 10 : f = r ^ 1.5                                                           ' power
            Case 11 : f = 1 - Math.Cos(2 * Math.PI * r)                                     ' periodic
        End Select
        Return nugget + sill * f
    End Function

    ''' <summary>x times the modified Bessel function K1(x) (Abramowitz and Stegun 9.8.3, 9.8.7, 9.8.8).</summary>
    Private Shared Function XBesselK1(ByVal x As Double) As Double
        If x > 2 Then
            Dim u As Double = 2 / x
            Return Math.Sqrt(x) * Math.Exp(-x) * (1.25331414 + u * (0.23498619 + u * (-0.0365562 + u * (0.01504268 + u * (-0.00780353 + u * (0.00325614 - u * 0.00068245))))))
        End If
        Dim t As Double = (x / 3.75) ^ 2, q As Double = (x / 2) ^ 2
        Dim i1 As Double = x * (0.5 + t * (0.87890594 + t * (0.51498869 + t * (0.15084934 + t * (0.02658733 + t * (0.00301532 + t * 0.00032411))))))
        Return x * Math.Log(x / 2) * i1 + 1 + q * (0.15443144 + q * (-0.67278579 + q * (-0.18156897 + q * (-0.01919402 + q * (-0.00110404 - q * 0.00004686)))))
    End Function

    ''' <summary>
    ''' Kriging estimate at (x, y) from the maxStns nearest stations within radius km (at least
    ''' minStns, else NaN). Ordinary kriging (method 0) or simple kriging about the mean of all
    ''' stations (method 1). A block size above 0 (degrees) estimates the mean over the block,
    ''' from nx by ny points spread over it.
    ''' </summary>
    Friend Shared Function Krige(ByVal st As StationSet, ByVal x As Double, ByVal y As Double, ByVal minStns As Integer, ByVal maxStns As Integer, ByVal radius As Double,
                                 ByVal method As Integer, ByVal blockSize As Double, ByVal nx As Integer, ByVal ny As Integer,
                                 ByVal model As Integer, ByVal nugget As Double, ByVal sill As Double, ByVal range As Double, ByVal mean As Double) As Double
        Dim idx() As Integer = Nothing, dist() As Double = Nothing
        Dim m As Integer = Nearest(st, x, y, radius, maxStns, idx, dist)
        If m = 0 OrElse m < minStns Then Return Double.NaN
        Dim ordinary As Boolean = (method = 0)
        Dim total As Double = nugget + sill
        Dim p As Integer = If(ordinary, m + 1, m)
        Dim a(p - 1, p) As Double
        For i As Integer = 0 To m - 1
            For j As Integer = 0 To m - 1
                Dim g As Double = Semivariance(model, DistanceKm(st.X(idx(i)), st.Y(idx(i)), st.X(idx(j)), st.Y(idx(j))), nugget, sill, range)
                a(i, j) = If(ordinary, g, total - g)
            Next
            Dim gb As Double = 0, nb As Integer = 0
            If blockSize > 0 Then
                For bx As Integer = 0 To nx - 1
                    For by As Integer = 0 To ny - 1
                        gb += Semivariance(model, DistanceKm(st.X(idx(i)), st.Y(idx(i)), x + blockSize * ((bx + 0.5) / nx - 0.5), y + blockSize * ((by + 0.5) / ny - 0.5)), nugget, sill, range)
                        nb += 1
                    Next
                Next
                gb /= nb
            Else
                gb = Semivariance(model, dist(i), nugget, sill, range)
            End If
            a(i, p) = If(ordinary, gb, total - gb)
            If ordinary Then a(i, m) = 1 : a(m, i) = 1
        Next
        If ordinary Then a(m, p) = 1
        If Not Solve(a, p) Then Return Double.NaN
        Dim est As Double = If(ordinary, 0, mean)
        For i As Integer = 0 To m - 1
            est += a(i, p) * (st.Z(idx(i)) - If(ordinary, 0, mean))
        Next
        Return est
    End Function

    ''' <summary>
    ''' Solves the p equations of a(0..p-1, 0..p-1) with right-hand side a(., p) by elimination
    ''' with partial pivoting, leaving the solution in a(., p); False when singular.
    ''' </summary>
    Private Shared Function Solve(ByVal a(,) As Double, ByVal p As Integer) As Boolean
        For c As Integer = 0 To p - 1
            Dim piv As Integer = c
            For r As Integer = c + 1 To p - 1
                If Math.Abs(a(r, c)) > Math.Abs(a(piv, c)) Then piv = r
            Next
            If Math.Abs(a(piv, c)) < 0.000000000001 Then Return False
            For k As Integer = c To p
                Dim t As Double = a(c, k) : a(c, k) = a(piv, k) : a(piv, k) = t
            Next
            For r As Integer = 0 To p - 1
                If r <> c Then
                    Dim f As Double = a(r, c) / a(c, c)
                    For k As Integer = c To p
                        a(r, k) -= f * a(c, k)
                    Next
                End If
            Next
        Next
        For r As Integer = 0 To p - 1
            a(r, p) /= a(r, r)
        Next
        Return True
    End Function

#End Region

End Class
