' Reads and writes the plain-text definition files kept in the program's application data
' directory, and looks up keyword values. The climate dataset definitions file is a series of
' BEGIN DATASET … END DATASET blocks of keyword/value lines. WriteDefaultClimateDatasetsFile
' produces a starter set of blocks. ReadClimateDatasetOptionsFile parses the blocks back into a
' ClimateDataset array, calling the writer when the file is missing and the user picks Cancel.
' WriteFTPDataRegionsFile serialises region and FTP/unpacking settings into nested BEGIN REGION
' and FTPINFO blocks. Arrays here use index 1 upward, with element 0 never read or written.
Imports System.IO
Imports DOTNETCONSOLETOOLKIT.ConsoleManager
Imports DOTNETCONSOLETOOLKIT
Imports System.Environment

Imports System.Reflection

Imports Microsoft.Win32
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports Ionic.Zip


Partial Module WRSI

    ''' <summary>
    ''' Finds a keyword's value by a case-insensitive linear scan of KEYWORDS, starting at index 1
    ''' so entry 0 is never examined. The first match wins. An unknown key yields an empty string
    ''' rather than Nothing, so a caller cannot tell a missing key from one whose stored value is
    ''' empty.
    ''' </summary>
    Public Function GetKeyWordValue(ByVal aKey As String) As String
        ' Searches the Keywords dictionary for the key and returns its value
        Dim theValue As String
        Dim i As Integer
        theValue = ""

        ' If KEYWORDS holds only element 0, GetUpperBound gives 0, the loop body never runs and ""
        ' is returned.
        For i = 1 To KEYWORDS.GetUpperBound(0)
            ' Both sides are lowered before comparing, so a key given as "Name" matches an entry
            ' stored as "name".
            If aKey.ToLower = KEYWORDS(i).Key.ToString.ToLower Then
                theValue = KEYWORDS(i).Value.ToString
                Exit For
            End If
        Next i
        Return theValue

    End Function


    ' Writes the FTP data regions file to the application data directory
    Public Sub WriteFTPDataRegionsFile(ByVal FDregions() As FTPDataRegion)
        ' Serialises every region and its FTP entries into one text file, replacing whatever was
        ' there before; the layout is a header line, then one BEGIN REGION … END REGION block per
        ' region holding one FTPINFO … END FTPINFO block per entry.
        Dim OutFile As String
        Dim OutFileNum As Integer
        ' The file name is appended directly, so ProgramApplicationDataDirectory must already end
        ' with a path separator.
        OutFile = ProgramApplicationDataDirectory & "ftpdataregion.txt"


        Dim line As String
        Dim regionno, ftpfolderno As Integer

        ' FreeFile hands out an unused legacy file number. OpenMode.Output creates the file or
        ' truncates an existing one, so each call rewrites the whole regions file from the array
        ' passed in.
        OutFileNum = FreeFile()
        FileOpen(OutFileNum, OutFile, OpenMode.Output, OpenAccess.Write, OpenShare.Shared)

        PrintLine(OutFileNum, "Data regions file for GeoCLIM which provides information for downloading data by FTP")
        PrintLine(OutFileNum)

        ' Regions and their FTP entries are walked from index 1, so element 0 of each array is
        ' never written. A region whose entry array has upper bound 0 produces only its BEGIN and
        ' END lines.
        For regionno = 1 To FDregions.GetUpperBound(0)

            PrintLine(OutFileNum)
            ' The region name is written in quotes, and the default marker is a trailing word on
            ' the same BEGIN line rather than a separate keyword.
            line = "BEGIN REGION " & ControlChars.Quote & FDregions(regionno).RegionName & ControlChars.Quote
            If FDregions(regionno).isDefault Then
                line = line & " DEFAULTREGION"
            End If
            PrintLine(OutFileNum, line)


            ' Each entry writes the connection settings from ftpInfo first, then the unpacking and
            ' output settings from zipInfo. Values are concatenated as they are, so an empty
            ' property produces a keyword with nothing after it.
            For ftpfolderno = 1 To FDregions(regionno).ftpzipinfos.GetUpperBound(0)


                PrintLine(OutFileNum, "FTPINFO " & FDregions(regionno).ftpzipinfos(ftpfolderno).Name)


                PrintLine(OutFileNum, "  remotehost " & FDregions(regionno).ftpzipinfos(ftpfolderno).ftpInfo.RemoteHost)
                PrintLine(OutFileNum, "  remotedirectory " & FDregions(regionno).ftpzipinfos(ftpfolderno).ftpInfo.RemoteDirectory)
                PrintLine(OutFileNum, "  username " & FDregions(regionno).ftpzipinfos(ftpfolderno).ftpInfo.Username)
                PrintLine(OutFileNum, "  password " & FDregions(regionno).ftpzipinfos(ftpfolderno).ftpInfo.Password)
                PrintLine(OutFileNum, "  filedateformat " & FDregions(regionno).ftpzipinfos(ftpfolderno).ftpInfo.FileDateFormat)
                PrintLine(OutFileNum, "  fileprefix " & FDregions(regionno).ftpzipinfos(ftpfolderno).ftpInfo.FilePrefix)
                PrintLine(OutFileNum, "  filesuffix " & FDregions(regionno).ftpzipinfos(ftpfolderno).ftpInfo.FileSuffix)

                PrintLine(OutFileNum, "  uncompresseddataformat " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.UncompressedDataFormat)
                PrintLine(OutFileNum, "  uncompresseddataprojection " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.UncompressedDataProjection)
                PrintLine(OutFileNum, "  uncompresseddatadateformat " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.UncompressedDataDateFormat)
                PrintLine(OutFileNum, "  uncompresseddataprefix " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.UncompressedDataPrefix)
                PrintLine(OutFileNum, "  uncompresseddatasuffix " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.UncompressedDataSuffix)
                PrintLine(OutFileNum, "  finaldateformat " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.FinalDataDateFormat)
                ' The finaldataset line is left out when the value is empty, so anything reading
                ' this file must treat that keyword as optional.
                If FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.FinalDataset <> "" Then
                    PrintLine(OutFileNum, "  finaldataset " & ControlChars.Quote & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.FinalDataset & ControlChars.Quote)

                End If
                ' The final directory comes from FinalDataDirActualTextRead and is quoted, as are
                ' the region name and finaldataset; the other values are written bare.
                PrintLine(OutFileNum, "  finaldirectory " & ControlChars.Quote & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.FinalDataDirActualTextRead & ControlChars.Quote)
                PrintLine(OutFileNum, "  finalprefix " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.FinalDataPrefix)
                PrintLine(OutFileNum, "  finalsuffix " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.FinalDataSuffix)
                PrintLine(OutFileNum, "  datascalefactor " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.DataScaleFactor)
                ' The dekadal and pentadal pairs are each written only when their region name is
                ' non-empty. The matching create-image flag is skipped along with it, so a flag
                ' without a region never reaches the file.
                If FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.DekadalFTPregion <> "" Then
                    PrintLine(OutFileNum, "  dekadalftpregion " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.DekadalFTPregion)
                    PrintLine(OutFileNum, "  createdekadalimage " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.CreateDekadalImage)
                End If
                If FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.PentadalFTPregion <> "" Then
                    PrintLine(OutFileNum, "  pentadalftpregion " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.PentadalFTPregion)
                    PrintLine(OutFileNum, "  createpentadalimage " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.CreatePentadalImage)
                End If
                PrintLine(OutFileNum, "  dataparameter " & FDregions(regionno).ftpzipinfos(ftpfolderno).zipInfo.DataParameter)


                PrintLine(OutFileNum, "END FTPINFO")
            Next ftpfolderno

            ' This blank line plus the one printed before the next BEGIN REGION leaves two blank
            ' lines between consecutive regions.
            PrintLine(OutFileNum, "END REGION")
            PrintLine(OutFileNum)
        Next regionno
        ' FileClose flushes the output and releases the file number so FreeFile can hand it out
        ' again.
        FileClose(OutFileNum)

    End Sub


    ''' <summary>
    ''' Writes eight fixed dataset blocks in the format ReadClimateDatasetOptionsFile parses, each
    ''' with the same keys: name, type, the data folder/prefix/date format/suffix/missing range, and
    ''' matching AVG* keys for the average files. It returns True whenever it reaches the end; an
    ''' I/O error is thrown to the caller rather than reported as False.
    ''' </summary>
    Public Function WriteDefaultClimateDatasetsFile() As Boolean
        ' Writes a default set of Climate Data sets to the indicated file (which must be emptied first)
        Dim outFile As String
        Dim fs As FileStream
        Dim sw As StreamWriter

        outFile = ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt"

        ' FileMode.Create truncates an existing file, so any edits already made to the definitions
        ' file are replaced by these defaults.
        fs = New FileStream(outFile, FileMode.Create, FileAccess.Write, FileShare.Read)
        sw = New StreamWriter(fs)

        sw.WriteLine("BEGIN DATASET")
        sw.WriteLine("  DATASETNAME CHIRPS_PPT_AFRICA_DEKADAL") : sw.WriteLine("  DATATYPE PPT")
        ' Each folder is a quoted absolute path under data\Climate in the application data
        ' directory, named after the DATASETNAME. Data and average files share that folder and are
        ' told apart by their prefixes.
        sw.WriteLine(" DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_AFRICA_DEKADAL" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX v2p0chirps")
        ' The series date formats combine a year with a period token (YYYYEK, YYYYPT, YYYYMM),
        ' while the AVGDATADATEFORMAT values keep only the period token (EK, PT, MM).
        sw.WriteLine("  DATADATEFORMAT YYYYEK") : sw.WriteLine("  DATASUFFIX .bil")
        ' DATAMISSINGFROM and DATAMISSINGTO bound the missing-value range. Both are -9999 here, so
        ' the range is that single value.
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_AFRICA_DEKADAL" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX chirpsavg")
        sw.WriteLine("  AVGDATADATEFORMAT EK") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")

        sw.WriteLine("BEGIN DATASET")
        sw.WriteLine("  DATASETNAME CHIRPS_PPT_AFRICA_PENTADAL") : sw.WriteLine("  DATATYPE PPT")
        sw.WriteLine("  DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_AFRICA_PENTADAL" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX v2p0chirps")
        sw.WriteLine("  DATADATEFORMAT YYYYPT") : sw.WriteLine("  DATASUFFIX .bil")
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_AFRICA_PENTADAL" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX chirpsavg")
        sw.WriteLine("  AVGDATADATEFORMAT PT") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")

        ' "default" as a third word on the BEGIN line sets IsDefault when read back. One PPT block
        ' and one PET block carry it.
        sw.WriteLine("BEGIN DATASET default")
        sw.WriteLine("  DATASETNAME CHIRPS_PPT_AFRICA_MONTHLY") : sw.WriteLine("  DATATYPE PPT")
        sw.WriteLine("  DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_AFRICA_MONTHLY" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX v2p0chirps")
        sw.WriteLine("  DATADATEFORMAT YYYYMM") : sw.WriteLine("  DATASUFFIX .bil")
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_AFRICA_MONTHLY" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX chirpsavg")
        sw.WriteLine("  AVGDATADATEFORMAT MM") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")


        sw.WriteLine("BEGIN DATASET")
        sw.WriteLine("  DATASETNAME CHIRPS_PPT_CAMER-CARIB_DEKADAL") : sw.WriteLine("  DATATYPE PPT")
        sw.WriteLine("  DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_CAMER-CARIB_DEKADAL" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX v2p0chirps")
        sw.WriteLine("  DATADATEFORMAT YYYYEK") : sw.WriteLine("  DATASUFFIX .bil")
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_CAMER-CARIB_DEKADAL" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX chirpsavg")
        sw.WriteLine("  AVGDATADATEFORMAT EK") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")


        sw.WriteLine("BEGIN DATASET")
        sw.WriteLine("  DATASETNAME CHIRPS_PPT_CAMER-CARIB_PENTADAL") : sw.WriteLine("  DATATYPE PPT")
        sw.WriteLine("  DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_CAMER-CARIB_PENTADAL" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX v2p0chirps")
        sw.WriteLine("  DATADATEFORMAT YYYYPT") : sw.WriteLine("  DATASUFFIX .bil")
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_CAMER-CARIB_PENTADAL" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX chirpsavg")
        sw.WriteLine("  AVGDATADATEFORMAT PT") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")


        sw.WriteLine("BEGIN DATASET")
        sw.WriteLine("  DATASETNAME CHIRPS_PPT_CAMER-CARIB_MONTHLY") : sw.WriteLine("  DATATYPE PPT")
        sw.WriteLine("  DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_CAMER-CARIB_MONTHLY" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX v2p0chirps")
        sw.WriteLine("  DATADATEFORMAT YYYYMM") : sw.WriteLine("  DATASUFFIX .bil")
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\CHIRPS_PPT_CAMER-CARIB_MONTHLY" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX chirpsavg")
        sw.WriteLine("  AVGDATADATEFORMAT MM") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")


        ' Pet datasets
        sw.WriteLine("BEGIN DATASET")
        ' The PET blocks follow the same layout as the PPT ones, using PET as both the data prefix
        ' and the average prefix.
        sw.WriteLine("  DATASETNAME GDASUSGS_PET_GLOBAL_PENTADAL") : sw.WriteLine("  DATATYPE PET")
        sw.WriteLine("  DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\GDASUSGS_PET_GLOBAL_PENTADAL" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX PET")
        sw.WriteLine("  DATADATEFORMAT YYYYPT") : sw.WriteLine("  DATASUFFIX .bil")
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\GDASUSGS_PET_GLOBAL_PENTADAL" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX PET")
        sw.WriteLine("  AVGDATADATEFORMAT PT") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")

        sw.WriteLine("BEGIN DATASET default")
        sw.WriteLine("  DATASETNAME GDASUSGS_PET_GLOBAL_DEKADAL") : sw.WriteLine("  DATATYPE PET")
        sw.WriteLine("  DATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\GDASUSGS_PET_GLOBAL_DEKADAL" & ControlChars.Quote)
        sw.WriteLine("  DATAPREFIX PET")
        sw.WriteLine("  DATADATEFORMAT YYYYEK") : sw.WriteLine("  DATASUFFIX .bil")
        sw.WriteLine("  DATAMISSINGFROM -9999") : sw.WriteLine("  DATAMISSINGTO -9999")
        sw.WriteLine("  AVGDATAFOLDER " & ControlChars.Quote & ProgramApplicationDataDirectory & "data\Climate\GDASUSGS_PET_GLOBAL_DEKADAL" & ControlChars.Quote)
        sw.WriteLine("  AVGDATAPREFIX PET")
        sw.WriteLine("  AVGDATADATEFORMAT EK") : sw.WriteLine("  AVGDATASUFFIX .bil")
        sw.WriteLine("  AVGDATAMISSINGFROM -9999") : sw.WriteLine("  AVGDATAMISSINGTO -9999")
        sw.WriteLine("END DATASET")
        ' Closing the writer flushes the buffered lines and also closes the FileStream beneath it.
        sw.Close()

        Return True

    End Function
    ''' <summary>
    ''' Maps a type name to ClimateDataType regardless of letter case. With no As clause the
    ''' function returns Object, and a name outside the five cases falls through and returns
    ''' Nothing. A Nothing argument throws at ToLower.
    ''' </summary>
    Public Function ConvertClimateDataTypeStringToEnum(ByVal climatetype_str As String)
        Select Case climatetype_str.ToLower()
            Case "ppt"
                Return ClimateDataType.ppt
            Case "pet"
                Return ClimateDataType.pet
            Case "tav"
                Return ClimateDataType.tav
            Case "tmx"
                Return ClimateDataType.tmx
            Case "tmn"
                Return ClimateDataType.tmn
        End Select
    End Function

    ''' <summary>
    ''' Parses the definitions file into an array with one element per BEGIN DATASET block, starting
    ''' at index 1. Returns Nothing when the file is absent and not created, or when it contains no
    ''' blocks.
    ''' </summary>
    Public Function ReadClimateDatasetOptionsFile() As ClimateDataset()
        Dim ClimateDatasets() As ClimateDataset
        Dim infile As String
        Dim fs As FileStream
        Dim sr As StreamReader

        infile = ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt"

        Dim endofoptions As Boolean
        Dim nodatasets As Integer = 0
        endofoptions = False

        Dim inputArray(), inputArrayLowered() As String

        ' With the file missing, the dialog decides what happens. Yes and No leave the file
        ' missing, so the check after the dialog exits with Nothing. Only Cancel writes the
        ' default file, which is then read normally.
        If Not (System.IO.File.Exists(infile)) Then 'if datasets file does not exist
            Dim message As New frmMessageBoxNoClimateData
            Dim chosen As DialogResult
            chosen = message.ShowDialog()
            If chosen = Windows.Forms.DialogResult.Yes Then
            ElseIf chosen = Windows.Forms.DialogResult.No Then
            ElseIf chosen = Windows.Forms.DialogResult.Cancel Then
                If Not WriteDefaultClimateDatasetsFile() Then 'default file could not be written
                    Exit Function
                End If
            End If
            ' Checked again because only one dialog result creates the file, and a writer that
            ' returns True does not by itself prove the file exists.
            If Not (System.IO.File.Exists(infile)) Then Exit Function 'no definitions file to read
        End If


        fs = New FileStream(infile, FileMode.Open, FileAccess.Read, FileShare.Read)

        sr = New StreamReader(fs)
        ' Finally closes the reader, and with it the stream, even when a line fails to parse. The
        ' exception still reaches the caller and no array is returned.
        Try

        While Not (sr.EndOfStream)
            ' Each line is kept twice: the original tokens supply values with their case intact,
            ' and the lowered tokens are used for keyword matching. Lines outside a block are read
            ' and ignored unless they open one.
            inputArray = ProgrammingUtilities.GetSplitInputArray(sr) : inputArrayLowered = ProgrammingUtilities.GetLoweredInputArray(inputArray)

            If inputArrayLowered(0) = "begin" AndAlso inputArrayLowered(1) = "dataset" Then

                nodatasets = nodatasets + 1
                ' ReDim Preserve grows the array by one per block and keeps earlier entries. After
                ' two blocks the upper bound is 2 and elements 1 and 2 are filled, while element 0
                ' stays unused.
                ReDim Preserve ClimateDatasets(nodatasets)
                ' The default flag requires exactly three tokens with "default" as the third.
                ' "BEGIN DATASET" alone, or a line with a fourth token, leaves IsDefault unset.
                If inputArrayLowered.GetUpperBound(0) = 2 AndAlso inputArrayLowered(2) = "default" Then
                    ClimateDatasets(nodatasets).IsDefault = True
                End If

                endofoptions = False
                ' Keyword lines are read until "end dataset" or the end of the stream. Unknown
                ' keywords are skipped, and a repeated keyword overwrites the earlier one, so the
                ' last value wins. An "end" line followed by any other word does not close the
                ' block.
                While Not endofoptions
                    inputArray = ProgrammingUtilities.GetSplitInputArray(sr) : inputArrayLowered = ProgrammingUtilities.GetLoweredInputArray(inputArray)
                    Select Case inputArrayLowered(0)
                        Case "end"
                            If inputArrayLowered(1) = "dataset" Then endofoptions = True 'only continue if line is "end dataset"
                        Case "datasetname" : ClimateDatasets(nodatasets).DatasetName = inputArray(1)
                        ' Enum.Parse is case-sensitive by default, so the value is lowered to
                        ' match the lower-case members such as ppt and pet. An unknown type throws
                        ' and ends the whole read.
                        Case "datatype" : ClimateDatasets(nodatasets).DataType = CType([Enum].Parse(GetType(ClimateDataType), inputArray(1).ToLower), ClimateDataType)
                        Case "datafolder" : ClimateDatasets(nodatasets).DataFolder = inputArray(1)
                        Case "dataprefix" : ClimateDatasets(nodatasets).DataPrefix = inputArray(1)
                        Case "datadateformat" : ClimateDatasets(nodatasets).DataDateFormat = inputArray(1)
                        Case "datasuffix" : ClimateDatasets(nodatasets).DataSuffix = inputArray(1)
                        ' CInt throws on a non-numeric value and rounds a fractional one to the
                        ' nearest integer, with halves going to the even neighbour: "2.5" becomes
                        ' 2.
                        Case "datamissingfrom" : ClimateDatasets(nodatasets).DataMissingFrom = CInt(inputArray(1))
                        Case "datamissingto" : ClimateDatasets(nodatasets).DataMissingTo = CInt(inputArray(1))
                        Case "avgdatafolder" : ClimateDatasets(nodatasets).AvgDataFolder = inputArray(1)
                        Case "avgdataprefix" : ClimateDatasets(nodatasets).AvgDataPrefix = inputArray(1)
                        Case "avgdatadateformat" : ClimateDatasets(nodatasets).AvgDataDateFormat = inputArray(1)
                        Case "avgdatasuffix" : ClimateDatasets(nodatasets).AvgDataSuffix = inputArray(1)
                        Case "avgdatamissingfrom" : ClimateDatasets(nodatasets).AvgDataMissingFrom = CInt(inputArray(1))
                        Case "avgdatamissingto" : ClimateDatasets(nodatasets).AvgDataMissingTo = CInt(inputArray(1))
                    End Select
                    ' If the stream ends inside a block, the block is closed without END DATASET
                    ' and its partly filled entry is kept. The outer loop then stops as well.
                    If sr.EndOfStream Then endofoptions = True
                End While


            End If
        End While
        Finally
            sr.Close()
        End Try

        ' If no BEGIN DATASET line was found, the array was never dimensioned and Nothing is
        ' returned.
        Return ClimateDatasets
    End Function
 
End Module
