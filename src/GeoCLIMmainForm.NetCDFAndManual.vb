' Two menu handlers on the main form start outside programs from the application's startup folder:
' one runs a converter executable with a netcdf2bil argument, the other opens the bundled PDF
' manual.
Imports System
Imports System.Management
Imports Ionic.Zip

Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    Private Sub MenuItemNetCDFtoBil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemNetCDFtoBil.Click
        ' Shell returns at once without waiting for the converter to exit.
        Shell(System.Windows.Forms.Application.StartupPath & "\netCDFconverterV2.exe netcdf2bil", AppWinStyle.NormalFocus)
    End Sub

    Private Sub GeoCLIMManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GeoCLIMManual.Click
        ' Starting a .pdf path opens it with the viewer the system associates with PDF files.
        System.Diagnostics.Process.Start(System.Windows.Forms.Application.StartupPath & "\help\geoclim-manual.pdf")
    End Sub

End Class
