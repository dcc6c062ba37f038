Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions

''' <summary>Helpers the tests share: handlers run by reflection, dialogs answered, grids read back.</summary>
Friend Module TestUi

    ''' <summary>Runs a private event handler of the form (or of the form it inherits) with the given event arguments.</summary>
    Sub Run(ByVal frm As Object, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        Dim t As Type = frm.GetType()
        Do While t.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic) Is Nothing
            t = t.BaseType
        Loop
        t.GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, New Object() {Nothing, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>
    ''' Handles the messages that earlier tests' windows left behind, on which Mono would end the
    ''' next modal loop of the thread at once.
    ''' </summary>
    Sub Settle()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Next
    End Sub

    ''' <summary>
    ''' Runs run(); each form that opens meanwhile (not one already open) is passed once to answer, on its own thread,
    ''' and message boxes are closed unless answerMessageBoxes is set. When answer fails, or after 30 seconds, the
    ''' open forms are closed and the test fails.
    ''' </summary>
    Sub Answering(ByVal answer As Action(Of Form), ByVal run As Action, Optional ByVal answerMessageBoxes As Boolean = False)
        Settle()
        Dim seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim failure As Exception = Nothing
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If Not f.IsHandleCreated Then
                                         ElseIf failure IsNot Nothing OrElse clock.Elapsed.TotalSeconds > 30 Then
                                             f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                         ElseIf f.Visible AndAlso seen.Add(f) Then
                                             If Not answerMessageBoxes AndAlso f.GetType().Name.Contains("MessageBox") Then
                                                 f.Close()
                                             Else
                                                 ' Posted, so that a dialog the answer opens runs
                                                 ' while no tick is in progress.
                                                 f.BeginInvoke(New MethodInvoker(Sub()
                                                                                     Try
                                                                                         answer(f)
                                                                                     Catch ex As Exception
                                                                                         failure = ex
                                                                                     End Try
                                                                                 End Sub))
                                             End If
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            run()
        End Using
        If failure IsNot Nothing Then Throw New Exception("answering a dialog failed", failure)
        Assert.True(clock.Elapsed.TotalSeconds <= 30, "a dialog was left unanswered")
    End Sub

    ''' <summary>Copies the workspace the program ships (ProgramSettings beside it) into dir.</summary>
    Sub CopyShippedWorkspace(ByVal dir As String)
        Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProgramSettings")
        For Each afile As String In Directory.GetFiles(shipped, "*", SearchOption.AllDirectories)
            Dim copy As String = dir & afile.Substring(shipped.Length + 1)
            Directory.CreateDirectory(Path.GetDirectoryName(copy))
            File.Copy(afile, copy)
        Next
    End Sub

    ''' <summary>
    ''' Presses OK on the Validate CHIRP form and returns its console. A run that goes on opens its
    ''' table and graph in the stand-ins beside the program; the README's start puts that folder on
    ''' PATH and runs from another folder, here dir.
    ''' </summary>
    Function RunValidateRFE(ByVal frm As frmValidateRFE, ByVal dir As String) As ConsoleWindow
        Dim console As ConsoleWindow = Nothing
        Dim startFolder As String = Environment.CurrentDirectory
        Environment.SetEnvironmentVariable("PATH", Environment.GetEnvironmentVariable("PATH") & Path.PathSeparator & AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar))
        Environment.CurrentDirectory = dir
        Try
            Answering(Sub(f)
                          If TypeOf f Is ConsoleWindow Then console = CType(f, ConsoleWindow) : console.CloseWhenDone = True Else f.Close()
                      End Sub, Sub() Run(frm, "btnOK_Click"))
        Finally
            Environment.CurrentDirectory = startFolder
        End Try
        Return console
    End Function

    ''' <summary>Writes zipfile holding the grid and its header, both at the archive's top.</summary>
    Sub ZipGrid(ByVal grid As String, ByVal zipfile As String)
        Using zip As New Ionic.Zip.ZipFile
            zip.AddFile(grid, "")
            zip.AddFile(Path.ChangeExtension(grid, ".hdr"), "")
            zip.Save(zipfile)
        End Using
    End Sub

    Function ReadGrid(ByVal file As String) As Single()
        Dim cells() As Single = Nothing
        MapIO.ReadAnyBilImageTo1D_FloatArray(file, cells)
        Return cells
    End Function

    ''' <summary>
    ''' Shows the window modally, as the callers do, and waits for its job; a job still running
    ''' after 60 s fails the test. Mono can end a modal loop at once when earlier forms of the
    ''' thread left messages behind, hence the wait after ShowDialog.
    ''' </summary>
    Sub ShowDialogUntilDone(ByVal console As ConsoleWindow)
        Settle()
        Dim clock As Stopwatch = Stopwatch.StartNew()
        console.CloseWhenDone = True
        Using limit As New Timer With {.Interval = 60000}
            AddHandler limit.Tick, Sub() console.Close()
            limit.Start()
            console.ShowDialog()
        End Using
        Do Until console.wrapper.ThreadComplete OrElse clock.Elapsed.TotalSeconds > 60
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Starts Debian's pyftpdlib (scheme "ftp") or Python's http.server over folder on a free port of
    ''' 127.0.0.1 as server, and returns its address.
    ''' </summary>
    Function StartServer(ByVal scheme As String, ByVal folder As String, ByRef server As Process) As String
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Dim args As String = If(scheme = "ftp", "-m pyftpdlib -i 127.0.0.1 -p " & port & " -d """ & folder & """",
                                "-m http.server " & port & " --bind 127.0.0.1 -d """ & folder & """")
        server = Process.Start(New ProcessStartInfo("/usr/bin/python3", args) With {.UseShellExecute = False})
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do
            Try
                Using probe As New TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As SocketException When clock.Elapsed.TotalSeconds < 10
                Threading.Thread.Sleep(100)
            End Try
        Loop
        Return scheme & "://127.0.0.1:" & port
    End Function

End Module
