''' <summary>
''' Co-interpolation types as the interpolation reads them, in lower case.
''' </summary>
Public NotInheritable Class RadioType
    Public Const regression As String = "regression"
End Class
