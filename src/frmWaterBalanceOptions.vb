''' <summary>
''' Permanent wilting options of the water balance. The Setup window fills and reads the controls;
''' OK and Cancel close the window with their dialog result.
''' </summary>
Public Class frmWaterBalanceOptions

End Class
