' Declares the state of a Windows Forms map viewer: per-map label settings, zoom mode flags and
' history, raster and vector editing values, the loaded vector and raster map sets, mask data, and
' legend and title layout. The constructor builds the designer controls, and Dispose releases the
' designer's component container before passing control to the base form. Every field is public,
' so any code holding the form can read or change it. Every array field starts as Nothing and
' needs a ReDim before it is indexed.
Imports gisfunctions.gisTypes
Imports gisfunctions.gis_functions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers such as PhotoForm and IdentifyForm run before this body, so each viewer
    ''' instance owns its own photo and identify forms; InitializeComponent then creates the
    ''' WithEvents controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added no components, so the check avoids a
        ' null dereference; it is skipped when disposing is False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form always frees its own handle.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new control to one
    ''' of these fields moves its handlers to that control.
    ''' </summary>
    Friend WithEvents ToolStripButtonNewVectorFile As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripDropDownButtonGraph As ToolStripDropDownButton
    Friend WithEvents SetImageListToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButtonEditTable As ToolStripButton
    Friend WithEvents ChangeLegendToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButtonZoomPrevious As ToolStripButton
    Friend WithEvents ToolStripButtonZoomNext As ToolStripButton
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ToolStripDropDownButtonEditRaster As ToolStripDropDownButton
    Friend WithEvents ToolButtonRasterStartEditingToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolButtonRasterChangeEditValueToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolButtonRasterSaveEditsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolButtonRasterSaveEditsAsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripButtonViewPhoto As ToolStripButton
    Friend WithEvents ToolStripMenuItemHideMap As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemShowLabels As ToolStripMenuItem
    Friend WithEvents ShowEditingToolsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StartEditingToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' All three arrays are Nothing until they are sized with ReDim.
    ''' </summary>
    Public LabelFont() As Font
    Public LabelColor() As Color
    Public ShowLabel() As Boolean

    Private aMemoryStream As System.IO.MemoryStream

    ''' <summary>
    ''' The column names below default to "PhotoDir" and "PhotoName" and can be replaced before
    ''' photos are looked up.
    ''' </summary>
    Public PhotoForm As New frmPhotoViewer
    Public PhotoDirColumn As String = "PhotoDir"
    Public PhotoNameColumn As String = "PhotoName"
    Public IdentifyForm As New frmIdentify

    Public SelectedMaps() As Integer
    ''' <summary>
    ''' This starts at 1, while SelectedMap and ClickedMap keep the Integer default of 0.
    ''' </summary>
    Public SelectedVecMap As Integer = 1
    Public SelectedMap As Integer
    Public ClickedMap As Integer
    Public SelectedTick As New Button
    Public EditingTick As New Button
    Public ViewTicks() As Label

    Public VertexFound As Boolean = False
    Public VertexIndexToEdit As Integer

    Public FormSizeHasChanged As Boolean

    Public IsEditingRaster As Boolean
    Public RasterEditValue As Integer
    Public RasterDoubleEditValue As Double
    Public RasterSingleEditValue As Single
    Public RasterEditBrushSize As Integer
    Public RasterEditColor As Color
    ''' <summary>
    ''' The brush is created black on its own, while RasterEditColor defaults to Color.Empty, so
    ''' setting the color does not change the brush.
    ''' </summary>
    Public RasterEditBrush As SolidBrush = New SolidBrush(Color.Black)
    Public EnableRasterEditing As Boolean
    Public EditedImageSavedAsName As String

    Public GraphImagesListFile As String
    Public GraphImagesListArray(,) As String

    Private _vectorMapIndexBeingEdited As Integer
    Public EditingVectorMap As Boolean
    ''' <summary>
    ''' Both edit values start at -99999 rather than 0, and the auto-increment flags below start
    ''' off.
    ''' </summary>
    Public EditValue_1 As Integer = -99999
    Public EditValue_2 As Integer = -99999
    Public EditString_1 As String
    Public EditString_2 As String
    Public AutoIncrementEditValue1 As Boolean = False
    Public AutoIncrementEditValue2 As Boolean = False
    Public FeatureIndexBeingEdited As Integer
    Public FeatureComplete() As Boolean

    ''' <summary>
    ''' The two click flags below start False, and Persistent also starts False.
    ''' </summary>
    Public zoomrect As Rectangle
    Public zoomrect_firstpoint As PointF
    Public zoomrectFirstClick As Boolean = False
    Public zoomrectSecondClick As Boolean = False
    Public Persistent As Boolean = False

    Public MapDisplayIndex() As Integer
    Public TotalNumberOfMaps As Integer
    Public MapDisplayDataType() As Integer

    Public ZoomParameters As New GraphicsClass.WindowZoomParams

    ''' <summary>
    ''' Each zoom mode has its own flag, and all four start False.
    ''' </summary>
    Public ZoomRectActive As Boolean = False
    Public ZoomInActive As Boolean = False
    Public ZoomOutActive As Boolean = False
    Public ZoomPanActive As Boolean = False
    Public ZoomHistoryUL() As PointF 'stores the upper left hc of previous zoom
    Public ZoomHistoryLR() As PointF 'stores the lower right hc of the previous zoom
    ''' <summary>
    ''' This holds the position within the two history arrays above, which stay Nothing until they
    ''' are sized.
    ''' </summary>
    Public ZoomHistoryIndex As Integer
    Public SizeChangedCount As Integer = 0
    Public SizeChangedEvent As Boolean = False

    Public Projection As Integer       'specifies the decimal places to keep track of

    Public MaskArray(,) As Byte
    Public MaskImageName As String
    ''' <summary>
    ''' The mask is off by default, even after MaskArray or MaskMapset is filled.
    ''' </summary>
    Public UseMask As Boolean = False
    Public MaskMapset As RasterMapSet

    Public ContainsImage As Boolean   'Specifies whether or not the PictureBox1 contains an image already

    Public ImageMapWindowName As String
    Public BMPImageName As String

    Public ScreenPixelSizeGeoY As Double
    Public ScreenPixelSizeGeoX As Double

    Public VectorMaps() As VectorMapSet
    Public NumberOfVectorMaps As Integer
    Public RasterMaps() As RasterMapSet
    Public NumberOfImageMaps As Integer


    Public Legend() As GraphicsClass.LegendItem
    ''' <summary>
    ''' The width starts at 190, while the height and X bounds default to 0 until they are set.
    ''' </summary>
    Public LegendWidth As Integer = 190
    Public LegendHeight As Integer
    Public LegendMinX As Integer
    Public LegendMaxX As Integer
    Public ShowLegend As Boolean = True
    Public LegendFont As New Font("Times New Roman", 10)

    Public MapTitle As String
    Public MapTitleFont As New Font("Times New Roman", 12)
    Public ShowMapTitle As Boolean
    ''' <summary>
    ''' The title height starts at 1, and ShowMapTitle starts False.
    ''' </summary>
    Public MapTitleHeight As Integer = 1

    Public MapIsHidden() As Boolean

    ''' <summary>
    ''' This holds a GraphicsState, which comes from Graphics.Save and is passed to Graphics.Restore
    ''' on that same Graphics object.
    ''' </summary>
    Public Graphics_state As System.Drawing.Drawing2D.GraphicsState

End Class
