''' <summary>
''' Holds one crop's description, name and eleven Double coefficients; each coefficient defaults to
''' zero, so an unfilled set carries zeros.
''' </summary>
Public Structure CropSet
    Dim crop_Description As String
    Dim crop_Name As String
    Dim crop_F1 As Double
    Dim crop_F2 As Double
    Dim crop_F3 As Double
    Dim crop_K1 As Double
    Dim crop_K2 As Double
    Dim crop_K3 As Double
    Dim crop_r As Double
    Dim crop_rini As Double
    Dim crop_kp As Double
    Dim crop_c1 As Double
    Dim crop_c2 As Double
End Structure
