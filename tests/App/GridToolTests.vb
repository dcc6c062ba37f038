Imports System.Drawing
Imports System.Windows.Forms
Imports GeoCLIMv1
Imports gisfunctions
Imports gisfunctions.gisTypes

''' <summary>
''' Grid tools of the Advanced and Tools menus: each test fills the form as the user would, runs
''' its handler and checks the grid or the window the job leaves.
''' </summary>
Public Class GridToolTests

    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "gridtooltests_" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
    ''' <summary>3 x 2 cells, centres at x 0.5 to 2.5, y 1.5 and 0.5.</summary>
    Private ReadOnly Grid As New BilHeader With {.ncols = 3, .nrows = 2, .xdim = 1, .ydim = 1, .ulxmap = 0.5, .ulymap = 1.5}

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    ''' <summary>Runs the handler, closing each message box it shows.</summary>
    Private Shared Sub RunClosingMessageBoxes(ByVal frm As Object, ByVal handler As String)
        Using tmr As New Timer With {.Interval = 50}
            AddHandler tmr.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If f.Visible AndAlso f.GetType().Name.Contains("MessageBox") Then f.Close()
                                     Next
                                 End Sub
            tmr.Start()
            Run(frm, handler)
        End Using
    End Sub

    Private Function WriteGrid(ByVal name As String, ByVal cells As Array) As String
        MapIO.writeArrayToBilFile(Dir & name, cells, Grid)
        Return Dir & name
    End Function

    ''' <summary>The colour table editor, opened on a table of three rows coloured 10-12, 20-22 and 30-32.</summary>
    Private Function OpenThreeRowColorTable() As frmColorTableEditor
        File.WriteAllLines(Dir & "three.clr", {"0" & vbTab & "1" & vbTab & "10" & vbTab & "11" & vbTab & "12" & vbTab & "a",
                                               "1" & vbTab & "2" & vbTab & "20" & vbTab & "21" & vbTab & "22" & vbTab & "b",
                                               "2" & vbTab & "3" & vbTab & "30" & vbTab & "31" & vbTab & "32" & vbTab & "c"})
        Dim frm As New frmColorTableEditor With {.OpenWithFile = Dir & "three.clr"}
        Run(frm, "frmColorTableEditor_Load")
        Return frm
    End Function

    <Fact>
    Public Sub ColorTableEditor_InvertColors_ReversesTheColoursOfTheRows()
        Dim frm As frmColorTableEditor = OpenThreeRowColorTable()
        Run(frm, "btnInvertColors_Click")
        Assert.Equal({"30", "20", "10"}, frm.ListView1.Items.Cast(Of ListViewItem).Select(Function(item) item.SubItems(2).Text).ToArray())
        Assert.Equal(Color.FromArgb(255, 10, 11, 12), frm.ListView1.Items(2).SubItems(6).BackColor)
    End Sub

    <Fact>
    Public Sub ColorTableEditor_GreenToBlueRamp_ColoursTheRowsFromGreenToBlue()
        Dim frm As frmColorTableEditor = OpenThreeRowColorTable()
        frm.cmbSelectColorRamp.SelectedItem = "Green to Blue"
        Run(frm, "btnColorRamp_Click")
        Assert.Equal(Color.FromArgb(255, 50, 255, 50), frm.ListView1.Items(0).SubItems(6).BackColor)
        Assert.Equal({"50", "50", "255"}, {2, 3, 4}.Select(Function(c) frm.ListView1.Items(2).SubItems(c).Text).ToArray())
        ' The same ramp by its number, as ConvertColorRampTextToInteger gives it.
        Dim code As Integer = GraphicFuncsFree.ConvertColorRampTextToInteger("Green to Blue")
        For Each ramp As ColorTableInfo In {GraphicFuncsFree.ReadColorRampToColorTableInfo(code, New Double(3) {}), GraphicFuncsFree.ReadColorRampToColorTableInfo(code, New Integer(3) {})}
            Assert.Equal({Color.FromArgb(255, 50, 255, 50), Color.FromArgb(255, 50, 50, 255)}, {ramp.ColorTableBrushes(1).Color, ramp.ColorTableBrushes(3).Color})
        Next
    End Sub

    <Fact>
    Public Sub ResampleGrids_KeepsTheLastColumnAndRow()
        Dim frm As New frmResampleGrids
        frm.ImageListArray = New String(2, 0) {}
        frm.ImageListArray(2, 0) = WriteGrid("g.bil", New Short() {1, 2, 3, 4, 5, 6})
        frm.txtSampleOutput.Text = WriteGrid("sample.bil", New Short() {0, 0, 0, 0, 0, 0})
        Directory.CreateDirectory(Dir & "out")
        frm.txtOutputFolder.Text = Dir & "out"
        Run(frm, "frmResampleGrids_Load")
        RunClosingMessageBoxes(frm, "btnResample_Click")
        Assert.Equal(New Single() {1, 2, 3, 4, 5, 6}, ReadGrid(Dir & "out\g.bil"))
    End Sub

    <Fact>
    Public Sub ProgressWindow_HidesWhenFullAndShowsAgainAfterTheUserClosedIt()
        ' As the rainfall analysis uses it: one window for every run, closed by the caller or user.
        Dim bar As New ProgressBar
        Dim window As New frmProgressBarForm
        showprogressbar(bar, window, "Rainfall analysis")
        window.Close()
        showprogressbar(bar, window, "Rainfall analysis")
        Assert.True(window.Visible)
        ' As grid list operations and K-means use it: the bar is filled and the window left open.
        bar.Value = 100
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do While window.Visible AndAlso clock.Elapsed.TotalSeconds < 5
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.False(window.Visible)
        window.Dispose()
    End Sub

    <Fact>
    Public Sub KrigingInterpolation_IndicatorKriging_WritesTheChanceOfNotExceedingTheMedian()
        ' Median 25: the stations at y 0.5 are at or below it, those at y 1.5 above.
        File.WriteAllLines(Dir & "stations.csv", {"id,x,y,rain", "s1,0.5,0.5,10", "s2,2.5,0.5,20", "s3,0.5,1.5,30", "s4,2.5,1.5,40"})
        Dim frm As New frmKrigingInterpolation
        frm.Show()
        frm.txtstnfile.Text = Dir & "stations.csv"
        frm.txtSampleFile.Text = WriteGrid("sample.bil", New Short() {0, 0, 0, 0, 0, 0})
        frm.txtOutputFile.Text = Dir & "ik.bil"
        frm.cmbKrigingMethod.SelectedIndex = 2
        frm.cmbVariogramModel.SelectedIndex = 1
        frm.cmbPointOrBlock.SelectedIndex = 0
        Run(frm, "btnOK_Click")
        Run(frm, "BtnCancel_Click")
        ' Spherical variogram of the form's defaults: 20.04 and 79.96 percent between the stations.
        Assert.Equal(New Single() {0, 20, 0, 100, 80, 100}, ReadGrid(Dir & "ik.bil"))
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub MaskGrid_WithAMaskGrid_KeepsTheCellsWhereTheMaskIsSet()
        Dim frm As New frmMaskRasterWithVector_Generic
        frm.txtSampleBil.Text = WriteGrid("values.bil", New Single() {1, 2, 3, 4, 5, 6})
        frm.txtVectorFile.Text = WriteGrid("mask.bil", New Short() {1, 0, -9999, 5, 0, 2})
        frm.txtOutput.Text = Dir & "masked.bil"
        RunClosingMessageBoxes(frm, "btnOK_Click")
        Assert.Equal(New Single() {1, -9999, -9999, 4, -9999, 6}, ReadGrid(Dir & "masked.bil"))
    End Sub

    <Fact>
    Public Sub Bil2Ascii_NoOutputName_WritesBesideTheGridWithTheNewExtension()
        ' A grid chosen under All files need not end in ".bil".
        Dim frm As New frmBil2Ascii
        frm.txtBilFile.Text = WriteGrid("rain", New Short() {1, 2, 3, 4, 5, 6})
        Run(frm, "frmBil2Ascii_Load")
        frm.cmbDelimiter.SelectedIndex = 0
        Run(frm, "cmdOK_Click")
        Assert.Equal({"1,2,3", "4,5,6"}, File.ReadAllLines(Dir & "rain.csv"))
    End Sub
End Class
