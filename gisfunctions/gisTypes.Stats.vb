Namespace gisTypes

    ''' <summary>
    ''' Analysis of variance of a least-squares fit with an intercept (Statistics.MultipleRegression).
    ''' TSS = ESS + RSS: total, explained (regression) and residual sums of squares. S and S2 are the
    ''' standard deviation and variance of the dependent variable; SEE is the standard error of the
    ''' estimate, Sqrt(Res_MS). CI95pct and CI99pct are the half-widths of the 95 and 99 percent
    ''' intervals around an estimate, t * SEE.
    ''' </summary>
    Public Structure ANOVAstats
        Public TSS As Double
        Public ESS As Double
        Public RSS As Double
        Public Reg_df As Integer
        Public Res_df As Integer
        Public Tot_df As Integer
        Public Reg_MS As Double
        Public Res_MS As Double
        Public F_Value As Double
        Public Prob_GT_F As Double
        Public R2 As Double
        Public S As Double
        Public S2 As Double
        Public SEE As Double
        Public CI95pct As Double
        Public CI99pct As Double
    End Structure

    ''' <summary>Fit of Y on X by Statistics.LeastSquaresSimpleLinear. MAE is the mean of |Y - X|.</summary>
    Public Structure RegressionStats
        Public Slope As Double
        Public Intercept As Double
        Public R2 As Double
        Public MAE As Double
    End Structure

    ''' <summary>Statistic taken over the window of a filter.</summary>
    Public Enum StatisticType
        Mean = 1
    End Enum

End Namespace
