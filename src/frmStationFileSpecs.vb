''' <summary>
''' Station file form; its only control is the designer's ListBox1.
''' </summary>
Public Class frmStationFileSpecs

End Class
