''' <summary>
''' Declares a class named Form2 whose body here adds no members.
''' </summary>
Public Class Form2

End Class
