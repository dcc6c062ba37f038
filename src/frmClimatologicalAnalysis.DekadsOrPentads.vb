Imports Ionic
Imports System.Math
Imports System.Management

Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    'Process rainfall data into 10-DAY CLIMATOLOGICAL SUMS or 5-DAY CLIMATOLOGICAL SUMS (DEKAD OR PENTAD = 10 or 5) STYLING TO GCM_YEARS
    Private Sub Analyze_RainfallDekadsOrPentads()
        ' Both dekad and pentad sums are computed only by the user-datasets routine.
        Call Analyze_RainfallDekadsOrPentadsWithUserDatasets()
        Exit Sub
    End Sub
End Class
