''' <summary>
''' Window of the WRSI calculation; only the main window's unused handler opens it.
''' </summary>
Public Class frmWRSIcalculator

End Class
