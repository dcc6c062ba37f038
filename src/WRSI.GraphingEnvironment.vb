Partial Module WRSI

    ''' <summary>
    ''' "" names the default file in the program settings folder.
    ''' </summary>
    Private Function GraphingEnvironmentFileName(ByVal fileName As String) As String
        ' An empty name selects the default file; the directory string is joined directly, with no
        ' separator added here.
        If fileName = "" Then Return ProgramSettingsFilesDirectory & "GraphingEnvironment.txt"
        Return fileName
    End Function

    ''' <summary>
    ''' Reads the "Key value" lines that WriteGraphingEnvironment writes; a key's value is the rest
    ''' of its line. Without the file the settings come back empty. WholeGraph is not kept in this
    ''' file.
    ''' </summary>
    Public Function ReadGraphingEnvironment(ByVal fileName As String) As GraphingEnvironmentSettings
        Dim settings As GraphingEnvironmentSettings
        fileName = GraphingEnvironmentFileName(fileName)
        If Not IO.File.Exists(fileName) Then Return settings
        For Each line As String In IO.File.ReadAllLines(fileName)
            ' The line splits at its first space only, so a value may hold spaces: "OutputDir my
            ' graphs" gives key "OutputDir" and value "my graphs".
            Dim separator As Integer = line.IndexOf(" "c)
            ' Lines with no space are skipped, but "MaskName " still has one and yields an empty
            ' value.
            If separator < 0 Then Continue For
            Dim value As String = line.Substring(separator + 1)
            ' Keys match in any letter case, unknown keys are ignored, and a repeated key keeps
            ' its last value.
            Select Case line.Substring(0, separator).ToLower
                ' CBool reads the "True" or "False" text written below; text it cannot convert
                ' raises an exception, so no settings are returned.
                Case "graphbypixel" : settings.GraphByPixel = CBool(value)
                Case "useactiveregionsettings" : settings.UseActiveRegionSettings = CBool(value)
                Case "vectormapname" : settings.VectorMapName = value
                Case "vectorfield" : settings.VectorField = value
                Case "usemask" : settings.UseMask = CBool(value)
                Case "maskname" : settings.MaskName = value
                Case "outputdir" : settings.OutputDir = value
                Case "graphsallatonce" : settings.GraphsAllAtOnce = CBool(value)
                Case "wholegraphsettingsfile" : settings.WholeGraphSettingsFile = value
            End Select
        Next
        Return settings
    End Function

    Public Sub WriteGraphingEnvironment(ByVal settings As GraphingEnvironmentSettings, ByVal fileName As String)
        With settings
            ' Joining a Boolean to a string gives "True" or "False", which the reader's CBool
            ' accepts; any existing file is replaced.
            IO.File.WriteAllLines(GraphingEnvironmentFileName(fileName), {
                "GraphByPixel " & .GraphByPixel,
                "UseActiveRegionSettings " & .UseActiveRegionSettings,
                "VectorMapName " & .VectorMapName,
                "VectorField " & .VectorField,
                "UseMask " & .UseMask,
                "MaskName " & .MaskName,
                "OutputDir " & .OutputDir,
                "GraphsAllAtOnce " & .GraphsAllAtOnce,
                "WholeGraphSettingsFile " & .WholeGraphSettingsFile})
        End With
    End Sub

End Module
