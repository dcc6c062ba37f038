' Keeps the form's output file name in step with its inputs: the list selection and the
' percentile, minimum R2 and maximum slope boxes each call updateoutputfilename on change. It also
' defines the climatological data type codes.
Imports gisfunctions
Imports Ionic.Zip
Partial Public Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

#Region "Events and Handlers"
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        updateoutputfilename()
    End Sub
    ''' <summary>
    ''' Runs on every keystroke, so the name is rebuilt even from partial or empty text.
    ''' </summary>
    Private Sub txtPercentile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPercentile.TextChanged
        updateoutputfilename()
    End Sub
    Private Sub txtMinR2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinR2.TextChanged
        updateoutputfilename()
    End Sub
    Private Sub txtMaxSlope_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSlope.TextChanged
        updateoutputfilename()
    End Sub

#End Region

    'Climatological Data Types
    Public Enum ClimDataType As Integer
        ''' <summary>
        ''' Values start at 1, so a default zero matches neither member.
        ''' </summary>
        WaterBalance = 1
        Rainfall = 2
    End Enum

End Class
