''' <summary>
''' Shows the analog-year table that frmFindAnalogYears fills into DataGridView1: one row per year
''' and one column per region plus the average. The caller also hands over the yearly averages
''' behind the table and the current year.
''' </summary>
Public Class frmFindAnalogYears2
    Public curryearavgs() As gisfunctions.gisTypes.GridVariable
    Public otheryearavgs(,) As gisfunctions.gisTypes.GridVariable
    Public CurrYear As Integer
End Class
