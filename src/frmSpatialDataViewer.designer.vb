Partial Class frmSpatialDataViewer
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpatialDataViewer))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonPan = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonZoomRect = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonZoomExtent = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonZoomPrevious = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonZoomNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonIdentify = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButtonGraph = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SetImageListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonDisplayVector = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDisplayRaster = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonSaveGraphic = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonStartEditing = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditNew = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditVertex = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditTable = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonEditSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonNewVectorFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButtonEditRaster = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolButtonRasterStartEditingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolButtonRasterChangeEditValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolButtonRasterSaveEditsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolButtonRasterSaveEditsAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonViewPhoto = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VectorMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsGraphicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomINToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowLegendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowMapTitleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMapTitleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseMaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetMaskImageNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowEditingToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportVectorFileToMaskToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel_Latitude = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabel_Longitude = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabel_Value = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ContextMenuStripLegend = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItemMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeLegendToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHideMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemShowLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.StartEditingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStripLegend.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(3, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(782, 486)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(788, 505)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonZoomIn, Me.ToolStripButtonZoomOut, Me.ToolStripButtonPan, Me.ToolStripButtonZoomRect, Me.ToolStripButtonZoomExtent, Me.ToolStripButtonZoomPrevious, Me.ToolStripButtonZoomNext, Me.ToolStripSeparator4, Me.ToolStripButtonIdentify, Me.ToolStripDropDownButtonGraph, Me.ToolStripSeparator1, Me.ToolStripButtonDisplayVector, Me.ToolStripButtonDisplayRaster, Me.ToolStripButtonSaveGraphic, Me.ToolStripSeparator3, Me.ToolStripButtonStartEditing, Me.ToolStripButtonEditNew, Me.ToolStripButtonEditVertex, Me.ToolStripButtonEditTable, Me.ToolStripButtonEditSave, Me.ToolStripButtonNewVectorFile, Me.ToolStripSeparator2, Me.ToolStripDropDownButtonEditRaster, Me.ToolStripButtonViewPhoto})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(792, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonZoomIn
        '
        Me.ToolStripButtonZoomIn.CheckOnClick = True
        Me.ToolStripButtonZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomIn.Image = CType(resources.GetObject("ToolStripButtonZoomIn.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomIn.Name = "ToolStripButtonZoomIn"
        Me.ToolStripButtonZoomIn.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomIn.Text = "Zoom In"
        Me.ToolStripButtonZoomIn.ToolTipText = "Zoom In"
        '
        'ToolStripButtonZoomOut
        '
        Me.ToolStripButtonZoomOut.CheckOnClick = True
        Me.ToolStripButtonZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomOut.Image = CType(resources.GetObject("ToolStripButtonZoomOut.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomOut.Name = "ToolStripButtonZoomOut"
        Me.ToolStripButtonZoomOut.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomOut.Text = "Zoom Out"
        Me.ToolStripButtonZoomOut.ToolTipText = "Zoom Out"
        '
        'ToolStripButtonPan
        '
        Me.ToolStripButtonPan.CheckOnClick = True
        Me.ToolStripButtonPan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonPan.Image = CType(resources.GetObject("ToolStripButtonPan.Image"), System.Drawing.Image)
        Me.ToolStripButtonPan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonPan.Name = "ToolStripButtonPan"
        Me.ToolStripButtonPan.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonPan.Text = "Pan"
        Me.ToolStripButtonPan.ToolTipText = "Pan"
        '
        'ToolStripButtonZoomRect
        '
        Me.ToolStripButtonZoomRect.CheckOnClick = True
        Me.ToolStripButtonZoomRect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomRect.Image = CType(resources.GetObject("ToolStripButtonZoomRect.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomRect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomRect.Name = "ToolStripButtonZoomRect"
        Me.ToolStripButtonZoomRect.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomRect.Text = "Zoom To Rectangle"
        '
        'ToolStripButtonZoomExtent
        '
        Me.ToolStripButtonZoomExtent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomExtent.Image = CType(resources.GetObject("ToolStripButtonZoomExtent.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomExtent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomExtent.Name = "ToolStripButtonZoomExtent"
        Me.ToolStripButtonZoomExtent.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomExtent.Text = "Zoom Full Extent"
        '
        'ToolStripButtonZoomPrevious
        '
        Me.ToolStripButtonZoomPrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomPrevious.Image = CType(resources.GetObject("ToolStripButtonZoomPrevious.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomPrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomPrevious.Name = "ToolStripButtonZoomPrevious"
        Me.ToolStripButtonZoomPrevious.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomPrevious.Text = "Zoom Previous"
        '
        'ToolStripButtonZoomNext
        '
        Me.ToolStripButtonZoomNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonZoomNext.Enabled = False
        Me.ToolStripButtonZoomNext.Image = CType(resources.GetObject("ToolStripButtonZoomNext.Image"), System.Drawing.Image)
        Me.ToolStripButtonZoomNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonZoomNext.Name = "ToolStripButtonZoomNext"
        Me.ToolStripButtonZoomNext.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonZoomNext.Text = "Zoom Next"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonIdentify
        '
        Me.ToolStripButtonIdentify.CheckOnClick = True
        Me.ToolStripButtonIdentify.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonIdentify.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButtonIdentify.Image = CType(resources.GetObject("ToolStripButtonIdentify.Image"), System.Drawing.Image)
        Me.ToolStripButtonIdentify.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonIdentify.Name = "ToolStripButtonIdentify"
        Me.ToolStripButtonIdentify.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonIdentify.Text = " i "
        Me.ToolStripButtonIdentify.ToolTipText = "Identify"
        '
        'ToolStripDropDownButtonGraph
        '
        Me.ToolStripDropDownButtonGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButtonGraph.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SetImageListToolStripMenuItem})
        Me.ToolStripDropDownButtonGraph.Image = CType(resources.GetObject("ToolStripDropDownButtonGraph.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButtonGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButtonGraph.Name = "ToolStripDropDownButtonGraph"
        Me.ToolStripDropDownButtonGraph.Size = New System.Drawing.Size(29, 22)
        Me.ToolStripDropDownButtonGraph.Text = "View Graph"
        Me.ToolStripDropDownButtonGraph.ToolTipText = "View Graph"
        Me.ToolStripDropDownButtonGraph.Visible = False
        '
        'SetImageListToolStripMenuItem
        '
        Me.SetImageListToolStripMenuItem.Name = "SetImageListToolStripMenuItem"
        Me.SetImageListToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.SetImageListToolStripMenuItem.Text = "Set Image List"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonDisplayVector
        '
        Me.ToolStripButtonDisplayVector.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDisplayVector.Image = CType(resources.GetObject("ToolStripButtonDisplayVector.Image"), System.Drawing.Image)
        Me.ToolStripButtonDisplayVector.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDisplayVector.Name = "ToolStripButtonDisplayVector"
        Me.ToolStripButtonDisplayVector.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonDisplayVector.Text = "V"
        Me.ToolStripButtonDisplayVector.ToolTipText = "Open Vector Map"
        '
        'ToolStripButtonDisplayRaster
        '
        Me.ToolStripButtonDisplayRaster.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDisplayRaster.Image = CType(resources.GetObject("ToolStripButtonDisplayRaster.Image"), System.Drawing.Image)
        Me.ToolStripButtonDisplayRaster.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDisplayRaster.Name = "ToolStripButtonDisplayRaster"
        Me.ToolStripButtonDisplayRaster.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonDisplayRaster.Text = "R"
        Me.ToolStripButtonDisplayRaster.ToolTipText = "Open Raster Map"
        '
        'ToolStripButtonSaveGraphic
        '
        Me.ToolStripButtonSaveGraphic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonSaveGraphic.Image = CType(resources.GetObject("ToolStripButtonSaveGraphic.Image"), System.Drawing.Image)
        Me.ToolStripButtonSaveGraphic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonSaveGraphic.Name = "ToolStripButtonSaveGraphic"
        Me.ToolStripButtonSaveGraphic.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonSaveGraphic.Text = "ToolStripButton1"
        Me.ToolStripButtonSaveGraphic.ToolTipText = "Save Map Display As Graphic"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonStartEditing
        '
        Me.ToolStripButtonStartEditing.CheckOnClick = True
        Me.ToolStripButtonStartEditing.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonStartEditing.Image = CType(resources.GetObject("ToolStripButtonStartEditing.Image"), System.Drawing.Image)
        Me.ToolStripButtonStartEditing.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonStartEditing.Name = "ToolStripButtonStartEditing"
        Me.ToolStripButtonStartEditing.Size = New System.Drawing.Size(68, 22)
        Me.ToolStripButtonStartEditing.Text = "Edit Vector"
        Me.ToolStripButtonStartEditing.Visible = False
        '
        'ToolStripButtonEditNew
        '
        Me.ToolStripButtonEditNew.CheckOnClick = True
        Me.ToolStripButtonEditNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditNew.Image = CType(resources.GetObject("ToolStripButtonEditNew.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditNew.Name = "ToolStripButtonEditNew"
        Me.ToolStripButtonEditNew.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonEditNew.Text = "ToolStripButton1"
        Me.ToolStripButtonEditNew.ToolTipText = "New Feature"
        Me.ToolStripButtonEditNew.Visible = False
        '
        'ToolStripButtonEditVertex
        '
        Me.ToolStripButtonEditVertex.CheckOnClick = True
        Me.ToolStripButtonEditVertex.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditVertex.Image = CType(resources.GetObject("ToolStripButtonEditVertex.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditVertex.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditVertex.Name = "ToolStripButtonEditVertex"
        Me.ToolStripButtonEditVertex.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonEditVertex.Text = "ToolStripButton1"
        Me.ToolStripButtonEditVertex.ToolTipText = "Edit Vertices"
        Me.ToolStripButtonEditVertex.Visible = False
        '
        'ToolStripButtonEditTable
        '
        Me.ToolStripButtonEditTable.CheckOnClick = True
        Me.ToolStripButtonEditTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditTable.Image = CType(resources.GetObject("ToolStripButtonEditTable.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditTable.Name = "ToolStripButtonEditTable"
        Me.ToolStripButtonEditTable.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonEditTable.Text = "ToolStripButton1"
        Me.ToolStripButtonEditTable.ToolTipText = "Edit Attribute Data"
        Me.ToolStripButtonEditTable.Visible = False
        '
        'ToolStripButtonEditSave
        '
        Me.ToolStripButtonEditSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonEditSave.Image = CType(resources.GetObject("ToolStripButtonEditSave.Image"), System.Drawing.Image)
        Me.ToolStripButtonEditSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonEditSave.Name = "ToolStripButtonEditSave"
        Me.ToolStripButtonEditSave.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonEditSave.Text = "ToolStripButton1"
        Me.ToolStripButtonEditSave.ToolTipText = "Save As Shapefile"
        Me.ToolStripButtonEditSave.Visible = False
        '
        'ToolStripButtonNewVectorFile
        '
        Me.ToolStripButtonNewVectorFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonNewVectorFile.Image = CType(resources.GetObject("ToolStripButtonNewVectorFile.Image"), System.Drawing.Image)
        Me.ToolStripButtonNewVectorFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonNewVectorFile.Name = "ToolStripButtonNewVectorFile"
        Me.ToolStripButtonNewVectorFile.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonNewVectorFile.Text = "New Vector File"
        Me.ToolStripButtonNewVectorFile.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator2.Visible = False
        '
        'ToolStripDropDownButtonEditRaster
        '
        Me.ToolStripDropDownButtonEditRaster.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButtonEditRaster.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolButtonRasterStartEditingToolStripMenuItem, Me.ToolButtonRasterChangeEditValueToolStripMenuItem, Me.ToolButtonRasterSaveEditsToolStripMenuItem, Me.ToolButtonRasterSaveEditsAsToolStripMenuItem})
        Me.ToolStripDropDownButtonEditRaster.Image = CType(resources.GetObject("ToolStripDropDownButtonEditRaster.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButtonEditRaster.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButtonEditRaster.Name = "ToolStripDropDownButtonEditRaster"
        Me.ToolStripDropDownButtonEditRaster.Size = New System.Drawing.Size(75, 22)
        Me.ToolStripDropDownButtonEditRaster.Text = "Edit Raster"
        Me.ToolStripDropDownButtonEditRaster.Visible = False
        '
        'ToolButtonRasterStartEditingToolStripMenuItem
        '
        Me.ToolButtonRasterStartEditingToolStripMenuItem.CheckOnClick = True
        Me.ToolButtonRasterStartEditingToolStripMenuItem.Name = "ToolButtonRasterStartEditingToolStripMenuItem"
        Me.ToolButtonRasterStartEditingToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolButtonRasterStartEditingToolStripMenuItem.Text = "Start Editing Raster"
        '
        'ToolButtonRasterChangeEditValueToolStripMenuItem
        '
        Me.ToolButtonRasterChangeEditValueToolStripMenuItem.Name = "ToolButtonRasterChangeEditValueToolStripMenuItem"
        Me.ToolButtonRasterChangeEditValueToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolButtonRasterChangeEditValueToolStripMenuItem.Text = "Change Edit Value"
        '
        'ToolButtonRasterSaveEditsToolStripMenuItem
        '
        Me.ToolButtonRasterSaveEditsToolStripMenuItem.Name = "ToolButtonRasterSaveEditsToolStripMenuItem"
        Me.ToolButtonRasterSaveEditsToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolButtonRasterSaveEditsToolStripMenuItem.Text = "Save Edits"
        '
        'ToolButtonRasterSaveEditsAsToolStripMenuItem
        '
        Me.ToolButtonRasterSaveEditsAsToolStripMenuItem.Name = "ToolButtonRasterSaveEditsAsToolStripMenuItem"
        Me.ToolButtonRasterSaveEditsAsToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.ToolButtonRasterSaveEditsAsToolStripMenuItem.Text = "Save Edits As..."
        '
        'ToolStripButtonViewPhoto
        '
        Me.ToolStripButtonViewPhoto.CheckOnClick = True
        Me.ToolStripButtonViewPhoto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonViewPhoto.Image = CType(resources.GetObject("ToolStripButtonViewPhoto.Image"), System.Drawing.Image)
        Me.ToolStripButtonViewPhoto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonViewPhoto.Name = "ToolStripButtonViewPhoto"
        Me.ToolStripButtonViewPhoto.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButtonViewPhoto.Text = "Show Geo-located Photo"
        Me.ToolStripButtonViewPhoto.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ZoomToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(792, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripMenuItem, Me.SaveAsGraphicToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImageToolStripMenuItem, Me.VectorMapToolStripMenuItem})
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.OpenToolStripMenuItem.Text = "Open"
        '
        'ImageToolStripMenuItem
        '
        Me.ImageToolStripMenuItem.Name = "ImageToolStripMenuItem"
        Me.ImageToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ImageToolStripMenuItem.Text = "Raster Image"
        '
        'VectorMapToolStripMenuItem
        '
        Me.VectorMapToolStripMenuItem.Name = "VectorMapToolStripMenuItem"
        Me.VectorMapToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.VectorMapToolStripMenuItem.Text = "Vector Map"
        '
        'SaveAsGraphicToolStripMenuItem
        '
        Me.SaveAsGraphicToolStripMenuItem.Name = "SaveAsGraphicToolStripMenuItem"
        Me.SaveAsGraphicToolStripMenuItem.Size = New System.Drawing.Size(158, 22)
        Me.SaveAsGraphicToolStripMenuItem.Text = "Save As Graphic"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomINToolStripMenuItem, Me.ZoomOutToolStripMenuItem})
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        Me.ZoomToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.ZoomToolStripMenuItem.Text = "Zoom"
        '
        'ZoomINToolStripMenuItem
        '
        Me.ZoomINToolStripMenuItem.Name = "ZoomINToolStripMenuItem"
        Me.ZoomINToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.ZoomINToolStripMenuItem.Text = "Zoom In"
        '
        'ZoomOutToolStripMenuItem
        '
        Me.ZoomOutToolStripMenuItem.Name = "ZoomOutToolStripMenuItem"
        Me.ZoomOutToolStripMenuItem.Size = New System.Drawing.Size(129, 22)
        Me.ZoomOutToolStripMenuItem.Text = "Zoom Out"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowLegendToolStripMenuItem, Me.ShowMapTitleToolStripMenuItem, Me.EditMapTitleToolStripMenuItem, Me.UseMaskToolStripMenuItem, Me.SetMaskImageNameToolStripMenuItem, Me.ShowEditingToolsToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'ShowLegendToolStripMenuItem
        '
        Me.ShowLegendToolStripMenuItem.Checked = True
        Me.ShowLegendToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowLegendToolStripMenuItem.Name = "ShowLegendToolStripMenuItem"
        Me.ShowLegendToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ShowLegendToolStripMenuItem.Text = "Show Legend"
        '
        'ShowMapTitleToolStripMenuItem
        '
        Me.ShowMapTitleToolStripMenuItem.Checked = True
        Me.ShowMapTitleToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowMapTitleToolStripMenuItem.Name = "ShowMapTitleToolStripMenuItem"
        Me.ShowMapTitleToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ShowMapTitleToolStripMenuItem.Text = "Show Map Title"
        '
        'EditMapTitleToolStripMenuItem
        '
        Me.EditMapTitleToolStripMenuItem.Name = "EditMapTitleToolStripMenuItem"
        Me.EditMapTitleToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.EditMapTitleToolStripMenuItem.Text = "Edit Map Title"
        '
        'UseMaskToolStripMenuItem
        '
        Me.UseMaskToolStripMenuItem.Enabled = False
        Me.UseMaskToolStripMenuItem.Name = "UseMaskToolStripMenuItem"
        Me.UseMaskToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.UseMaskToolStripMenuItem.Text = "Use Mask"
        '
        'SetMaskImageNameToolStripMenuItem
        '
        Me.SetMaskImageNameToolStripMenuItem.Enabled = False
        Me.SetMaskImageNameToolStripMenuItem.Name = "SetMaskImageNameToolStripMenuItem"
        Me.SetMaskImageNameToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SetMaskImageNameToolStripMenuItem.Text = "Set Mask Image Name"
        '
        'ShowEditingToolsToolStripMenuItem
        '
        Me.ShowEditingToolsToolStripMenuItem.Name = "ShowEditingToolsToolStripMenuItem"
        Me.ShowEditingToolsToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ShowEditingToolsToolStripMenuItem.Text = "Show Editing Tools"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportVectorFileToMaskToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Enabled = False
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'ImportVectorFileToMaskToolStripMenuItem
        '
        Me.ImportVectorFileToMaskToolStripMenuItem.Name = "ImportVectorFileToMaskToolStripMenuItem"
        Me.ImportVectorFileToMaskToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ImportVectorFileToMaskToolStripMenuItem.Text = "Import Vector File to Mask"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel_Latitude, Me.StatusLabel_Longitude, Me.StatusLabel_Value})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 544)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(792, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusLabel_Latitude
        '
        Me.StatusLabel_Latitude.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.StatusLabel_Latitude.Name = "StatusLabel_Latitude"
        Me.StatusLabel_Latitude.Size = New System.Drawing.Size(0, 17)
        '
        'StatusLabel_Longitude
        '
        Me.StatusLabel_Longitude.Name = "StatusLabel_Longitude"
        Me.StatusLabel_Longitude.Size = New System.Drawing.Size(0, 17)
        '
        'StatusLabel_Value
        '
        Me.StatusLabel_Value.Name = "StatusLabel_Value"
        Me.StatusLabel_Value.Size = New System.Drawing.Size(0, 17)
        '
        'ContextMenuStripLegend
        '
        Me.ContextMenuStripLegend.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemMoveUp, Me.ToolStripMenuItemMoveDown, Me.ToolStripMenuItemDelete, Me.ChangeLegendToolStripMenuItem, Me.ToolStripMenuItemHideMap, Me.ToolStripMenuItemShowLabels, Me.StartEditingToolStripMenuItem})
        Me.ContextMenuStripLegend.Name = "ContextMenuStripLegend"
        Me.ContextMenuStripLegend.Size = New System.Drawing.Size(158, 180)
        '
        'ToolStripMenuItemMoveUp
        '
        Me.ToolStripMenuItemMoveUp.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.ToolStripMenuItemMoveUp.Name = "ToolStripMenuItemMoveUp"
        Me.ToolStripMenuItemMoveUp.Size = New System.Drawing.Size(157, 22)
        Me.ToolStripMenuItemMoveUp.Text = "Move Up"
        '
        'ToolStripMenuItemMoveDown
        '
        Me.ToolStripMenuItemMoveDown.Name = "ToolStripMenuItemMoveDown"
        Me.ToolStripMenuItemMoveDown.Size = New System.Drawing.Size(157, 22)
        Me.ToolStripMenuItemMoveDown.Text = "Move Down"
        '
        'ToolStripMenuItemDelete
        '
        Me.ToolStripMenuItemDelete.Name = "ToolStripMenuItemDelete"
        Me.ToolStripMenuItemDelete.Size = New System.Drawing.Size(157, 22)
        Me.ToolStripMenuItemDelete.Text = "Delete"
        Me.ToolStripMenuItemDelete.Visible = False
        '
        'ChangeLegendToolStripMenuItem
        '
        Me.ChangeLegendToolStripMenuItem.Name = "ChangeLegendToolStripMenuItem"
        Me.ChangeLegendToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.ChangeLegendToolStripMenuItem.Text = "Change Legend"
        '
        'ToolStripMenuItemHideMap
        '
        Me.ToolStripMenuItemHideMap.Name = "ToolStripMenuItemHideMap"
        Me.ToolStripMenuItemHideMap.Size = New System.Drawing.Size(157, 22)
        Me.ToolStripMenuItemHideMap.Text = "Hide Map"
        '
        'ToolStripMenuItemShowLabels
        '
        Me.ToolStripMenuItemShowLabels.Name = "ToolStripMenuItemShowLabels"
        Me.ToolStripMenuItemShowLabels.Size = New System.Drawing.Size(157, 22)
        Me.ToolStripMenuItemShowLabels.Text = "Show Labels"
        '
        'StartEditingToolStripMenuItem
        '
        Me.StartEditingToolStripMenuItem.Name = "StartEditingToolStripMenuItem"
        Me.StartEditingToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.StartEditingToolStripMenuItem.Text = "Start Editing"
        '
        'frmSpatialDataViewer
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmSpatialDataViewer"
        Me.Text = "Spatial Data Viewer"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStripLegend.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
