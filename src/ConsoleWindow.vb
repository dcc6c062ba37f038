' Shows the progress of a long-running job by polling, on each Timer1 tick, the status fields of a
' WrapFTPfunctions instance that the job updates while it runs. The nested WrapFTPfunctions class
' holds both the job's inputs (download, extraction, reclassification, clustering, rainfall
' summary, percentile, windowing and reprojection settings) and its live status. theProcess
' chooses which labels the tick fills, ThreadComplete ends the monitoring, and ConsoleMessageLog
' is mirrored into rtxtMonitor. When the job finishes, the window shows "Done" and can close
' itself, while Cancel aborts the tracked thread instead.
Imports System
Imports System.IO
Imports System.Threading
Partial Public Class ConsoleWindow
    'Sets up the location where the mainform is created from
    Public Shared FromForm As GeoCLIMmainForm
    ''' <summary>
    ''' This is Shared, so it applies to every console window at once; each window's Load clears
    ''' it. A batch IMPORT leaves it alone, so the window keeps showing the batch's own log.
    ''' </summary>
    Public Shared UsePublicMessage As Boolean = False
    ''' <summary>
    ''' Index into process_threads of the thread that the Cancel button aborts.
    ''' </summary>
    Private thisprocess As Integer
    Private process_threads() As Thread
    'Wrapper functions for the FTP downloading and data extracting
    Public wrapper As New WrapFTPfunctions
    ''' <summary>
    ''' Counts ticks after the job reports completion; below 10, the tick keeps refreshing the
    ''' monitor so the last status and log text appear before "Done" replaces them.
    ''' </summary>
    Private TimerCounter As Integer = 0
    ''' <summary>
    ''' Last log text written to rtxtMonitor, compared with the current log so unchanged text is not
    ''' rewritten.
    ''' </summary>
    Private previousMessage As String

    Public allftpdownloadinfo() As ftpDataInfo
    Public alldecompressioninfo() As compressionDataInfo

    Public DataReader_MyDataFolder As String
    Public DataReader_DataAlreadyDownloaded As Boolean
    Public DataReader_DataAlreadyExtracted As Boolean
    Public processfunction As String
    ''' <summary>
    ''' When True, the first tick that shows "Done" also closes the window.
    ''' </summary>
    Public CloseWhenDone As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Aborts the tracked thread only while it is alive; the whole body is inside the Try, so any
    ''' exception, such as an out-of-range index, is swallowed and the click has no further effect.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            If (process_threads(thisprocess).IsAlive = True) Then
                process_threads(thisprocess).Abort()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim WaitTime As Integer = 10

        ' Keeps refreshing while the job runs and for ten more ticks after ThreadComplete turns
        ' True, because each of those ticks adds one to TimerCounter: after counts 0 to 9 it
        ' reaches 10, and the next tick takes the Else branch.
        If wrapper.ThreadComplete = False Or TimerCounter < WaitTime Then
            If wrapper.ThreadComplete = True Then
                TimerCounter = TimerCounter + 1
            End If
            If wrapper.theProcess = "Downloading" Then
                ' Byte counts are shown only once the local file exists; until then the labels
                ' keep their previous text.
                If System.IO.File.Exists(wrapper.localFile) = True Then
                    If wrapper.totalFileSize <> 0 Then
                        Dim outfs As FileStream
                        Try
                            ' Opened read-only with FileShare.ReadWrite so its current length can
                            ' be read while the download is still writing to it; a failed open
                            ' leaves Label1 and Label2 unchanged.
                            outfs = New FileStream(wrapper.localFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            Label1.Text = wrapper.theProcess
                            Label2.Text = outfs.Length
                            outfs.Close()
                        Catch ex As Exception

                        End Try

                        Label3.Text = "of"
                        ' -9999 is shown as an unknown size, while a size of zero clears the three
                        ' byte labels in the Else branch below.
                        If wrapper.totalFileSize = -9999 Then
                            Label4.Text = " unknown size"
                        Else
                            Label4.Text = wrapper.totalFileSize
                        End If

                    Else
                        Label2.Text = ""
                        Label3.Text = ""
                        Label4.Text = ""
                    End If

                End If
            ElseIf wrapper.theProcess.ToLower = "wrsibatch" Or wrapper.theProcess.ToLower = "sosbatch" Then
                ' These batch names are compared case-insensitively, unlike the irebatch names
                ' below, which must match exactly; these runs report through the WRSI info
                ' messages rather than through the wrapper.
                Label1.Text = WRSI.InfoMessage1
                Label2.Text = WRSI.InfoMessage5
                Label3.Text = WRSI.InfoMessage6
                Label4.Text = WRSI.InfoMessage0

            ElseIf wrapper.theProcess = "irebatch" Then
                Label1.Text = wrapper.pp.GetCurrentProcess()
                ' The step name and completion percentage both come from pp, and the percentage is
                ' stored as an integer before " %" is appended.
                Dim p As Integer = wrapper.pp.mainargs.PercentDone()
                Label4.Text = p & " %"

            ElseIf wrapper.theProcess = "irebatch3deks" Then
                Label1.Text = wrapper.pp.GetCurrentProcess()
                Dim p As Integer = wrapper.pp.mainargs.PercentDone()
                Label4.Text = p & " %"

            Else
                Label1.Text = ""
                Label3.Text = ""
                Label4.Text = ""

            End If
            ' When set, the shared WRSI.PublicMessage replaces the wrapper's log before the
            ' comparison below, so the box shows that text instead of the job's own log.
            If UsePublicMessage Then
                wrapper.ConsoleMessageLog = WRSI.PublicMessage
            End If
            ' The box is rewritten only when the log changes, so the selection and scroll position
            ' are not reset on every tick. VB treats Nothing and an empty string as equal, so an
            ' empty log causes no first rewrite. The job appends to the log meanwhile, so it is
            ' read once: text added after that read is shown on the next tick.
            Dim currentMessage As String = wrapper.ConsoleMessageLog
            If previousMessage <> currentMessage Then
                rtxtMonitor.Text = currentMessage
                rtxtMonitor.SelectionStart = rtxtMonitor.Text.Length
                rtxtMonitor.ScrollToCaret()
            End If
            previousMessage = currentMessage
        Else
            If wrapper.ThreadComplete = True Then
                cmdCancel.Text = "Close"
                Label1.Text = "Done"
                Label2.Text = ""
                Label3.Text = ""
                Label4.Text = ""
                ' Closing happens on the first tick that reaches this branch, right after the
                ' labels are set to "Done".
                If CloseWhenDone = True Then
                    Me.Close()
                End If
            Else
                cmdCancel.Text = "Cancel"
            End If
            ' The count keeps rising here and resets to 0 after 100, for example from 101 to 0, so
            ' the refresh branch runs for another ten ticks before "Done" is shown again.
            TimerCounter = TimerCounter + 1
            If (TimerCounter > 100) Then
                TimerCounter = 0
            End If

        End If
    End Sub

    Partial Public Class WrapFTPfunctions
        ''' <summary>
        ''' Back-reference to the owning window.
        ''' </summary>
        Public ParentForm As ConsoleWindow

        ''' <summary>
        ''' Expected size compared on screen with the local file's current length; 0 hides the byte
        ''' labels and -9999 shows "unknown size".
        ''' </summary>
        Public totalFileSize As Integer
        Public localFile As String
        Public LocalFileName As String
        Public remoteDir As String
        Public remoteFileName As String
        Public host As String
        Public username As String
        Public password As String
        Public localDir As String
        Public allftpdownloadinfo() As ftpDataInfo
        Public alldecompressioninfo() As compressionDataInfo
        Public ConsoleMessage As String
        Friend WithEvents ConsoleMessage2 As TextBox
        ''' <summary>
        ''' Read once per tick and copied into rtxtMonitor when it differs from the previous tick's
        ''' text; when UsePublicMessage is set, the tick overwrites it with WRSI.PublicMessage.
        ''' </summary>
        Public ConsoleMessageLog As String = ""
        ''' <summary>
        ''' Selects the tick's display: "Downloading" shows byte counts, "wrsibatch" or "sosbatch"
        ''' in any letter case shows the WRSI messages, and "irebatch" or "irebatch3deks" shows pp's
        ''' step and percentage; any other value clears Label1, Label3 and Label4.
        ''' </summary>
        Public theProcess As String
        Public DataReader_MyDataFolder As String
        Public DataReader_DataAlreadyDownloaded As Boolean
        Public DataReader_DataAlreadyExtracted As Boolean
        Public batchcommandsfile As String
        ''' <summary>
        ''' For irebatch runs, the tick reads the current step name and the percentage done from
        ''' this object.
        ''' </summary>
        Public pp As New WrapGISfunctions
        ''' <summary>
        ''' Once True, the timer refreshes for ten more ticks and then switches the window to its
        ''' "Done" state.
        ''' </summary>
        Public ThreadComplete As Boolean
        Public percentdone As Integer
        Public totalfilesizeread As Integer

        'Variables for extracting a data region
        Public extract_mapfilename_ As String
        Public extract_fileListArray_(,) As String
        Public extract_outputfilename_ As String
        Public extract_missingvalue_from_ As Integer
        Public extract_missingvalue_to_ As Integer
        Public extract_fieldname_ As String
        Public extract_afilename_ As String
        Public extract_extractionType_ As Integer
        Public processgridlist_Statistic_ As String
        'Variables for performing a reclassification
        Public reclass_prefix As String
        Public reclass_outputdir_ As String
        Public reclass_fileListArray_() As String
        Public reclass_classesArray_(,) As Double


        Public cluster_filelistArray_(,) As String
        Public cluster_outputfilename_ As String
        Public cluster_numkclasses_ As Integer
        Public cluster_numrecursions_ As Integer
        Public cluster_missingvalue_ As Integer

        Public rainsumm_currentrainfallFiles_() As String
        Public rainsumm_averagerainfallFiles_() As String
        Public rainsumm_outputdir_ As String
        Public rainsumm_outputprefix_ As String
        Public rainsumm_vectorfile_ As String
        Public rainsumm_vectorfiles_ As gisfunctions.gisTypes.VectorMapSet()
        Public rainsumm_viewtotal As Boolean
        Public rainsumm_viewdaily As Boolean
        Public rainsumm_timeinterval As String
        Public rainsumm_dailyusingdekadalavg As Boolean
        Public rainsumm_numdaysindekad() As Integer
        Public rainsumm_viewavg As Boolean
        Public rainsumm_viewpctavg As Boolean
        Public rainsumm_viewdiffavg As Boolean
        Public rainsumm_maxpct As Integer
        Public rainsumm_mask As String
        Public rainsumm_startdekad As DekDate
        Public rainsumm_enddekad As DekDate
        Public rainsumm_startmonth As MonthDate
        Public rainsumm_endmonth As MonthDate
        Public rainsumm_startpentad As PentadDate
        Public rainsumm_endpentad As PentadDate
        Public rainsumm_startday As ADate
        Public rainsumm_endday As ADate
        Public rainsumm_regionset As RegionSet
        Public rainsumm_maskpct_forlowrain As Boolean
        Public rainsumm_maskavgrainlt As Single
        Public rainsumm_unlesscurrraingt As Single
        Public FewNumDekadsMax As Integer
        Public MediumNumDekadsMax As Integer

        Public PctAvgColorTable As String
        Public FewNumDekadsTotalColorTable As String
        Public FewNumDekadsDiffColorTable As String
        Public MediumNumDekadsTotalColorTable As String
        Public MediumNumDekadsDiffColorTable As String
        Public LargeNumDekadsTotalColorTable As String
        Public LargeNumDekadsDiffColorTable As String
        Public NDVI17ColorTable As String
        Public NDVI17diffColorTable As String
        Public NDVIAVHRRColorTable As String
        Public NDVIAVHRRdiffColorTable As String
        Public NDVI_SPOTVGT_ColorTable As String
        Public NDVI_SPOTVGT_diffColorTable As String
        Public NDVI_MODIS_ColorTable As String
        Public NDVI_MODIS_diffColorTable As String

        'Variables for getting percentiles
        Public percentiles_calculatePercentile As Boolean
        Public percentiles_calculateQuantity As Boolean
        Public percentiles_useGrid As Boolean
        Public percentiles_InputGridFileName As String
        Public percentiles_InputValue As Double

        Public RainfallAnalysisHeader As gisfunctions.gisTypes.BilHeader


        Public window_minlon As Double
        Public window_maxlon As Double
        Public window_minlat As Double
        Public window_maxlat As Double
        Public window_outputfolder As String
        Public window_outputprefix As String
        Public window_filelistarray(,) As String


        Public reproject_outulx As Double
        Public reproject_outuly As Double
        Public reproject_outlrx As Double
        Public reproject_outlry As Double
        ''' <summary>
        ''' Upper bound 14 gives fifteen elements, indices 0 through 14.
        ''' </summary>
        Public reproject_highlevel_inparms(14) As Double
        Public reproject_outfilename As String
        Public reproject_outprefix As String
        Public reproject_infilename As String
        Public reproject_projfilename As String
        Public reproject_proj As New gisfunctions.Projection
        Public reproject_inputfilenames() As String


    End Class

End Class
