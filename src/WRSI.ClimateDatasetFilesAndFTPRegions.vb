' Reads and writes the text files that define climate datasets and the remote download regions.
' Each dataset is a "BEGIN DATASET" ... "END DATASET" block of keyword/value lines, and each
' region is a "BEGIN REGION" ... "END REGION" block holding "FTPINFO" sub-blocks. The readers walk
' a shared StreamReader line by line and hand it to a block parser, which consumes lines up to the
' matching END line and returns control to the outer loop. The writers rebuild a file from scratch
' with FileMode.Create, and arrays of datasets or regions are 1-based, with element 0 left unused.
' After a region's FTPINFO block is parsed, ReadFTPzipInfo pulls final-data settings from the
' climate dataset named there.
Partial Module WRSI


    ''' <summary>
    ''' Reads the climate dataset from the input file and returns it
    ''' </summary>
    Public Function ReadClimateDatasetSingleFile(ByVal datasetsfile As String) As GeoCLIMv1.ClimateDataset
        Dim i As Integer
        Dim dsfileFS As IO.FileStream
        Dim dsSR As IO.StreamReader
        Dim inputlwr() As String
        Dim argument As String
        Dim inputraw() As String
        Dim done As Boolean

        i = 0
        done = False

        'Check whether the file exists
        If Not IO.File.Exists(datasetsfile) Then
            ' A missing file is first regenerated; if that reports False, the function exits
            ' before opening anything and returns its default value.
            If WriteDefaultClimateDatasetsFile() = False Then Exit Function
        End If



        'Open the file to read from.
        dsfileFS = New IO.FileStream(datasetsfile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        ' Create a new stream to read from a file
        dsSR = New IO.StreamReader(dsfileFS)

        'Read all lines of the file
        Do While dsSR.EndOfStream = False

            ' Keywords are compared in lowercase, while values come from the raw split so their
            ' original case survives.
            inputraw = GetSplitInputArray(dsSR)
            inputlwr = GetLoweredInputArray(inputraw)

            ' Only the first two tokens are tested, so "BEGIN DATASET default" also starts a block
            ' here.
            If inputlwr(0) = "begin" AndAlso inputlwr(1) = "dataset" Then
                ' ReadClimateDataset consumes lines through END DATASET, and the outer loop then
                ' resumes after it; if the file holds several blocks, the last one read is
                ' returned.
                ReadClimateDatasetSingleFile = ReadClimateDataset(dsSR)
            End If

        Loop
        'close the file
        dsSR.Close()


    End Function

    ''' <summary>
    ''' Records the application data directory in the settings directory as a single "Workspace
    ''' Path: " line, replacing any earlier contents of the file.
    ''' </summary>
    Public Sub WriteWorkspacePathFile()
        Dim datasetpathfile As String
        Dim dsfileFS As IO.FileStream
        Dim dsSW As IO.StreamWriter
        datasetpathfile = ProgramSettingsFilesDirectory & "WorkspacePath.txt"
        dsfileFS = New IO.FileStream(datasetpathfile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        dsSW = New IO.StreamWriter(dsfileFS)
        dsSW.WriteLine("Workspace Path: " & ProgramApplicationDataDirectory)
        dsSW.Close()
    End Sub

    ''' <summary>
    ''' Writes the ClimateDataset option value to the climatedatasetsetting file
    ''' </summary>
    ''' <param name="pptpetdatasets">The array of Climate Datasets</param>
    Public Function WriteClimateDatasetOptionsFile(ByVal pptpetdatasets() As ClimateDataset)

        Dim CLProgramOptionsFile As String
        Dim ds_count As Integer
        Dim ds_index As Integer

        Dim osfilefs As IO.FileStream
        Dim ossw As IO.StreamWriter

        ' This is the same definitions file that WriteDefaultClimateDatasetsFile1 creates, so
        ' calling this replaces the whole file with the given array.
        CLProgramOptionsFile = ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt"

        ' The upper bound is used as the last index because slot 0 is skipped; for an array with
        ' indices 0..3, entries 1 to 3 are written.
        ds_count = pptpetdatasets.GetUpperBound(0)

        osfilefs = New IO.FileStream(CLProgramOptionsFile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        ossw = New IO.StreamWriter(osfilefs)

        For ds_index = 1 To ds_count

            ' Entries with an empty name or empty data folder produce no block at all, so blank
            ' slots in the array are dropped from the file.
            If (pptpetdatasets(ds_index).DatasetName <> "") And (pptpetdatasets(ds_index).DataFolder <> "") Then
                If pptpetdatasets(ds_index).IsDefault Then
                    ' The trailing "default" token on the BEGIN line is how the default dataset is
                    ' marked in the file.
                    ossw.WriteLine("BEGIN DATASET default")
                Else
                    ossw.WriteLine("BEGIN DATASET")
                End If
                ossw.WriteLine("  DATASETNAME " & pptpetdatasets(ds_index).DatasetName)
                ossw.WriteLine("  DATATYPE " & pptpetdatasets(ds_index).DataType)
                ' The folder is wrapped in double quotes so a path containing spaces can be kept
                ' as one value when the line is split on reading.
                ossw.WriteLine("  DATAFOLDER " & Chr(34) & pptpetdatasets(ds_index).DataFolder & Chr(34))
                ossw.WriteLine("  DATAPREFIX " & pptpetdatasets(ds_index).DataPrefix)
                ossw.WriteLine("  DATADATEFORMAT " & pptpetdatasets(ds_index).DataDateFormat)
                ossw.WriteLine("  DATASUFFIX " & pptpetdatasets(ds_index).DataSuffix)
                ossw.WriteLine("  DATAMISSINGFROM " & pptpetdatasets(ds_index).DataMissingFrom)
                ossw.WriteLine("  DATAMISSINGTO " & pptpetdatasets(ds_index).DataMissingTo)
                ' Average-data lines are optional; each is written only when its value is
                ' non-empty, so ReadClimateDataset leaves the field unset when the line is absent.
                If pptpetdatasets(ds_index).AvgDataFolder <> "" Then
                    ossw.WriteLine("  AVGDATAFOLDER " & Chr(34) & pptpetdatasets(ds_index).AvgDataFolder & Chr(34))
                End If
                If pptpetdatasets(ds_index).AvgDataPrefix <> "" Then
                    ossw.WriteLine("  AVGDATAPREFIX " & pptpetdatasets(ds_index).AvgDataPrefix)
                End If
                If pptpetdatasets(ds_index).AvgDataDateFormat <> "" Then
                    ossw.WriteLine("  AVGDATADATEFORMAT " & pptpetdatasets(ds_index).AvgDataDateFormat)
                End If
                If pptpetdatasets(ds_index).AvgDataSuffix <> "" Then
                    ossw.WriteLine("  AVGDATASUFFIX " & pptpetdatasets(ds_index).AvgDataSuffix)
                End If
                ' Both average missing-value lines depend on AvgDataFolder rather than on their
                ' own values, because integers have no empty state to test.
                If pptpetdatasets(ds_index).AvgDataFolder <> "" Then
                    ossw.WriteLine("  AVGDATAMISSINGFROM " & pptpetdatasets(ds_index).AvgDataMissingFrom)
                End If
                If pptpetdatasets(ds_index).AvgDataFolder <> "" Then
                    ossw.WriteLine("  AVGDATAMISSINGTO " & pptpetdatasets(ds_index).AvgDataMissingTo)
                End If
                ossw.WriteLine("END DATASET")
            End If
        Next ds_index

        ossw.Close()

    End Function

    ''' <summary>
    ''' Writes a single ClimateDataset to the output file
    ''' </summary>
    ''' <param name="aclimatedataset">The Climate Dataset to write</param>
    ''' <param name="outputfile">The file to write to</param>
    Public Function WriteClimateDatasetSingleFile(ByVal aclimatedataset As ClimateDataset, ByVal outputfile As String)

        Dim osfilefs As IO.FileStream
        Dim ossw As IO.StreamWriter
        osfilefs = New IO.FileStream(outputfile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        ossw = New IO.StreamWriter(osfilefs)

        ' The same name-and-folder rule applies as in the options file, so an incomplete dataset
        ' leaves the output file created but empty.
        If (aclimatedataset.DatasetName <> "") And (aclimatedataset.DataFolder <> "") Then
            ' The block carries no default marker and no DATAFOLDER line, so reading this file
            ' back with ReadClimateDatasetSingleFile leaves DataFolder unset.
            ossw.WriteLine("BEGIN DATASET")

            ossw.WriteLine("  DATASETNAME " & aclimatedataset.DatasetName)
            ossw.WriteLine("  DATATYPE " & aclimatedataset.DataType)

            ossw.WriteLine("  DATAPREFIX " & aclimatedataset.DataPrefix)
            ossw.WriteLine("  DATADATEFORMAT " & aclimatedataset.DataDateFormat)
            ossw.WriteLine("  DATASUFFIX " & aclimatedataset.DataSuffix)
            ossw.WriteLine("  DATAMISSINGFROM " & aclimatedataset.DataMissingFrom)
            ossw.WriteLine("  DATAMISSINGTO " & aclimatedataset.DataMissingTo)
            If aclimatedataset.AvgDataFolder <> "" Then
                ossw.WriteLine("  AVGDATAFOLDER " & Chr(34) & aclimatedataset.AvgDataFolder & Chr(34))
            End If
            If aclimatedataset.AvgDataPrefix <> "" Then
                ossw.WriteLine("  AVGDATAPREFIX " & aclimatedataset.AvgDataPrefix)
            End If
            If aclimatedataset.AvgDataDateFormat <> "" Then
                ossw.WriteLine("  AVGDATADATEFORMAT " & aclimatedataset.AvgDataDateFormat)
            End If
            If aclimatedataset.AvgDataSuffix <> "" Then
                ossw.WriteLine("  AVGDATASUFFIX " & aclimatedataset.AvgDataSuffix)
            End If
            If aclimatedataset.AvgDataFolder <> "" Then
                ossw.WriteLine("  AVGDATAMISSINGFROM " & aclimatedataset.AvgDataMissingFrom)
            End If
            If aclimatedataset.AvgDataFolder <> "" Then
                ossw.WriteLine("  AVGDATAMISSINGTO " & aclimatedataset.AvgDataMissingTo)
            End If
            ossw.WriteLine("END DATASET")
        End If
        ossw.Close()

    End Function

    ''' <summary>
    ''' Creates a definitions file holding one default dataset of type PPT whose data lives under
    ''' the application data directory.
    ''' </summary>
    Public Function WriteDefaultClimateDatasetsFile1() As Boolean
        Dim defaultclimatedatasetsfile As String
        Dim osfilefs As IO.FileStream
        Dim ossw As IO.StreamWriter

        ' Nothing is written unless the user's region set has a name; the False result tells the
        ' caller no file was produced.
        If UserModelSettings.UserRegionSet.RegionName = "" Then Return False

        defaultclimatedatasetsfile = ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt"

        osfilefs = New IO.FileStream(defaultclimatedatasetsfile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        ossw = New IO.StreamWriter(osfilefs)

        ossw.WriteLine("BEGIN DATASET default")
        ossw.WriteLine("  DATASETNAME DefaultPPT-CHIRPS")
        ossw.WriteLine("  DATATYPE PPT")
        Dim inputRegionSet As RegionSet
        inputRegionSet = ReadARegion(UserModelSettings.UserRegionSet.RegionName)

        ' The path is quoted, like the folders in the other writers, so the reader keeps it as a
        ' single value.
        ossw.WriteLine("  DATAFOLDER " & Chr(34) & ProgramApplicationDataDirectory & "\data\CHIRPS\Monthly\" & Chr(34))
        ossw.WriteLine("  DATAPREFIX v2p0chirps")
        ossw.WriteLine("  DATADATEFORMAT YYYYMM")
        ossw.WriteLine("  DATASUFFIX .bil")
        ' The same value on both ends gives a missing-value range of exactly -9999.
        ossw.WriteLine("  DATAMISSINGFROM -9999")
        ossw.WriteLine("  DATAMISSINGTO -9999")

        ossw.WriteLine("  AVGDATAFOLDER " & Chr(34) & ProgramApplicationDataDirectory & "\data\CHIRPS\Monthly\" & Chr(34))
        ossw.WriteLine("  AVGDATAPREFIX v2p0chirps")
        ' The averages use the same folder and prefix but a month-only date format (e.g. "05"
        ' instead of "201505"), which suggests one file per calendar month.
        ossw.WriteLine("  AVGDATADATEFORMAT MM")
        ossw.WriteLine("  AVGDATASUFFIX .bil")
        ossw.WriteLine("  AVGDATAMISSINGFROM -9999")
        ossw.WriteLine("  AVGDATAMISSINGTO -9999")
        ossw.WriteLine("END DATASET")

        ossw.Close()
        Return True

    End Function

    ''' <summary>
    ''' Fills the function's own return variable field by field from the keyword lines after a BEGIN
    ''' DATASET line until END DATASET or end of file. Unrecognised keywords are skipped, so blank
    ''' or extra lines inside a block do no harm.
    ''' </summary>
    Public Function ReadClimateDataset(ByRef aSR As IO.StreamReader) As ClimateDataset
        Dim done As Boolean
        Dim inputlwr() As String
        Dim inputraw() As String
        done = False

        While (done = False)
            inputraw = GetSplitInputArray(aSR)
            inputlwr = GetLoweredInputArray(inputraw)
            ' Only the first token decides the field; the value always comes from the second raw
            ' token.
            Select Case inputlwr(0)
                Case "end"
                    If inputlwr(1) = "dataset" Then
                        done = True
                    End If

                Case "datasetname"
                    ReadClimateDataset.DatasetName = inputraw(1)

                Case "datatype"
                    ' The value is lowercased before Enum.Parse, which matches member names
                    ' case-sensitively, so it matches a member only in that lowercase form; a
                    ' numeric value parses too.
                    ReadClimateDataset.DataType = [Enum].Parse(GetType(ClimateDataType), inputraw(1).ToLower)

                Case "datafolder"
                    ReadClimateDataset.DataFolder = inputraw(1)

                Case "dataprefix"
                    ReadClimateDataset.DataPrefix = inputraw(1)

                Case "datadateformat"
                    ReadClimateDataset.DataDateFormat = inputraw(1)

                Case "datasuffix"
                    ReadClimateDataset.DataSuffix = inputraw(1)

                Case "datamissingfrom"
                    ' CType throws on text that is not a whole number, which aborts the whole
                    ' read.
                    ReadClimateDataset.DataMissingFrom = CType(inputraw(1), Integer)

                Case "datamissingto"
                    ReadClimateDataset.DataMissingTo = CType(inputraw(1), Integer)

                Case "avgdatafolder"
                    ' The average keywords may appear with no value; the bound check leaves the
                    ' field unset rather than indexing past the end.
                    If inputraw.GetUpperBound(0) > 0 Then ReadClimateDataset.AvgDataFolder = inputraw(1)

                Case "avgdataprefix"
                    If inputraw.GetUpperBound(0) > 0 Then ReadClimateDataset.AvgDataPrefix = inputraw(1)

                Case "avgdatadateformat"
                    If inputraw.GetUpperBound(0) > 0 Then ReadClimateDataset.AvgDataDateFormat = inputraw(1)

                Case "avgdatasuffix"
                    If inputraw.GetUpperBound(0) > 0 Then ReadClimateDataset.AvgDataSuffix = inputraw(1)

                Case "avgdatamissingfrom"
                    If inputraw.GetUpperBound(0) > 0 Then ReadClimateDataset.AvgDataMissingFrom = CType(inputraw(1), Integer)


                Case "avgdatamissingto"
                    If inputraw.GetUpperBound(0) > 0 Then ReadClimateDataset.AvgDataMissingTo = CType(inputraw(1), Integer)

            End Select

            ' A file that ends without END DATASET still returns whatever fields were read so far.
            If aSR.EndOfStream Then
                done = True
            End If
        End While

    End Function


    ''' <summary>
    ''' Writes the ClimateDataset option value to the climatedatasetsetting file
    ''' </summary>
    ''' <param name="pptpetdatasets">The array of Climate Datasets</param>
    Public Function WritePPTPETdatasetOptionsFile_old(ByVal pptpetdatasets() As ClimateDataset)

        Dim CLProgramOptionsFile As String
        Dim ds_count As Integer
        Dim ds_index As Integer

        Dim osfilefs As IO.FileStream
        Dim ossw As IO.StreamWriter

        CLProgramOptionsFile = ProgramApplicationDataDirectory & "climatedatasetdefinitions.txt"

        ' Uses the same 1-based loop and skip rule as WriteClimateDatasetOptionsFile.
        ds_count = pptpetdatasets.GetUpperBound(0)

        osfilefs = New IO.FileStream(CLProgramOptionsFile, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
        ossw = New IO.StreamWriter(osfilefs)

        For ds_index = 1 To ds_count

            If (pptpetdatasets(ds_index).DatasetName <> "") And (pptpetdatasets(ds_index).DataFolder <> "") Then
                If pptpetdatasets(ds_index).IsDefault Then
                    ossw.WriteLine("BEGIN DATASET default")
                Else
                    ossw.WriteLine("BEGIN DATASET")
                End If
                ossw.WriteLine("  DATASETNAME " & pptpetdatasets(ds_index).DatasetName)
                ossw.WriteLine("  DATATYPE " & pptpetdatasets(ds_index).DataType)
                ossw.WriteLine("  DATAFOLDER " & Chr(34) & pptpetdatasets(ds_index).DataFolder & Chr(34))
                ossw.WriteLine("  DATAPREFIX " & pptpetdatasets(ds_index).DataPrefix)
                ossw.WriteLine("  DATADATEFORMAT " & pptpetdatasets(ds_index).DataDateFormat)
                ossw.WriteLine("  DATASUFFIX " & pptpetdatasets(ds_index).DataSuffix)
                ossw.WriteLine("  DATAMISSINGFROM " & pptpetdatasets(ds_index).DataMissingFrom)
                ossw.WriteLine("  DATAMISSINGTO " & pptpetdatasets(ds_index).DataMissingTo)
                If pptpetdatasets(ds_index).AvgDataFolder <> "" Then
                    ossw.WriteLine("  AVGDATAFOLDER " & Chr(34) & pptpetdatasets(ds_index).AvgDataFolder & Chr(34))
                End If
                ' Unlike WriteClimateDatasetOptionsFile, these average lines are written even when
                ' empty, leaving a bare keyword that ReadClimateDataset ignores if the split line
                ' has only one token.
                ossw.WriteLine("  AVGDATAPREFIX " & pptpetdatasets(ds_index).AvgDataPrefix)
                ossw.WriteLine("  AVGDATADATEFORMAT " & pptpetdatasets(ds_index).AvgDataDateFormat)
                ossw.WriteLine("  AVGDATASUFFIX " & pptpetdatasets(ds_index).AvgDataSuffix)
                ossw.WriteLine("  AVGDATAMISSINGFROM " & pptpetdatasets(ds_index).AvgDataMissingFrom)
                ossw.WriteLine("  AVGDATAMISSINGTO " & pptpetdatasets(ds_index).AvgDataMissingTo)
                ossw.WriteLine("END DATASET")
            End If
        Next ds_index

        ossw.Close()

    End Function

    ''' <summary>
    ''' Returns the regions in a 1-based array. If the file contains no BEGIN REGION line, the array
    ''' is never dimensioned and Nothing is returned.
    ''' </summary>
    Public Function ReadFTPDataRegionsFile() As FTPDataRegion()
        Dim ffileFS As IO.FileStream
        Dim fSR As IO.StreamReader
        Dim ftpdataregions() As FTPDataRegion
        Dim ds_index As Integer
        Dim done As Boolean
        Dim argument As String
        Dim inputlwr() As String
        Dim inputraw() As String

        Dim newftpzipdatainfo As ftpZipDataInfo
        Dim newftpdataregion As FTPDataRegion
        Dim FTPzipInfoCount As Integer

        Dim FTPDataRegionFile As String
        FTPDataRegionFile = ProgramApplicationDataDirectory & "ftpdataregion.txt"

        ds_index = 0
        done = False


        ' A missing file is replaced by the default regions file before the read; the result of
        ' that write is not checked here.
        If Not IO.File.Exists(FTPDataRegionFile) Then
            WriteDefaultFTPDataRegionsFile()
        End If

        ffileFS = New IO.FileStream(FTPDataRegionFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        fSR = New IO.StreamReader(ffileFS)


        Do Until fSR.EndOfStream
            inputraw = GetSplitInputArray(fSR)
            inputlwr = GetLoweredInputArray(inputraw)
            ' The region name is the third token, so a BEGIN REGION line must carry a name or
            ' indexing inputraw(2) fails.
            If inputlwr(0) = "begin" AndAlso inputlwr(1) = "region" Then
                ds_index = ds_index + 1
                ' ReDim Preserve grows the array by one per region and keeps earlier regions;
                ' index 0 stays empty.
                ReDim Preserve ftpdataregions(ds_index)
                ftpdataregions(ds_index).RegionName = inputraw(2)
                ' The default flag is set only when the line has exactly four tokens and the
                ' fourth is "defaultregion"; any other shape leaves it False.
                If inputlwr.GetUpperBound(0) = 3 AndAlso inputlwr(3) = "defaultregion" Then
                    ftpdataregions(ds_index).isDefault = True
                Else
                    ftpdataregions(ds_index).isDefault = False
                End If

                done = False
                ' The FTPINFO counter is reset per region, so each region's ftpzipinfos array is
                ' also 1-based.
                FTPzipInfoCount = 0

                While done = False
                    inputraw = GetSplitInputArray(fSR)
                    inputlwr = GetLoweredInputArray(inputraw)
                    Select Case inputlwr(0)
                        Case "end"
                            If inputlwr(1) = "region" Then
                                done = True
                            End If

                        Case "ftpinfo"
                            newftpzipdatainfo.Name = inputraw(1)

                            ' ReadFTPzipInfo reads through END FTPINFO on the same reader, so the
                            ' region loop picks up at the line after that block.
                            newftpzipdatainfo = ReadFTPzipInfo(inputraw(1), fSR)

                            FTPzipInfoCount = FTPzipInfoCount + 1
                            ReDim Preserve ftpdataregions(ds_index).ftpzipinfos(FTPzipInfoCount)
                            ftpdataregions(ds_index).ftpzipinfos(FTPzipInfoCount) = newftpzipdatainfo

                    End Select

                    ' Running out of lines inside a region ends both loops, so an unterminated
                    ' last region is still kept.
                    If fSR.EndOfStream Then
                        done = True
                    End If
                End While

            End If

        Loop
        fSR.Close()
        ffileFS.Close()

        ReadFTPDataRegionsFile = ftpdataregions

    End Function

    ''' <summary>
    ''' Parses one FTPINFO block from the region reader, naming it with the value after FTPINFO,
    ''' then overrides final-data settings from the climate dataset named by FINALDATASET. Values
    ''' are parsed from raw ReadLine text through FixLineArguments instead of GetSplitInputArray.
    ''' </summary>
    Public Function ReadFTPzipInfo(ByVal aholder As String, ByRef dataregionSR As IO.StreamReader) As ftpZipDataInfo
        Dim newftpzipdatainfo As ftpZipDataInfo
        Dim inputlwr() As String
        Dim inputraw() As String
        Dim done As Boolean


        ' The parameter is set as the name first and then reused below as the buffer for each raw
        ' line.
        newftpzipdatainfo.Name = aholder
        done = False

        Do While done = False
            aholder = dataregionSR.ReadLine
            ' The raw line is kept in aholder so FINALDIRECTORY can be parsed a second time with
            ' the other FixLineArguments option.
            inputraw = FixLineArguments(aholder, True)
            inputlwr = GetLoweredInputArray(inputraw)


            Select Case inputlwr(0)
                Case "end"
                    If inputlwr(1) = "ftpinfo" Then
                        done = True
                    End If

                Case "remotehost"
                    newftpzipdatainfo.ftpInfo.RemoteHost = inputraw(1)
                Case "remotedirectory"
                    newftpzipdatainfo.ftpInfo.RemoteDirectory = inputraw(1)
                Case "username"
                    newftpzipdatainfo.ftpInfo.Username = inputraw(1)
                Case "password"
                    newftpzipdatainfo.ftpInfo.Password = inputraw(1)
                Case "filedateformat"
                    newftpzipdatainfo.ftpInfo.FileDateFormat = inputraw(1)

                Case "fileprefix"
                    ' Keywords guarded by an upper bound of 1 are accepted only with exactly one
                    ' value; a bare keyword, or one with extra tokens, leaves the field unset.
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.ftpInfo.FilePrefix = inputraw(1)

                Case "filesuffix"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.ftpInfo.FileSuffix = inputraw(1)

                Case "uncompresseddataformat"
                    newftpzipdatainfo.zipInfo.UncompressedDataFormat = inputraw(1)

                Case "uncompresseddataprojection"
                    newftpzipdatainfo.zipInfo.UncompressedDataProjection = inputraw(1)

                Case "uncompresseddatadateformat"
                    newftpzipdatainfo.zipInfo.UncompressedDataDateFormat = inputraw(1)
                Case "uncompresseddataprefix"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.UncompressedDataPrefix = inputraw(1)

                Case "uncompresseddatasuffix"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.UncompressedDataSuffix = inputraw(1)

                Case "finaldateformat"
                    newftpzipdatainfo.zipInfo.FinalDataDateFormat = inputraw(1)
                    ' The duration is derived from the date format text given on this line.
                    newftpzipdatainfo.zipInfo.Data_Duration = GetDataDuration(inputraw(1))

                Case "finaldataset"
                    newftpzipdatainfo.zipInfo.FinalDataset = inputraw(1)

                Case "finaldirectory"
                    newftpzipdatainfo.zipInfo.FinalDataDirectory = inputraw(1)
                    ' FinalDataDirActualTextRead keeps the value as FixLineArguments returns it
                    ' with False, alongside the True-parsed FinalDataDirectory.
                    newftpzipdatainfo.zipInfo.FinalDataDirActualTextRead = FixLineArguments(aholder, False)(1)

                Case "finalprefix"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.FinalDataPrefix = inputraw(1)
                Case "finalsuffix"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.FinalDataSuffix = inputraw(1)

                Case "datascalefactor"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.DataScaleFactor = inputraw(1)

                Case "dataparameter"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.DataParameter = inputraw(1)

                Case "dekadalftpregion"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.DekadalFTPregion = inputraw(1)

                Case "createdekadalimage"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.CreateDekadalImage = inputraw(1)


                Case "pentadalftpregion"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.PentadalFTPregion = inputraw(1)

                Case "createpentadalimage"
                    If inputraw.GetUpperBound(0) = 1 Then newftpzipdatainfo.zipInfo.CreatePentadalImage = inputraw(1)

            End Select

            ' As in the other block readers, end of file also ends the block, so a missing END
            ' FTPINFO does not loop forever.
            If dataregionSR.EndOfStream Then
                done = True
            End If
        Loop

        ' When a final dataset is named, its definition wins over any FINALDATEFORMAT,
        ' FINALDIRECTORY, FINALPREFIX and FINALSUFFIX lines read above, whatever their order in
        ' the file.
        If newftpzipdatainfo.zipInfo.FinalDataset <> "" Then
            Dim aFinalClimateDataset As ClimateDataset
            aFinalClimateDataset = GetClimateDatasetFromDatasetName(newftpzipdatainfo.zipInfo.FinalDataset)
            newftpzipdatainfo.zipInfo.FinalDataDateFormat = aFinalClimateDataset.DataDateFormat
            newftpzipdatainfo.zipInfo.FinalDataDirectory = aFinalClimateDataset.DataFolder
            ' The directory is forced to end in a backslash so that file names can be appended
            ' directly; for example "C:\data" becomes "C:\data\", while the unmodified folder text
            ' is kept in FinalDataDirActualTextRead.
            If newftpzipdatainfo.zipInfo.FinalDataDirectory.EndsWith("\") = False Then
                newftpzipdatainfo.zipInfo.FinalDataDirectory = newftpzipdatainfo.zipInfo.FinalDataDirectory & "\"
            End If
            newftpzipdatainfo.zipInfo.FinalDataDirActualTextRead = aFinalClimateDataset.DataFolder
            newftpzipdatainfo.zipInfo.FinalDataPrefix = aFinalClimateDataset.DataPrefix
            newftpzipdatainfo.zipInfo.FinalDataSuffix = aFinalClimateDataset.DataSuffix
        End If

        ' A scale factor left at 0, because the line was absent or had no single value, becomes 1
        ' so the data is left unscaled.
        If newftpzipdatainfo.zipInfo.DataScaleFactor = 0 Then
            newftpzipdatainfo.zipInfo.DataScaleFactor = 1
        End If

        Return newftpzipdatainfo
    End Function
End Module
