' Finds the region definition files in the application-data regions folder and returns their
' names. When no region files exist, it makes the user pick a region through the selection form,
' loads that region into UserModelSettings, writes a default user settings file and then lists the
' folder again. ReadValidRegionNames also filters the names through CheckRegionSetForDataErrors
' and keeps prompting until at least one region passes. Smaller helpers read and write one-line
' setting files, read the photoperiod menu flag and the last log ID, and write description files
' for an unbiasing run and for IRE runs. The IRE writers build the whole BEGIN IRE ... END IRE
' block in memory from per-run values and type-level IREstruct values, then write it in one call.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports System.Management

Partial Module WRSI

    ''' <summary>
    ''' Returns the base name of each *.region file, so "...\regions\East.region" becomes "East".
    ''' The folder path is built by plain concatenation, so ProgramApplicationDataDirectory must
    ''' already end with a path separator.
    ''' </summary>
    Public Function ReadAvailableRegionNames() As String()
        Dim RegionsDir As String
        Dim RegionFiles() As String
        Dim numFiles As Integer
        Dim Result As String()
        Dim i As Integer
        RegionsDir = ProgramApplicationDataDirectory & "regions"
        ' Get the number of file names in a directory. 
        RegionFiles = Directory.GetFiles(RegionsDir, "*.region")
        numFiles = RegionFiles.GetLength(0)
        ' With no region files, the user must pick one, and the choice is loaded into
        ' UserModelSettings and saved as the default. The folder is then listed a second time so
        ' that any file created by these steps is picked up.
        If numFiles = 0 Then
            ' ask the user to select a region TF
            Dim frmSel As New frmRegionSelection
            frmSel.ForceSelection = True
            frmSel.ShowDialog()
            UserModelSettings.UserRegionSet = ReadARegion(frmSel.SelectedRegion)    'and populate the region
            UserModelSettings.AnalysisRegion = frmSel.SelectedRegion
            Call WRSI.WriteDefaultUserSettingsFile(frmSel.SelectedRegion)
            'Try again to read the files
            RegionFiles = Directory.GetFiles(RegionsDir, "*.region")
            numFiles = RegionFiles.GetLength(0)
        Else
        End If   'if numFiles =0

        ' GetUpperBound(0) is numFiles - 1, so the array has exactly numFiles slots. If the second
        ' listing is still empty, the bound is -1 and an empty array is returned.
        Result = New String(RegionFiles.GetUpperBound(0)) {}
        For i = 0 To numFiles - 1
            Result(i) = Path.GetFileNameWithoutExtension(RegionFiles(i))
        Next


        Return Result
    End Function

    ''' <summary>
    ''' Works like ReadAvailableRegionNames, but returns only regions for which
    ''' CheckRegionSetForDataErrors gives Nothing. It does not return until at least one such region
    ''' exists.
    ''' </summary>
    Public Function ReadValidRegionNames() As String()
        Dim datErrUser() As String
        Dim RegionsDir As String
        Dim RegionFiles() As String
        Dim numFiles As Integer
        Dim Result As String()
        Dim i As Integer
        Dim aRegionName As String
        RegionsDir = ProgramApplicationDataDirectory & "regions"
        ' Get the number of file names in a directory. 
        RegionFiles = Directory.GetFiles(RegionsDir, "*.region")
        numFiles = RegionFiles.GetLength(0)
        If numFiles = 0 Then
            ' ask the user to select a region TF
            Dim frmSel As New frmRegionSelection
            frmSel.ForceSelection = True
            frmSel.ShowDialog()
            UserModelSettings.UserRegionSet = ReadARegion(frmSel.SelectedRegion)    'and populate the region
            UserModelSettings.AnalysisRegion = frmSel.SelectedRegion
            Call WRSI.WriteDefaultUserSettingsFile(frmSel.SelectedRegion)
            'Try again to read the files
            RegionFiles = Directory.GetFiles(RegionsDir, "*.region")
            numFiles = RegionFiles.GetLength(0)
        End If

' Control jumps back here after each forced selection below, so every listed region is checked
' again, not just the newly chosen one.
TestWithNewRegion:

        ' Starts at full size, but the ReDim Preserve below resizes it to the number of valid
        ' names found so far. With files A, B and C where B has errors, A sets the size to 1 and C
        ' sets it to 2, giving {A, C}.
        Result = New String(RegionFiles.GetUpperBound(0)) {}
        Dim NumValidRegions As Integer = 0
        For i = 0 To numFiles - 1
            aRegionName = Path.GetFileNameWithoutExtension(RegionFiles(i))
            ' A result other than Nothing holds the region's data errors and excludes it from the
            ' list.
            datErrUser = CheckRegionSetForDataErrors(aRegionName)
            If IsNothing(datErrUser) Then
                ' ReDim Preserve copies the existing entries into the resized array, so earlier
                ' valid names are kept.
                ReDim Preserve Result(NumValidRegions)
                Result(NumValidRegions) = aRegionName
                NumValidRegions = NumValidRegions + 1
            End If
        Next

        ' If there are no valid regions then ask user if they want to select a new region
        ' and check that region now, if invalid then we just loop back here. 
        If NumValidRegions = 0 Then
            ' No region passed the check, so the code forces another selection, relists the folder
            ' and retests. The dialog is shown again on each pass until some region is valid.
            Dim frmSel As New frmRegionSelection
            frmSel.ForceSelection = True
            frmSel.ShowDialog()
            UserModelSettings.UserRegionSet = ReadARegion(frmSel.SelectedRegion)    'and populate the region
            UserModelSettings.AnalysisRegion = frmSel.SelectedRegion
            Call WRSI.WriteDefaultUserSettingsFile(frmSel.SelectedRegion)
            RegionFiles = Directory.GetFiles(RegionsDir, "*.region")
            numFiles = RegionFiles.GetLength(0)
            GoTo TestWithNewRegion
        End If


        ' The returned array holds at least one name, because execution only reaches here once
        ' NumValidRegions is above zero.
        Return Result
    End Function

    ''' <summary>
    ''' Only makes sure a region exists: when the folder has no .region files it runs the same
    ''' forced selection as the readers above, but it does not list the folder again afterwards.
    ''' </summary>
    Function checkRegionsExist()

        Dim RegionsDir As String
        Dim RegionFiles() As String
        Dim numFiles As Integer

        RegionsDir = ProgramApplicationDataDirectory & "regions"

        ' Get the number of file names in a directory. 
        RegionFiles = Directory.GetFiles(RegionsDir, "*.region")
        numFiles = RegionFiles.GetLength(0)

        If numFiles = 0 Then
            ' ask the user to select a region TF
            Dim frmSel As New frmRegionSelection
            frmSel.ForceSelection = True
            frmSel.ShowDialog()
            UserModelSettings.UserRegionSet = ReadARegion(frmSel.SelectedRegion)    'and populate the region
            UserModelSettings.AnalysisRegion = frmSel.SelectedRegion
            Call WRSI.WriteDefaultUserSettingsFile(frmSel.SelectedRegion)
        Else

        End If

    End Function

    ''' <summary>
    ''' Creates or overwrites aFN so that theVal is its only line. FileShare.None blocks other
    ''' access while writing, and I/O errors propagate, so True only signals normal completion.
    ''' </summary>
    Public Function writeWRSIDir(ByVal aFN As String, ByVal theVal As String) As Boolean

        Dim fs As New System.IO.FileStream(aFN, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None)
        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fs)

        sw.WriteLine(theVal)

        ' Closing the writer flushes the text and also closes fs, so the following fs.Close has
        ' nothing left to do.
        sw.Close()
        fs.Close()
        Return True

    End Function

    ''' <summary>
    ''' Counterpart of writeWRSIDir: returns the file's last line, trimmed. A missing file gives the
    ''' literal text "False", so callers must test for that string, and an existing empty file gives
    ''' Nothing because the loop never runs.
    ''' </summary>
    Public Function readWRSIDir(ByVal afn) As String

        If IO.File.Exists(afn) Then

            Dim aString As String
            Dim i As Integer
            Dim fs As New System.IO.FileStream(afn, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(fs)

            i = 0
            ' Each pass overwrites aString, so only the final line survives; a last line "  abc  "
            ' comes back as "abc".
            Do While sr.Peek() > -1
                aString = sr.ReadLine     'read the line
                aString = aString.Trim
            Loop
            sr.Close()
            fs.Close()
            readWRSIDir = aString
        Else : readWRSIDir = "False"
        End If
    End Function


    ''' <summary>
    ''' Reads the flag file ShowPhotoPeriodMenu from the settings folder. Only a first line equal to
    ''' "true" in any letter case, such as "True" or "TRUE", gives True; a missing file, an empty
    ''' file or any other text gives False.
    ''' </summary>
    Public Function IsPhotoPeriodSensitive() As Boolean
        Dim aFN As String
        Dim IsYes As Boolean = False
        aFN = ProgramSettingsFilesDirectory & "ShowPhotoPeriodMenu"
        If IO.File.Exists(aFN) Then
            Dim aString As String
            Dim fs As New System.IO.FileStream(aFN, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read)
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(fs)

            aString = sr.ReadLine     'read the line
            If aString IsNot Nothing AndAlso aString.ToLower = "true" Then IsYes = True

            ' Closing the reader also closes the underlying FileStream.
            sr.Close()
        Else
        End If
        Return IsYes
    End Function

    ''' <summary>
    ''' Returns the number at the start of the log file's last line, or 0 when the log file does not
    ''' exist; a last line "57 run started" yields 57.
    ''' </summary>
    Public Function GetLastLogID() As Long
        If Not IO.File.Exists(GeoCLIM_LogFile) Then Return 0   'if the file don't exist then return 0
        Dim aString As String
        ' FileShare.ReadWrite lets this open succeed while another handle holds the log open for
        ' writing.
        Dim fs As New System.IO.FileStream(GeoCLIM_LogFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(fs)

        ' Reads to the end and keeps only the final line, so the time taken grows with the length
        ' of the log.
        Do While Not sr.EndOfStream
            aString = sr.ReadLine     'read the line
        Loop

        sr.Close()
        Dim aRes() As String = FixLineArguments(aString, " ") 'Get the last line and split it by spaces
        ' CLng raises an exception if the first space-separated token is not numeric.
        Return CLng(aRes(0))

    End Function

    ''' <summary>
    ''' Writes a .des file next to ubrffile recording the run's inputs and parameters. Each line
    ''' holds one keyword with its value in double quotes, so a maxratio of 3 is written as maxratio
    ''' "3".
    ''' </summary>
    Public Sub SaveDescriptionUBRF(ByVal ubrffile As String, ByVal rfefile As String, ByVal fclimfile As String, ByVal rfeavgfile As String, ByVal maxratio As Double, ByVal epsilon As Double)

        ' Drops the last four characters, which assumes a dot plus a three-letter extension:
        ' "out.bil" becomes "out.des".
        Dim fDes As String = ubrffile.Substring(0, ubrffile.Length - 4) & ".des"
        Dim fsO As New System.IO.FileStream(fDes, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fsO)

        sw.WriteLine("rfe " & """" & rfefile & """")
        sw.WriteLine("fclim " & """" & fclimfile & """")
        sw.WriteLine("rfeavg " & """" & rfeavgfile & """")
        ' The Doubles are turned into text by concatenation, which uses the current culture's
        ' number format.
        sw.WriteLine("maxratio " & """"c & maxratio & """"c)
        sw.WriteLine("epsilon " & """"c & epsilon & """"c)


        ' Closing the writer also closes fsO.
        sw.Close()

    End Sub

    ''' <summary>
    ''' Writes the IRE description file next to pp.outputfile, naming it by the same
    ''' drop-four-characters rule as SaveDescriptionUBRF. Only outputfile is read from pp.
    ''' </summary>
    Public Sub SaveDescriptionIRE(ByRef pp As WrapGISfunctions, ByRef anIREstr As WRSI.IREstruct)

        Dim fDes As String = pp.outputfile.Substring(0, pp.outputfile.Length - 4) & ".des"
        Dim fsO As New System.IO.FileStream(fDes, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fsO)
        Dim aString As String

        ' The text is built entirely in memory and written by a single Write. Because the file was
        ' already created above, an exception while building leaves it empty.
        aString = "BEGIN IRE" & vbNewLine

        ' An empty MULTISTATIONFILE selects the per-station layout of folder, prefix, date format
        ' and suffix. Otherwise the single multi-station file is written, followed by a nested
        ' FILEDETAILS block describing its columns.
        If anIREstr.MULTISTATIONFILE = "" Then 'check if MULTISTATIONFILE 
            aString = aString & "  STATIONFOLDER " & """" & anIREstr.STATIONFOLDER & """" & vbNewLine
            aString = aString & "  STATIONPREFIX " & """" & anIREstr.STATIONPREFIX & """" & vbNewLine
            ' Date formats are written without quotes; the empty "" pieces add nothing.
            aString = aString & "  STATIONDATEFORMAT " & "" & anIREstr.STATIONDATEFORMAT & "" & vbNewLine
            aString = aString & "  STATIONSUFFIX " & """" & anIREstr.STATIONSUFFIX & """" & vbNewLine
        Else
            ' Only the file path is quoted here; the FILEDETAILS values below are written bare.
            aString = aString & "  MULTISTATIONFILE " & """" & anIREstr.MULTISTATIONFILE & """" & vbNewLine
            aString = aString & "  BEGIN FILEDETAILS" & vbNewLine
            aString = aString & "    DELIMITER " & anIREstr.MULTISTATIONFILEDETAILS.Delimiter & vbNewLine
            aString = aString & "    MISSINGVAL " & anIREstr.MULTISTATIONFILEDETAILS.MissingVal & vbNewLine
            aString = aString & "    NUMHDRLINES " & anIREstr.MULTISTATIONFILEDETAILS.NumHdrLines & vbNewLine
            aString = aString & "    STNIDCOL " & anIREstr.MULTISTATIONFILEDETAILS.StationID_Column & vbNewLine
            aString = aString & "    LONGCOL " & anIREstr.MULTISTATIONFILEDETAILS.Longitude_Column & vbNewLine
            aString = aString & "    LATCOL " & anIREstr.MULTISTATIONFILEDETAILS.Latitude_Column & vbNewLine
            aString = aString & "    YEARCOL " & anIREstr.MULTISTATIONFILEDETAILS.Year_Column & vbNewLine
            ' Each column range is written only if its first or last column is nonzero.
            ' Pentad_Columns(1)=5 and Pentad_Columns(72)=76 gives "PENTAD01TO72COLS 5 76", while
            ' both being zero omits the line.
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(72) = 0) Then
                aString = aString & "    PENTAD01TO72COLS " & anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(72) & vbNewLine
            End If
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(36) = 0) Then
                aString = aString & "    DEK01TO36COLS " & anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(36) & vbNewLine
            End If
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(31) = 0) Then
                aString = aString & "    DAY01TO31COLS " & anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(31) & vbNewLine
            End If
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(12) = 0) Then
                aString = aString & "    MONTH01TO12COLS " & anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(12) & vbNewLine
            End If
            aString = aString & "  END FILEDETAILS" & vbNewLine
        End If
        ' Values reached through WRSI.IREstruct rather than anIREstr are type-level (shared or
        ' constant) members, so they are the same for every structure passed in.
        aString = aString & "  DELIMITER " & WRSI.IREstruct.STATIONDELIMITER & vbNewLine
        aString = aString & "  GRIDFOLDER " & """" & anIREstr.GRIDFOLDER & """" & vbNewLine
        aString = aString & "  GRIDPREFIX " & """" & anIREstr.GRIDPREFIX & """" & vbNewLine
        aString = aString & "  GRIDDATEFORMAT " & "" & anIREstr.GRIDDATEFORMAT & "" & vbNewLine
        aString = aString & "  GRIDSUFFIX " & """" & anIREstr.GRIDSUFFIX & """" & vbNewLine
        ' Each date is a year/month/dekad triple, for example FROM 2001/3/1 TO 2001/9/3.
        aString = aString & "  DATEBRACKET FROM " & anIREstr.DATEBRACKETfrom.Year & "/" & anIREstr.DATEBRACKETfrom.Month & "/" & anIREstr.DATEBRACKETfrom.Dekad & " TO " & anIREstr.DATEBRACKETto.Year & "/" & anIREstr.DATEBRACKETto.Month & "/" & anIREstr.DATEBRACKETto.Dekad & vbNewLine
        aString = aString & "  OUTPUTFOLDER " & """" & anIREstr.OUTPUTFOLDER & """" & vbNewLine
        aString = aString & "  OUTPUTPREFIX " & """" & anIREstr.OUTPUTPREFIX & """" & vbNewLine
        aString = aString & "  OUTPUTDATEFORMAT " & "" & anIREstr.OUTPUTDATEFORMAT & "" & vbNewLine
        aString = aString & "  OUTPUTSUFFIX " & """" & anIREstr.OUTPUTSUFFIX & """" & vbNewLine
        ' Written as two space-separated numbers, the from value and then the to value.
        aString = aString & "  MISSINGVALUERANGE " & anIREstr.MISSINGVALUEFROM & " " & anIREstr.MISSINGVALUETO & vbNewLine
        aString = aString & "  SEARCHRADIUS " & WRSI.IREstruct.SEARCHRADIUS & vbNewLine
        aString = aString & "  WEIGHTPOWER " & WRSI.IREstruct.WEIGHTPOWER & vbNewLine
        aString = aString & "  MINSTNS " & WRSI.IREstruct.MINSTNS & vbNewLine
        aString = aString & "  MAXSTNS " & WRSI.IREstruct.MAXSTNS & vbNewLine
        aString = aString & "  MAXEFFECTIVEDIST " & WRSI.IREstruct.MAXEFFECTIVEDIST & vbNewLine
        aString = aString & "  MAXRATIO " & WRSI.IREstruct.MAXRATIO & vbNewLine
        aString = aString & "  INTERPOLATIONALGORITHM " & WRSI.IREstruct.INTERPOLATIONALGORITHM & vbNewLine
        aString = aString & "  COINTERPOLATIONTYPE " & WRSI.IREstruct.COINTERPOLATIONTYPE & vbNewLine
        aString = aString & "  FUZZFACTOR " & WRSI.IREstruct.FUZZFACTOR & vbNewLine
        ' The keyword in the file is UNBIASRFE, although its value comes from UNBIASRFEBEFOREIRE.
        aString = aString & "  UNBIASRFE " & WRSI.IREstruct.UNBIASRFEBEFOREIRE & vbNewLine
        aString = aString & "  FORCEDLONGRANGEVAL " & WRSI.IREstruct.FORCEDLONGRANGEVAL & vbNewLine
        ' OUTPIXELSIZE is left out when it equals its type's default value, such as 0 for a
        ' number.
        If Not anIREstr.OUTPIXELSIZE = Nothing Then
            aString = aString & "  OUTPIXELSIZE " & anIREstr.OUTPIXELSIZE & vbNewLine
        End If
        aString = aString & "  DIAGNOSTICOUTPUTS " & WRSI.IREstruct.DIAGNOSTICOUTPUTS & vbNewLine
        aString = aString & "  OUTPUTSTATSFILE " & """" & anIREstr.OUTPUTSTATSFILE & """" & vbNewLine
        ' The corner lines appear only when both the X pair and the Y pair differ. ULX 30, LRX 40,
        ' ULY 5, LRY -5 writes both lines, while ULX equal to LRX (both 0, for instance) leaves
        ' out both.
        If Not (WRSI.IREstruct.ULX = WRSI.IREstruct.LRX) And Not (WRSI.IREstruct.ULY = WRSI.IREstruct.LRY) Then
            aString = aString & "  UPPERLEFT_XY " & WRSI.IREstruct.ULX & " " & WRSI.IREstruct.ULY & vbNewLine
            aString = aString & "  LOWERRIGHT_XY " & WRSI.IREstruct.LRX & " " & WRSI.IREstruct.LRY & vbNewLine
        End If 'only write the lowerleft upperright if they are nonzero        
        aString = aString & "END IRE" & vbNewLine

        ' Closing the writer flushes the text and closes fsO.
        sw.Write(aString)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Produces exactly the same BEGIN IRE ... END IRE text as SaveDescriptionIRE, but always
    ''' writes it to GeoCLIMlastIRE.txt in the application data folder, replacing the previous copy.
    ''' A change to the format must be made in both methods to keep the two files matching.
    ''' </summary>
    Public Sub SaveLastIRESettingsFile(ByRef pp As WrapGISfunctions, ByRef anIREstr As WRSI.IREstruct)

        Dim fDes As String = ProgramApplicationDataDirectory & "GeoCLIMlastIRE.txt"
        Dim fsO As New System.IO.FileStream(fDes, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.ReadWrite)
        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(fsO)
        Dim aString As String

        aString = "BEGIN IRE" & vbNewLine

        ' Same per-station versus multi-station choice as in SaveDescriptionIRE.
        If anIREstr.MULTISTATIONFILE = "" Then 'check if MULTISTATIONFILE 
            aString = aString & "  STATIONFOLDER " & """" & anIREstr.STATIONFOLDER & """" & vbNewLine
            aString = aString & "  STATIONPREFIX " & """" & anIREstr.STATIONPREFIX & """" & vbNewLine
            aString = aString & "  STATIONDATEFORMAT " & "" & anIREstr.STATIONDATEFORMAT & "" & vbNewLine
            aString = aString & "  STATIONSUFFIX " & """" & anIREstr.STATIONSUFFIX & """" & vbNewLine
        Else
            aString = aString & "  MULTISTATIONFILE " & """" & anIREstr.MULTISTATIONFILE & """" & vbNewLine
            aString = aString & "  BEGIN FILEDETAILS" & vbNewLine
            aString = aString & "    DELIMITER " & anIREstr.MULTISTATIONFILEDETAILS.Delimiter & vbNewLine
            aString = aString & "    MISSINGVAL " & anIREstr.MULTISTATIONFILEDETAILS.MissingVal & vbNewLine
            aString = aString & "    NUMHDRLINES " & anIREstr.MULTISTATIONFILEDETAILS.NumHdrLines & vbNewLine
            aString = aString & "    STNIDCOL " & anIREstr.MULTISTATIONFILEDETAILS.StationID_Column & vbNewLine
            aString = aString & "    LONGCOL " & anIREstr.MULTISTATIONFILEDETAILS.Longitude_Column & vbNewLine
            aString = aString & "    LATCOL " & anIREstr.MULTISTATIONFILEDETAILS.Latitude_Column & vbNewLine
            aString = aString & "    YEARCOL " & anIREstr.MULTISTATIONFILEDETAILS.Year_Column & vbNewLine
            ' Same rule as in SaveDescriptionIRE: a range line is written only if its first or
            ' last column is nonzero.
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(72) = 0) Then
                aString = aString & "    PENTAD01TO72COLS " & anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Pentad_Columns(72) & vbNewLine
            End If
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(36) = 0) Then
                aString = aString & "    DEK01TO36COLS " & anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Dekad_Column(36) & vbNewLine
            End If
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(31) = 0) Then
                aString = aString & "    DAY01TO31COLS " & anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Day_Columns(31) & vbNewLine
            End If
            If Not (anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(1) = 0 And anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(12) = 0) Then
                aString = aString & "    MONTH01TO12COLS " & anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(1) & " " & anIREstr.MULTISTATIONFILEDETAILS.Month_Columns(12) & vbNewLine
            End If
            aString = aString & "  END FILEDETAILS" & vbNewLine
        End If
        aString = aString & "  DELIMITER " & WRSI.IREstruct.STATIONDELIMITER & vbNewLine
        aString = aString & "  GRIDFOLDER " & """" & anIREstr.GRIDFOLDER & """" & vbNewLine
        aString = aString & "  GRIDPREFIX " & """" & anIREstr.GRIDPREFIX & """" & vbNewLine
        aString = aString & "  GRIDDATEFORMAT " & "" & anIREstr.GRIDDATEFORMAT & "" & vbNewLine
        aString = aString & "  GRIDSUFFIX " & """" & anIREstr.GRIDSUFFIX & """" & vbNewLine
        aString = aString & "  DATEBRACKET FROM " & anIREstr.DATEBRACKETfrom.Year & "/" & anIREstr.DATEBRACKETfrom.Month & "/" & anIREstr.DATEBRACKETfrom.Dekad & " TO " & anIREstr.DATEBRACKETto.Year & "/" & anIREstr.DATEBRACKETto.Month & "/" & anIREstr.DATEBRACKETto.Dekad & vbNewLine
        aString = aString & "  OUTPUTFOLDER " & """" & anIREstr.OUTPUTFOLDER & """" & vbNewLine
        aString = aString & "  OUTPUTPREFIX " & """" & anIREstr.OUTPUTPREFIX & """" & vbNewLine
        aString = aString & "  OUTPUTDATEFORMAT " & "" & anIREstr.OUTPUTDATEFORMAT & "" & vbNewLine
        aString = aString & "  OUTPUTSUFFIX " & """" & anIREstr.OUTPUTSUFFIX & """" & vbNewLine
        aString = aString & "  MISSINGVALUERANGE " & anIREstr.MISSINGVALUEFROM & " " & anIREstr.MISSINGVALUETO & vbNewLine
        aString = aString & "  SEARCHRADIUS " & WRSI.IREstruct.SEARCHRADIUS & vbNewLine
        aString = aString & "  WEIGHTPOWER " & WRSI.IREstruct.WEIGHTPOWER & vbNewLine
        aString = aString & "  MINSTNS " & WRSI.IREstruct.MINSTNS & vbNewLine
        aString = aString & "  MAXSTNS " & WRSI.IREstruct.MAXSTNS & vbNewLine
        aString = aString & "  MAXEFFECTIVEDIST " & WRSI.IREstruct.MAXEFFECTIVEDIST & vbNewLine
        aString = aString & "  MAXRATIO " & WRSI.IREstruct.MAXRATIO & vbNewLine
        aString = aString & "  INTERPOLATIONALGORITHM " & WRSI.IREstruct.INTERPOLATIONALGORITHM & vbNewLine
        aString = aString & "  COINTERPOLATIONTYPE " & WRSI.IREstruct.COINTERPOLATIONTYPE & vbNewLine
        aString = aString & "  FUZZFACTOR " & WRSI.IREstruct.FUZZFACTOR & vbNewLine
        aString = aString & "  UNBIASRFE " & WRSI.IREstruct.UNBIASRFEBEFOREIRE & vbNewLine
        aString = aString & "  FORCEDLONGRANGEVAL " & WRSI.IREstruct.FORCEDLONGRANGEVAL & vbNewLine
        If Not anIREstr.OUTPIXELSIZE = Nothing Then
            aString = aString & "  OUTPIXELSIZE " & anIREstr.OUTPIXELSIZE & vbNewLine
        End If
        aString = aString & "  DIAGNOSTICOUTPUTS " & WRSI.IREstruct.DIAGNOSTICOUTPUTS & vbNewLine
        aString = aString & "  OUTPUTSTATSFILE " & """" & anIREstr.OUTPUTSTATSFILE & """" & vbNewLine
        ' Same test as in SaveDescriptionIRE: both the X pair and the Y pair must differ for the
        ' corner lines to be written.
        If Not (WRSI.IREstruct.ULX = WRSI.IREstruct.LRX) And Not (WRSI.IREstruct.ULY = WRSI.IREstruct.LRY) Then
            aString = aString & "  UPPERLEFT_XY " & WRSI.IREstruct.ULX & " " & WRSI.IREstruct.ULY & vbNewLine
            aString = aString & "  LOWERRIGHT_XY " & WRSI.IREstruct.LRX & " " & WRSI.IREstruct.LRY & vbNewLine
        End If 'only write the lowerleft upperright if they are nonzero        
        aString = aString & "END IRE" & vbNewLine

        sw.Write(aString)
        sw.Close()
    End Sub

End Module
