''' <summary>
''' Form that exposes a WholeGraphSettings object and a file name as public fields; loading it runs
''' no code.
''' </summary>
Public Class frmGraph_WholeGraphSettings
    Public WholeGraph As WholeGraphSettings
    Public WholeGraphFileName As String
    '---------------------------------------------------------------------------------------------------------------'

    Private Sub frmGraph_WholeGraphSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
