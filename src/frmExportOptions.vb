''' <summary>
''' Declares the public class frmExportOptions, adding no fields, methods or behavior of its own.
''' </summary>
Public Class frmExportOptions

End Class
