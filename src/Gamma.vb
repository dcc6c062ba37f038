''' <summary>
''' beta is the scale parameter, so the distribution's mean is alpha*beta.
''' </summary>
Module Gamma

    'gamma and inverse gamma functions needed to calculate the PMEDIAN values.

    Public Function gamma_cdf(ByVal x As Single, ByVal alpha As Single, ByVal beta As Single) As Single

        Dim y As Double
        If alpha > 0 And beta > 0 And x > 0 Then
            ' Beyond ten times the mean, and beyond x/beta = 20 where the upper tail is negligible,
            ' the CDF is taken as exactly 1, which also keeps the series in logincgammafunction short.
            If x > 10 * alpha * beta And x > 20 * beta Then
                gamma_cdf = 1
                Exit Function
            End If
            If x <= 10 * alpha * beta Or x <= 20 * beta Then
                y = gammaln(alpha)
                Dim w As Double = logincgammafunction(alpha, x / beta)

                ' exp(log of the lower incomplete gamma - log Gamma(alpha)) is the regularized
                ' value P(alpha, x/beta), which lies in [0,1].
                gamma_cdf = Math.Exp(w - y)
                Exit Function
            End If

        End If
        If alpha > 0 And beta > 0 And x <= 0 Then
            gamma_cdf = 0
            Exit Function
        End If
        If alpha <= 0 Or beta <= 0 Then
            ' -9999 flags invalid parameters, so callers must test for it before using the result.
            gamma_cdf = -9999
            Exit Function
        End If

    End Function

    Public Function gammaln(ByVal xx As Double) As Double

        Dim x, tmp, ser As Double

        ' Lanczos approximation with six coefficients, where stp is the square root of 2*pi. It
        ' holds for xx > 0.
        Dim stp As Double = 2.50662827465


        x = xx - 1

        tmp = x + 5.5

        tmp = (x + 0.5) * Math.Log(tmp) - tmp

        ser = 1 + 76.18009173 / (x + 1) - 86.50532033 / (x + 2) + 24.01409822 / (x + 3) - 1.231739516 / (x + 4) + 0.00120858003 / (x + 5) - 0.00000536382 / (x + 6)

        gammaln = tmp + Math.Log(stp * ser)
    End Function

    Public Function logincgammafunction(ByVal alpha As Double, ByVal x As Double) As Double
        'Numerical Recipes E5.2

        Const ITMAX As Integer = 700
        Const EPS As Double = 0.00001


        Dim loopcntr As Double
        Dim incrtm, sum_ As Double


        incrtm = 1
        loopcntr = 0
        sum_ = incrtm
        ' The (1+n) factors cancel, so each term is the previous one times x/(alpha+n+1).
        incrtm = incrtm * ((1 + loopcntr) / (1 + alpha + loopcntr)) * (x / (loopcntr + 1))
        sum_ = sum_ + incrtm

        Do While (Math.Abs(incrtm / sum_) > EPS)
            loopcntr = loopcntr + 1
            incrtm = incrtm * ((1 + loopcntr) / (1 + alpha + loopcntr) * (x / (loopcntr + 1)))
            sum_ = sum_ + incrtm
            If loopcntr > ITMAX Then
                'pause here
                loopcntr = loopcntr
            End If
        Loop

        ' This is the log of x^alpha * e^-x / alpha times the series sum. x must be positive for
        ' Math.Log.
        logincgammafunction = Math.Log(sum_) - x + alpha * Math.Log(x) - Math.Log(alpha)


    End Function

    Public Function gamma_cdf_inverse(ByVal y As Single, ByVal alpha As Single, ByVal beta As Single) As Single

        Dim A, b, Function_Value, Temp_Value, x_l, x_r, x_m As Double

        A = alpha
        b = beta

        Dim Mid_Value As Double

        If A <= 0 Or b <= 0 Then
            gamma_cdf_inverse = -999.0F
            Exit Function
        End If

        If A > 0 And b > 0 Then
            ' The -999 stays as the result, because the branch below is skipped.
            If y <= 0 Or y >= 1 Then gamma_cdf_inverse = -999
            If y > 0 And y < 1 Then

                ' Try not to get into a region where the cdf function goes to zero
                ' or one because the computer will always return a value of 0 or 1
                ' on the machine.  So the inverse function should be bounded by
                ' [Zero,Infinity)
                ' This is necessary to keep the bisect algorithm working.


                Dim NumberOfBisection As Integer


                NumberOfBisection = 0
                x_l = 0
                x_r = 1
                Function_Value = gamma_cdf(x_l, A, b)
                Temp_Value = gamma_cdf(x_r, A, b)

                ' x_r doubles from 1 until it brackets y, capped at 20*alpha*beta. For alpha=2 and
                ' beta=3 the cap is 120, so x_r stops at 128 at most.
                Do While (Temp_Value < y And x_r < A * b * 20)
                    x_r = x_r * 2
                    Temp_Value = gamma_cdf(x_r, A, b)
                Loop

                x_m = (x_l + x_r) / 2
                Mid_Value = gamma_cdf(x_m, A, b)
                ' The bracket is halved until the CDF is within 1e-5 of y. Reaching 200 halvings
                ' returns -999 instead of a value.
                While (Math.Abs(Mid_Value - y) >= 0.00001 And NumberOfBisection < 200)
                    If Mid_Value > y Then
                        x_r = x_m
                    End If
                    If Mid_Value <= y Then
                        x_l = x_m
                    End If
                    x_m = (x_l + x_r) / 2
                    Mid_Value = gamma_cdf(x_m, A, b)
                    NumberOfBisection = NumberOfBisection + 1
                End While
                If NumberOfBisection >= 200 Then
                    gamma_cdf_inverse = -999
                ElseIf NumberOfBisection < 200 Then
                    gamma_cdf_inverse = CSng(x_m)
                Else
                End If

            End If
        Else

            ' Quick check for bad input

        End If

    End Function

End Module
