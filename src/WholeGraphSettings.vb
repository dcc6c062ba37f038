' Whole-graph period ranges, current periods, year range, interval, axis limits and flags, plus
' per-graph settings.
Imports System
Public Structure WholeGraphSettings
    Dim DekadFrom As DekDate
    Dim DekadTo As DekDate
    ''' <summary>
    ''' Dekad and pentad ranges sit side by side; nothing ties them to TimeInterval.
    ''' </summary>
    Dim PentadFrom As PentadDate
    Dim PentadTo As PentadDate

    Dim YearFrom As Integer
    Dim YearTo As Integer

    Dim CurrentDekad As DekDate
    Dim CurrentPentad As PentadDate

    Dim TimeInterval As TimeInterval

    Dim Left_Y_AxisFrom As Double
    Dim Left_Y_AxisTo As Double
    Dim Right_Y_AxisFrom As Double
    Dim Right_Y_AxisTo As Double
    Dim X_axisFrom As Double
    Dim X_axisTo As Double
    Dim AutoXaxis As Boolean
    Dim AutoYaxis As Boolean
    Dim SquareAxes As Boolean

    Dim SingleGraphs() As GeoCLIMv1.SingleGraphSettings


End Structure
