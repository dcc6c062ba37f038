' Runs the grid-algebra block of a batch script. It reads lines from the stream until it reaches a
' line reading "end gridalgebra" or the end of the stream. Every line that contains "=" goes to a
' single GridAlgebra instance as an expression to calculate. Every other line is split into
' lowercased arguments and dispatched on its first argument, either to configure that same
' instance (output folder, analysis image, variable file names, missing-value range), to save its
' result in one of several formats, or to display a grid. Problems are not thrown but collected in
' the module-level ErrorMessage, and they end the block only when the next non-expression line is
' reached.
Imports System.IO
Imports GeoCLIMv1.ProgrammingUtilities
Imports gisfunctions
Imports gisfunctions.MapIO

Partial Module WRSI

    
#Region "GridAlgebra"

    ''' <summary>
    ''' Reading starts at the stream's current position. After a normal finish the terminating line
    ''' has been consumed, so the caller's next ReadLine continues after the block.
    ''' </summary>
    Function ReadGridAlgebraInfo(ByRef Algebra_SR As StreamReader, ByVal wrapper As ConsoleWindow.WrapFTPfunctions) As String
        ' One GridAlgebra instance serves the whole block, so settings made by earlier lines stay
        ' on it for every later expression, save and show line.
        Dim br As New GridAlgebra
        Dim CurrL As String
        Dim Str() As String
        Dim exp As String
        Dim VarName As String, VarPath As String
        Dim voutputfolder As String
        Dim vanalysisgridhdr As gisTypes.BilHeader
        ' Cleared first, so errors left over from earlier script blocks do not stop this block at
        ' its first argument line.
        ErrorMessage = ""

        CurrL = ""
        ' The test runs before each read, so the terminating line itself still passes once through
        ' the body before the loop ends. It has no "=", so it goes through the argument branch.
        ' Matching ignores case and surrounding spaces.
        Do While CurrL.ToLower.Trim.Equals("end gridalgebra") = False
            CurrL = Algebra_SR.ReadLine
            ' If the stream ends without a terminating line, the block ends quietly, and any
            ' errors still pending in ErrorMessage are not shown here.
            If CurrL Is Nothing Then Exit Do
            ' Any line containing "=" anywhere is treated as an expression, so a command line or
            ' path cannot contain that character.
            If CurrL.Contains("=") Then
                wrapper.ConsoleMessage += "Calculating: " & CurrL & vbCrLf
                wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                br.ReadAlgebraInfo(CurrL)
            Else
                ' Parsing is skipped when an error is already pending. The test below then leaves
                ' the block, so Str is never used while it is Nothing.
                Str = If(ErrorMessage = "", FixLineArguments(CurrL, True), Nothing)

                ' Errors are reported late. For example, a bad missingvaluerange line followed by
                ' a save line shows the message and skips the save, and the function returns with
                ' the rest of the block still unread in the stream.
                If ErrorMessage <> "" Then
                    MsgBox(ErrorMessage, MsgBoxStyle.Critical)
                    GoTo cnh
                End If

                Dim args(Str.GetUpperBound(0)) As String
                For i = 0 To args.GetUpperBound(0)
                    ' Every argument is lowercased, including variable names (paths get their spelling
                    ' on disk back from GetParamValue). The "show" lookup therefore compares a
                    ' lowercased name against UsedVariables.
                    args(i) = Str(i).ToLower
                Next

                ' The first argument selects the command. A word that matches none of the branches
                ' below is ignored without recording an error.
                Dim ArgKey As String = args(0).ToLower

                'Begin reading arguements
                If ArgKey = "setoutputfolder" Then 'Set output folder
                    voutputfolder = GetParamValue("setoutputfolder", args, "algebra")
                    If voutputfolder <> vbNullString Then
                        ' A trailing backslash is added so that file names can be appended
                        ' directly, e.g. c:\out becomes c:\out\ before the existence check.
                        If Not voutputfolder.EndsWith("\") Then voutputfolder += "\"
                        If Directory.Exists(voutputfolder) Then
                            br.OutputFolder = voutputfolder
                            wrapper.ConsoleMessage += "Setting output folder to " & voutputfolder & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        Else
                            ' A missing folder is created, and it is assigned only if creation
                            ' succeeds. If creation fails, the previous output folder stays in
                            ' force and an error is recorded instead of thrown.
                            Try
                                Directory.CreateDirectory(voutputfolder)
                                br.OutputFolder = voutputfolder
                            Catch ex As Exception
                                ErrorMessage += "outputfolder Error" & vbCrLf
                                ErrorMessage += "The outputfolder " & voutputfolder & " does not exist and cannot be created" & vbCrLf
                            End Try
                        End If
                    End If


                ElseIf ArgKey = "setanalysisimage" Then 'Set the file in which to generate the points

                    ' voutputfolder is reused here to hold the image path, not a folder.
                    voutputfolder = GetParamValue("setanalysisimage", args, "algebra")
                    If voutputfolder <> vbNullString Then
                        If File.Exists(voutputfolder) Then
                            vanalysisgridhdr = ReadBil_HeaderFile(voutputfolder)
                            ' A header reporting zero columns is treated as invalid, and the
                            ' analysis image already set on br is left unchanged.
                            If vanalysisgridhdr.ncols <> 0 Then
                                br.AnalysisGridFile = voutputfolder
                                br.AnalysisGridHdr = vanalysisgridhdr
                                wrapper.ConsoleMessage += "Setting analysis image to " & voutputfolder & vbCrLf
                                wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                            Else
                                ErrorMessage += "setanalysisimage Error" & vbCrLf
                                ErrorMessage += "The setanalysisimage " & voutputfolder & " is not a valid file" & vbCrLf
                            End If
                        Else
                            ErrorMessage += "setanalysisimage Error" & vbCrLf
                            ErrorMessage += "The setanalysisimage " & voutputfolder & " does not exist" & vbCrLf
                        End If
                    End If

                ElseIf ArgKey = "setfilename" Then 'Set variable file name

                    ' VarName is the first value and VarPath the second. The pair reaches br only
                    ' after the folder check below.
                    VarName = GetParamValue("setfilename", args, "algebra")
                    VarPath = Get2ndParamValue("setfilename", args, "algebra")

                    ' Exceptions raised while inspecting the path are reported the same way as a
                    ' folder that does not exist.
                    Try
                        If VarName <> vbNullString Then
                            ' A file name without a folder is saved in the output folder; any
                            ' folder given must already exist. Only the directory is checked, not
                            ' the file itself.
                            If Path.GetDirectoryName(VarPath) = "" OrElse Directory.Exists(Path.GetDirectoryName(VarPath)) Then
                                br.SetVarFileName(VarName, VarPath)
                            Else
                                ErrorMessage += "setfilename Error" & vbCrLf
                                ErrorMessage += "The setfilename " & VarName & " cannot be created" & vbCrLf
                            End If
                        End If
                    Catch ex As Exception
                        ErrorMessage += "setfilename Error" & vbCrLf
                        ErrorMessage += "The setfilename " & VarName & " cannot be created" & vbCrLf
                    End Try

                ElseIf ArgKey = "missingvaluerange" Then 'Set Range for missing value

                    ' Both bounds must convert with CInt. A non-numeric value throws and is
                    ' reported. A decimal value is rounded to even, so 2.5 becomes 2 and 3.5
                    ' becomes 4.
                    Dim mv1 As String = GetParamValue("missingvaluerange", args, "algebra")
                    Dim mv2 As String = Get2ndParamValue("missingvaluerange", args, "algebra")
                    Dim err As Boolean = False
                    Dim iv1 As Integer, iv2 As Integer

                    Try
                        iv1 = CInt(mv1)
                        iv2 = CInt(mv2)

                        ' Bounds are stored in ascending order, whatever order they were written
                        ' in. "missingvaluerange 10 -9999" gives From -9999 and To 10, and equal
                        ' values give a single-value range.
                        If iv1 < iv2 Then
                            br.MissingValueFrom = iv1
                            br.MissingValueTo = iv2
                        Else
                            br.MissingValueFrom = iv2
                            br.MissingValueTo = iv1
                        End If
                    Catch ex As Exception
                        ErrorMessage += "missingvaluerange Error" & vbCrLf
                        ErrorMessage += "The missingvalue range cannot be set. Please specify integer values" & vbCrLf
                    End Try

                ElseIf ArgKey = "save" Then 'save output grid

                    Dim ok As Boolean
                    Dim voutputfile As String = GetParamValue("save", args, "algebra")
                    ' A scale is passed only when the line has more than two arguments (command,
                    ' file, scale). Otherwise the overload without a scale is used.
                    Dim vscale As String = If(args.Length > 2, Get2ndParamValue("save", args, "algebra"), "")

                    If voutputfile <> vbNullString Then
                        wrapper.ConsoleMessage += "Saving " & voutputfile & vbCrLf
                        wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        If vscale = "" Then
                            ok = br.Save(voutputfile)
                        Else
                            ok = br.Save(voutputfile, vscale)
                        End If
                        ' Save reports failure by returning False rather than throwing. A failure
                        ' is only logged to the console, does not add to ErrorMessage, and does
                        ' not stop the block.
                        If ok Then
                            wrapper.ConsoleMessage += "File Saved " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        Else
                            wrapper.ConsoleMessage += "Failed to save file. Check if output folder was set " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        End If
                    End If

                ElseIf ArgKey = "saveas8bit" Then 'Save as 8-bit file

                    Dim ok As Boolean
                    Dim voutputfile As String = GetParamValue("saveas8bit", args, "algebra")
                    ' Same handling as save, but written through SaveAs8Bit. An optional third
                    ' argument again becomes the scale.
                    Dim vscale As String = If(args.Length > 2, Get2ndParamValue("saveas8bit", args, "algebra"), "")

                    If voutputfile <> vbNullString Then
                        wrapper.ConsoleMessage += "Saving " & voutputfile & " as 8-bit file " & vbCrLf
                        wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        If vscale = "" Then
                            ok = br.SaveAs8Bit(voutputfile)
                        Else
                            ok = br.SaveAs8Bit(voutputfile, vscale)
                        End If
                        If ok Then
                            wrapper.ConsoleMessage += "File Saved " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        Else
                            wrapper.ConsoleMessage += "Failed to save file. Check if output folder was set " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        End If
                    End If

                ElseIf ArgKey = "saveas16bit" Then 'Save as 16-bit file

                    Dim ok As Boolean
                    Dim voutputfile As String = GetParamValue("saveas16bit", args, "algebra")
                    ' Same handling as save, written through SaveAs16Bit, with the same optional
                    ' scale argument.
                    Dim vscale As String = If(args.Length > 2, Get2ndParamValue("saveas16bit", args, "algebra"), "")

                    If voutputfile <> vbNullString Then
                        wrapper.ConsoleMessage += "Saving " & voutputfile & " as 16-bit file " & vbCrLf
                        wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        If vscale = "" Then
                            ok = br.SaveAs16Bit(voutputfile)
                        Else
                            ok = br.SaveAs16Bit(voutputfile, vscale)
                        End If
                        If ok Then
                            wrapper.ConsoleMessage += "File Saved " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        Else
                            wrapper.ConsoleMessage += "Failed to save file. Check if output folder was set " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        End If
                    End If

                ElseIf ArgKey = "saveasoptimum" Then 'Save As optimum

                    Dim ok As Boolean
                    Dim voutputfile As String = GetParamValue("saveasoptimum", args, "algebra")
                    ' Same handling as save, written through SaveAsOptimum. Which file type gets
                    ' chosen is left to GridAlgebra.
                    Dim vscale As String = If(args.Length > 2, Get2ndParamValue("saveasoptimum", args, "algebra"), "")

                    If voutputfile <> vbNullString Then
                        wrapper.ConsoleMessage += "Saving " & voutputfile & " as optimum file type " & vbCrLf
                        wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        If vscale = "" Then
                            ok = br.SaveAsOptimum(voutputfile)
                        Else
                            ok = br.SaveAsOptimum(voutputfile, vscale)
                        End If
                        If ok Then
                            wrapper.ConsoleMessage += "File Saved " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        Else
                            wrapper.ConsoleMessage += "Failed to save file. Check if output folder was set " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        End If
                    End If


                ElseIf ArgKey = "saveasoptimumint" Then 'Save as optimum int

                    Dim ok As Boolean
                    Dim voutputfile As String = GetParamValue("saveasoptimumint", args, "algebra")
                    ' Same handling as saveasoptimum, through SaveAsOptimumInt, with the same
                    ' optional scale.
                    Dim vscale As String = If(args.Length > 2, Get2ndParamValue("saveasoptimumint", args, "algebra"), "")

                    If voutputfile <> vbNullString Then
                        wrapper.ConsoleMessage += "Saving " & voutputfile & " as optimum integer file type" & vbCrLf
                        wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        If vscale = "" Then
                            ok = br.SaveAsOptimumInt(voutputfile)
                        Else
                            ok = br.SaveAsOptimumInt(voutputfile, vscale)
                        End If
                        If ok Then
                            wrapper.ConsoleMessage += "File Saved " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        Else
                            wrapper.ConsoleMessage += "Failed to save file. Check if output folder was set " & vbCrLf
                            wrapper.ConsoleMessageLog = wrapper.ConsoleMessage
                        End If
                    End If

                ElseIf ArgKey = "show" Then 'Show

                    ' The first value may be a grid file path or a variable name. The optional
                    ' second value is passed to ShowMap as the crop file, or an empty string when
                    ' it is absent.
                    Dim voutputfile As String = GetParamValue("show", args, "algebra")
                    Dim vcropfile_bil As String = If(args.Length > 2, Get2ndParamValue("show", args, "algebra"), "")

                    If voutputfile <> vbNullString Then
                        ' An existing file is shown only if its header has a nonzero column count.
                        ' Otherwise nothing is displayed and no error is recorded.
                        If File.Exists(voutputfile) Then
                            Dim vheader As gisTypes.BilHeader = ReadBil_HeaderFile(voutputfile)
                            If vheader.ncols <> 0 Then
                                If vcropfile_bil = "" Then
                                    ShowMap(voutputfile, "")
                                Else
                                    ShowMap(voutputfile, vcropfile_bil)
                                End If
                            End If
                        Else
                            ' When no such file exists, the value is looked up as a variable name.
                            ' The search starts at index 1, so entry 0 of UsedVariables is never
                            ' matched. Each matching entry whose file exists and has a nonzero
                            ' column count is shown.
                            For i = 1 To br.UsedVariables.GetUpperBound(0)
                                If voutputfile = br.UsedVariables(i).VarName Then
                                    Dim varfile As String = br.UsedVariables(i).VarFileName
                                    If File.Exists(varfile) Then
                                        Dim vheader As gisTypes.BilHeader = ReadBil_HeaderFile(varfile)
                                        If vheader.ncols <> 0 Then
                                            If vcropfile_bil = "" Then
                                                ShowMap(varfile, "")
                                            Else
                                                ShowMap(varfile, vcropfile_bil)
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        
                    End If
                End If
            End If

        Loop

' Jump target for a pending error. The function leaves the stream just after the line that
' triggered the report, without consuming the rest of the block.
cnh:

    End Function

#End Region

   
End Module
