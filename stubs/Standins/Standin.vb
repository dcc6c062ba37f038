' Stand-in for the outside programs GeoCLIM starts and that can't be had here: regsvr32, notepad.exe,
' the picture viewer (PictureViewer), hh.exe, netCDFconverterV2.exe, GeoCOFtoolsV1.exe and wbpp.exe.
' Standins.targets puts this one program beside GeoCLIMv1.exe under each of those names. It does
' none of their work: it prints the name it was started as and its command line, and returns.
Module Standin

    Sub Main()
        Console.WriteLine(IO.Path.GetFileName(Reflection.Assembly.GetEntryAssembly.Location) & " (stand-in): " & Command())
    End Sub

End Module
