''' <summary>
''' Edits one attribute value: txtColumnName shows the field and txtItemValue holds the value that
''' the caller reads back on OK.
''' </summary>
Public Class FrmEdit1TableItem

End Class
