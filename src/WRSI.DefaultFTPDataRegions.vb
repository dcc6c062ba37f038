Partial Module WRSI

    ''' <summary>
    ''' Writes a fixed default data-regions file, then reads it back and saves it again. The saved
    ''' copy is written from the array the reader returns, so these lines only need to be text that
    ''' ReadFTPDataRegionsFile can parse.
    ''' </summary>
    Public Sub WriteDefaultFTPDataRegionsFile()
        Dim h1 As Integer
        Dim s1 As String
        Dim arrFTPDataRegion() As FTPDataRegion

        ' No separator is added here, so ProgramApplicationDataDirectory must already end with a
        ' backslash. Otherwise the name is glued onto the folder name.
        s1 = ProgramApplicationDataDirectory & "ftpdataregion.txt"

        'open the ftpdataregion file for writing
        h1 = FreeFile()
        ' OpenMode.Output creates the file or truncates an existing one, so any settings already
        ' in it are replaced by these defaults. FreeFile supplies a handle that is not already in
        ' use.
        FileOpen(h1, s1, OpenMode.Output)

        ' The first line is a free-text title, followed by a blank line before the first region.
        PrintLine(h1, "Data regions file for GeoCLIM which provides information for downloading data by FTP")
        PrintLine(h1)
        ' Only this first region carries the DEFAULTREGION flag after its name. The second region
        ' is written without it.
        PrintLine(h1, "BEGIN REGION Africa DEFAULTREGION") 'region pregion DEFAULTREGION'
        ' Each dataset is a block that opens with FTPINFO and its id and closes with END FTPINFO,
        ' with its keys indented two spaces. Each END FTPINFO is printed just before the next
        ' FTPINFO, so a new block needs its own closing line.
        PrintLine(h1, "FTPINFO PPTDEKAD")
        PrintLine(h1, "  remotehost ftp://chg-ftpout.geog.ucsb.edu")
        PrintLine(h1, "  remotedirectory /pub/org/chg/products/CHIRPS-2.0/africa_dekad/bils/")

        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        ' Dekadal rainfall uses YYYYEK for the downloaded, unpacked and final names alike. The
        ' pentadal block uses YYYYPT and the monthly block uses YYYYMM the same way.
        PrintLine(h1, "  filedateformat YYYYEK")
        PrintLine(h1, "  fileprefix v2p0chirps")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYYYEK")
        PrintLine(h1, "  uncompresseddataprefix v2p0chirps")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldateformat YYYYEK")
        ' Each """" adds one double-quote character, so the line written is   finaldirectory
        ' "GEOCLIMDATADIR$\PPT\". The GEOCLIMDATADIR$ token is written literally, not expanded.
        PrintLine(h1, "  finaldirectory " & """" & "GEOCLIMDATADIR$\PPT\" & """")
        PrintLine(h1, "  finalprefix v2p0chirps")
        PrintLine(h1, "  finalsuffix .bil")
        PrintLine(h1, "  finaldataset CHIRPS_PPT_AFRICA_DEKADAL")
        PrintLine(h1, "  dataparameter Rainfall")


        'Pentadal
        PrintLine(h1, "END FTPINFO")
        PrintLine(h1, "FTPINFO PPTPENTAD")
        PrintLine(h1, "  remotehost ftp://chg-ftpout.geog.ucsb.edu")
        PrintLine(h1, "  remotedirectory /pub/org/chg/products/CHIRPS-2.0/africa_pentad/bils/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYYYPT")
        PrintLine(h1, "  fileprefix v2p0chirps")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYYYPT")
        PrintLine(h1, "  uncompresseddataprefix v2p0chirps")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldateformat YYYYPT")
        PrintLine(h1, "  finaldirectory " & """" & "GEOCLIMDATADIR$\PPT\" & """")
        PrintLine(h1, "  finalprefix v2p0chirps")
        PrintLine(h1, "  finalsuffix .bil")
        PrintLine(h1, "  finaldataset CHIRPS_PPT_AFRICA_PENTADAL")
        PrintLine(h1, "  dataparameter Rainfall")


        'MONTHLY
        PrintLine(h1, "END FTPINFO")
        PrintLine(h1, "FTPINFO PPTMONTH")
        PrintLine(h1, "  remotehost ftp://chg-ftpout.geog.ucsb.edu")
        PrintLine(h1, "  remotedirectory /pub/org/chg/products/CHIRPS-2.0/africa_monthly/bils/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYYYMM")
        PrintLine(h1, "  fileprefix v2p0chirps")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYYYMM")
        PrintLine(h1, "  uncompresseddataprefix v2p0chirps")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldateformat YYYYMM")
        PrintLine(h1, "  finaldirectory " & """" & "GEOCLIMDATADIR$\PPT\" & """")
        PrintLine(h1, "  finalprefix v2p0chirps")
        PrintLine(h1, "  finalsuffix .bil")
        PrintLine(h1, "  finaldataset CHIRPS_PPT_AFRICA_MONTHLY")
        PrintLine(h1, "  dataparameter Rainfall")


        'Evapotranspiration
        PrintLine(h1, "END FTPINFO")
        'Evapotranspiration
        'Evaporation in 10-day compositing period (kg/m2) The unit "kg/m2" is equivalent to "mm". This parameter is the total amount of water evaporating from the bare soil and free standing surface water and transpired by vegetation in a 10-day compositing period. Scale factor 10-day value = 10-day value * 2.5
        'Monthly averaged kg/m2/day =  10-day value/3
        'to get barrels, multiply monthly averaged kg/m2 by 0.0671391679
        'to get cubic feet/second, multiply monthly averaged kg/m2 by 0.00027378

        'Evapotranspiration in 5-day compositing period (kg/m2) The unit "kg/m2" is equivalent to "mm". This parameter is the total amount of water evaporating from the bare soil and free standing surface water and transpired by vegetation in a 5-day compositing period. Scale factor 5-day value
        '= 5-day value * 2.5
        'Monthly value =  (pentad value(13)*25) + (pentad value(24,25,25,25,25,25,25,25,25,25,26,26 layers)*18) *2.5
        'or (5-day value/2)*1.4 + 1 layer

        'Monthly averaged kg/m2/day =  (five-day pentad value/2)*1.4/30.42
        'to get barrels, multiply monthly averaged kg/m2 by 0.0671391679
        'to get cubic feet/second, multiply monthly averaged kg/m2 by 0.00027378 

        'http://earlywarning.usgs.gov/adds/readfewspdesc.php?dataset=GDAS&parameter=PET
        'To see a list of all the datasets available for PET

        'usgs PET pentad
        'Daily Prec. of Ref. 0.5-degree

        'The datascalefactor value of 100 is for converting the raster file created by GeoCLIM from kg/m2 to a value in mm. This
        'is becuase the data is stored in .grd as an integer so it will have 0 decimal places while the gdas_pet binary stores
        'the data as a float value which has four decimal places. So the datascalefactor value of 100 will produce gridded values
        'that have 2 decimal places so it will be very close in value to the gdas_pet data.

        PrintLine(h1, "FTPINFO PETDEKAD")
        PrintLine(h1, "  remotehost http://earlywarning.usgs.gov")
        PrintLine(h1, "  remotedirectory /ftp2/bulkdailydata/global/pet/days/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYMMDD")
        PrintLine(h1, "  fileprefix et")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYMMDD")
        PrintLine(h1, "  uncompresseddataprefix et")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        ' PET blocks read from the same global daily directory in both regions. Only the block id
        ' and finaldataset tell the dekadal and pentadal sets apart.
        PrintLine(h1, "  finaldataset GDASUSGS_PET_GLOBAL_DEKADAL")
        PrintLine(h1, "  finalprefix pet")
        PrintLine(h1, "  finalsuffix .bil")
        PrintLine(h1, "  datascalefactor 100")
        PrintLine(h1, "  dataparameter Evapotranspiration")


        'Pentadal
        PrintLine(h1, "END FTPINFO")

        PrintLine(h1, "FTPINFO PETPENTAD")
        PrintLine(h1, "  remotehost http://earlywarning.usgs.gov")
        PrintLine(h1, "  remotedirectory /ftp2/bulkdailydata/global/pet/days/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYMMDD")
        PrintLine(h1, "  fileprefix et")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYMMDD")
        PrintLine(h1, "  uncompresseddataprefix et")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        ' The pentadal PET files are fetched and unpacked under the YYMMDD daily name, but the
        ' final name uses YYYYPT. The date format therefore changes between the download and the
        ' final file.
        PrintLine(h1, "  finaldateformat YYYYPT")
        PrintLine(h1, "  finaldataset GDASUSGS_PET_GLOBAL_PENTADAL")
        PrintLine(h1, "  finalprefix pet")
        PrintLine(h1, "  finalsuffix .bil")
        PrintLine(h1, "  datascalefactor 100")
        PrintLine(h1, "  dataparameter Evapotranspiration")

        PrintLine(h1, "END FTPINFO")
        ' END REGION closes the Africa region after its last END FTPINFO. Both closing lines are
        ' needed before the next BEGIN REGION.
        PrintLine(h1, "END REGION")


        ' A blank line separates the two regions, matching the blank line after the header.
        PrintLine(h1)
        PrintLine(h1, "BEGIN REGION Camer-Carib") 'region pregion DEFAULTREGION'
        PrintLine(h1, "FTPINFO PPTDEKAD")
        PrintLine(h1, "  remotehost ftp://chg-ftpout.geog.ucsb.edu")
        PrintLine(h1, "  remotedirectory /pub/org/chg/products/CHIRPS-2.0/camer-carib_dekad/bils/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYYYEK")
        PrintLine(h1, "  fileprefix v2p0chirps")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYYYEK")
        PrintLine(h1, "  uncompresseddataprefix v2p0chirps")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldateformat YYYYEK")
        PrintLine(h1, "  finaldirectory " & """" & "GEOCLIMDATADIR$\PPT\" & """")
        PrintLine(h1, "  finalprefix v2p0chirps")
        PrintLine(h1, "  finalsuffix .bil")
        ' Rainfall dataset names include the region, so the two regions' CHIRPS sets stay
        ' distinct. The PET dataset names are GLOBAL and are the same in both regions.
        PrintLine(h1, "  finaldataset CHIRPS_PPT_CAMER-CARIB_DEKADAL")
        PrintLine(h1, "  dataparameter Rainfall")

        'Pentadal
        PrintLine(h1, "END FTPINFO")
        PrintLine(h1, "FTPINFO PPTPENTAD")
        PrintLine(h1, "  remotehost ftp://chg-ftpout.geog.ucsb.edu")
        PrintLine(h1, "  remotedirectory /pub/org/chg/products/CHIRPS-2.0/camer-carib_pentad/bils/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYYYPT")
        PrintLine(h1, "  fileprefix v2p0chirps")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYYYPT")
        PrintLine(h1, "  uncompresseddataprefix v2p0chirps")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldateformat YYYYPT")
        PrintLine(h1, "  finaldirectory " & """" & "GEOCLIMDATADIR$\PPT\" & """")
        PrintLine(h1, "  finalprefix v2p0chirps")
        PrintLine(h1, "  finalsuffix .bil")
        PrintLine(h1, "  finaldataset CHIRPS_PPT_CAMER-CARIB_PENTADAL")
        PrintLine(h1, "  dataparameter Rainfall")


        'MONTHLY
        PrintLine(h1, "END FTPINFO")
        PrintLine(h1, "FTPINFO PPTMONTH")
        PrintLine(h1, "  remotehost ftp://chg-ftpout.geog.ucsb.edu")
        PrintLine(h1, "  remotedirectory /pub/org/chg/products/CHIRPS-2.0/camer-carib_monthly/bils/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYYYMM")
        PrintLine(h1, "  fileprefix v2p0chirps")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYYYMM")
        PrintLine(h1, "  uncompresseddataprefix v2p0chirps")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldateformat YYYYMM")
        PrintLine(h1, "  finaldirectory " & """" & "GEOCLIMDATADIR$\PPT\" & """")
        PrintLine(h1, "  finalprefix v2p0chirps")
        PrintLine(h1, "  finalsuffix .bil")
        PrintLine(h1, "  finaldataset CHIRPS_PPT_CAMER-CARIB_MONTHLY")
        PrintLine(h1, "  dataparameter Rainfall")

        'Evapotranspiration
        'Evaporation in 10-day compositing period (kg/m2) The unit "kg/m2" is equivalent to "mm". This parameter is the total amount of water evaporating from the bare soil and free standing surface water and transpired by vegetation in a 10-day compositing period. Scale factor 10-day value = 10-day value * 2.5
        'Monthly averaged kg/m2/day =  10-day value/3
        'to get barrels, multiply monthly averaged kg/m2 by 0.0671391679
        'to get cubic feet/second, multiply monthly averaged kg/m2 by 0.00027378

        'Evapotranspiration in 5-day compositing period (kg/m2) The unit "kg/m2" is equivalent to "mm". This parameter is the total amount of water evaporating from the bare soil and free standing surface water and transpired by vegetation in a 5-day compositing period. Scale factor 5-day value
        '= 5-day value * 2.5
        'Monthly value =  (pentad value(13)*25) + (pentad value(24,25,25,25,25,25,25,25,25,25,26,26 layers)*18) *2.5
        'or (5-day value/2)*1.4 + 1 layer

        'Monthly averaged kg/m2/day =  (five-day pentad value/2)*1.4/30.42
        'to get barrels, multiply monthly averaged kg/m2 by 0.0671391679
        'to get cubic feet/second, multiply monthly averaged kg/m2 by 0.00027378 

        'http://earlywarning.usgs.gov/adds/readfewspdesc.php?dataset=GDAS&parameter=PET
        'To see a list of all the datasets available for PET

        'usgs PET pentad
        'Daily Prec. of Ref. 0.5-degree

        'The datascalefactor value of 100 is for converting the raster file created by GeoCLIM from kg/m2 to a value in mm. This
        'is becuase the data is stored in .grd as an integer so it will have 0 decimal places while the gdas_pet binary stores
        'the data as a float value which has four decimal places. So the datascalefactor value of 100 will produce gridded values
        'that have 2 decimal places so it will be very close in value to the gdas_pet data.

        PrintLine(h1, "END FTPINFO")
        PrintLine(h1, "FTPINFO PETDEKAD")
        PrintLine(h1, "  remotehost http://earlywarning.usgs.gov")
        PrintLine(h1, "  remotedirectory /ftp2/bulkdailydata/global/pet/days/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYMMDD")
        PrintLine(h1, "  fileprefix et")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYMMDD")
        PrintLine(h1, "  uncompresseddataprefix et")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldataset GDASUSGS_PET_GLOBAL_DEKADAL")
        PrintLine(h1, "  datascalefactor 100")
        PrintLine(h1, "  dataparameter Evapotranspiration")


        'Pentadal
        PrintLine(h1, "END FTPINFO")

        PrintLine(h1, "FTPINFO PETPENTAD")
        PrintLine(h1, "  remotehost http://earlywarning.usgs.gov")
        PrintLine(h1, "  remotedirectory /ftp2/bulkdailydata/global/pet/days/")
        PrintLine(h1, "  username anonymous")
        PrintLine(h1, "  password password")
        PrintLine(h1, "  filedateformat YYMMDD")
        PrintLine(h1, "  fileprefix et")
        PrintLine(h1, "  filesuffix .tar.gz")
        PrintLine(h1, "  uncompresseddataformat bil")
        PrintLine(h1, "  uncompresseddataprojection geographic")
        PrintLine(h1, "  uncompresseddatadateformat YYMMDD")
        PrintLine(h1, "  uncompresseddataprefix et")
        PrintLine(h1, "  uncompresseddatasuffix .bil")
        PrintLine(h1, "  finaldataset GDASUSGS_PET_GLOBAL_PENTADAL")
        PrintLine(h1, "  datascalefactor 100")
        PrintLine(h1, "  dataparameter Evapotranspiration")

        PrintLine(h1, "END FTPINFO")

        ' This closes the second and last region, so it is the final line of the file.
        PrintLine(h1, "END REGION")

        ' The file is closed before being read back, so every printed line is flushed to disk and
        ' the handle is released. The file is then read into an array and rewritten over the same
        ' path.
        FileClose(h1)

        'read the ftpdataregion.txt file from disk
        arrFTPDataRegion = ReadFTPDataRegionsFile()

        'NOW write out the ftpdataregion.txt file to disk
        WriteFTPDataRegionsFile(arrFTPDataRegion)

    End Sub


End Module
