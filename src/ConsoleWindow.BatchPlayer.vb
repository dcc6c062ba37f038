' Runs a text file of batch commands line by line: unzipping an import archive, unbiasing RFE
' grids over a date range, ire, interpolate or validaterfe runs over a date range, a single-line
' ire run, and dataset downloads. Block commands pass the shared StreamReader to a WRSI reader
' method, so the main loop never sees the lines that method reads. Range commands walk each date
' and keep, as rows of a string table, those whose input files exist and whose output path is
' valid. They then hand the table to a Run method. Messages build up in ConsoleMessage, mirrored
' into ConsoleMessageLog, and ThreadComplete marks the end.
Imports System.IO
Imports System.Threading


Imports gisfunctions.gisTypes

Imports Ionic.Zip
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports GeoCLIMv1.ConsoleWindow

Partial Public Class ConsoleWindow
    Inherits Form

    Partial Public Class WrapFTPfunctions

        ''' <summary>
        ''' Reads its input path from batchcommandsfile and works through the WRSI object's shared
        ''' settings (anIREstr, IREstruct, UserModelSettings), so what one command runs depends on
        ''' what its reader call stored there. An Exit While in the station-file checks ends the
        ''' whole batch, not just the current command. The Finally block closes the batch file on
        ''' every path out of the loop, including an exception.
        ''' </summary>
        Public Sub BatchPlayer()

            'This sub reads commands from the text file defined in: batchcommandsfile
            'the overall loop of the program is as follows:
            '1. Open file
            '2. Read First line in file - if EOF stop
            '3. Dissect First line and react accordingly, with appropriate focus given to changing settings visible in the userinterface settings
            '   a. perform appropriate actions, e.g for replacewithonerastervalue, run this function
            '   b. change settings not visible in the user interface settings
            '   c. run appropriate functions.
            '4. Stop running when any error - try to send the user a warning message
            '5. Return to 2

            ConsoleMessage = ""
            ' Both message buffers start empty so text from an earlier run is not shown again.
            ' Every later message is appended with &= and then copied into ConsoleMessageLog, so
            ' the log always holds the full text so far.
            WRSI.PublicMessage = ""

            ' Only an empty path string is rejected here. An existing file with no lines passes,
            ' and the While loop below simply never runs. A path to a missing file makes the
            ' FileStream constructor throw FileNotFoundException, which happens before the Try is
            ' entered.
            If batchcommandsfile <> "" Then

                'open file
                Dim aBatchStream As New FileStream(batchcommandsfile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                ' Holds the offset of the last period in the current date range, not a count.
                ' Every range loop runs j from 0 to nrOfDays inclusive, so a value of 2 processes
                ' three periods, at offsets 0, 1 and 2 from the range start. It is shared by all
                ' commands and set by a date-difference call before each loop that uses it.
                Dim nrOfDays As Integer = 0
                ' Number of filled rows in gridalgebralistofdays for the current command. It is
                ' set to 0 before each table is rebuilt and raised by one just before the ReDim
                ' Preserve that adds a row, so the newest row has index countGridAlgebra. The Run
                ' methods receive it together with the table.
                Dim countGridAlgebra As Integer = 0
                ' Rows are counted from 1 and column index 0 is never written. Each valid date
                ' adds one row through ReDim Preserve, which can only grow the last dimension, so
                ' the date count is kept there. Each command starts it afresh with the columns its
                ' mode needs, and countGridAlgebra says how many rows it holds.
                Dim gridalgebralistofdays(,) As String
                ' Both arrays use indices 1 to 3 only, one entry per dekad of a month, and index 0
                ' stays unused. They live outside the loop, so each month row overwrites the three
                ' names before copying them into the table.
                Dim ahistfiles(3) As String
                Dim abackgridfiles(3) As String
                ' Background grid path for the period being checked, also quoted in the error
                ' messages. It is declared once for the whole batch, so a branch that does not
                ' assign it leaves the value from an earlier period or command in place.
                Dim abackgnd As String
                ' This one reader is shared with the WRSI block readers below. Whatever lines they
                ' read are consumed, so the While loop continues with the line after them.
                Dim readLine As New StreamReader(aBatchStream)
                Try
                ' Called once, before the loop, so whatever it stores in WRSI is in place for
                ' every command in the file.
                WRSI.refreshUserSettings(ConsoleWindow.FromForm)
                ' Holds the current command line. The multi-station branch reuses it for a test
                ' read of the station file; by then the command has already been dispatched and
                ' the text is not read again.
                Dim messageread As String

                'loop through all lines in file
                While Not (readLine.EndOfStream())
                    'read next line
                    messageread = readLine.ReadLine()
                    ' Each command starts from cleared settings, so no block's settings carry into the next.
                    ClearIREstruct()
                    'React based on the command type.

                    If messageread.ToLower.TrimStart.StartsWith("begin gridalgebra") Then
                        'sub already defined to extract useful information from the grid algebra file
                        WRSI.ErrorMessage = WRSI.ReadGridAlgebraInfo(readLine, Me)
                    End If

                    ' The begin gridalgebra test above is a separate If, so such a line also
                    ' reaches this chain. It matches none of the branches and lands in the final
                    ' Else, which appends the text that ReadGridAlgebraInfo left in
                    ' WRSI.ErrorMessage. Unlike the other tests, this one does not trim, so an
                    ' import line with leading spaces is not recognised as an import.
                    If messageread.ToLower.StartsWith("import") Then
                        'with import, do not use the genericinternetfunctions algebra, 
                        'but do the next steps manually.
                        theProcess = "WRSIbatch"


                        ' Parses the options of the single import line. The archive path and
                        ' destination folder it returns drive the decompression record built
                        ' below.
                        Dim theImportOptions As ImportDataSettings = WRSI.ReadImportData(messageread)

                        ' Sized for indices 0 and 1, but only index 1 is filled; index 0 keeps
                        ' default field values.
                        Dim allcompressioninfo(1) As compressionDataInfo

                        ' Splits the archive path so the directory keeps a trailing backslash. For
                        ' C:\data\rain.zip the name is rain.zip and the directory C:\data\, so
                        ' joining the two gives the full path again.
                        allcompressioninfo(1).CompressedFileName = Path.GetFileName(theImportOptions.ImportFileName)
                        allcompressioninfo(1).CompressedFileDirectory = Path.GetDirectoryName(theImportOptions.ImportFileName) & "\"
                        ' Final and uncompressed data both point to the import folder, so the
                        ' extracted files land there directly with no second move.
                        allcompressioninfo(1).FinalDataDirectory = theImportOptions.ImportToFolder
                        allcompressioninfo(1).UncompressedDatadirectory = theImportOptions.ImportToFolder
                        ' The format is fixed to zip whatever the import file's extension is.
                        allcompressioninfo(1).CompressionFormat = "zip"

                        ' Assigned just before the parameterless call below so that call sees this
                        ' import's record and not one left from an earlier import.
                        alldecompressioninfo = allcompressioninfo

                        DecompressFilesWithoutThreadReference()

                    ElseIf messageread.ToLower.TrimStart.StartsWith("begin unbiasrfe") Then

                        WRSI.anIREstr.SPECIFICPROCESS = "unbiasrfe"
                        ' Reads the unbias block's remaining lines from readLine and stores the
                        ' returned settings in WRSI.anIREstr. The RFE, output, fclim and rfeavg
                        ' folders, prefixes and date formats used in the loops below all come from
                        ' that result.
                        WRSI.anIREstr = WRSI.ReadUnbiasRFEbatchLoopInfo(readLine)


                        ' Only dekadal and pentadal RFE date formats are handled. Any other format
                        ' skips the block without a message.
                        If IsDateFormatDekadal(WRSI.anIREstr.RFEDATEFORMAT) Then
                            ' Offset of the bracket's end from its start, used as the last j;
                            ' AddDekads(from, j) then yields each dekad of the range.
                            nrOfDays = Subtract2Dekads(WRSI.anIREstr.DATEBRACKETto, WRSI.anIREstr.DATEBRACKETfrom)

                            'define the begin and end:
                            For j = 0 To nrOfDays 'subtract the first date, from the end
                                'there is no background file - it is made on the fly from the rfeavg stack

                                Dim theDate As DekDate = AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j)
                                'define the input rfe file
                                Dim anrferasternamefile As String = MakeDekadDateFileName(WRSI.anIREstr.RFEDATEFORMAT, theDate, WRSI.anIREstr.RFEPREFIX, WRSI.anIREstr.RFESUFFIX)
                                Dim anrferaster As String = WRSI.anIREstr.RFEFOLDER & anrferasternamefile
                                ' The .des file sits beside the raster and shares its base name.
                                ' For an RFE file named rfe2020011.bil in the RFE folder, the
                                ' description file is rfe2020011.des in that same folder.
                                Dim desfilename As String = WRSI.anIREstr.RFEFOLDER & System.IO.Path.GetFileNameWithoutExtension(anrferasternamefile) & ".des"

                                ' Stays False when there is no .des file, so a raster without one
                                ' goes on to UnbiasRFE.
                                Dim rfeAlreadyUnbiased As Boolean = False
                                If File.Exists(desfilename) = True Then

                                    ' Opened read-only with FileShare.Read, so the open fails if
                                    ' another process holds the .des file with write access.
                                    Dim aDesStream As New FileStream(desfilename, FileMode.Open, FileAccess.Read, FileShare.Read)
                                    Dim aStatsReader As New StreamReader(aDesStream)
                                    'check if the des contains the text message saying an rfeffefer file, then an fclim file then an rfeavg file
                                    Dim firstline As String = ""
                                    Dim secondline As String = ""
                                    Dim thirdline As String = ""
                                    ' If the .des file has fewer than three lines, the remaining
                                    ' line variables keep their empty value.
                                    If Not (aStatsReader.EndOfStream) Then firstline = aStatsReader.ReadLine
                                    If Not (aStatsReader.EndOfStream) Then secondline = aStatsReader.ReadLine
                                    If Not (aStatsReader.EndOfStream) Then thirdline = aStatsReader.ReadLine
                                    aStatsReader.Close()
                                    ' A .des whose first three lines start with rfe, fclim and
                                    ' rfeavg marks a file that has already been unbiased. In this
                                    ' dekadal branch the lines are compared exactly as read, so
                                    ' the prefixes must be lower case in the file; the pentadal
                                    ' branch lowercases them first. And evaluates all three tests,
                                    ' which only read strings here.
                                    If firstline.StartsWith("rfe") And secondline.StartsWith("fclim") And thirdline.StartsWith("rfeavg") Then
                                        rfeAlreadyUnbiased = True
                                    End If
                                End If
                                ' An already unbiased file is reported and skipped rather than
                                ' unbiased a second time, and the loop moves on to the next dekad.
                                If rfeAlreadyUnbiased = True Then
                                    ConsoleMessage &= "The rfe file " & anrferasternamefile & " has already been unbiased and can not be unbiased again. " &
                                        "To unbias this file, first delete it in the GeoCLIM Data Viewer Utility, then download or import it again" &
                                        vbCrLf
                                    ConsoleMessageLog = ConsoleMessage
                                Else
                                    ' Calls UnbiasRFE for one dekad. Input and output naming and
                                    ' the fclim and rfeavg stacks come from the block's settings
                                    ' in anIREstr. The missing-value range and
                                    ' UNBIAS_AT_HIGHRESOLUTION come from WRSI.IREstruct instead.
                                    Call UnbiasRFE(theDate, WRSI.anIREstr.RFEDATEFORMAT, WRSI.anIREstr.RFEPREFIX, WRSI.anIREstr.RFESUFFIX, WRSI.anIREstr.RFEFOLDER,
                                                   WRSI.anIREstr.OUTPUTDATEFORMAT, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX, WRSI.anIREstr.OUTPUTFOLDER, WRSI.IREstruct.UNBIASMISSINGVALUEFROM, WRSI.IREstruct.UNBIASMISSINGVALUETO, 10, 3, WRSI.anIREstr.RAINCLIMFOLDER, WRSI.anIREstr.RAINCLIMDATEFORMAT, WRSI.anIREstr.RAINCLIMPREFIX, WRSI.anIREstr.RAINCLIMSUFFIX, WRSI.anIREstr.RFEAVGFOLDER, WRSI.anIREstr.RFEAVGDATEFORMAT, WRSI.anIREstr.RFEAVGPREFIX, WRSI.anIREstr.RFEAVGSUFFIX, WRSI.IREstruct.UNBIAS_AT_HIGHRESOLUTION)
                                End If

                            Next
                        ElseIf IsDateFormatPentadal(WRSI.anIREstr.RFEDATEFORMAT) = True Then
                            ' The date bracket is stored as DekDate, so for pentadal data its
                            ' Dekad field carries the pentad number. Both ends are copied into
                            ' PentadDate values before the pentad arithmetic.
                            Dim apentad As PentadDate
                            Dim bpentad As PentadDate
                            apentad.Pentad = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                            apentad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                            apentad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                            bpentad.Pentad = WRSI.anIREstr.DATEBRACKETto.Dekad
                            bpentad.Month = WRSI.anIREstr.DATEBRACKETto.Month
                            bpentad.Year = WRSI.anIREstr.DATEBRACKETto.Year


                            ' Last pentad offset of the range; AddPentads(apentad, j) visits each
                            ' pentad from the start.
                            nrOfDays = Subtract2Pentads(bpentad, apentad)

                            'define the begin and end:
                            For j = 0 To nrOfDays 'subtract the first date, from the end
                                'there is no background file - it is made on the fly from the rfeavg stack

                                Dim theDate As PentadDate = AddPentads(apentad, j)
                                'define the input rfe file
                                Dim anrferasternamefile As String = MakePentadDateFileName(WRSI.anIREstr.RFEDATEFORMAT, theDate, WRSI.anIREstr.RFEPREFIX, WRSI.anIREstr.RFESUFFIX)
                                Dim anrferaster As String = WRSI.anIREstr.RFEFOLDER & anrferasternamefile
                                Dim desfilename As String = WRSI.anIREstr.RFEFOLDER & System.IO.Path.GetFileNameWithoutExtension(anrferasternamefile) & ".des"

                                ' Three independent flags read from the .des file. The If chain
                                ' below reports only the first that is set, in the order unbiased,
                                ' IRE-processed, interpolated.
                                Dim rfestatisalreadymade As Boolean = False
                                Dim rfeAlreadyUnbiased As Boolean = False
                                Dim rfeAlreadyIREProcessed As Boolean = False

                                If File.Exists(desfilename) = True Then

                                    Dim aDesStream As New FileStream(desfilename, FileMode.Open, FileAccess.Read, FileShare.Read)
                                    Dim aStatsReader As New StreamReader(aDesStream)
                                    'check if the des contains the text message saying an rfeffefer file, then an fclim file then an rfeavg file
                                    Dim firstline As String = ""
                                    Dim secondline As String = ""
                                    Dim thirdline As String = ""
                                    ' Lines are lowercased here, so the prefix tests below ignore
                                    ' case.
                                    If Not (aStatsReader.EndOfStream) Then firstline = aStatsReader.ReadLine.ToLower
                                    If Not (aStatsReader.EndOfStream) Then secondline = aStatsReader.ReadLine.ToLower
                                    If Not (aStatsReader.EndOfStream) Then thirdline = aStatsReader.ReadLine.ToLower
                                    aStatsReader.Close()
                                    If firstline.StartsWith("rfe") And secondline.StartsWith("fclim") And thirdline.StartsWith("rfeavg") Then
                                        rfeAlreadyUnbiased = True
                                    End If
                                    ' Only the first line decides the IRE and interpolation marks,
                                    ' while the unbiased mark needs all three lines.
                                    If firstline.StartsWith("begin ire") Then
                                        rfeAlreadyIREProcessed = True
                                    End If
                                    If firstline.StartsWith("begin interpolate") Then
                                        rfestatisalreadymade = True
                                    End If

                                End If

                                If rfeAlreadyUnbiased = True Then
                                    ConsoleMessage &= "The rfe file " & anrferasternamefile & " has already been unbiased and can not be unbiased again. " &
                                        "To unbias this file, first delete it in the GeoCLIM Data Viewer Utility, then download or import it again" &
                                        vbCrLf
                                    ConsoleMessageLog = ConsoleMessage
                                ElseIf rfeAlreadyIREProcessed = True Then
                                    ConsoleMessage &= "The rfe file " & anrferasternamefile & " has been IRE-processed, and so cannot be unbiased. " &
                                        "To unbias this file, first delete it in the GeoCLIM Data Viewer Utility, then download or import it again" &
                                        vbCrLf
                                    ConsoleMessageLog = ConsoleMessage
                                ElseIf rfestatisalreadymade = True Then
                                    ConsoleMessage &= "The rfe file " & anrferasternamefile & " has been interpolated, and so cannot be unbiased.  " &
                                        "To unbias this file, first delete it in the GeoCLIM Data Viewer Utility, then download or import it again" &
                                        vbCrLf
                                    ConsoleMessageLog = ConsoleMessage
                                Else

                                    ' Reached only when none of the three marks was found in the
                                    ' .des file, or when there is no .des file.
                                    Call UnbiasRFE(theDate, WRSI.anIREstr.RFEDATEFORMAT, WRSI.anIREstr.RFEPREFIX, WRSI.anIREstr.RFESUFFIX, WRSI.anIREstr.RFEFOLDER,
                                        WRSI.anIREstr.OUTPUTDATEFORMAT, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX, WRSI.anIREstr.OUTPUTFOLDER, WRSI.IREstruct.UNBIASMISSINGVALUEFROM, WRSI.IREstruct.UNBIASMISSINGVALUETO, 10, 3, WRSI.anIREstr.RAINCLIMFOLDER, WRSI.anIREstr.RAINCLIMDATEFORMAT, WRSI.anIREstr.RAINCLIMPREFIX, WRSI.anIREstr.RAINCLIMSUFFIX, WRSI.anIREstr.RFEAVGFOLDER, WRSI.anIREstr.RFEAVGDATEFORMAT, WRSI.anIREstr.RFEAVGPREFIX, WRSI.anIREstr.RFEAVGSUFFIX, WRSI.IREstruct.UNBIAS_AT_HIGHRESOLUTION)
                                End If

                            Next

                        End If

                    ElseIf messageread.ToLower.TrimStart.StartsWith("begin ire") _
                            Or messageread.ToLower.TrimStart.StartsWith("begin interpolate") _
                            Or messageread.ToLower.TrimStart.StartsWith("begin validaterfe") _
                        Then
                        ' The tests run in order, and begin iregeoclim also starts with begin ire,
                        ' so it is treated as an ire process. Its own output defaults are applied
                        ' after the block is read.
                        If messageread.ToLower.TrimStart.StartsWith("begin ire") Then
                            WRSI.anIREstr.SPECIFICPROCESS = "ire"
                        ElseIf messageread.ToLower.TrimStart.StartsWith("begin interpolate") Then
                            WRSI.anIREstr.SPECIFICPROCESS = "interpolate"
                        ElseIf messageread.ToLower.TrimStart.StartsWith("begin validaterfe") Then
                            WRSI.anIREstr.SPECIFICPROCESS = "validaterfe"
                        End If

                        ' Marks the batch as an IRE batch for code that reads theProcess. The
                        ' month-to-dekad branches in the loop later switch it to irebatch3deks.
                        theProcess = "irebatch"
                        ConsoleMessage &= "Reading batch commands... " & vbCrLf
                        ConsoleMessageLog = ConsoleMessage

                        ' Reads the block's remaining lines from readLine and stores the returned
                        ' settings in WRSI.anIREstr. The period flags, folders, prefixes and date
                        ' bracket used by the rest of this branch all come from it.
                        WRSI.anIREstr = WRSI.ReadIREbatchLoopInfo(readLine)

                        ' Only the exact line begin iregeoclim, after trimming, gets these default
                        ' outputs. Other begin ire lines keep the output settings from their
                        ' block.
                        If messageread.ToLower.Trim = "begin iregeoclim" Then
                            If WRSI.anIREstr.IRE_DAY Then
                                'make the defaults precipitation format
                                WRSI.anIREstr.OUTPUTDATEFORMAT = "YYYYMMDD"
                                ' Daily output goes to the Daily\PPT folder under the region's
                                ' data folder, named by full date.
                                WRSI.anIREstr.OUTPUTFOLDER = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\Daily\PPT\" 'map the outputgridformat to ppt
                            ElseIf WRSI.anIREstr.IRE_MONTH Then
                                'make the defaults precipitation format
                                WRSI.anIREstr.OUTPUTDATEFORMAT = "YYYYMM"
                                ' Monthly output goes to a folder built by dropping the last 16
                                ' characters of the application data directory path and appending
                                ' output\. A path shorter than 16 characters would make Substring
                                ' throw ArgumentOutOfRangeException.
                                WRSI.anIREstr.OUTPUTFOLDER = WRSI.ProgramApplicationDataDirectory.Substring(0, WRSI.ProgramApplicationDataDirectory.Length - 16) & "output\" 'map the outputgridformat to ppt
                            ElseIf WRSI.anIREstr.IRE_DEKAD Or WRSI.anIREstr.IRE_MONTHTODEKAD Then
                                'make the defaults precipitation format
                                WRSI.anIREstr.OUTPUTDATEFORMAT = "YYYYEK"
                                ' Dekadal and month-to-dekad output goes to the PPT folder under
                                ' the region's data folder with the YYYYEK date format.
                                WRSI.anIREstr.OUTPUTFOLDER = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PPT\" 'map the outputgridformat to ppt

                            End If
                            ' When a stats file is given, its folder overrides the defaults above.
                            ' The folder is found by dropping the last 9 characters of the path,
                            ' so a path ending in stats.csv yields its folder with the trailing
                            ' backslash.
                            If WRSI.anIREstr.OUTPUTSTATSFILE <> "" Then
                                WRSI.anIREstr.OUTPUTFOLDER = WRSI.anIREstr.OUTPUTSTATSFILE.Substring(0, WRSI.anIREstr.OUTPUTSTATSFILE.Length - 9)
                            End If
                            ' All outputs of this command are named ppt plus the date plus .bil,
                            ' whatever prefix and suffix the block gave.
                            WRSI.anIREstr.OUTPUTPREFIX = "ppt"
                            WRSI.anIREstr.OUTPUTSUFFIX = ".bil"

                        End If

                        'calculate nr of days
                        Dim ad As ADate
                        ' The bracket is stored as DekDate, so for daily runs its Dekad field
                        ' carries the day of month and is copied into the Day of the ADate values.
                        If WRSI.anIREstr.IRE_DAY Then
                            Dim bd As ADate
                            ad.Day = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                            ad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                            ad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                            bd.Day = WRSI.anIREstr.DATEBRACKETto.Dekad
                            bd.Month = WRSI.anIREstr.DATEBRACKETto.Month
                            bd.Year = WRSI.anIREstr.DATEBRACKETto.Year
                            nrOfDays = Subtract2Days(bd, ad)
                            ' Reversed ranges are accepted: the two bracket ends are swapped in
                            ' anIREstr and ad and bd rebuilt, so the loop runs forward from the
                            ' earlier date. A range given from 10 March to 1 March becomes 1 March
                            ' to 10 March, with nrOfDays recomputed on the swapped values.
                            If nrOfDays < 0 Then
                                Dim datebrackettest As DekDate = WRSI.anIREstr.DATEBRACKETto

                                ' Swap through a temporary so neither end is lost. ad must be
                                ' rebuilt afterwards because the daily loop steps from ad, not
                                ' from the bracket.
                                WRSI.anIREstr.DATEBRACKETto = WRSI.anIREstr.DATEBRACKETfrom
                                WRSI.anIREstr.DATEBRACKETfrom = datebrackettest
                                ad.Day = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                                ad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                                ad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                                bd.Day = WRSI.anIREstr.DATEBRACKETto.Dekad
                                bd.Month = WRSI.anIREstr.DATEBRACKETto.Month
                                bd.Year = WRSI.anIREstr.DATEBRACKETto.Year
                                nrOfDays = Subtract2Days(bd, ad)
                            End If


                        ElseIf WRSI.anIREstr.IRE_PENTAD Then
                            Dim apentad As PentadDate
                            Dim bpentad As PentadDate
                            apentad.Pentad = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                            apentad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                            apentad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                            bpentad.Pentad = WRSI.anIREstr.DATEBRACKETto.Dekad
                            bpentad.Month = WRSI.anIREstr.DATEBRACKETto.Month
                            bpentad.Year = WRSI.anIREstr.DATEBRACKETto.Year

                            nrOfDays = Subtract2Pentads(bpentad, apentad)
                            ' Same swap for pentads. apentad here is local to this block; the
                            ' pentadal loop branches rebuild their own start from DATEBRACKETfrom,
                            ' so they see the swapped bracket.
                            If nrOfDays < 0 Then
                                Dim datebrackettest As DekDate = WRSI.anIREstr.DATEBRACKETto
                                WRSI.anIREstr.DATEBRACKETto = WRSI.anIREstr.DATEBRACKETfrom
                                WRSI.anIREstr.DATEBRACKETfrom = datebrackettest
                                apentad.Pentad = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                                apentad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                                apentad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                                bpentad.Pentad = WRSI.anIREstr.DATEBRACKETto.Dekad
                                bpentad.Month = WRSI.anIREstr.DATEBRACKETto.Month
                                bpentad.Year = WRSI.anIREstr.DATEBRACKETto.Year

                                nrOfDays = Subtract2Pentads(bpentad, apentad)
                            End If

                        ElseIf WRSI.anIREstr.IRE_DEKAD Then
                            ' Dekadal loops step from the bracket itself, so swapping its ends is
                            ' all that is needed.
                            nrOfDays = Subtract2Dekads(WRSI.anIREstr.DATEBRACKETto, WRSI.anIREstr.DATEBRACKETfrom)
                            If nrOfDays < 0 Then
                                Dim datebrackettest As DekDate = WRSI.anIREstr.DATEBRACKETto
                                WRSI.anIREstr.DATEBRACKETto = WRSI.anIREstr.DATEBRACKETfrom
                                WRSI.anIREstr.DATEBRACKETfrom = datebrackettest
                                nrOfDays = Subtract2Dekads(WRSI.anIREstr.DATEBRACKETto, WRSI.anIREstr.DATEBRACKETfrom)
                            End If

                        ElseIf WRSI.anIREstr.IRE_MONTH Or WRSI.anIREstr.IRE_MONTHTODEKAD Then
                            ' Month and month-to-dekad runs measure the range in months. The
                            ' month-to-dekad loop later multiplies j by 3 to turn each month
                            ' offset into dekads.
                            nrOfDays = Subtract2Months(WRSI.anIREstr.DATEBRACKETto, WRSI.anIREstr.DATEBRACKETfrom)

                            If nrOfDays < 0 Then
                                Dim datebrackettest As DekDate = WRSI.anIREstr.DATEBRACKETto
                                WRSI.anIREstr.DATEBRACKETto = WRSI.anIREstr.DATEBRACKETfrom
                                WRSI.anIREstr.DATEBRACKETfrom = datebrackettest
                                nrOfDays = Subtract2Months(WRSI.anIREstr.DATEBRACKETto, WRSI.anIREstr.DATEBRACKETfrom)

                            End If
                        End If


                        'if the file with the rain gauges information is actually specified, use that information to make a number of daily files
                        'instead of using a main file in the daily format
                        'if main file is in a daily format then the input is simply the necessary file in that format from the specified folder
                        'if the main file is in pentadal format, then it is necessary to have subroutines reading and appending data from pentad files
                        If WRSI.anIREstr.MULTISTATIONFILE <> "" Then

                            ' A missing station table stops the whole batch through Exit While,
                            ' not just this command. The Finally block still closes the batch
                            ' file.
                            If System.IO.File.Exists(WRSI.anIREstr.MULTISTATIONFILE) = False Then
                                'show an error message - the source data file is not there
                                ConsoleMessage &= "Input file " & WRSI.anIREstr.MULTISTATIONFILE & " does not exist " & vbCrLf
                                ConsoleMessage &= "Exiting Process" & vbCrLf
                                ConsoleMessageLog = ConsoleMessage
                                Exit While
                            End If
                            'now test if the file can be opened - if it cannot, it may be open in Excel
                            Try
                                ' FileStream with only FileMode.Open asks for read and write
                                ' access and lets others only read. This test open therefore fails
                                ' when another program holds the file or when it is read-only, and
                                ' the batch stops with an explanation.
                                Dim LTM As New FileStream(WRSI.anIREstr.MULTISTATIONFILE, FileMode.Open)
                                Dim LTR As New StreamReader(LTM)
                                messageread = LTR.ReadLine
                                LTR.Close()
                            Catch ex As Exception
                                ConsoleMessage &= "Input file " & WRSI.anIREstr.MULTISTATIONFILE & " cannot be opened. " &
                                    "It may be open in another program such as Excel. If this is the case, try closing the file and starting the process again. " & vbCrLf &
                                    "If the file is not open,  try closing GeoCLIM and opening it again"
                                ConsoleMessage &= "...Exiting Process" & vbCrLf
                                ConsoleMessageLog = ConsoleMessage

                                Exit While
                            End Try

                            ' Reopened once the test passed and read whole into memory, so the
                            ' apostrophe check can scan all the text at once.
                            Dim STATIONSDATAfile As New FileStream(WRSI.anIREstr.MULTISTATIONFILE, FileMode.Open)
                            Dim STATIONSDATAReader As New StreamReader(STATIONSDATAfile)
                            Dim ALLinputSTATIONSDATA As String
                            ALLinputSTATIONSDATA = STATIONSDATAReader.ReadToEnd
                            STATIONSDATAReader.Close()

                            'Make checks: If there is an apostrophy in any of the text, then all the apostrophys should be removed, 
                            Dim ContainsIllegalCharacterC As Boolean = False
                            Dim IllegalCharacterC As String = ""
                            ' Any apostrophe anywhere in the table blocks this step; only this one
                            ' character is checked.
                            If ALLinputSTATIONSDATA.Contains("'") = True Then
                                IllegalCharacterC = "'"
                            End If
                            If IllegalCharacterC <> "" Then
                                ContainsIllegalCharacterC = True
                            End If

                            If ContainsIllegalCharacterC = True Then
                                Dim message As String
                                message = "The station file: " & vbCrLf &
                                            WRSI.anIREstr.MULTISTATIONFILE & vbCrLf &
                                            "contains illegal characters which cannot be processed in this routine, in particular the following character:" & vbCrLf &
                                            "Illegal Character: " & IllegalCharacterC & vbCrLf &
                                            "Please edit this file eg in a text editor and remove all instances of this character before proceeeding."

                                ' MsgBox is modal, so the batch waits until the message is
                                ' dismissed. Exit While then ends it, skipping every later command
                                ' in the file.
                                MsgBox(message, MsgBoxStyle.Exclamation, "Illegal Characters in Text File")
                                ConsoleMessage &= vbCrLf & message & vbCrLf
                                ConsoleMessageLog = ConsoleMessage

                                Exit While
                            End If


                            'Read data from a giant csv file into each of the individual csv files for each station
                            Dim stationfilesarray() As String
                            ' Both lines are appended before the split, which can take a while on
                            ' a large table, so the user sees progress first.
                            ConsoleMessage &= "Parsing Rain station data... " & vbCrLf
                            ConsoleMessage &= "This may take a few minutes. Please wait... " & vbCrLf
                            ConsoleMessageLog = ConsoleMessage


                            ' Station files are written to a RainStations folder under the temp
                            ' directory, created here if it is missing.
                            If Directory.Exists(WRSI.WRSITempDir & "RainStations\") = False Then Directory.CreateDirectory(WRSI.WRSITempDir & "RainStations\")
                            ' Earlier raingauge*.csv files are deleted first. A leftover file for
                            ' a date the new table lacks would otherwise pass the File.Exists
                            ' check in the loop and be used as station data.
                            Dim raingaugecsvfiles() As String = Directory.GetFiles(WRSI.WRSITempDir & "RainStations\", "raingauge*.csv")
                            If raingaugecsvfiles.Length > 0 Then
                                For Each candidatefilename As String In raingaugecsvfiles
                                    File.Delete(candidatefilename)
                                Next
                            End If

                            ' Splits the station table into one CSV per period, named raingauge
                            ' plus the date plus .csv. The date format passed here for each period
                            ' must match the STATIONDATEFORMAT set below, or the lookups in the
                            ' loop will not find the files.
                            If WRSI.anIREstr.IRE_DAY = True Then
                                WRSI.GetStnDataFromMainfile(WRSI.anIREstr, False, stationfilesarray, WRSI.WRSITempDir & "RainStations\", "raingauge", "yyyymmdd", ".csv")
                            ElseIf WRSI.anIREstr.IRE_PENTAD = True Then
                                WRSI.GetStnDataFromMainfile(WRSI.anIREstr, False, stationfilesarray, WRSI.WRSITempDir & "RainStations\", "raingauge", "yyyymmp", ".csv")
                            ElseIf WRSI.anIREstr.IRE_DEKAD = True Then
                                WRSI.GetStnDataFromMainfile(WRSI.anIREstr, False, stationfilesarray, WRSI.WRSITempDir & "RainStations\", "raingauge", "yyyymmk", ".csv")
                            ElseIf WRSI.anIREstr.IRE_MONTH = True Or WRSI.anIREstr.IRE_MONTHTODEKAD = True Then
                                WRSI.GetStnDataFromMainfile(WRSI.anIREstr, False, stationfilesarray, WRSI.WRSITempDir & "RainStations\", "raingauge", "yyyymm", ".csv")
                            End If

                            ' DEFINES TO THE IRE WHERE STATIONS ARE IN THE CASE OF A MULTIPLE STATION FILE

                            If WRSI.ErrorMessage <> "" Then
                                ' Errors from the split are reported and cleared, but the command
                                ' carries on. Periods whose station file was not written are
                                ' reported one by one in the loop.
                                ConsoleMessage &= WRSI.ErrorMessage & vbCrLf
                                ConsoleMessageLog = ConsoleMessage
                                WRSI.ErrorMessage = ""
                            End If

                            ' From here on the command looks for stations in the temp folder,
                            ' overriding any station folder, prefix, suffix and date format the
                            ' block gave.
                            WRSI.anIREstr.STATIONFOLDER = WRSI.WRSITempDir & "RainStations\"
                            If WRSI.anIREstr.IRE_DAY = True Then
                                WRSI.anIREstr.STATIONDATEFORMAT = "yyyymmdd"
                            ElseIf WRSI.anIREstr.IRE_PENTAD = True Then
                                WRSI.anIREstr.STATIONDATEFORMAT = "yyyymmp"
                            ElseIf WRSI.anIREstr.IRE_DEKAD = True Then
                                WRSI.anIREstr.STATIONDATEFORMAT = "yyyymmk"
                            ElseIf WRSI.anIREstr.IRE_MONTH = True Or WRSI.anIREstr.IRE_MONTHTODEKAD = True Then
                                WRSI.anIREstr.STATIONDATEFORMAT = "yyyymm"
                            End If
                            WRSI.anIREstr.STATIONPREFIX = "raingauge"
                            WRSI.anIREstr.STATIONSUFFIX = ".csv"

                        End If


                        ' Each command builds a fresh table. The four single-period modes need
                        ' columns up to 9; every other mode gets 10 so the date label fits in
                        ' column 10.
                        countGridAlgebra = 0
                        ReDim gridalgebralistofdays(If(WRSI.anIREstr.IRE_DAY Or WRSI.anIREstr.IRE_PENTAD Or WRSI.anIREstr.IRE_DEKAD Or WRSI.anIREstr.IRE_MONTH, 9, 10), 0)

                        'define the begin and end:
                        For j = 0 To nrOfDays 'subtract the first date, from the end

                            'store each output: define directory and filename
                            If WRSI.anIREstr.IRE_DAY Then

                                ' When no stats file was given, OutputStatsFile.csv in the output
                                ' folder of Settings4Outputs is used. The same default is applied
                                ' in every branch of the loop.
                                If WRSI.anIREstr.SPECIFICPROCESS = "ire" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"
                                    ' ad holds the range start after any swap, so AddDays(ad, j)
                                    ' runs forward from the earlier date.
                                    Dim rundate As ADate = AddDays(ad, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakeDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakeDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, rundate, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)

                                    ' A day is queued only if its background grid and station file
                                    ' exist and its output path is valid. And evaluates all three
                                    ' tests even when one fails. The Else branch repeats them so
                                    ' that each missing part is reported on its own line.
                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        ' Row layout for ire: column 1 station file, 2 background
                                        ' grid, 3 output grid and 4 the date label as
                                        ' day/month/year. Columns 7 to 9 are filled only for
                                        ' unbiasing, and 5 and 6 are not used in this mode.
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = ProgrammingUtilities.justify2digitstr(rundate.Day) & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                        'implementing the unbias at start of ire:
                                        If WRSI.IREstruct.UNBIASRFEBEFOREIRE = True Then
                                            ' The fclim and rfeavg grids are named with the mmdd
                                            ' format, which leaves out the year, while the
                                            ' unbiased grid in the temp directory uses YYYYMMDD.
                                            Dim rainclimfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclim\" & MakeDateFileName("mmdd", rundate, "fclimdaily", ".bil")
                                            Dim rfeavgfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavg\" & MakeDateFileName("mmdd", rundate, "rfeavgdaily", ".bil")
                                            Dim anrfeubname As String = WRSI.WRSITempDir & MakeDateFileName("YYYYMMDD", rundate, "ubrf", ".bil")
                                            Dim existence As Integer = 1
                                            If System.IO.File.Exists(rainclimfile) = False OrElse System.IO.File.Exists(rfeavgfile) = False OrElse ProgrammingUtilities.IsValidOutputFile(anrfeubname) = False Then existence = 0
                                            If existence = 1 Then
                                                gridalgebralistofdays(7, countGridAlgebra) = rainclimfile
                                                gridalgebralistofdays(8, countGridAlgebra) = rfeavgfile
                                                gridalgebralistofdays(9, countGridAlgebra) = anrfeubname
                                            End If
                                        End If

                                    Else
                                        ' Failed days are reported, not queued, so the run covers
                                        ' only the days that passed. A summary line is added after
                                        ' the parts that were missing.
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for day " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for day " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for day " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If

                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "validaterfe" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"
                                    Dim rundate As ADate = AddDays(ad, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakeDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)

                                    'Create an empty output file
                                    Try
                                        ' FileMode.Create creates or empties the stats file once
                                        ' for every day in the range, all before the validation
                                        ' run that follows the loop. If it cannot be opened, the
                                        ' problem is reported and the loop goes on.
                                        Dim EmptyOutputfile As New FileStream(WRSI.anIREstr.OUTPUTSTATSFILE, FileMode.Create, FileAccess.Write)
                                        Dim EmptyOutputwriter As New StreamWriter(EmptyOutputfile)
                                        EmptyOutputwriter.Close()
                                    Catch ex As Exception
                                        ConsoleMessage &= ("The output file " & WRSI.anIREstr.OUTPUTSTATSFILE & " is already open, perhaps in Excel. Please close it before attempting to run this module. If the file is not open, try closing and opening again GeoCLIM." & vbCrLf)
                                        ConsoleMessageLog = ConsoleMessage
                                    End Try

                                    ' Validation needs only the background and station files and
                                    ' gets no output grid path, so column 3 stays empty.
                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(4, countGridAlgebra) = ProgrammingUtilities.justify2digitstr(rundate.Day) & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for day " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for day " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If

                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "interpolate" Then
                                    ' Interpolation uses station data alone, so only the station
                                    ' file and output path are checked and column 2 stays empty.
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                    Dim rundate As ADate = AddDays(ad, j)

                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, AddDays(ad, j), WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakeDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDays(ad, j), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    If System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = ProgrammingUtilities.justify2digitstr(rundate.Day) & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for day " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for day " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Day & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                End If


                            ElseIf WRSI.anIREstr.IRE_PENTAD Then


                                If WRSI.anIREstr.SPECIFICPROCESS = "ire" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                    ' The pentad start is rebuilt from DATEBRACKETfrom on every
                                    ' pass, after any swap, and AddPentads adds j to it.
                                    Dim apentad As PentadDate
                                    apentad.Pentad = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                                    apentad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                                    apentad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                                    Dim rundate As PentadDate = AddPentads(apentad, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakePentadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakePentadDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakePentadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, rundate, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        ' The label keeps the pentad number as it is; only the
                                        ' month goes through justify2digitstr.
                                        gridalgebralistofdays(4, countGridAlgebra) = rundate.Pentad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                        'implementing the unbias at start of ire:
                                        If WRSI.IREstruct.UNBIASRFEBEFOREIRE = True Then
                                            ' Pentad fclim and rfeavg grids live under fclimpt and
                                            ' rfeavgpt and are named with the PT date format; the
                                            ' temp unbiased grid uses YYYYPT.
                                            Dim rainclimfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimpt\" & MakePentadDateFileName("PT", rundate, "fclimpt", ".bil")
                                            Dim rfeavgfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavgpt\" & MakePentadDateFileName("PT", rundate, "rfeavgpt", ".bil")
                                            Dim anrfeubname As String = WRSI.WRSITempDir & MakePentadDateFileName("YYYYPT", rundate, "ubrfpt", ".bil")
                                            Dim existence As Integer = 1
                                            If System.IO.File.Exists(rainclimfile) = False OrElse System.IO.File.Exists(rfeavgfile) = False OrElse ProgrammingUtilities.IsValidOutputFile(anrfeubname) = False Then existence = 0
                                            If existence = 1 Then
                                                gridalgebralistofdays(7, countGridAlgebra) = rainclimfile
                                                gridalgebralistofdays(8, countGridAlgebra) = rfeavgfile
                                                gridalgebralistofdays(9, countGridAlgebra) = anrfeubname

                                            End If
                                        End If

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "validaterfe" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"
                                    Dim apentad As PentadDate
                                    apentad.Pentad = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                                    apentad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                                    apentad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                                    Dim rundate As PentadDate = AddPentads(apentad, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakePentadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakePentadDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)

                                    'Create an empty output file
                                    Try
                                        Dim EmptyOutputfile As New FileStream(WRSI.anIREstr.OUTPUTSTATSFILE, FileMode.Create, FileAccess.Write)
                                        Dim EmptyOutputwriter As New StreamWriter(EmptyOutputfile)
                                        EmptyOutputwriter.Close()
                                    Catch ex As Exception
                                        ConsoleMessage &= ("The output file " & WRSI.anIREstr.OUTPUTSTATSFILE & " is already open, perhaps in Excel. Please close it before attempting to run this module. If the file is not open, try closing and opening again GeoCLIM." & vbCrLf)
                                        ConsoleMessageLog = ConsoleMessage
                                    End Try

                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(4, countGridAlgebra) = rundate.Pentad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If


                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "interpolate" Then

                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                    Dim apentad As PentadDate
                                    apentad.Pentad = WRSI.anIREstr.DATEBRACKETfrom.Dekad
                                    apentad.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                                    apentad.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                                    Dim rundate As PentadDate = AddPentads(apentad, j)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakePentadDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, AddPentads(apentad, j), WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakePentadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddPentads(apentad, j), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)

                                    If System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = rundate.Pentad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Pentad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                End If

                            ElseIf WRSI.anIREstr.IRE_DEKAD Then

                                If WRSI.anIREstr.SPECIFICPROCESS = "ire" Then

                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                    ' Dekads step from the bracket start directly, since the swap
                                    ' above already put the earlier dekad there.
                                    Dim rundate As DekDate = AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakeDekadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeDekadDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, rundate, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = rundate.Dekad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                        'implementing the unbias at start of ire:
                                        If WRSI.IREstruct.UNBIASRFEBEFOREIRE = True Then
                                            ' Dekad fclim grids sit under fclimdk, but the rfeavg
                                            ' grids share the rfeavg folder with the daily and
                                            ' monthly ones and are told apart only by prefix.
                                            Dim rainclimfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclimdk\" & MakeDekadDateFileName("EK", rundate, "fclimdk", ".bil")
                                            Dim rfeavgfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavg\" & MakeDekadDateFileName("EK", rundate, "rfeavg", ".bil")
                                            Dim anrfeubname As String = WRSI.WRSITempDir & MakeDekadDateFileName("YYYYEK", rundate, "ubrf", ".bil")
                                            Dim existence As Integer = 1
                                            If System.IO.File.Exists(rainclimfile) = False OrElse System.IO.File.Exists(rfeavgfile) = False OrElse ProgrammingUtilities.IsValidOutputFile(anrfeubname) = False Then existence = 0
                                            If existence = 1 Then
                                                gridalgebralistofdays(7, countGridAlgebra) = rainclimfile
                                                gridalgebralistofdays(8, countGridAlgebra) = rfeavgfile
                                                gridalgebralistofdays(9, countGridAlgebra) = anrfeubname

                                            End If
                                        End If

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "validaterfe" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"
                                    Dim rundate As DekDate = AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakeDekadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeDekadDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)

                                    'Create an empty output file
                                    Try
                                        Dim EmptyOutputfile As New FileStream(WRSI.anIREstr.OUTPUTSTATSFILE, FileMode.Create, FileAccess.Write)
                                        Dim EmptyOutputwriter As New StreamWriter(EmptyOutputfile)
                                        EmptyOutputwriter.Close()
                                    Catch ex As Exception
                                        ConsoleMessage &= ("The output file " & WRSI.anIREstr.OUTPUTSTATSFILE & " is already open, perhaps in Excel. Please close it before attempting to run this module. If the file is not open, try closing and opening again GeoCLIM." & vbCrLf)
                                        ConsoleMessageLog = ConsoleMessage
                                    End Try

                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(4, countGridAlgebra) = rundate.Dekad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If

                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "interpolate" Then

                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                    Dim rundate As DekDate = AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j)

                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeDekadDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j), WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    If System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = rundate.Dekad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                End If

                            ElseIf WRSI.anIREstr.IRE_MONTH Then

                                ' Monthly rows step from amonth, the bracket start reduced to
                                ' month and year; its Dekad field is ignored.
                                Dim amonth As MonthDate
                                Dim bmonth As MonthDate

                                amonth.Month = WRSI.anIREstr.DATEBRACKETfrom.Month
                                amonth.Year = WRSI.anIREstr.DATEBRACKETfrom.Year
                                bmonth.Month = WRSI.anIREstr.DATEBRACKETto.Month
                                bmonth.Year = WRSI.anIREstr.DATEBRACKETto.Year


                                If WRSI.anIREstr.SPECIFICPROCESS = "ire" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                    Dim rundate As MonthDate = AddMonths(amonth, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakeMonthDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeMonthDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakeMonthDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, rundate, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        ' Month rows carry only month and year in the label, with
                                        ' the month passed through justify2digitstr.
                                        gridalgebralistofdays(4, countGridAlgebra) = ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                        'implementing the unbias at start of ire:
                                        If WRSI.IREstruct.UNBIASRFEBEFOREIRE = True Then
                                            ' Monthly fclim grids are under fclim_month with
                                            ' prefix fclimmonthly, and rfeavg grids in rfeavg with
                                            ' prefix rfeavgmonthly, both named with the MM format.
                                            Dim rainclimfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\fclim_month\" & MakeMonthDateFileName("MM", rundate, "fclimmonthly", ".bil")
                                            Dim rfeavgfile As String = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\unbiasing\rfeavg\" & MakeMonthDateFileName("MM", rundate, "rfeavgmonthly", ".bil")
                                            Dim anrfeubname As String = WRSI.WRSITempDir & MakeMonthDateFileName("YYYYMM", rundate, "ubrf", ".bil")
                                            Dim existence As Integer = 1
                                            If System.IO.File.Exists(rainclimfile) = False OrElse System.IO.File.Exists(rfeavgfile) = False OrElse ProgrammingUtilities.IsValidOutputFile(anrfeubname) = False Then existence = 0
                                            If existence = 1 Then
                                                gridalgebralistofdays(7, countGridAlgebra) = rainclimfile
                                                gridalgebralistofdays(8, countGridAlgebra) = rfeavgfile
                                                gridalgebralistofdays(9, countGridAlgebra) = anrfeubname
                                            End If
                                        End If

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for month " & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for month " & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for month " & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for month " & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "validaterfe" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"
                                    Dim rundate As MonthDate = AddMonths(amonth, j)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakeMonthDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeMonthDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, rundate, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)

                                    'Create an empty output file
                                    Try
                                        Dim EmptyOutputfile As New FileStream(WRSI.anIREstr.OUTPUTSTATSFILE, FileMode.Create, FileAccess.Write)
                                        Dim EmptyOutputwriter As New StreamWriter(EmptyOutputfile)
                                        EmptyOutputwriter.Close()
                                    Catch ex As Exception
                                        ConsoleMessage &= ("The output file " & WRSI.anIREstr.OUTPUTSTATSFILE & " is already open, perhaps in Excel. Please close it before attempting to run this module. If the file is not open, try closing and opening again GeoCLIM." & vbCrLf)
                                        ConsoleMessageLog = ConsoleMessage
                                    End Try

                                    If System.IO.File.Exists(abackgnd) = True And System.IO.File.Exists(astations) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(4, countGridAlgebra) = ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for month " & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for month " & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for month " & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If

                                ElseIf WRSI.anIREstr.SPECIFICPROCESS = "interpolate" Then
                                    If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                    Dim rundate As MonthDate = AddMonths(amonth, j)

                                    Dim astations As String = WRSI.anIREstr.STATIONFOLDER & MakeMonthDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, AddMonths(amonth, j), WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    Dim aOutput As String = WRSI.anIREstr.OUTPUTFOLDER & MakeMonthDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddMonths(amonth, j), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    If System.IO.File.Exists(astations) = True And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for month " & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for month " & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for month /" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                End If
                            ElseIf WRSI.anIREstr.IRE_MONTHTODEKAD Then
                                ' In this mode j counts months, so the bracket start is advanced
                                ' by j*3 dekads. Starting from the first dekad of January, j = 0
                                ' gives January and j = 1 the first dekad of February. A start on
                                ' a second or third dekad keeps that dekad number on every step,
                                ' so no row is built.
                                If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                ' Switches theProcess for rows that hold a monthly station file
                                ' with three dekadal grids.
                                theProcess = "irebatch3deks"
                                Dim rundate As DekDate = AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j * 3)

                                Dim themonth As MonthDate
                                themonth.Year = rundate.Year
                                themonth.Month = rundate.Month
                                Dim astations As String
                                Dim aOutput As String
                                ' Rows are built only on the first dekad of a month. Columns 4 to
                                ' 6 hold the three dekadal output names and columns 7 to 9 the
                                ' three dekadal background grids starting at that dekad. Column 10
                                ' holds the date label, so this mode needs 10 columns where the
                                ' other modes except month-grid-to-dekad use 9.
                                If rundate.Dekad = 1 Then
                                    'Autogeneration of gridalgebra

                                    ahistfiles(1) = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j * 3), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    ' Output names for the three consecutive dekads from the
                                    ' month's first dekad, at offsets j*3, j*3+1 and j*3+2.
                                    ahistfiles(2) = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j * 3 + 1), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    ahistfiles(3) = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j * 3 + 2), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)

                                    abackgridfiles(1) = WRSI.anIREstr.GRIDFOLDER & MakeDekadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j * 3), WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    abackgridfiles(2) = WRSI.anIREstr.GRIDFOLDER & MakeDekadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j * 3 + 1), WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)
                                    abackgridfiles(3) = WRSI.anIREstr.GRIDFOLDER & MakeDekadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j * 3 + 2), WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)

                                    ' Only the first dekad's grid is kept in abackgnd, so the
                                    ' failure messages below name that grid even when a later one
                                    ' is the one missing.
                                    abackgnd = abackgridfiles(1)

                                    ' Station data are monthly and named from the month. The
                                    ' monthly output name always uses yyyymm, whatever
                                    ' OUTPUTDATEFORMAT says.
                                    astations = WRSI.anIREstr.STATIONFOLDER & MakeMonthDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, themonth, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    aOutput = WRSI.anIREstr.OUTPUTFOLDER & MakeMonthDateFileName("yyyymm", themonth, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    ' All three dekadal backgrounds, the monthly station file and
                                    ' a valid monthly output path are needed for the month to be
                                    ' queued. Column 2 stays empty because the grids are in
                                    ' columns 7 to 9.
                                    If (System.IO.File.Exists(abackgridfiles(1)) = True) And (System.IO.File.Exists(abackgridfiles(2)) = True) And (System.IO.File.Exists(abackgridfiles(3)) = True) And (System.IO.File.Exists(astations) = True) And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(10, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = ahistfiles(1)
                                        gridalgebralistofdays(5, countGridAlgebra) = ahistfiles(2)
                                        gridalgebralistofdays(6, countGridAlgebra) = ahistfiles(3)
                                        gridalgebralistofdays(7, countGridAlgebra) = abackgridfiles(1)
                                        gridalgebralistofdays(8, countGridAlgebra) = abackgridfiles(2)
                                        gridalgebralistofdays(9, countGridAlgebra) = abackgridfiles(3)
                                        gridalgebralistofdays(10, countGridAlgebra) = rundate.Dekad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for month " & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                End If
                            ElseIf WRSI.anIREstr.IRE_MONTHGRIDTODEKAD Then

                                If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                                ' Here j counts dekads, not months, so passes on second and third
                                ' dekads do nothing, and a row is built for each first dekad in
                                ' the range.
                                theProcess = "irebatch3deks"
                                Dim rundate As DekDate = AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j)

                                Dim themonth As MonthDate
                                themonth.Year = rundate.Year
                                themonth.Month = rundate.Month
                                Dim astations As String
                                Dim aOutput As String
                                If rundate.Dekad = 1 Then
                                    'Autogeneration of gridalgebra

                                    ahistfiles(1) = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    ahistfiles(2) = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j + 1), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    ahistfiles(3) = WRSI.anIREstr.OUTPUTFOLDER & MakeDekadDateFileName(WRSI.anIREstr.OUTPUTDATEFORMAT, AddDekads(WRSI.anIREstr.DATEBRACKETfrom, j + 2), WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)

                                    abackgnd = WRSI.anIREstr.GRIDFOLDER & MakeDekadDateFileName(WRSI.anIREstr.GRIDDATEFORMAT, rundate, WRSI.anIREstr.GRIDPREFIX, WRSI.anIREstr.GRIDSUFFIX)

                                    astations = WRSI.anIREstr.STATIONFOLDER & MakeMonthDateFileName(WRSI.anIREstr.STATIONDATEFORMAT, themonth, WRSI.anIREstr.STATIONPREFIX, WRSI.anIREstr.STATIONSUFFIX)
                                    aOutput = WRSI.anIREstr.OUTPUTFOLDER & MakeMonthDateFileName("yyyymm", themonth, WRSI.anIREstr.OUTPUTPREFIX, WRSI.anIREstr.OUTPUTSUFFIX)
                                    If (System.IO.File.Exists(abackgnd) = True) And (System.IO.File.Exists(astations) = True) And ProgrammingUtilities.IsValidOutputFile(aOutput) = True Then
                                        countGridAlgebra += 1
                                        ReDim Preserve gridalgebralistofdays(10, countGridAlgebra)
                                        gridalgebralistofdays(1, countGridAlgebra) = astations
                                        gridalgebralistofdays(2, countGridAlgebra) = abackgnd
                                        gridalgebralistofdays(3, countGridAlgebra) = aOutput
                                        gridalgebralistofdays(4, countGridAlgebra) = ahistfiles(1)
                                        gridalgebralistofdays(5, countGridAlgebra) = ahistfiles(2)
                                        gridalgebralistofdays(6, countGridAlgebra) = ahistfiles(3)
                                        ' Same date label in column 10 as in the month-to-dekad
                                        ' mode.
                                        gridalgebralistofdays(10, countGridAlgebra) = rundate.Dekad & "/" & ProgrammingUtilities.justify2digitstr(rundate.Month) & "/" & rundate.Year

                                    Else
                                        If System.IO.File.Exists(abackgnd) = False Then
                                            ConsoleMessage &= "The background file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If System.IO.File.Exists(astations) = False Then
                                            ConsoleMessage &= "The station data for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & " does not exist." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If
                                        If ProgrammingUtilities.IsValidOutputFile(aOutput) = False Then
                                            ConsoleMessage &= "The output file for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', cannot be created. Check the output folder." & vbCrLf
                                            ConsoleMessageLog = ConsoleMessage
                                        End If

                                        ConsoleMessage &= "Due to these errors, the interpolation for dekad " & rundate.Dekad & "/" & rundate.Month & "/" & rundate.Year & ": '" & abackgnd & "', will not be done." & vbCrLf
                                        ConsoleMessageLog = ConsoleMessage
                                    End If
                                End If
                            End If

                        Next

                        ' The four single-period modes pick their Run method by SPECIFICPROCESS,
                        ' and month-to-dekad always goes to
                        ' RunCointerpForMonthStationAnd3DekadGrids. A table with zero rows is
                        ' still passed on.
                        If WRSI.anIREstr.IRE_DAY Or WRSI.anIREstr.IRE_DEKAD Or WRSI.anIREstr.IRE_MONTH Or WRSI.anIREstr.IRE_PENTAD Then
                            If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                            If WRSI.anIREstr.SPECIFICPROCESS = "ire" Then
                                ' Each Run method receives the row count and the table whose rows
                                ' 1 to countGridAlgebra were filled above.
                                RunCointerpForValidDekads(countGridAlgebra, gridalgebralistofdays, WRSI.IREstruct.DIAGNOSTICOUTPUTS)
                            ElseIf WRSI.anIREstr.SPECIFICPROCESS = "interpolate" Then
                                RunInterpForValidDekads(countGridAlgebra, gridalgebralistofdays, WRSI.IREstruct.DIAGNOSTICOUTPUTS)
                            ElseIf WRSI.anIREstr.SPECIFICPROCESS = "validaterfe" Then
                                RunValidateRFEforValidDekads(countGridAlgebra, gridalgebralistofdays)
                            End If
                        ElseIf WRSI.anIREstr.IRE_MONTHTODEKAD Then
                            RunCointerpForMonthStationAnd3DekadGrids(countGridAlgebra, gridalgebralistofdays, WRSI.IREstruct.DIAGNOSTICOUTPUTS)
                        End If
                    ElseIf messageread.ToLower.Trim.StartsWith("ire") Then
                        If WRSI.anIREstr.OUTPUTSTATSFILE = "" Then WRSI.anIREstr.OUTPUTSTATSFILE = WRSI.Settings4Outputs.OutputFolder & "\OutputStatsFile.csv"

                        theProcess = "irebatch"

                        ' Parses the whole command from this one line. Any problem is left in
                        ' WRSI.ErrorMessage, which is checked next.
                        WRSI.anIREstr = WRSI.ReadIREbatchcommand(messageread)
                        countGridAlgebra = 0
                        ' At most one row: this command names one station file, one grid and one
                        ' output.
                        ReDim gridalgebralistofdays(9, 0)
                        If WRSI.ErrorMessage = "" Then
                            ' For iregeoclim the output is forced to ppt plus the YYYYEK date of
                            ' DATE_ plus .bil in the region's PPT folder.
                            If messageread.ToLower.Trim.StartsWith("iregeoclim") Then WRSI.anIREstr.OUTPUT = WRSI.UserModelSettings.UserRegionSet.WRSIDataFolder & "\PPT\" & MakeDekadDateFileName("YYYYEK", WRSI.anIREstr.DATE_, "ppt", ".bil")
                            ' If any of the three files fails its check, the table stays at zero
                            ' rows and the run below is still called with it.
                            If System.IO.File.Exists(WRSI.anIREstr.GRID) = True And System.IO.File.Exists(WRSI.anIREstr.STATION) = True And ProgrammingUtilities.IsValidOutputFile(WRSI.anIREstr.OUTPUT) = True Then
                                countGridAlgebra += 1
                                ReDim Preserve gridalgebralistofdays(9, countGridAlgebra)
                                gridalgebralistofdays(1, countGridAlgebra) = WRSI.anIREstr.STATION
                                gridalgebralistofdays(2, countGridAlgebra) = WRSI.anIREstr.GRID
                                gridalgebralistofdays(3, countGridAlgebra) = WRSI.anIREstr.OUTPUT
                            End If
                        Else
                            ' A parse error ends the entire batch: the message box waits for the
                            ' user, ThreadComplete is set and Exit Sub leaves. The Finally block
                            ' then runs as well; closing the already closed reader again does
                            ' nothing.
                            MsgBox(WRSI.ErrorMessage, MsgBoxStyle.Critical, "Error")
                            readLine.Close()
                            ThreadComplete = True
                            Exit Sub
                        End If

                        RunCointerpForValidDekads(countGridAlgebra, gridalgebralistofdays, WRSI.IREstruct.DIAGNOSTICOUTPUTS)

                    ElseIf messageread.ToLower.Trim.StartsWith("interpolate") Then
                    ElseIf messageread.ToLower.TrimStart().StartsWith("begin download") Then
                        ' Reads the download block's lines from readLine and stores the result in
                        ' InternetFunctions, where the download routine looks for its options;
                        ' DownloadSilently is set for batch use.
                        Dim theDownloadOption As DownloadOptions = WRSI.readDownloadBatchCommand(readLine)
                        InternetFunctions.DownloadOption = theDownloadOption
                        InternetFunctions.DownloadSilently = True
                        ' The download shows its own console, so it is handed to the thread of
                        ' this batch's window, and waited for: the next commands in the file run
                        ' once that console is closed. So each block downloads with its own
                        ' settings, and the consoles of two blocks open one after the other.
                        ParentForm.Invoke(New MethodInvoker(AddressOf InternetFunctions.DownloadDatasets))
                    Else
                        ' Unrecognised lines raise no error. Whatever WRSI.ErrorMessage holds at
                        ' that moment is appended once, which is empty for a line that set no error.
                        ' A block reader that stopped at an error leaves the block's other lines here.
                        ConsoleMessage &= WRSI.ErrorMessage
                        ' Cleared after appending so a later line does not add the same text
                        ' again.
                        WRSI.ErrorMessage = ""
                        ConsoleMessageLog = ConsoleMessage
                    End If
                End While

                Finally
                'close the batch file
                readLine.Close()
                ' Closing the reader already closes the stream beneath it, so this second close
                ' does nothing more.
                aBatchStream.Close()
                End Try
                ' Reached after the loop ends normally or by Exit While. An exception escaping the
                ' loop leaves the method after Finally without reaching this line.
                ThreadComplete = True

            Else
                'MsgBox, to the screen
                ThreadComplete = True

                ' ThreadComplete is already set when this modal message appears.
                MsgBox("Error. There is nothing in this batch file. It will not run.", MsgBoxStyle.Exclamation, "Error - Empty Batch File")
            End If

        End Sub

    End Class

End Class
