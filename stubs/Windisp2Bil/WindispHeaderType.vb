' Part of the Windisp2Bil stand-in (see wd2bilconvClass.vb): the component's WinDisp header type.
' GeoCLIM only declares a variable of it (GeoCLIMmainForm.RegionAndImportMenus.vb) and reads nothing from it.

Public Class WindispHeaderType
End Class
