Partial Public Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form

    'Note: Only Rasters can be edited right now.

    Public Property VectorMapIndexBeingEdited() As Integer
        Get
            Return _vectorMapIndexBeingEdited
        End Get
        Set(value As Integer)
            _vectorMapIndexBeingEdited = value

            If value > 1 Then
                value = value
            End If


        End Set
    End Property

    ''' <summary>
    ''' Only reached when the closing was not cancelled, so a persistent viewer never disposes its
    ''' PictureBox.
    ''' </summary>
    Private Sub frmFreeImageMapDisplay_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.PictureBox1.Dispose()

    End Sub

    ''' <summary>
    ''' ResetViewerMaps runs before the Persistent check, so the maps are reset even when the window
    ''' is only hidden. Cancelling keeps the form and its PictureBox alive for the next Show.
    ''' </summary>
    Private Sub frmFreeImageMapDisplay_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ResetViewerMaps()
        If Persistent = True Then
            ' Cancel the Closure event and instead Hide the Form.
            e.Cancel = True
            Me.Hide()
        Else
            'Don't do anything
        End If
    End Sub

    Private Sub frmFreeImageMapDisplay_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        GroupBox1.Width = Me.Width - 15
        GroupBox1.Height = Me.Height - 100
        GroupBox1.Location = New Point(5, 45)


        If EnableRasterEditing = True Then
            ToolStripDropDownButtonEditRaster.Visible = True

        Else
            ToolStripDropDownButtonEditRaster.Visible = False
        End If

        ' Only the presence of a file named ShowAllMenus matters, not its contents. Without it the
        ' graph button keeps its designer visibility.
        If IO.File.Exists(WRSI.ProgramSettingsFilesDirectory & "ShowAllMenus") Then
            'If the file exists, show all of the additional menus
            ToolStripDropDownButtonGraph.Visible = True
        Else
            'If the file does not exist, do NOT show all of the additional menus
        End If

        'Add the tiks for selection and editing
        SelectedTick.BackColor = Color.Red
        SelectedTick.Width = 20
        SelectedTick.Height = 20
        EditingTick.BackColor = Color.Green
        EditingTick.Text = "E"
        EditingTick.Width = 20
        EditingTick.Height = 20

        ' The default extent is the whole world in degrees, from -180 to 180 and from -90 to 90.
        ZoomParameters.maxGeoX = 180
        ZoomParameters.maxGeoY = 90
        ZoomParameters.minGeoX = -180
        ZoomParameters.minGeoY = -90
        If ShowLegend = True Then
            ' The legend takes room from the drawing area, so a 600-wide box with LegendWidth 150
            ' leaves 450.
            ZoomParameters.AvailableWidth = Me.PictureBox1.Width - LegendWidth
        Else
            ZoomParameters.AvailableWidth = Me.PictureBox1.Width
        End If

        ' The grid size uses the full box, not the area left after the legend and title.
        ZoomParameters.nCols = Me.PictureBox1.Width
        ZoomParameters.nRows = Me.PictureBox1.Height
        ZoomParameters.ZoomXdim = 0.01
        ZoomParameters.ZoomYdim = 0.01
        ' Nothing compares equal to the type's default value, so only a factor still at its
        ' default becomes 1. A zoom factor set before loading is kept.
        If ZoomParameters.ZoomFactor = Nothing Then
            ZoomParameters.ZoomFactor = 1
        End If

        ' An empty or Nothing title turns the title off, and the Show Map Title check follows it.
        If MapTitle = "" Then
            ShowMapTitle = False
            ShowMapTitleToolStripMenuItem.Checked = False
        Else
            ShowMapTitle = True
            ShowMapTitleToolStripMenuItem.Checked = True
        End If

        ImageMapWindowName = "ImageMapWindow"
        If ShowMapTitle = True Then
            ' With a 500-high box and MapTitleHeight 40, the map gets 460.
            ZoomParameters.AvailableHeight = Me.PictureBox1.Height - MapTitleHeight
        Else
            ZoomParameters.AvailableHeight = Me.PictureBox1.Height
        End If
        Me.PictureBox1.Refresh()
        ' The previous sizes start equal to the current ones.
        ZoomParameters.PreviousAvailableHeight = ZoomParameters.AvailableHeight
        ZoomParameters.PreviousAvailableWidth = ZoomParameters.AvailableWidth


    End Sub

    Private Sub PictureBox1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles PictureBox1.DoubleClick
        Dim unused As Integer = 1
    End Sub

End Class
