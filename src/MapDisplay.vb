''' <summary>
''' Declares an empty MapDisplay class with no members.
''' </summary>
Public Class MapDisplay

End Class
