' Keeps the user's model settings and output configuration in module-level variables that every
' form can read, and answers questions about which source each setting uses. The predicate
' functions compare one enum field of UserModelSettings with a single member, so they reflect
' whatever refreshUserSettings last loaded. refreshUserSettings reloads the settings, makes sure
' an analysis region exists, resolves the output folder through a settings file and picks the mask
' name.
Imports gisfunctionsWRSI

Partial Module WRSI
    Public UserModelSettings As UserSetting '<-- has to be declared as public in a module, in a fashion that is accesible by ALL forms in the Solution
    Public Settings4Outputs As OutputConfiguration
    ''' <summary>
    ''' Each predicate returns True only for its one enum member, so at most one function of a group
    ''' can be True at a time.
    ''' </summary>
    Public Function IsLGPuseDefault() As Boolean
        If UserModelSettings.UseLGPtype = LGPtype.Default_ Then Return True Else Return False
    End Function
    Public Function IsLGPuseFile() As Boolean
        If UserModelSettings.UseLGPtype = LGPtype.File Then Return True Else Return False
    End Function
    Public Function IsLGPuseNumber() As Boolean
        If UserModelSettings.UseLGPtype = LGPtype.NumDekads Then Return True Else Return False
    End Function

    Public Function IsWHCuseDefault() As Boolean
        If UserModelSettings.UseWHCtype = WHCtype.Default_ Then Return True Else Return False
    End Function
    Public Function IsWHCuseFile() As Boolean
        If UserModelSettings.UseWHCtype = WHCtype.File Then Return True Else Return False
    End Function
    Public Function IsWHCuseNumber() As Boolean
        If UserModelSettings.UseWHCtype = WHCtype.millimeters Then Return True Else Return False
    End Function
    Public Function IsSOSuseCalculated() As Boolean
        If UserModelSettings.UseSOStype = SOStype.Calculated Then Return True Else Return False
    End Function
    Public Function IsSOSuseFile() As Boolean
        If UserModelSettings.UseSOStype = SOStype.File Then Return True Else Return False
    End Function
    Public Function IsSOSuseNumber() As Boolean
        If UserModelSettings.UseSOStype = SOStype.Dekad Then Return True Else Return False
    End Function
    Public Function IsSOSuseClimatological() As Boolean
        If UserModelSettings.UseSOStype = SOStype.Climatological Then Return True Else Return False
    End Function


    Public Sub refreshUserSettings(fromForm As GeoCLIMmainForm)
        Dim Status As Boolean = False
        readUserSettings()
        'check if processing region is defined... if not ask the user
        If IsNothing(UserModelSettings.AnalysisRegion) Then UserModelSettings.AnalysisRegion = mainform.ForceUserToSelectARegionButDontLoad : Status = True
        UserModelSettings.UserRegionSet = ReadARegion(UserModelSettings.AnalysisRegion)

        ' The current output folder is written before the file is read back below.
        writeWRSIDir(ProgramSettingsFilesDirectory + "WRSIOutputDir.set", Settings4Outputs.OutputFolder)
        If UserModelSettings.UseDefaultMask Then UserModelSettings.MaskName = UserModelSettings.UserRegionSet.defaultMaskName

        Dim WRSIOutDir As String = readWRSIDir(ProgramSettingsFilesDirectory + "WRSIOutputDir.set")
        'everything will be saved into the normalized folder environmental variable ( e.g C:\user\myUserName\Documents\GeoCLIM\ )
        If WRSIOutDir = False.ToString Then Settings4Outputs.OutputFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & "GeoCLIM" & "\" & "output" Else Settings4Outputs.OutputFolder = WRSIOutDir

        'checks if main Directory for regions has been defined and the regions does exists
        checkRegionsExist()

        ' The default mask name is taken again after the region check has run.
        If UserModelSettings.UseDefaultMask Then UserModelSettings.MaskName = UserModelSettings.UserRegionSet.defaultMaskName

        ' Settings are saved only when the region was chosen during this refresh.
        If Status Then saveUserSettings()
    End Sub
End Module
