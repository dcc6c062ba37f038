' Stand-in for the outside Windisp2Bil component (a registered COM class on Windows, not to be
' had here). It keeps only the member GeoCLIM calls and converts through gisfunctions.

''' <summary>Converts a WinDisp image to a BIL grid.</summary>
Public Class wd2bilconvClass

    ''' <summary>
    ''' Writes the WinDisp image InFile as the 8-bit BIL grid OutFile and its .hdr, placed by the
    ''' image header. An unreadable image writes nothing.
    ''' </summary>
    Public Sub Windisp2Bil_inout(ByVal InFile As String, ByVal OutFile As String)
        gisfunctions.ConvertImgDataTypes.Windisp2Bil(InFile, OutFile)
    End Sub

End Class
