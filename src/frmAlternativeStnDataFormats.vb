' A form class whose four radio-button CheckedChanged handlers all have empty bodies, so switching
' among these options runs no code here.
Imports System.text

Public Class frmAlternativeStnDataFormats

    ''' <summary>
    ''' Each CheckedChanged handler fires both when its button becomes checked and when it becomes
    ''' unchecked.
    ''' </summary>
    Private Sub rdoDaysInCols_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDaysInCols.CheckedChanged

    End Sub

    Private Sub rdoStnsInCols_jday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoStnsInCols_jday.CheckedChanged

    End Sub

    Private Sub rdoStnsInCols2_comboDMY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoStnsInCols2_comboDMY.CheckedChanged

    End Sub

    Private Sub rdoStnsInCols_DMY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoStnsInCols_DMY.CheckedChanged

    End Sub
End Class
