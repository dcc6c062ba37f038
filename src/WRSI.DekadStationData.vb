' Extracts per-dekad station values from a station file in which each row holds one station's year
' of 36 dekad values, and either writes one file per dekad or returns the results as text blocks.
' The main function reads every data row into parallel arrays indexed from 1 by row, which share
' that row index. It then steps from startDekad through endDekad, collecting the rows whose year
' matches and whose value for that dekad is not missingVal. Each dekad with at least one such row
' becomes a block framed by BEGIN and END lines.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports System.IO
Partial Module WRSI

#Region "DEK Data Extractions From Main Station File"

   ''' <summary>
   ''' Returns the blocks joined in one array whose element 0 stays empty. Per-dekad file names go
   ''' to tempdekadfiles from index 1, and their files hold only the station lines.
   ''' </summary>
   Public Function GetDekStnDataFromMainfile(ByVal MainFile As String, ByVal filedetails As RainFileColumnDetails, ByVal startDekad As DekDate, ByVal endDekad As DekDate, ByVal missingVal As Integer,
                                          ByVal outformat As String, ByVal delimiter As String, ByVal num_inrowheaderlines As Integer, ByVal IncludeOutputRowHeader As Boolean,
                                          ByRef tempdekadfiles As String(), Optional ByVal outDir As String = "", Optional ByVal outprefix As String = "", Optional ByVal outdateformat As String = "", Optional ByVal outsuffix As String = "") As String()

      ErrorMessage = ""
      'Version 1.0.0.1 assumes the following:
      '- Only single-parameter using this command (not multi-parameter)

      'Returns array of formatted lines to write to file
      ReDim tempdekadfiles(0)
      Dim objStr As New FileStream(MainFile, FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
      Dim linein As String
      Dim srIn As New StreamReader(objStr)
      Dim srOut As StreamWriter
      Dim delim As String
      Dim i As Integer, j As Integer
      ' Accepts the names space, comma, semicolon and tab in any case; any other text is used as
      ' the delimiter itself.
      If delimiter.ToLower = "space" Then delim = " " Else If delimiter.ToLower = "comma" Then delim = "," Else If delimiter.ToLower = "semicolon" Then delim = ";" Else If delimiter.ToLower = "tab" Then delim = vbTab Else delim = delimiter

      'convert order/index values to index values
      If filedetails.Altitude_Column > 0 Then filedetails.Altitude_Column -= 1 Else filedetails.Altitude_Column = -1
      ' A column given as 0 becomes -1 and is later treated as absent.
      If filedetails.Latitude_Column > 0 Then filedetails.Latitude_Column -= 1 Else filedetails.Latitude_Column = -1
      If filedetails.Longitude_Column > 0 Then filedetails.Longitude_Column -= 1 Else filedetails.Longitude_Column = -1
      ' Unlike the columns above, a station ID or year column of 0 is left at 0, so the first
      ' field is read.
      If filedetails.StationID_Column > 0 Then filedetails.StationID_Column -= 1
      If filedetails.Year_Column > 0 Then filedetails.Year_Column -= 1
      For i = 1 To 36
         If filedetails.Dekad_Column(i) > 0 Then filedetails.Dekad_Column(i) -= 1 Else filedetails.Dekad_Column(i) = -1
      Next

      Dim outfile As String
      Dim fieldArr As String()
      Dim dekInd As Integer
      Dim lastIndex As Integer
      Dim tempstrings As String()
      Dim tempdekadfilesN As Integer
      Dim tempdekadfilename As String
      Dim tempParams As String

      Dim stnLabels As String()
      Dim stnDekadData As Single(,)
      Dim stnXYs As Single(,)
      Dim stnYears As Integer()
      Dim L As Integer

      Dim firstYear As Integer
      Dim lastYear As Integer

      Try
         outfile = MainFile
      Catch ex As IndexOutOfRangeException
         GoTo Z500
      End Try

      ' Ensures the trailing backslash so that outDir and the file name can be joined by plain
      ' concatenation when each file is created.
      If outDir <> "" AndAlso Not Right(outDir, 1) = "\" Then outDir &= "\"

      firstYear = startDekad.Year
      lastYear = endDekad.Year

      L = 0
      Try
         If num_inrowheaderlines > 0 Then
            For i = 1 To num_inrowheaderlines
               linein = srIn.ReadLine()
            Next
         End If
         ' Any exception while reading, such as a field that cannot convert to Single or Integer,
         ' ends reading silently, and the rows already stored are kept.
         Do While Not srIn.EndOfStream
            linein = srIn.ReadLine()
            fieldArr = ProgrammingUtilities.FixLineArguments(linein, True)
            L += 1
            ReDim Preserve stnLabels(L)
            ' ReDim Preserve can only grow the last dimension, so the row index is kept last in
            ' both 2D arrays.
            ReDim Preserve stnDekadData(36, L)
            ReDim Preserve stnYears(L)
            ReDim Preserve stnXYs(3, L)

            For i = 1 To 36
               ' Preset to missingVal so that dekads with no column, and thus no value, are
               ' skipped during extraction.
               stnDekadData(i, L) = missingVal
            Next
            stnLabels(L) = fieldArr(filedetails.StationID_Column)
            For i = 1 To 36
               If filedetails.Dekad_Column(i) >= 0 Then stnDekadData(i, L) = fieldArr(filedetails.Dekad_Column(i))
            Next
            stnYears(L) = fieldArr(filedetails.Year_Column)
            ' A coordinate column of -1 is absent and leaves the
            ' coordinate at 0.
            If filedetails.Longitude_Column >= 0 Then stnXYs(1, L) = fieldArr(filedetails.Longitude_Column)
            If filedetails.Latitude_Column >= 0 Then stnXYs(2, L) = fieldArr(filedetails.Latitude_Column)
            If filedetails.Altitude_Column >= 0 Then stnXYs(3, L) = fieldArr(filedetails.Altitude_Column)
         Loop
      Catch ex As Exception
      End Try
      srIn.Close()


      tempdekadfilesN = 0
      Dim dekStnData As String()
      ReDim tempstrings(0)

      ' The loop is inclusive, so it visits both startDekad and endDekad and each dekad between
      ' them.
      For i = 0 To DateFunctions.Subtract2Dekads(endDekad, startDekad)
         Dim datToExtract As DekDate = DateFunctions.AddDekads(startDekad, i)
         ' This dekad-of-year number selects the row of stnDekadData, whose rows 1 to 36 hold the
         ' dekad columns.
         dekInd = DateFunctions.YMK2EK(datToExtract)
         ReDim dekStnData(0)
         dekStnData(0) = "BEGIN DEKAD " & datToExtract.Year & "/" & datToExtract.Month & "/" & datToExtract.Dekad
         lastIndex = 0
         For j = 1 To L
            If stnYears(j) = datToExtract.Year Then
               If Not stnDekadData(dekInd, j) = missingVal Then
                  lastIndex += 1
                  ReDim Preserve dekStnData(lastIndex)
                  ' Each station line holds the label, longitude, latitude and value; altitude is
                  ' stored but not written.
                  dekStnData(lastIndex) = stnLabels(j) & delim &
                                          stnXYs(1, j) & delim &
                                          stnXYs(2, j) & delim &
                                          stnDekadData(dekInd, j)
               End If
            End If
         Next
         ReDim Preserve dekStnData(lastIndex + 1)
         dekStnData(lastIndex + 1) = "END DEKAD " & lastIndex

         ' On the first pass this is 1, because element 0 is empty. A block of BEGIN, two stations
         ' and END has upper bound 3, so the array grows to upper bound 4 and the block fills
         ' elements 1 to 4.
         Dim firstIndex As Integer = tempstrings.Length
         ' A length above 2 means the block holds at least one station line beyond BEGIN and END;
         ' an empty dekad yields no output.
         If dekStnData.Length > 2 Then
            ' With one of these four formats but an empty outDir, the block is neither written nor
            ' returned.
            If outdateformat.ToLower = "yyyymmk" Or outdateformat.ToLower = "yymmk" Or outdateformat.ToLower = "yyyyek" Or outdateformat.ToLower = "yyek" Then
               'output dekStnData directly to a file
               If outDir <> "" Then
                  If Not Directory.Exists(outDir) Then
                     Try
                        Directory.CreateDirectory(outDir)
                     Catch ex As Exception
                        ErrorMessage &= "The directory " & outDir & " for the stations could not be created."
                     End Try
                  End If
                  tempdekadfilename = DateFunctions.MakeDekadDateFileName(outdateformat, datToExtract, outprefix, outsuffix)
                  objStr = New FileStream(outDir & tempdekadfilename, FileMode.Create, FileAccess.Write, FileShare.Read)
                  srOut = New StreamWriter(objStr)
                  tempdekadfilesN += 1
                  ReDim Preserve tempdekadfiles(tempdekadfilesN)
                  tempdekadfiles(tempdekadfilesN) = tempdekadfilename
                  ' Starting at 1 and stopping at Length - 2 leaves out the BEGIN and END lines.
                  For j = 1 To dekStnData.Length - 2
                     srOut.WriteLine(dekStnData(j))
                  Next
                  srOut.Close()
               End If
            Else
               ReDim Preserve tempstrings(firstIndex + dekStnData.GetUpperBound(0))
               For j = firstIndex To firstIndex + dekStnData.GetUpperBound(0)
                  tempstrings(j) = dekStnData(j - firstIndex)
               Next
            End If
         End If
      Next
      GetDekStnDataFromMainfile = tempstrings

Z500:
   End Function

#End Region


End Module
