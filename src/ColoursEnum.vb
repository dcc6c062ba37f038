''' <summary>
''' Integer codes 1 to 9 for named colours; zero names no member.
''' </summary>
Public Enum ColoursEnum As Integer

red = 1
green = 2
blue = 3
cyan = 4
yellow = 5
magenta = 6
black = 7
white = 8
brown = 9
End Enum
