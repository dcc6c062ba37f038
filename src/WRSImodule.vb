' Writes default settings files, saves upload settings, moves settings between forms and
' configuration objects, and reads the user settings file into the shared UserModelSettings. Each
' writer creates or overwrites its text file in ProgramSettingsFilesDirectory, one setting per
' line with the keyword first, and the matching readers depend on those same keywords.
' ReadSaveSettings writes the what-to-save defaults when that file is missing, reads it, fills the
' save-options form and publishes the result in Settings4Outputs. readUserSettings parses the user
' file line by line; an exception while parsing replaces the file with defaults for a freshly
' chosen region and restarts the application.
Imports GeoCLIMv1.ProgrammingUtilities
Imports GeoCLIMv1.WRSIVARS

Partial Module WRSI

    'writes out the deafult settings in the save-settings file
    Public Sub WriteDefaultSettingsForSavingOutputs()

        Dim SettingsFileName As String = ProgramSettingsFilesDirectory & "GeoCLIM_WhatToSave.txt"
        ' FreeFile returns a file number not currently open, so the Print calls below and
        ' FileClose all use this handle; OpenMode.Output creates the file or overwrites an
        ' existing one.
        Dim otpt As Integer = FreeFile()
        FileOpen(otpt, SettingsFileName, OpenMode.Output)

        'these are regular output files
        Print(otpt, "wrsi, current, True" & vbCrLf)
        ' Each line has three comma-separated fields: output name, scope (current, eos or all
        ' here) and a True/False flag; vbCrLf is appended because Print adds no line ending of its
        ' own.
        Print(otpt, "wrsianom, current, False" & vbCrLf)
        Print(otpt, "phen, current, True" & vbCrLf)
        Print(otpt, "sw, current, True" & vbCrLf)
        Print(otpt, "wr, current, False" & vbCrLf)
        Print(otpt, "aet, current, False" & vbCrLf)
        Print(otpt, "watdefmax, current, False" & vbCrLf)
        Print(otpt, "watdeftot, current, False" & vbCrLf)
        Print(otpt, "watexmax, current, False" & vbCrLf)
        Print(otpt, "watextot, current, False" & vbCrLf)

        'these are end-of-season outputs
        Print(otpt, "wrsi, eos, True" & vbCrLf)
        Print(otpt, "wrsianom, eos, True" & vbCrLf)
        Print(otpt, "phen, eos, False" & vbCrLf)
        Print(otpt, "sw, eos, False" & vbCrLf)
        Print(otpt, "wr, eos, False" & vbCrLf)
        Print(otpt, "aet, eos, False" & vbCrLf)
        Print(otpt, "watdefmax, eos, False" & vbCrLf)
        Print(otpt, "watdeftot, eos, False" & vbCrLf)
        Print(otpt, "watexmax, eos, False" & vbCrLf)
        Print(otpt, "watextot, eos, False" & vbCrLf)

        'these are special output files
        Print(otpt, "wrsi, all, False" & vbCrLf)
        Print(otpt, "phen, all, False" & vbCrLf)
        Print(otpt, "sw, all, False" & vbCrLf)
        Print(otpt, "cropstage, all, True" & vbCrLf)
        Print(otpt, "dekadtosave, all, False" & vbCrLf)

        'special flags                            
        Print(otpt, "exportoutput, all, False" & vbCrLf)
        Print(otpt, "showtitle, all, True" & vbCrLf)
        Print(otpt, "showfulltitle, all, False" & vbCrLf)
        ' The title entries use the scope "title" and carry a font name, a point size or a style
        ' name in the third field instead of a flag.
        Print(otpt, "titlefontname, title, Times New Roman" & vbCrLf)
        Print(otpt, "titlefontsize, title, 10" & vbCrLf)
        Print(otpt, "titlefontstyle, title, Regular" & vbCrLf)

        ' startupsize breaks the name-scope-value pattern: its second and third fields are the
        ' width 1024 and the height 768.
        Print(otpt, "startupsize, 1024, 768" & vbCrLf)
        Print(otpt, "startupmaximize, maximize, false" & vbCrLf)

        ' The default output folder is GeoCLIM\output under the folder SpecialFolder.Personal
        ' reports for the current user; the path follows the second comma without quotes.
        Print(otpt, "outputfolder, output, " & Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\GeoCLIM\output" & vbCrLf)
        ' The prefix field is left empty, so the line ends right after "output, ".
        Print(otpt, "outputprefix, output, " & vbCrLf)
        Print(otpt, "arcgiscompatible, output, false" & vbCrLf)

        ' keeptempfiles also breaks the pattern, with its flag in the second field and a limit of
        ' 0 in the third.
        Print(otpt, "keeptempfiles, False, 0" & vbCrLf)
        FileClose(otpt)
    End Sub

    ''' <summary>
    ''' Creates or truncates the user settings file and writes one "Keyword value" line per setting,
    ''' using keywords that readUserSettings recognises; SelectedRegion is written inside double
    ''' quotes after AnalysisRegion.
    ''' </summary>
    Public Sub WriteDefaultUserSettingsFile(ByVal SelectedRegion As String)

        Dim SettingsFileName As String = ProgramSettingsFilesDirectory & "GeoCLIM_userSettings.txt"
        Dim SettingsFile As New IO.FileStream(SettingsFileName, IO.FileMode.Create)
        Dim oSettingsFile As New IO.StreamWriter(SettingsFile)
        oSettingsFile.WriteLine("UseDefaultMask True")
        ' MaskName is written with no value; readUserSettings assigns MaskName only when a line
        ' yields exactly one value.
        oSettingsFile.WriteLine("MaskName ")
        oSettingsFile.WriteLine("AutoDownloadDaily True")
        oSettingsFile.WriteLine("AutoDownloadHour 7")
        oSettingsFile.WriteLine("AnalysisRegion " & ControlChars.Quote & SelectedRegion & ControlChars.Quote)
        oSettingsFile.WriteLine("Useuserdefinedpptpetdatasets True")
        ' Month is one of the five interval words readUserSettings maps to a TimeInterval,
        ' compared without case.
        oSettingsFile.WriteLine("TimeInterval Month")
        oSettingsFile.Close()
    End Sub

    ''' <summary>
    ''' Creates or overwrites the upload settings file with the same keywords, in the same order,
    ''' that WriteUploadSettingsFile uses for saved values; nothing is read from UpldSet here.
    ''' </summary>
    Public Sub WriteDefaultUploadSettingsFile()
        Dim SettingsFileName As String = ProgramSettingsFilesDirectory & "GeoCLIM_uploadSettings.txt"
        Dim SettingsFile As New IO.FileStream(SettingsFileName, IO.FileMode.Create)
        Dim oSettingsFile As New IO.StreamWriter(SettingsFile)
        oSettingsFile.WriteLine("UploadProducts True")
        oSettingsFile.WriteLine("Username geoclimguest")
        oSettingsFile.WriteLine("Password YOUR_FTP_PASSWORD")
        oSettingsFile.WriteLine("E-mail your_email@address.com")
        oSettingsFile.WriteLine("Server ftp://ftp.upload.example")
        oSettingsFile.WriteLine("InitialDirectory /pub/geoclim/geoclim_posts/")
        ' This file writes "Always" while setUploadFormToSettings stores "always", so any reader
        ' of AutoUploadTime has to compare without case to treat both alike.
        oSettingsFile.WriteLine("AutoUploadTime Always")
        oSettingsFile.WriteLine("UploadGraphicsOnly False")
        oSettingsFile.WriteLine("UploadIRE True")
        oSettingsFile.WriteLine("UploadSOS True")
        oSettingsFile.WriteLine("UploadAllWRSIfiles True")
        oSettingsFile.WriteLine("UploadWRSI True")
        oSettingsFile.WriteLine("UploadLGP True")
        oSettingsFile.WriteLine("UploadPhenology True")
        oSettingsFile.WriteLine("UploadSOSAnom True")
        oSettingsFile.WriteLine("UploadWRSIAnom True")
        oSettingsFile.WriteLine("UploadSWI True")
        oSettingsFile.WriteLine("UploadPermanentWilting True")
        oSettingsFile.Close()

    End Sub
    ''' <summary>
    ''' Writes the global UpldSet to the given path, overwriting it; values that came from checkbox
    ''' states turn into the text True or False when concatenated, matching the default writer's
    ''' format.
    ''' </summary>
    Public Sub WriteUploadSettingsFile(ByVal settingsFilename As String)
        Dim SettingsFile As New IO.FileStream(settingsFilename, IO.FileMode.Create)
        Dim oSettingsFile As New IO.StreamWriter(SettingsFile)
        oSettingsFile.WriteLine("UploadProducts " & UpldSet.UploadProducts)
        oSettingsFile.WriteLine("Username " & UpldSet.Username)
        oSettingsFile.WriteLine("Password " & UpldSet.Password)
        oSettingsFile.WriteLine("E-mail " & UpldSet.Email)
        oSettingsFile.WriteLine("Server " & UpldSet.Server)
        oSettingsFile.WriteLine("InitialDirectory " & UpldSet.InitialDirectory)
        oSettingsFile.WriteLine("AutoUploadTime " & UpldSet.AutoUploadTime)
        oSettingsFile.WriteLine("UploadGraphicsOnly " & UpldSet.UploadGraphicsOnly)
        oSettingsFile.WriteLine("UploadIRE " & UpldSet.UploadIRE)
        oSettingsFile.WriteLine("UploadSOS " & UpldSet.UploadSOS)
        oSettingsFile.WriteLine("UploadAllWRSIfiles " & UpldSet.UploadAllWRSIfiles)
        oSettingsFile.WriteLine("UploadWRSI " & UpldSet.UploadWRSI)
        oSettingsFile.WriteLine("UploadLGP " & UpldSet.UploadLGP)
        oSettingsFile.WriteLine("UploadPhenology " & UpldSet.UploadPhenology)
        oSettingsFile.WriteLine("UploadSOSAnom " & UpldSet.UploadSOSAnom)
        oSettingsFile.WriteLine("UploadWRSIAnom " & UpldSet.UploadWRSIAnom)
        oSettingsFile.WriteLine("UploadSWI " & UpldSet.UploadSWI)
        oSettingsFile.WriteLine("UploadPermanentWilting " & UpldSet.UploadPermanentWilting)
        oSettingsFile.Close()

    End Sub


    ''' <summary>
    ''' Copies the upload form's controls into aset; ByRef on aset lets the caller's variable
    ''' receive the values even if UploadSettings is a value type.
    ''' </summary>
    Public Sub setUploadFormToSettings(ByRef aUpldFrm As frmUploadResults, ByRef aset As UploadSettings)
        aset.UploadProducts = aUpldFrm.chkUploadGeoCLIMproducts.Checked
        ' Empty user name, password and e-mail boxes fall back to the same values
        ' WriteDefaultUploadSettingsFile writes, so saving an empty form reproduces those
        ' defaults.
        If (aUpldFrm.txtUserName.Text <> "") Then
            aset.Username = aUpldFrm.txtUserName.Text
        Else : aset.Username = "geoclimguest"
        End If
        If (aUpldFrm.txtPassword.Text <> "") Then
            aset.Password = aUpldFrm.txtPassword.Text
        Else : aset.Password = "YOUR_FTP_PASSWORD"
        End If
        If (aUpldFrm.txtEmail.Text <> "") Then
            aset.Email = aUpldFrm.txtEmail.Text
        Else : aset.Email = "your_email@address.com"
        End If

        ' Server and initial directory are taken as typed, including empty text, with no fallback.
        aset.Server = aUpldFrm.txtServer.Text
        aset.InitialDirectory = aUpldFrm.txtInitialDirectory.Text
        ' When the upload-each-new-product option is not checked, the preset time box text is
        ' stored as typed, without any check of its format.
        If (aUpldFrm.rdoAutoUploadEachNewProduct.Checked) Then
            aset.AutoUploadTime = "always"
        Else : aset.AutoUploadTime = aUpldFrm.txtPresetTime.Text
        End If
        aset.UploadGraphicsOnly = aUpldFrm.rdoUploadGraphicsOnly.Checked
        ' Product flags come from the list's selected positions, so they depend on the list's item
        ' order: position 1 is all WRSI files and position 2 is SOS, the reverse of their order in
        ' the settings file. Selecting rows 0 and 3, for example, sets only UploadIRE and
        ' UploadWRSI.
        aset.UploadIRE = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(0)
        aset.UploadAllWRSIfiles = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(1)
        aset.UploadSOS = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(2)
        aset.UploadWRSI = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(3)
        aset.UploadLGP = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(4)
        aset.UploadPhenology = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(5)
        aset.UploadSOSAnom = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(6)
        aset.UploadWRSIAnom = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(7)
        aset.UploadSWI = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(8)
        aset.UploadPermanentWilting = aUpldFrm.lstProductsToUpload.SelectedIndices.Contains(9)
    End Sub

    ''' <summary>
    ''' Fills the save-options form from an OutputConfiguration, one control per property; numeric
    ''' values become control text through implicit conversion.
    ''' </summary>
    Public Sub CopySaveSettingsToSaveOptionsForm(ByRef settingsform As frmSettingsForSaving, ByRef asave As OutputConfiguration)
        settingsform.chkShowTitle.Checked = asave.ShowTitle
        settingsform.chkShowFullTitle.Checked = asave.ShowFullTitle
        settingsform.cmbFontName.Text = asave.TitleFontName
        ' The font size is rounded to one decimal before display, so 10.26 shows as 10.3 and 10
        ' stays 10.
        settingsform.cmbFontSize.Text = Math.Round(asave.TitleFontSize, 1)
        ' FontStyleToString turns the style value into the text the style combo shows.
        settingsform.cmbFontStyle.Text = FontStyleToString(asave.TitleFontStyle)
        settingsform.txtStartUpWidth.Text = asave.StartUpWidth
        settingsform.txtStartUpHeight.Text = asave.StartUpHeight
        settingsform.chkStartUpMaximized.Checked = asave.MaximizeStartUp
        settingsform.txtOutputFolder.Text = asave.OutputFolder
        settingsform.txtOutputPrefix.Text = asave.OutputPrefix
        ' OutputShortFileNames drives the compatible-output-format checkbox, and KeepTempFiles
        ' with its limit drive the temp-file size controls below.
        settingsform.chkArcGISOutputFormat.Checked = asave.OutputShortFileNames
        settingsform.chkTempFileSizeLimit.Checked = asave.KeepTempFiles
        settingsform.txtTempFileSizeLimit.Text = asave.KeepTempFilesLimit

    End Sub

    ' reads the setting for the save WRSI outputs and copies the contents to saveSettings form (settingsform)
    Public Sub ReadSaveSettings(ByRef saveSettings As frmSettingsForSaving)
        Dim foutput As Integer = FreeFile()
        Dim wrd As String
        Dim varname As String
        Dim i, j As Integer
        Dim efildir As String

        ' The path is built exactly as in WriteDefaultSettingsForSavingOutputs, so the existence
        ' test and the default writer refer to the same file.
        Dim SettingsFileName As String = ProgramSettingsFilesDirectory & "GeoCLIM_WhatToSave.txt"

        ' If the settings file does not exist yet, write the default values 
        If (Not (IO.File.Exists(SettingsFileName))) Then
            WriteDefaultSettingsForSavingOutputs()
        End If

        ' ReadSaveSettings reads the file and puts the contents in the out2save configuration file
        Dim out2save = ReadSaveSettings()

        ' check if the fonts were loaded into the form yet, if not, load them
        If (Not (saveSettings.FontsLoaded)) Then
            ' Loading runs before the copy below, so the font combos already hold their lists when
            ' their text is set from the settings.
            saveSettings.LoadFontCombos()
        End If

        ' copy the save settings to the settings form
        CopySaveSettingsToSaveOptionsForm(saveSettings, out2save)
        ' make the settings available to all forms
        Settings4Outputs = out2save

    End Sub

    ''' <summary>
    ''' Calls readUserSettings and discards any exception that escapes it; the function itself
    ''' returns Nothing.
    ''' </summary>
    Public Function TestUserSettings()
        Try
            readUserSettings()
        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' Parses the user settings file into UserModelSettings and returns ErrorMessage, which is
    ''' empty after a clean read; when the file does not exist nothing changes and Nothing is
    ''' returned.
    ''' </summary>
    Public Function readUserSettings() As String
        Dim i As Integer
        
        Dim SettingsFileName As String = ProgramSettingsFilesDirectory & "GeoCLIM_userSettings.txt"
        If IO.File.Exists(SettingsFileName) Then

            ' FileShare.ReadWrite lets the file be read while another handle has it open for
            ' reading or writing.
            Dim ifileUsr As New IO.FileStream(SettingsFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            Dim iReadUserSettings As New IO.StreamReader(ifileUsr)
            Dim userSettingsLine As String
            Dim foundErrorMessage As Boolean
            Try
                ErrorMessage = ""
                ' The first year of the WRSI run is this year until an InitialYear line names the
                ' run's years.
                UserModelSettings.InitialYears = New Integer() {0, Now.Year}
                Dim ReadOK As Boolean = True
                foundErrorMessage = False
                userSettingsLine = ""

                ' Each line is split into a keyword followed by its values; keywords not in the
                ' Select Case are ignored, and for most keywords a line with no value throws when
                ' index 1 is read, which sends control to the Catch reset.
                Do While iReadUserSettings.EndOfStream = False
                    userSettingsLine = iReadUserSettings.ReadLine()
                    Dim linearguments() As String = FixLineArguments(userSettingsLine, True)
                    If (linearguments(0).ToLower() = "analysisregion") Then
                        userSettingsLine = userSettingsLine
                    End If

                    ' ErrorMessage was cleared before the loop, so text here was set since then,
                    ' while splitting this line or handling an earlier one; reading stops at once
                    ' and the function returns Nothing, keeping settings from earlier lines.
                    If (ErrorMessage <> "") Then
                        MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                        iReadUserSettings.Close()
                        Exit Function
                    End If
                    ' The lowercase copy is used only to match keywords; values are read from
                    ' linearguments, so region and mask names keep their case.
                    Dim lineargumentslower(linearguments.GetUpperBound(0)) As String

                    For i = 0 To linearguments.GetUpperBound(0)
                        lineargumentslower(i) = linearguments(i).ToLower()
                    Next

                    Select Case lineargumentslower(0).ToLower()

                        Case "usedefaultmask"
                            UserModelSettings.UseDefaultMask = linearguments(1)
                        Case "maskname"
                            If (lineargumentslower.GetUpperBound(0) = 1) Then
                                UserModelSettings.MaskName = linearguments(1)
                            End If
                        Case "autodownloaddaily"
                            UserModelSettings.AutoDownloadDaily = linearguments(1)
                        Case "autodownloadhour"
                            UserModelSettings.AutoDownloadHour = linearguments(1)
                        Case "analysisregion"
                            ' Reading the region loads its region set and then points the
                            ' geoclimdatadir entry of KEYWORDS at that set's WRSI data folder; the
                            ' search starts at index 1, so an entry at index 0 is never updated.
                            UserModelSettings.AnalysisRegion = linearguments(1)
                            UserModelSettings.UserRegionSet = ReadARegion(UserModelSettings.AnalysisRegion)
                            For i = 1 To KEYWORDS.GetUpperBound(0)
                                If (KEYWORDS(i).Key.ToString().ToLower() = "geoclimdatadir") Then
                                    KEYWORDS(i).Value = UserModelSettings.UserRegionSet.WRSIDataFolder
                                End If
                            Next
                        Case "unbiaswhendownloading"
                            UserModelSettings.UnbiasWhenDownloading = linearguments(1)
                        Case "useuserdefinedpptpetdatasets"
                            UserModelSettings.UseUserPPTPETData = linearguments(1)
                        Case "initialyear"
                            ' The years of the WRSI run, from index 1, as the settings and
                            ' description writers list them.
                            ReDim UserModelSettings.InitialYears(linearguments.GetUpperBound(0))
                            For i = 1 To linearguments.GetUpperBound(0)
                                UserModelSettings.InitialYears(i) = linearguments(i)
                            Next

                        Case "timeinterval"
                            Dim tmintvl As String = linearguments(1).ToLower()
                            Dim tmInterval As TimeInterval
                            ' The word is compared in lowercase; an unrecognised word leaves
                            ' tmInterval at its zero default, which is still assigned below.
                            If (tmintvl = "day") Then
                                tmInterval = TimeInterval.Day
                            ElseIf (tmintvl = "pentad") Then
                                tmInterval = TimeInterval.Pentad
                            ElseIf (tmintvl = "dekad") Then
                                tmInterval = TimeInterval.Dekad
                            ElseIf (tmintvl = "month") Then
                                tmInterval = TimeInterval.Month
                            ElseIf (tmintvl = "year") Then
                                tmInterval = TimeInterval.Year
                            End If
                            ' TimeInterval is reached through the type name, so it is Shared: one
                            ' value held by the UserSetting type and seen through every instance,
                            ' not only UserModelSettings.
                            UserSetting.TimeInterval = tmInterval

                        Case Else
                    End Select
                Loop
                iReadUserSettings.Close()
                Return ErrorMessage
            Catch ex As Exception
                iReadUserSettings.Close()
                MsgBox("The GeoCLIM encountered an error in the user settings file, which needs to be reset. Please select your default region as prompted", vbInformation, "Resetting User Profile")
                Dim regionform = (New frmRegionSelection())
                regionform.ForceSelection = True
                regionform.ShowDialog()
                UserModelSettings.UserRegionSet = ReadARegion(regionform.SelectedRegion)
                UserModelSettings.AnalysisRegion = regionform.SelectedRegion
                ' The defaults file is written before the recursive readUserSettings call below,
                ' so that call parses the fresh file instead of the one that failed.
                WriteDefaultUserSettingsFile(regionform.SelectedRegion)
                mainform.writeDefaultMapSettingsFile(ReadARegion(regionform.SelectedRegion))
                GISfuncs.initializeMaps()
                GISfuncs.reWriteParamColorTablesFileForNewRegion()
                readUserSettings()
                MsgBox("GeoCLIM will now restart", vbInformation, "GeoCLIM")
                ' The restart reloads the program with the rewritten settings files.
                Application.Restart()
            End Try
            iReadUserSettings.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds a new UserSetting and copies each listed property from the original; array values
    ''' such as InitialYears are shared, so changing an element through one object shows through the
    ''' other, while replacing the whole array, as the ReDim in readUserSettings does, affects only
    ''' the object it is applied to.
    ''' </summary>
    Public Function CopyUserSettings(ByVal usersettings_orig As UserSetting) As UserSetting
        Dim usersettings_copy As New UserSetting
        usersettings_copy.AnalogYear = usersettings_orig.AnalogYear
        usersettings_copy.AnalogYearFiles = usersettings_orig.AnalogYearFiles
        usersettings_copy.AnalysisRegion = usersettings_orig.AnalysisRegion
        usersettings_copy.AutoDownloadDaily = usersettings_orig.AutoDownloadDaily
        usersettings_copy.AutoDownloadHour = usersettings_orig.AutoDownloadHour
        usersettings_copy.CropType = usersettings_orig.CropType
        usersettings_copy.DekadToStop = usersettings_orig.DekadToStop
        usersettings_copy.EOScalcSet = usersettings_orig.EOScalcSet
        usersettings_copy.InitialYears = usersettings_orig.InitialYears
        usersettings_copy.InitialYearsString = usersettings_orig.InitialYearsString
        usersettings_copy.LGPfilename = usersettings_orig.LGPfilename
        usersettings_copy.LGPnumdekads = usersettings_orig.LGPnumdekads
        usersettings_copy.MaskName = usersettings_orig.MaskName
        usersettings_copy.Pentad_LGPnumpentads = usersettings_orig.Pentad_LGPnumpentads
        usersettings_copy.Pentad_SimulatedCurrentPentad = usersettings_orig.Pentad_SimulatedCurrentPentad
        usersettings_copy.Pentad_SOSpentad = usersettings_orig.Pentad_SOSpentad
        usersettings_copy.PentadToStop = usersettings_orig.PentadToStop
        usersettings_copy.PlantingWindow = usersettings_orig.PlantingWindow
        usersettings_copy.PW_EnablePermanentWilting = usersettings_orig.PW_EnablePermanentWilting
        usersettings_copy.PWcalcset = usersettings_orig.PWcalcset
        usersettings_copy.ShowEachDekad = usersettings_orig.ShowEachDekad
        usersettings_copy.SimulatedCurrentDekad = usersettings_orig.SimulatedCurrentDekad
        usersettings_copy.SOS_offset = usersettings_orig.SOS_offset
        usersettings_copy.SOScalcSet = usersettings_orig.SOScalcSet
        usersettings_copy.SOSdekad = usersettings_orig.SOSdekad
        usersettings_copy.SOSname = usersettings_orig.SOSname
        usersettings_copy.SOSpentad = usersettings_orig.SOSpentad
        usersettings_copy.StopAtCurrent = usersettings_orig.StopAtCurrent
        usersettings_copy.StopAtEOS = usersettings_orig.StopAtEOS
        usersettings_copy.StopAtSpecificDekad = usersettings_orig.StopAtSpecificDekad
        UserSetting.TimeInterval = UserSetting.TimeInterval
        usersettings_copy.UnbiasWhenDownloading = usersettings_orig.UnbiasWhenDownloading
        usersettings_copy.UseAnalogYearFiles = usersettings_orig.UseAnalogYearFiles
        usersettings_copy.UseAnalogYears = usersettings_orig.UseAnalogYears
        usersettings_copy.UseCurrentPET = usersettings_orig.UseCurrentPET
        usersettings_copy.UseCurrentPPT = usersettings_orig.UseCurrentPPT
        usersettings_copy.UseDefaultMask = usersettings_orig.UseDefaultMask
        usersettings_copy.UseLGPtype = usersettings_orig.UseLGPtype
        usersettings_copy.UserRegionSet = usersettings_orig.UserRegionSet
        usersettings_copy.UseSimulatedCurrentDekad = usersettings_orig.UseSimulatedCurrentDekad
        usersettings_copy.useSOS_offset = usersettings_orig.useSOS_offset
        usersettings_copy.UseSOStype = usersettings_orig.UseSOStype
        usersettings_copy.UseWHCtype = usersettings_orig.UseWHCtype
        usersettings_copy.WHCfilename = usersettings_orig.WHCfilename
        usersettings_copy.WHCnum_mils = usersettings_orig.WHCnum_mils
        usersettings_copy.WRSIclimCropType = usersettings_orig.WRSIclimCropType
        ' A property added to UserSetting needs its own line here, or the copy keeps that
        ' property's default value.
        usersettings_copy.UseUserPPTPETData = usersettings_orig.UseUserPPTPETData
        Return usersettings_copy
    End Function

End Module
