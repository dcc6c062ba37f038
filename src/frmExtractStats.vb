' Collects a list of raster files and a set of parameters, then hands them to a ConsoleWindow's
' wrapper to run one of four jobs: extracting grid statistics over a vector map (the default), a
' grid list operation, k-means clustering, or reclassification. The public Perform flags choose
' the job and must be set before the form loads, because Load reads them once to hide, move and
' relabel controls. ListView1 holds one row per raster, with a row label and a file path. The
' browse, list-file and time-series handlers fill it, and FixRowNames can relabel it. btnOK checks
' the inputs for the current job and copies the rows into 1-based arrays on the wrapper.
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports gisfunctions.MapIO

Public Class frmExtractStats
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set to 1 or 2 from the filter index when rasters are picked; picking with the third filter
    ''' leaves the earlier value in place.
    ''' </summary>
    Private imagetype As Integer
    ''' <summary>
    ''' Staging table for rows: first index 1 is the row label, 2 is the file path (index 0 is never
    ''' filled); second index is the row, from 0. The raster browse and LoadListFile each rebuild it
    ''' from scratch.
    ''' </summary>
    Private imagesarray(,) As String
    ''' <summary>
    ''' 1-based header texts, paired by index with ColumnWidths. In reclassify mode Load first sizes
    ''' both to 3 for ListView2, then resizes them to 2 for ListView1.
    ''' </summary>
    Private ColumnHeaders() As String
    Private ColumnWidths() As Integer
    Private HiLiteColumn As Integer = -1 ' Column to search for hi-lite value
    Private HiLiteValue As String = "" ' Value to hi-lite
    Private HiLiteComparer As String = "=" ' Comparison (=, >, >=, <=, =<, etc.)
    ''' <summary>
    ''' Both hi-lite colour codes are turned into Color values by GraphicFuncsFree.GetColorFromEnum
    ''' in the raster browse handler.
    ''' </summary>
    Private HiLiteForeColor As Integer = 1 ' Text color for hi-lited values - in longInt format (4-byte hex code)
    Private HiLiteBackColor As Integer = 5 ' Color for background of hi-lited values - in longInt format (4-byte hex code)

    ''' <summary>
    ''' Load and btnOK test the flags in the order grid operations, clustering, reclassify, so if
    ''' more than one is true the first one wins; with none true the form runs statistics
    ''' extraction.
    ''' </summary>
    Public PerformGridOperations As Boolean = False
    Public PerformReclassify As Boolean = False
    Public PerformClustering As Boolean = False
    ''' <summary>
    ''' True when frmPercentiles chose percentile calculation; btnOK passes it as
    ''' calculatePercentile and its negation as calculateQuantity.
    ''' </summary>
    Private CalculatePercentileNotQuantity As Boolean
    ''' <summary>
    ''' Only filled when the percentiles dialog was set to use a grid.
    ''' </summary>
    Private PercentileOrQuantityGridName As String
    ''' <summary>
    ''' Only filled when the percentiles dialog was given a number instead of a grid.
    ''' </summary>
    Private PercentileOrQuantityValue As Double
    ''' <summary>
    ''' True after the percentiles dialog is accepted; typing in txtPrefix while Percentiles is
    ''' selected sets it back to False, so the most recent input wins.
    ''' </summary>
    Private PercentilesAdvancedInput As Boolean
    Private PercentilesUseGrid As Boolean

    ''' <summary>
    ''' Running sum of the widths of every column Load adds: 390 for ListView1 alone, or 660 in
    ''' reclassify mode, where ListView2's three 90-wide columns are counted too.
    ''' </summary>
    Private totalColWidth As Integer

    Public calcProgress As System.Windows.Forms.ProgressBar = New ProgressBar
    Private pform As frmProgressBarForm = New frmProgressBarForm
    Private thisprocess As Integer
    Dim process_threads() As Thread
    Dim pp As New WrapGISfunctions
    Private TimerCounter As Integer = 0
    Private ProcessStarted As Boolean = False
    Private processFinished As Boolean = False

    ''' <summary>
    ''' Setting txtVectorFile raises its TextChanged handler, which fills cmbField with the map's
    ''' attribute column names.
    ''' </summary>
    Private Sub cndBrowseVector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseVector.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select a Vector Map File (Shapefile or BNA)"
        OpenFileDialog1.Filter = "Shapefiles (*.shp)|*.shp|BNA map files (*.bna)|*.bna|All files (*.*)|*.*"
        OpenFileDialog1.InitialDirectory = ProgramApplicationDataDirectory & "data\maps\"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtVectorFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Appends the chosen rasters to ListView1 rather than replacing it. New labels continue from
    ''' the current count: with 3 rows present and 2 files picked, the labels are "4" and "5"
    ''' (numbers stored as strings). FixRowNames then relabels every row.
    ''' </summary>
    Private Sub btnbrowseRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnbrowseRaster.Click
        Dim i, j As Integer

        Dim fcolor As Color = GraphicFuncsFree.GetColorFromEnum(HiLiteForeColor)
        Dim bcolor As Color = GraphicFuncsFree.GetColorFromEnum(HiLiteBackColor)

        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please select Raster files for extraction"
        OpenFileDialog1.Filter = "BIL image files (*.bil)|*.bil|Windisp image files (*.*)|*.*|All files (*.*)|*.*"
        OpenFileDialog1.Multiselect = True
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' After OK at least one file is chosen, so maxup is 0 or more; 0 means one file.
            Dim maxup As Integer = OpenFileDialog1.FileNames.GetUpperBound(0)
            If maxup >= 0 Then
                Dim imagescount As Integer = ListView1.Items.Count
                ' Only this batch goes into imagesarray; rows already in ListView1 are not copied
                ' here.
                ReDim imagesarray(2, maxup)
                For i = 0 To maxup
                    imagesarray(1, i) = imagescount + i + 1
                    imagesarray(2, i) = OpenFileDialog1.FileNames(i)
                Next i
                ' FilterIndex is 1-based: 1 is the BIL filter and 2 the Windisp filter.
                If OpenFileDialog1.FilterIndex = 1 Then
                    imagetype = 1
                ElseIf OpenFileDialog1.FilterIndex = 2 Then
                    imagetype = 2
                End If

                ' Load the array into Listview1
                Dim imgArr(,) As String = imagesarray
                Dim li As ListViewItem
                Dim sbi As Integer
                ListView1.BeginUpdate()
                ' Walks the second dimension, one pass per chosen file.
                For i = 0 To imgArr.GetUpperBound(1)
                    li = New ListViewItem(imgArr(1, i))
                    If imgArr.GetUpperBound(1) >= 0 Then
                        ' The first dimension's upper bound is 2, so this adds just the path. Each
                        ' item ends up with two cells, label and path, matching the Row and
                        ' FileName columns.
                        For sbi = 2 To imgArr.GetUpperBound(0)
                            li.SubItems.Add(imgArr(sbi, i))
                        Next sbi
                        ListView1.Items.Add(li)
                    End If
                Next i

                ListView1.EndUpdate()

                ' Runs over all rows, old and new. With the default choice (index 1) the numeric
                ' labels set above become file names.
                FixRowNames()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Moves the first selected row up one place by swapping clones of it and the row above. The
    ''' clones are needed because a ListViewItem can sit in only one place in a ListView, so the
    ''' original objects cannot be assigned to the other slot. Labels travel with their rows and are
    ''' not renumbered.
    ''' </summary>
    Private Sub cmdListItemUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListItemUp.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim selIndex As Integer = ListView1.SelectedItems(0).Index
            Dim clonedSelItem As ListViewItem = ListView1.SelectedItems(0).Clone
            If selIndex > 0 Then
                Dim clonedSelItemAbove As ListViewItem = ListView1.Items(selIndex - 1).Clone
                ListView1.BeginUpdate()
                ' Each slot gets the clone of the other row; the originals are dropped from the
                ' list.
                ListView1.Items(selIndex) = clonedSelItemAbove
                ListView1.Items(selIndex - 1) = clonedSelItem
                ListView1.EndUpdate()
                ListView1.Focus()
                ' Focus comes first so the restored selection shows highlighted.
                ListView1.Items(selIndex - 1).Selected = True
            Else
                ' Already at the top: the row stays put and is selected again.
                ListView1.Focus()
                ListView1.Items(selIndex).Selected = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Mirror of the up handler: swaps the first selected row with the one below, and keeps the row
    ''' in place if it is already last.
    ''' </summary>
    Private Sub cmdListItemDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdListItemDown.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim selIndex As Integer = ListView1.SelectedItems(0).Index
            Dim clonedSelItem As ListViewItem = ListView1.SelectedItems(0).Clone
            ' The last row has index Count - 1, so only rows above it can move down.
            If selIndex < ListView1.Items.Count - 1 Then
                Dim clonedSelItemBelow As ListViewItem = ListView1.Items(selIndex + 1).Clone
                ListView1.BeginUpdate()
                ListView1.Items(selIndex) = clonedSelItemBelow
                ListView1.Items(selIndex + 1) = clonedSelItem
                ListView1.EndUpdate()
                ListView1.Focus()
                ListView1.Items(selIndex + 1).Selected = True
            Else
                ListView1.Focus()
                ListView1.Items(selIndex).Selected = True
            End If

        End If
    End Sub
    ''' <summary>
    ''' Lays the form out for the selected job, then gives ListView1 its Row and FileName columns in
    ''' every mode. Grid-operation, clustering and reclassify modes hide the vector-file, field and
    ''' row-name controls, move the remaining controls up 80 pixels and shrink the form by 80.
    ''' </summary>
    Private Sub frmExtractStats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        totalColWidth = 0
        Dim maxcol As Integer

        ' Grid list operation: the output is a single grid or a folder, and the statistic list
        ' gains the grid statistics.
        If PerformGridOperations Then
            lblVectorFile.Visible = False
            txtVectorFile.Visible = False
            cmdBrowseVector.Visible = False
            lblField.Visible = False
            cmbField.Visible = False
            cmbFixRowNames.Visible = False
            lblOutput.Text = "Specify Output Grid"
            lblListView1.Text = "Select Raster Files For List Operation"
            Me.Text = "Perform Grid List Operation"

            ' Added after the combo's designer entries. The output-browse and statistic handlers
            ' treat indices 8–11 as folder outputs and 12 as Percentiles, so these five match
            ' Z-scores through Percentiles when the designer list holds eight entries.
            cmbStatistic.Items.Add("Z-scores")
            cmbStatistic.Items.Add("Pct Avg")
            cmbStatistic.Items.Add("Anomalies")
            cmbStatistic.Items.Add("Pct Anoms")
            cmbStatistic.Items.Add("Percentiles")

            cmdListItemUp.Visible = False
            cmdListItemDown.Visible = False

            txtPrefix.Visible = False
            lblPrefix.Visible = False

            ' Every control below the hidden vector-file controls moves up by the same 80 pixels,
            ' and the form height drops by the same amount, so their spacing is kept.
            lblListView1.Location = New Point(lblListView1.Location.X, lblListView1.Location.Y - 80)
            ListView1.Location = New Point(ListView1.Location.X, ListView1.Location.Y - 80)

            btnbrowseRaster.Location = New Point(btnbrowseRaster.Location.X, btnbrowseRaster.Location.Y - 80)
            cmdDeleteFiles.Location = New Point(cmdDeleteFiles.Location.X, cmdDeleteFiles.Location.Y - 80)

            cmdSaveImageListFile.Location = New Point(cmdSaveImageListFile.Location.X, cmdSaveImageListFile.Location.Y - 80)
            lblImageListFile.Location = New Point(lblImageListFile.Location.X, lblImageListFile.Location.Y - 80)
            txtImageListFile.Location = New Point(txtImageListFile.Location.X, txtImageListFile.Location.Y - 80)
            cmdLoadImageListFile.Location = New Point(cmdLoadImageListFile.Location.X, cmdLoadImageListFile.Location.Y - 80)

            lblOutput.Location = New Point(lblOutput.Location.X, lblOutput.Location.Y - 80)
            txtOutput.Location = New Point(txtOutput.Location.X, txtOutput.Location.Y - 80)
            cmdBrowseOutput.Location = New Point(cmdBrowseOutput.Location.X, cmdBrowseOutput.Location.Y - 80)
            btnOK.Location = New Point(btnOK.Location.X, btnOK.Location.Y - 80)
            btnCancel.Location = New Point(btnCancel.Location.X, btnCancel.Location.Y - 80)

            lblMissing.Location = New Point(lblMissing.Location.X, lblMissing.Location.Y - 80)
            lblMissingFrom.Location = New Point(lblMissingFrom.Location.X, lblMissingFrom.Location.Y - 80)
            lblMissingTo.Location = New Point(lblMissingTo.Location.X, lblMissingTo.Location.Y - 80)
            txtMissingFrom.Location = New Point(txtMissingFrom.Location.X, txtMissingFrom.Location.Y - 80)
            txtMissingTo.Location = New Point(txtMissingTo.Location.X, txtMissingTo.Location.Y - 80)

            ' The statistic label and combo move up only 30 pixels, unlike the 80 used for the
            ' rest.
            lblStatistic.Location = New Point(lblStatistic.Location.X, lblStatistic.Location.Y - 30)
            cmbStatistic.Location = New Point(cmbStatistic.Location.X, cmbStatistic.Location.Y - 30)

            Me.Height = Me.Height - 80

        ElseIf PerformClustering Then
            lblVectorFile.Visible = False
            txtVectorFile.Visible = False
            cmdBrowseVector.Visible = False
            lblField.Visible = False
            cmbField.Visible = False
            cmbFixRowNames.Visible = False
            lblOutput.Text = "Specify Output Grid"
            lblListView1.Text = "Select Raster Files For Clustering"
            Me.Text = "K-means Clustering"

            lblMissingTo.Visible = False
            txtMissingTo.Visible = False
            lblMissingFrom.Visible = False

            ' Only the From box stays visible, so this label names the single missing value.
            lblMissing.Text = "Missing Value"

            lblStatistic.Visible = False
            cmbStatistic.Visible = False

            cmdListItemUp.Visible = False
            cmdListItemDown.Visible = False

            lblListView1.Location = New Point(lblListView1.Location.X, lblListView1.Location.Y - 80)
            ListView1.Location = New Point(ListView1.Location.X, ListView1.Location.Y - 80)

            btnbrowseRaster.Location = New Point(btnbrowseRaster.Location.X, btnbrowseRaster.Location.Y - 80)
            cmdDeleteFiles.Location = New Point(cmdDeleteFiles.Location.X, cmdDeleteFiles.Location.Y - 80)

            cmdSaveImageListFile.Location = New Point(cmdSaveImageListFile.Location.X, cmdSaveImageListFile.Location.Y - 80)
            lblImageListFile.Location = New Point(lblImageListFile.Location.X, lblImageListFile.Location.Y - 80)
            txtImageListFile.Location = New Point(txtImageListFile.Location.X, txtImageListFile.Location.Y - 80)
            cmdLoadImageListFile.Location = New Point(cmdLoadImageListFile.Location.X, cmdLoadImageListFile.Location.Y - 80)

            lblOutput.Location = New Point(lblOutput.Location.X, lblOutput.Location.Y - 80)
            txtOutput.Location = New Point(txtOutput.Location.X, txtOutput.Location.Y - 80)
            cmdBrowseOutput.Location = New Point(cmdBrowseOutput.Location.X, cmdBrowseOutput.Location.Y - 80)
            btnOK.Location = New Point(btnOK.Location.X, btnOK.Location.Y - 80)
            btnCancel.Location = New Point(btnCancel.Location.X, btnCancel.Location.Y - 80)

            lblMissing.Location = New Point(lblMissing.Location.X, lblMissing.Location.Y - 80)
            lblMissingFrom.Location = New Point(lblMissingFrom.Location.X, lblMissingFrom.Location.Y - 80)
            lblMissingTo.Location = New Point(lblMissingTo.Location.X, lblMissingTo.Location.Y - 80)
            txtMissingFrom.Location = New Point(txtMissingFrom.Location.X, txtMissingFrom.Location.Y - 80)
            txtMissingTo.Location = New Point(txtMissingTo.Location.X, txtMissingTo.Location.Y - 80)

            ' txtPrefix moves up 150 pixels, and the recursion controls are then placed 50 pixels
            ' below its new position.
            lblPrefix.Location = New Point(lblPrefix.Location.X, lblPrefix.Location.Y - 150)
            txtPrefix.Location = New Point(txtPrefix.Location.X, txtPrefix.Location.Y - 150)

            lblNumRecursions.Visible = True
            txtNumRecursions.Visible = True

            lblNumRecursions.Location = New Point(lblPrefix.Location.X, lblPrefix.Location.Y + 50)
            txtNumRecursions.Location = New Point(txtPrefix.Location.X, txtPrefix.Location.Y + 50)

            lblPrefix.Text = "K(Num. Means)"
            ' The integer is converted to the text "5"; btnOK converts both boxes back with CInt.
            txtPrefix.Text = 5 ' default to 5 k means
            txtNumRecursions.Text = 5 ' default to 5 recursions

            Me.Height = Me.Height - 80
        ElseIf PerformReclassify Then


            ' Reclassify: no missing value or statistic is needed, the output is a folder, and a
            ' second list, ListView2, holds the class table.
            lblStatistic.Visible = False
            cmbStatistic.Visible = False
            lblMissing.Visible = False
            lblMissingFrom.Visible = False
            lblMissingTo.Visible = False
            txtMissingFrom.Visible = False
            txtMissingTo.Visible = False

            lblVectorFile.Visible = False
            txtVectorFile.Visible = False
            cmdBrowseVector.Visible = False
            lblField.Visible = False
            cmbField.Visible = False
            cmbFixRowNames.Visible = False
            lblOutput.Text = "Specify Output Folder"
            lblListView1.Text = "Select Raster Files For Reclassifying"
            Me.Text = "Reclassify Grids"

            cmdListItemUp.Visible = False
            cmdListItemDown.Visible = False

            lblListView1.Location = New Point(lblListView1.Location.X, lblListView1.Location.Y - 80)
            ListView1.Location = New Point(ListView1.Location.X, ListView1.Location.Y - 80)

            btnbrowseRaster.Location = New Point(btnbrowseRaster.Location.X, btnbrowseRaster.Location.Y - 80)
            cmdDeleteFiles.Location = New Point(cmdDeleteFiles.Location.X, cmdDeleteFiles.Location.Y - 80)

            cmdSaveImageListFile.Location = New Point(cmdSaveImageListFile.Location.X, cmdSaveImageListFile.Location.Y - 80)
            lblImageListFile.Location = New Point(lblImageListFile.Location.X, lblImageListFile.Location.Y - 80)
            txtImageListFile.Location = New Point(txtImageListFile.Location.X, txtImageListFile.Location.Y - 80)
            cmdLoadImageListFile.Location = New Point(cmdLoadImageListFile.Location.X, cmdLoadImageListFile.Location.Y - 80)

            lblOutput.Location = New Point(lblOutput.Location.X, lblOutput.Location.Y - 80)
            txtOutput.Location = New Point(txtOutput.Location.X, txtOutput.Location.Y - 80)
            cmdBrowseOutput.Location = New Point(cmdBrowseOutput.Location.X, cmdBrowseOutput.Location.Y - 80)
            btnOK.Location = New Point(btnOK.Location.X, btnOK.Location.Y - 80)
            btnCancel.Location = New Point(btnCancel.Location.X, btnCancel.Location.Y - 80)

            lblMissing.Location = New Point(lblMissing.Location.X, lblMissing.Location.Y - 80)
            lblMissingFrom.Location = New Point(lblMissingFrom.Location.X, lblMissingFrom.Location.Y - 80)
            lblMissingTo.Location = New Point(lblMissingTo.Location.X, lblMissingTo.Location.Y - 80)
            txtMissingFrom.Location = New Point(txtMissingFrom.Location.X, txtMissingFrom.Location.Y - 80)
            txtMissingTo.Location = New Point(txtMissingTo.Location.X, txtMissingTo.Location.Y - 80)

            lblStatistic.Location = New Point(lblStatistic.Location.X, lblStatistic.Location.Y - 30)
            cmbStatistic.Location = New Point(cmbStatistic.Location.X, cmbStatistic.Location.Y - 30)

            Me.Height = Me.Height - 80

            ' The form is widened 300 pixels, and ListView2 is placed 500 pixels right of
            ' ListView1 at the same height.
            Me.Width = Me.Width + 300
            ListView2.Visible = True
            ListView2.Location = New Point(ListView1.Location.X + 500, ListView1.Location.Y)

            ListView2.Height = 240
            ListView2.Width = 280

            lblListView2.Visible = True
            lblListView2.Location = New Point(lblListView1.Location.X + 500, lblListView1.Location.Y)
            lblListView2.Text = "Reclassify"


            ' Index 0 is left empty so the loops run from 1; Columns(1) (the second, "Old Value
            ' (To)") is later set to left alignment.
            ReDim ColumnHeaders(3)
            ReDim ColumnWidths(3)
            ColumnHeaders(1) = "Old Value (From)"
            ColumnHeaders(2) = "Old Value (To)"
            ColumnHeaders(3) = "New Value"
            ColumnWidths(1) = 90
            ColumnWidths(2) = 90
            ColumnWidths(3) = 90

            btnAddClass.Visible = True
            btnRemoveClass.Visible = True
            btnAddClass.Location = New Point(lblListView2.Location.X + 300, ListView1.Location.Y)
            btnRemoveClass.Location = New Point(lblListView2.Location.X + 300, ListView1.Location.Y + 40)


            ' Set the styles
            ListView2.GridLines = True
            ListView2.View = View.Details
            ' Columns are added in array order, so header i becomes column i - 1 of the 0-based
            ' Columns collection.
            For i = 1 To ColumnHeaders.GetUpperBound(0)
                ListView2.Columns.Add(ColumnHeaders(i), ColumnWidths(i), HorizontalAlignment.Center)
                totalColWidth = totalColWidth + ColumnWidths(i)
            Next
            ' Set alignment of the columns
            ListView2.Columns(1).TextAlign = HorizontalAlignment.Left

            ListView2.FullRowSelect = True

            lblPrefix.Visible = True
            txtPrefix.Visible = True

            ' In this mode txtPrefix takes a name prefix that btnOK passes on as reclass_prefix;
            ' it sits below the remove-class button.
            lblPrefix.Location = New Point(btnRemoveClass.Location.X, btnRemoveClass.Location.Y + 100)
            txtPrefix.Location = New Point(btnRemoveClass.Location.X, btnRemoveClass.Location.Y + 120)

        End If

        ' ReDim without Preserve drops the reclassify headers; ListView2 already holds its own
        ' copies.
        ReDim ColumnHeaders(2)
        ReDim ColumnWidths(2)
        ColumnHeaders(1) = "Row"
        ColumnHeaders(2) = "FileName"
        ColumnWidths(1) = 50
        ColumnWidths(2) = 340

        ' Set the styles
        ListView1.GridLines = True
        ListView1.View = View.Details
        ' After this loop, Columns(1) is FileName, which the next lines left-align.
        For i = 1 To ColumnHeaders.GetUpperBound(0)
            ListView1.Columns.Add(ColumnHeaders(i), ColumnWidths(i), HorizontalAlignment.Center)
            totalColWidth = totalColWidth + ColumnWidths(i)
        Next
        ' Set alignment of the columns
        ListView1.Columns(1).TextAlign = HorizontalAlignment.Left

        ListView1.FullRowSelect = True

        ' Setting SelectedIndex raises cmbStatistic's change handler, which in grid mode hides the
        ' percentile controls. Setting index 1 on cmbFixRowNames raises its handler, which does
        ' nothing while ListView1 is empty.
        cmbStatistic.SelectedIndex = 0
        cmbFixRowNames.SelectedIndex = 1
    End Sub
    ''' <summary>
    ''' Removes every selected row, then selects the row now at the first removed index, clamped to
    ''' the last row. Example: 5 rows, row 4 removed, 4 remain; selindex 4 is clamped to 3 and row 3
    ''' is selected. A result of 0 selects nothing, and -1 (list emptied) selects nothing.
    ''' </summary>
    Private Sub cmdDeleteFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteFiles.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim selindex As Integer = ListView1.SelectedItems(0).Index
            ListView1.BeginUpdate()
            Dim i As Integer
            ' Goes backwards because SelectedItems shrinks as each item is removed.
            For i = ListView1.SelectedItems.Count - 1 To 0 Step -1
                ListView1.Items.Remove(ListView1.SelectedItems(i))
            Next
            ListView1.EndUpdate()
            ListView1.Focus()
            If selindex >= ListView1.Items.Count - 1 Then
                selindex = ListView1.Items.Count - 1
            End If
            If selindex > 0 Then
                ListView1.Items(selindex).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The chosen file replaces ListView1's rows through LoadListFile and keeps its own labels;
    ''' FixRowNames is not called.
    ''' </summary>
    Private Sub cmdLoadImageListFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadImageListFile.Click
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Title = "Please Select an Image List File"
        OpenFileDialog1.Filter = "List File (*.lst)|*.lst|Text File(*.txt)|*.txt|All files (*.*)|*.*"
        Dim listfilename As String
        If txtImageListFile.Text <> "" Then
            ' The full file path from the text box serves as both the start folder and the preset
            ' file name.
            OpenFileDialog1.InitialDirectory = txtImageListFile.Text
            OpenFileDialog1.FileName = txtImageListFile.Text
        Else
            OpenFileDialog1.FileName = ""
        End If
        OpenFileDialog1.Multiselect = False
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            listfilename = OpenFileDialog1.FileName
            txtImageListFile.Text = OpenFileDialog1.FileName
            LoadListFile(listfilename)
        End If
    End Sub

    ''' <summary>
    ''' Writes ListView1 as one "label,path" line per row, the format LoadListFile reads back.
    ''' </summary>
    Private Sub cmdSaveImageListFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveImageListFile.Click
        SaveFileDialog1.CheckFileExists = False
        SaveFileDialog1.Title = "Please Select an Image List File"
        SaveFileDialog1.Filter = "List File (*.lst)|*.lst|Text File(*.txt)|*.txt|All files (*.*)|*.*"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.AddExtension = True
        Dim listfilename As String
        If txtImageListFile.Text <> "" Then
            SaveFileDialog1.InitialDirectory = txtImageListFile.Text
            SaveFileDialog1.FileName = txtImageListFile.Text
        Else
            SaveFileDialog1.FileName = ""
        End If
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            listfilename = SaveFileDialog1.FileName
            txtImageListFile.Text = SaveFileDialog1.FileName
            ' With an empty list no file is written, though txtImageListFile still shows the
            ' chosen name.
            If ListView1.Items.Count > 0 Then
                Dim filestream As New FileStream(listfilename, FileMode.Create)
                Dim thiswriter As New StreamWriter(filestream)
                Dim s As String
                For i As Integer = 0 To ListView1.Items.Count - 1
                    ' Cell 0 is the row label and cell 1 the path.
                    s = ListView1.Items(i).SubItems(0).Text & "," & ListView1.Items(i).SubItems(1).Text
                    thiswriter.WriteLine(s)
                Next
                ' Closing the StreamWriter also closes the FileStream under it.
                thiswriter.Close()
            End If

        End If
    End Sub

    Private Sub cmdFixRowNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Relabels every row from cmbFixRowNames. Index 0 numbers the rows 1..n in their current
    ''' order. Index 1 uses the path's file name without its extension, so a path ending in
    ''' "rain_2001.bil" becomes "rain_2001". Any other choice leaves the labels as they are.
    ''' </summary>
    Public Sub FixRowNames()
        If ListView1.Items.Count > 0 Then
            Dim i As Integer
            If cmbFixRowNames.SelectedIndex = 0 Then
                For i = 0 To ListView1.Items.Count - 1
                    ListView1.Items(i).SubItems(0).Text = i + 1
                Next
            ElseIf cmbFixRowNames.SelectedIndex = 1 Then
                For i = 0 To ListView1.Items.Count - 1
                    ListView1.Items(i).SubItems(0).Text = Path.GetFileNameWithoutExtension(ListView1.Items(i).SubItems(1).Text)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reclassify always asks for a folder. The other modes ask for a folder only for grid
    ''' statistics 8–11, and otherwise ask for a single output file.
    ''' </summary>
    Private Sub cmdBrowseOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowseOutput.Click
        If PerformReclassify = False Then
            Dim usefolder As Boolean


            ' Same index set that cmbStatistic's handler labels "Select Output Folder".
            Select Case cmbStatistic.SelectedIndex
                Case 8, 9, 10, 11
                    usefolder = True
                Case Else
                    usefolder = False
            End Select

            If PerformGridOperations And usefolder = True Then
                FolderBrowserDialog1.Description = "Please Specify Output Folder"
                If ListView1.Items.Count <> 0 Then
                    ' The folder dialog starts in the folder of the first listed raster.
                    FolderBrowserDialog1.SelectedPath = Path.GetDirectoryName(ListView1.Items(0).SubItems(1).Text)
                End If
                If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                    txtOutput.Text = FolderBrowserDialog1.SelectedPath
                End If
            Else
                SaveFileDialog1.CheckFileExists = False
                SaveFileDialog1.Title = "Please Specify an Output File"
                ' Drops the last 16 characters of ProgramApplicationDataDirectory and appends
                ' "output"; the branch below overrides it when txtOutput already has text.
                SaveFileDialog1.InitialDirectory = ProgramApplicationDataDirectory.Substring(0, ProgramApplicationDataDirectory.Length - 16) & "output"
                ' Grid and clustering jobs write a BIL grid, while extraction writes a CSV or text
                ' table.
                If PerformGridOperations Or PerformClustering Then
                    SaveFileDialog1.Filter = "Bil Files (*.bil)|*.bil|All files (*.*)|*.*"
                Else
                    SaveFileDialog1.Filter = "Comma Separated Values (*.csv)|*.csv|Text File(*.txt)|*.txt|All files (*.*)|*.*"
                End If
                SaveFileDialog1.OverwritePrompt = True
                SaveFileDialog1.AddExtension = True
                If txtOutput.Text <> "" Then
                    SaveFileDialog1.InitialDirectory = txtOutput.Text
                    SaveFileDialog1.FileName = txtOutput.Text
                Else
                    SaveFileDialog1.FileName = ""
                End If
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txtOutput.Text = SaveFileDialog1.FileName
                End If
            End If

        Else

            FolderBrowserDialog1.Description = "Please Specify Output Folder"
            If ListView1.Items.Count <> 0 Then
                FolderBrowserDialog1.SelectedPath = Path.GetDirectoryName(ListView1.Items(0).SubItems(1).Text)
            End If
            If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
                txtOutput.Text = FolderBrowserDialog1.SelectedPath
            End If

        End If
    End Sub

    ''' <summary>
    ''' Checks the inputs for the current job and, when they pass, creates a ConsoleWindow, names
    ''' the process on both the window and its wrapper, and copies the rows into the wrapper's
    ''' arrays. The arrays are 1-based: n rows give ReDim (2, n), filled at (1..2, 1..n), with index
    ''' 0 of both dimensions left empty. Failed checks show the "Missing Parameters" box instead.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If PerformGridOperations Then
            ' The folder part of txtOutput must exist; a folder output (statistics 8–11) therefore
            ' needs its parent to exist. Percentiles also needs either the dialog's settings or a
            ' number in txtPrefix.
            If txtOutput.Text <> "" AndAlso IO.Directory.Exists(Path.GetDirectoryName(txtOutput.Text)) AndAlso cmbStatistic.SelectedIndex <> -1 AndAlso ListView1.Items.Count > 0 AndAlso IsNumeric(txtMissingFrom.Text) AndAlso
                 (cmbStatistic.Text <> "Percentiles" OrElse Me.PercentilesAdvancedInput OrElse IsNumeric(txtPrefix.Text)) Then
                Dim cw As New ConsoleWindow
                cw.processfunction = "performgridlistoperationswitharray"
                cw.wrapper.theProcess = "performgridlistoperationswitharray"

                cw.wrapper.extract_fieldname_ = cmbField.Text
                Dim colcount As Integer = ListView1.Items.Count
                ' Example: 3 rows give a (2, 3) array, filled at columns 1 to 3.
                ReDim cw.wrapper.extract_fileListArray_(2, colcount)

                For i As Integer = 0 To ListView1.Items.Count - 1
                    ' Row i of the list goes to column i + 1, keeping the array's column 0 unused.
                    cw.wrapper.extract_fileListArray_(1, i + 1) = ListView1.Items(i).SubItems(0).Text
                    cw.wrapper.extract_fileListArray_(2, i + 1) = ListView1.Items(i).SubItems(1).Text

                Next

                cw.wrapper.extract_mapfilename_ = txtVectorFile.Text
                ' IsNumeric accepts decimals, and CInt rounds them to the nearest even integer, so
                ' "2.5" becomes 2.
                cw.wrapper.extract_missingvalue_from_ = CInt(txtMissingFrom.Text)
                ' The form shows one missing value, so it is also the top of the missing range.
                cw.wrapper.extract_missingvalue_to_ = CInt(txtMissingFrom.Text)

                cw.wrapper.extract_outputfilename_ = txtOutput.Text

                ' The wrapper gets the lower-cased combo text, for example "pct anoms".
                cw.wrapper.processgridlist_Statistic_ = cmbStatistic.Text.ToLower

                ' With dialog settings, those are passed as chosen. Otherwise txtPrefix is used as
                ' a quantity input: typing 90 sends calculateQuantity True and InputValue 90.0,
                ' with no grid.
                If cmbStatistic.Text = "Percentiles" Then
                    If Me.PercentilesAdvancedInput = True Then
                        cw.wrapper.percentiles_calculatePercentile = Me.CalculatePercentileNotQuantity
                        cw.wrapper.percentiles_calculateQuantity = Not Me.CalculatePercentileNotQuantity
                        cw.wrapper.percentiles_InputGridFileName = Me.PercentileOrQuantityGridName
                        cw.wrapper.percentiles_InputValue = Me.PercentileOrQuantityValue
                        cw.wrapper.percentiles_useGrid = Me.PercentilesUseGrid
                    Else
                        cw.wrapper.percentiles_calculatePercentile = False
                        cw.wrapper.percentiles_calculateQuantity = True
                        cw.wrapper.percentiles_InputGridFileName = ""
                        cw.wrapper.percentiles_InputValue = CDbl(txtPrefix.Text)
                        cw.wrapper.percentiles_useGrid = False
                    End If
                End If

                ' Show and Close are called back to back; what runs, and the CloseWhenDone
                ' handling, belong to ConsoleWindow.
                cw.CloseWhenDone = True
                cw.Show()
                cw.Close()
            Else
                MsgBox("Please specify all required parameters before processing", _
                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Missing Parameters")
            End If
        ElseIf PerformClustering Then
            ' K and the recursion count only need to be non-empty here; the Try below checks that
            ' they convert to integers.
            If txtOutput.Text <> "" AndAlso IO.Directory.Exists(Path.GetDirectoryName(txtOutput.Text)) AndAlso txtPrefix.Text <> "" AndAlso txtNumRecursions.Text <> "" AndAlso ListView1.Items.Count > 0 AndAlso IsNumeric(txtMissingFrom.Text) Then
                Dim cw As New ConsoleWindow
                cw.processfunction = "performclusteringwitharray"
                cw.wrapper.theProcess = "performclusteringwitharray"

                Dim colcount As Integer = ListView1.Items.Count
                ' Same 1-based layout as the extraction array: labels in row 1, paths in row 2.
                ReDim cw.wrapper.cluster_filelistArray_(2, colcount)

                For i As Integer = 0 To ListView1.Items.Count - 1
                    cw.wrapper.cluster_filelistArray_(1, i + 1) = ListView1.Items(i).SubItems(0).Text
                    cw.wrapper.cluster_filelistArray_(2, i + 1) = ListView1.Items(i).SubItems(1).Text
                Next

                ' A single missing value, read from the From box; decimals are rounded by CInt.
                cw.wrapper.cluster_missingvalue_ = CInt(txtMissingFrom.Text)

                cw.wrapper.cluster_outputfilename_ = txtOutput.Text

                ' K-Means Clustering settings
                ' k Number of Means : The number of groups which the grids are to be divided in.
                '      Number of Recursions : The number of times the clustering is to be carried out.
                '          Executing more recursions increases the accuracy.

                Try
                    ' Text such as "abc" throws, which gives the message, puts focus on K and
                    ' exits before the window is shown; "2.5" converts to 2 without an error.
                    cw.wrapper.cluster_numkclasses_ = CInt(txtPrefix.Text)
                    cw.wrapper.cluster_numrecursions_ = CInt(txtNumRecursions.Text)
                Catch ex As Exception
                    MsgBox("Please correctly specify the number of classes and the number of recursions")
                    txtPrefix.Focus()
                    Exit Sub
                End Try

                cw.CloseWhenDone = True
                cw.Show()
                cw.Close()
            Else
                MsgBox("Please specify all required parameters before processing", _
                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Missing Parameters")
            End If
        ElseIf PerformReclassify Then
            ' Only the two lists must be non-empty; txtOutput and txtPrefix are passed as typed,
            ' even when empty.
            If ListView1.Items.Count > 0 AndAlso ListView2.Items.Count > 0 Then
                Dim cw As New ConsoleWindow

                ' Both values are set on the wrapper before the process name, unlike the other
                ' jobs; they are plain fields, so the order of these assignments does not matter.
                cw.wrapper.reclass_outputdir_ = txtOutput.Text
                cw.wrapper.reclass_prefix = txtPrefix.Text

                cw.processfunction = "performreclasswitharray"

                cw.wrapper.theProcess = "performreclasswitharray"

                Dim colcount As Integer = ListView1.Items.Count
                ' A 1-D 1-based array of paths only; row labels are not passed to
                ' reclassification.
                ReDim cw.wrapper.reclass_fileListArray_(colcount)
                For i As Integer = 0 To ListView1.Items.Count - 1
                    cw.wrapper.reclass_fileListArray_(i + 1) = ListView1.Items(i).SubItems(1).Text
                Next

                Dim classescount As Integer = ListView2.Items.Count
                ' Row 1 is the lower old value, row 2 the upper old value and row 3 the new value,
                ' with one column per class from 1.
                ReDim cw.wrapper.reclass_classesArray_(3, classescount)
                For i As Integer = 0 To ListView2.Items.Count - 1
                    ' Each class cell must hold numeric text for CDbl; "10.5" becomes 10.5.
                    cw.wrapper.reclass_classesArray_(1, i + 1) = CDbl(ListView2.Items(i).SubItems(0).Text) 'from
                    cw.wrapper.reclass_classesArray_(2, i + 1) = CDbl(ListView2.Items(i).SubItems(1).Text) 'to
                    cw.wrapper.reclass_classesArray_(3, i + 1) = CDbl(ListView2.Items(i).SubItems(2).Text) 'new
                Next

                cw.CloseWhenDone = True
                cw.Show()
                cw.Close()
            Else
                MsgBox("Please specify all required parameters before processing", _
                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Missing Parameters")
            End If
        Else ' It is the extract stats process
            ' Extraction also needs a chosen field and an existing vector file, on top of the
            ' output, statistic, rows and missing value.
            If cmbField.SelectedIndex <> -1 AndAlso txtOutput.Text <> "" AndAlso IO.Directory.Exists(Path.GetDirectoryName(txtOutput.Text)) AndAlso cmbStatistic.SelectedIndex <> -1 And
                 IO.File.Exists(txtVectorFile.Text) AndAlso ListView1.Items.Count > 0 AndAlso IsNumeric(txtMissingFrom.Text) Then
                Dim cw As New ConsoleWindow
                cw.processfunction = "extractgridstatswitharray"

                cw.wrapper.theProcess = "extractgridstatswitharray"

                cw.wrapper.extract_fieldname_ = cmbField.Text
                Dim colcount As Integer = ListView1.Items.Count
                ReDim cw.wrapper.extract_fileListArray_(2, colcount)
                For i As Integer = 0 To ListView1.Items.Count - 1
                    cw.wrapper.extract_fileListArray_(1, i + 1) = ListView1.Items(i).SubItems(0).Text
                    cw.wrapper.extract_fileListArray_(2, i + 1) = ListView1.Items(i).SubItems(1).Text
                Next

                cw.wrapper.extract_mapfilename_ = txtVectorFile.Text
                cw.wrapper.extract_missingvalue_from_ = CInt(txtMissingFrom.Text)
                cw.wrapper.extract_missingvalue_to_ = CInt(txtMissingFrom.Text)
                cw.wrapper.extract_outputfilename_ = txtOutput.Text
                ' The statistic's 0-based combo index becomes a 1-based extraction type, so the
                ' first entry sends 1.
                cw.wrapper.extract_extractionType_ = cmbStatistic.SelectedIndex + 1

                cw.CloseWhenDone = True
                cw.Show()
                cw.Close()
            Else
                MsgBox("Please specify all required parameters before processing", _
                                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Missing Parameters")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fires on every edit. Only when the text names an existing .shp or .bna file (extension in
    ''' any case) is cmbField cleared and refilled with the attribute table's column names; other
    ''' text leaves the field list unchanged.
    ''' </summary>
    Private Sub txtVectorFile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVectorFile.TextChanged
        Dim vectorfile As String = txtVectorFile.Text
        If IO.File.Exists(vectorfile) Then
            ' BNA files are read with ReadBNAtoDataTable and shapefiles with ReadShapefileTable;
            ' only the column names are used.
            If Path.GetExtension(vectorfile).ToLower = ".bna" Then
                Dim vectorData As DataTable = ReadBNAtoDataTable(vectorfile)
                ' Use the field for extraction
                cmbField.Items.Clear()
                For i As Integer = 0 To vectorData.Columns.Count - 1
                    cmbField.Items.Add(vectorData.Columns(i).ColumnName)
                Next
            ElseIf Path.GetExtension(vectorfile).ToLower = ".shp" Then
                Dim vectorData As DataTable = ReadShapefileTable(vectorfile)
                ' Use the field for extraction
                cmbField.Items.Clear()
                For i As Integer = 0 To vectorData.Columns.Count - 1
                    cmbField.Items.Add(vectorData.Columns(i).ColumnName)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens frmReclassify modally and, on OK, adds its three texts (old from, old to, new) as a
    ''' row at the end of ListView2.
    ''' </summary>
    Private Sub btnAddClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddClass.Click

        Dim pf As New frmReclassify
        pf.StartPosition = FormStartPosition.CenterParent
        pf.Top = ListView2.Top
        pf.Left = ListView2.Left

        pf.txtOldValueFrom.Focus()

        ' Passing Me makes this form the dialog's owner; Cancel adds nothing.
        If pf.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            ListView2.BeginUpdate()
            Dim li As New ListViewItem(pf.txtOldValueFrom.Text)
            li.SubItems.Add(pf.txtOldValueTo.Text)
            li.SubItems.Add(pf.txtNewValue.Text)
            ListView2.Items.Add(li)
            ListView2.EndUpdate()
        End If

    End Sub

    ''' <summary>
    ''' Edits the selected class: the dialog opens with that row's three values and, on OK, a new
    ''' item replaces the row at the same index.
    ''' </summary>
    Private Sub ListView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.DoubleClick
        If ListView2.SelectedItems.Count > 0 Then
            Dim selIndex As Integer = ListView2.SelectedIndices(0)
            Dim pf As New frmReclassify
            pf.Location = New Point(ListView2.Location)
            pf.txtOldValueFrom.Text = ListView2.Items(selIndex).SubItems(0).Text
            pf.txtOldValueTo.Text = ListView2.Items(selIndex).SubItems(1).Text
            pf.txtNewValue.Text = ListView2.Items(selIndex).SubItems(2).Text
            If pf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ListView2.BeginUpdate()
                Dim li As New ListViewItem(pf.txtOldValueFrom.Text)
                li.SubItems.Add(pf.txtOldValueTo.Text)
                li.SubItems.Add(pf.txtNewValue.Text)
                ' Assigning a new item keeps the row's position in the class list, which is the
                ' order btnOK sends the classes in.
                ListView2.Items(selIndex) = li
                ListView2.EndUpdate()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Same removal and reselection rules as cmdDeleteFiles, applied to the class list.
    ''' </summary>
    Private Sub btnRemoveClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveClass.Click
        If ListView2.SelectedItems.Count > 0 Then
            Dim selindex As Integer = ListView2.SelectedItems(0).Index
            ListView2.BeginUpdate()
            Dim i As Integer
            ' Backwards, because SelectedItems shrinks as each item is removed.
            For i = ListView2.SelectedItems.Count - 1 To 0 Step -1
                ListView2.Items.Remove(ListView2.SelectedItems(i))
            Next
            ListView2.EndUpdate()
            ListView2.Focus()
            ' Example: 3 classes, the last removed, 2 remain; selindex 2 is clamped to 1 and that
            ' row is selected.
            If selindex >= ListView2.Items.Count - 1 Then
                selindex = ListView2.Items.Count - 1
            End If
            If selindex > 0 Then
                ListView2.Items(selindex).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts only in grid-operation mode: it sets the output label for folder or grid output and
    ''' shows or hides the percentile input.
    ''' </summary>
    Private Sub cmbStatistic_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbStatistic.SelectedIndexChanged
        If PerformGridOperations Then
            Select Case cmbStatistic.SelectedIndex
                Case 8, 9, 10, 11
                    lblOutput.Text = "Select Output Folder"
                Case Else
                    lblOutput.Text = "Specify Output Grid"
            End Select
            ' Index 12 is the Percentiles entry. Its label, box and "more" button are placed 250
            ' pixels below the statistic combo and stacked 20 and 50 pixels apart.
            If cmbStatistic.SelectedIndex = 12 Then 'percentiles
                Dim x1, y1 As Integer
                x1 = cmbStatistic.Location.X
                y1 = cmbStatistic.Location.Y + 250

                lblPrefix.Location = New Point(x1, y1)
                txtPrefix.Location = New Point(x1, y1 + 20)
                btnPercentilesMore.Visible = True
                btnPercentilesMore.Location = New Point(x1, y1 + 50)

                txtPrefix.Visible = True
                lblPrefix.Text = "Percentile"
                lblPrefix.Visible = True
            Else
                txtPrefix.Visible = False
                lblPrefix.Text = ""
                lblPrefix.Visible = False
                btnPercentilesMore.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the advanced percentile settings from frmPercentiles. They are accepted only on OK
    ''' with either the grid option checked or a numeric input; otherwise the earlier settings stay.
    ''' </summary>
    Private Sub btnPercentilesMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPercentilesMore.Click
        Dim pf As New frmPercentiles
        If pf.ShowDialog() = Windows.Forms.DialogResult.OK AndAlso (pf.chkUseGrid.Checked OrElse IsNumeric(pf.txtInput.Text)) Then
            PercentilesAdvancedInput = True
            ' The percentile radio button decides between percentile and quantity; btnOK sends the
            ' opposite value as the quantity flag.
            CalculatePercentileNotQuantity = pf.rdoCalcPercentiles.Checked
            PercentilesUseGrid = pf.chkUseGrid.Checked
            ' Only the field for the chosen source is updated; btnOK passes both, along with
            ' PercentilesUseGrid, which tells them apart.
            If pf.chkUseGrid.Checked Then
                PercentileOrQuantityGridName = pf.txtInput.Text
            Else
                PercentileOrQuantityValue = CDbl(pf.txtInput.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Typing a non-empty value while Percentiles is selected switches btnOK back to using
    ''' txtPrefix; clearing the box keeps the current mode.
    ''' </summary>
    Private Sub txtPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged
        If cmbStatistic.Text = "Percentiles" Then
            If txtPrefix.Text <> "" Then
                PercentilesAdvancedInput = False ' will not have to fetch values from frmPercentiles
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing the naming choice relabels every row right away.
    ''' </summary>
    Private Sub cmbFixRowNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFixRowNames.SelectedIndexChanged
        FixRowNames()
    End Sub

    ''' <summary>
    ''' Runs frmGridClimatologies with the output folder and list name locked to
    ''' Temp\templistfile.lst, then loads that list into ListView1 if the file exists.
    ''' </summary>
    Private Sub cmdTimeSeries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTimeSeries.Click
        Dim pf As New frmGridClimatologies
        Dim listfile As String
        ' Date formats are loaded before the combo indices are set, so that index 7 exists in
        ' cmbGridDateFormat.
        pf.LoadDateFormats()
        pf.StartPosition = FormStartPosition.CenterParent
        pf.cmbSeasonStart.SelectedIndex = 7
        pf.cmbAnalysisMethod.SelectedIndex = 8  ' monthly totals
        pf.cmbGridDateFormat.SelectedIndex = 7 ' set to yyyymmdd
        pf.StartPosition = FormStartPosition.CenterScreen

        pf.txtOutputFolder.Text = ProgramApplicationDataDirectory & "Temp\"
        pf.txtListName.Text = "templistfile.lst"
        pf.txtListName.Enabled = False
        pf.txtOutputFolder.Enabled = False
        pf.cmbAnalysisMethod.Enabled = False
        pf.chkSeasonalTotals.Enabled = False

        pf.ShowDialog()

        ' Loading depends only on the file being there, not on the dialog's result, so a list left
        ' from an earlier run is also loaded.
        listfile = ProgramApplicationDataDirectory & "Temp\templistfile.lst"
        If IO.File.Exists(listfile) Then
            txtImageListFile.Text = listfile
            LoadListFile(listfile)
        End If
    End Sub

    ''' <summary>
    ''' Replaces ListView1's rows with the lines of a "label,path" file and keeps the labels from
    ''' the file. Each line needs at least one comma, because the second field is read
    ''' unconditionally; text after a second comma is ignored.
    ''' </summary>
    Public Sub LoadListFile(ByVal alistfile As String)
        Dim linein, sLine() As String
        Dim sbi, i As Integer

        txtImageListFile.Text = alistfile
        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        ' FileMode.Open requires the file to exist; closing the reader at the end also closes this
        ' stream.
        Dim filestream As New FileStream(alistfile, FileMode.Open)
        Dim thisreader As New StreamReader(filestream)

        ' i counts the lines read, and line i is stored at column i - 1; the third line lands in
        ' column 2.
        ReDim imagesarray(2, 0)
        i = 0
        Do While thisreader.EndOfStream = False
            i = i + 1
            linein = thisreader.ReadLine
            ' Split on a single comma: "3,a.bil" gives "3" and "a.bil".
            sLine = linein.Split(",")
            ' Preserve can only resize the last dimension, which is why rows are the second index;
            ' the array grows one column per line.
            ReDim Preserve imagesarray(2, i - 1)
            imagesarray(1, i - 1) = sLine(0)
            imagesarray(2, i - 1) = sLine(1)
            ' Same item shape as the raster browse: the label as the item text, then the path as
            ' its one sub-item.
            Dim li As New ListViewItem(imagesarray(1, i - 1))
            For sbi = 2 To imagesarray.GetUpperBound(0)
                li.SubItems.Add(imagesarray(sbi, i - 1))
            Next sbi
            ListView1.Items.Add(li)
        Loop

        ListView1.EndUpdate()
        thisreader.Close()

    End Sub
End Class
