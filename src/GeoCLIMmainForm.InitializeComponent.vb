Option Explicit On 

Partial Public Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeoCLIMmainForm))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItemNewRegion = New System.Windows.Forms.MenuItem()
        Me.MenuItemNewDatasetDefinition = New System.Windows.Forms.MenuItem()
        Me.MenuItem32 = New System.Windows.Forms.MenuItem()
        Me.MenuItemEditRegion = New System.Windows.Forms.MenuItem()
        Me.MenuItemEditDatasetDefinition = New System.Windows.Forms.MenuItem()
        Me.MenuItem65 = New System.Windows.Forms.MenuItem()
        Me.MenuItemDeleteRegion = New System.Windows.Forms.MenuItem()
        Me.MenuItemeleteDatasetDefinition = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MenuItemDefineOutputsToSave = New System.Windows.Forms.MenuItem()
        Me.MenuItemDefineUploadOptions = New System.Windows.Forms.MenuItem()
        Me.MenuItem56 = New System.Windows.Forms.MenuItem()
        Me.MenuItemExport2Windisp = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.MenuItemImportClimateDataArchives = New System.Windows.Forms.MenuItem()
        Me.ImportCArain = New System.Windows.Forms.MenuItem()
        Me.MenuItemImportUSGSPET = New System.Windows.Forms.MenuItem()
        Me.MenuItemImportWindisp = New System.Windows.Forms.MenuItem()
        Me.MenuItemImportRegionFile = New System.Windows.Forms.MenuItem()
        Me.MenuItemImportBNAtoMask = New System.Windows.Forms.MenuItem()
        Me.MenuItem44 = New System.Windows.Forms.MenuItem()
        Me.MenuItem71 = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MenuItemDataAvailable = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.MenuItemGetLatestData = New System.Windows.Forms.MenuItem()
        Me.MenuItemDownloadCHIRPSdataArchives = New System.Windows.Forms.MenuItem()
        Me.MenuItemAutoDownloadDaily = New System.Windows.Forms.MenuItem()
        Me.MenuItemDownloadArchives = New System.Windows.Forms.MenuItem()
        Me.MenuItemDownloadMissingData = New System.Windows.Forms.MenuItem()
        Me.MenuItemEditAutoRunSettings = New System.Windows.Forms.MenuItem()
        Me.MenuItemEditDownloadSettings = New System.Windows.Forms.MenuItem()
        Me.MenuItemWriteDefaultDownloadSettings = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.MenuItemBatchProcessingAssistant = New System.Windows.Forms.MenuItem()
        Me.MenuItemBatchProcessing = New System.Windows.Forms.MenuItem()
        Me.MenuItemWBsetup = New System.Windows.Forms.MenuItem()
        Me.MenuItem42 = New System.Windows.Forms.MenuItem()
        Me.tionMonthsToDekads = New System.Windows.Forms.MenuItem()
        Me.MenuItemImproveManyRainfallEstimates = New System.Windows.Forms.MenuItem()
        Me.MenuItemValidateRFE = New System.Windows.Forms.MenuItem()
        Me.MenuItemInterpolate = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItemNetCDFfromBil = New System.Windows.Forms.MenuItem()
        Me.MenuItemNetCDFtoBil = New System.Windows.Forms.MenuItem()
        Me.MenuItem53 = New System.Windows.Forms.MenuItem()
        Me.MenuItemViewRainfallSummaries = New System.Windows.Forms.MenuItem()
        Me.MenuItemRainfallClimatologicalAnalysis = New System.Windows.Forms.MenuItem()
        Me.MenuItem52 = New System.Windows.Forms.MenuItem()
        Me.MenuItemLongTermChgInAvgs = New System.Windows.Forms.MenuItem()
        Me.MenuItemExtractGridStats = New System.Windows.Forms.MenuItem()
        Me.MenuItemMakeContours = New System.Windows.Forms.MenuItem()
        Me.MenuItemWindowGrids = New System.Windows.Forms.MenuItem()
        Me.MenuItemViewMaps = New System.Windows.Forms.MenuItem()
        Me.MenuItemViewMapTable = New System.Windows.Forms.MenuItem()
        Me.MenuItemMaskGridWithVector = New System.Windows.Forms.MenuItem()
        Me.MenuItemReclassifyGrid = New System.Windows.Forms.MenuItem()
        Me.MenuItem51 = New System.Windows.Forms.MenuItem()
        Me.MenuItemClearTempFiles = New System.Windows.Forms.MenuItem()
        Me.MenuItemResetProgramSettings = New System.Windows.Forms.MenuItem()
        Me.MenuItemCopySamplesToGeoCLIMDirectory = New System.Windows.Forms.MenuItem()
        Me.MenuItemClimateTrendsAnalysis = New System.Windows.Forms.MenuItem()
        Me.MenuItemAdvanced = New System.Windows.Forms.MenuItem()
        Me.MenuItemZipFiles = New System.Windows.Forms.MenuItem()
        Me.MenuItemReadTiff = New System.Windows.Forms.MenuItem()
        Me.MenuItemAnalyzeDrySpells = New System.Windows.Forms.MenuItem()
        Me.MenuItemEnhancedWRSIforecast = New System.Windows.Forms.MenuItem()
        Me.MenuItemClimatologicalSOSEOSLGP = New System.Windows.Forms.MenuItem()
        Me.MenuItemCalcPreviousYearAnoms = New System.Windows.Forms.MenuItem()
        Me.MenuItemDefineImageColorFile = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.MenuItemMakeGridContours = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItemGridListOperations = New System.Windows.Forms.MenuItem()
        Me.MenuItemGridTimeSeriesClimatologies = New System.Windows.Forms.MenuItem()
        Me.MenuItemCalcAnomalies = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItemPercentOfOther = New System.Windows.Forms.MenuItem()
        Me.MenuItemFindPredictorRegions = New System.Windows.Forms.MenuItem()
        Me.MenuItem54 = New System.Windows.Forms.MenuItem()
        Me.MenuItemEditColorTable = New System.Windows.Forms.MenuItem()
        Me.MenuItemResample = New System.Windows.Forms.MenuItem()
        Me.MenuItemClusteringKmeansRecursive = New System.Windows.Forms.MenuItem()
        Me.MenuItemLowPassFilter = New System.Windows.Forms.MenuItem()
        Me.MenuItemGISfileConversions = New System.Windows.Forms.MenuItem()
        Me.MenuItemBil2AsciiCSV = New System.Windows.Forms.MenuItem()
        Me.MenuItemBilToXYZcsv = New System.Windows.Forms.MenuItem()
        Me.MenuItemVectorToRaster = New System.Windows.Forms.MenuItem()
        Me.MenuItem58 = New System.Windows.Forms.MenuItem()
        Me.MenuItemBNAtoShapefile = New System.Windows.Forms.MenuItem()
        Me.MenuItemShapefileToBNA = New System.Windows.Forms.MenuItem()
        Me.MenuItemFloatToInteger = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItemUnivDelToBil = New System.Windows.Forms.MenuItem()
        Me.MenuItemReprojection = New System.Windows.Forms.MenuItem()
        Me.MenuItemReprojectGrids = New System.Windows.Forms.MenuItem()
        Me.MenuItemRenameFiles = New System.Windows.Forms.MenuItem()
        Me.MenuItem57 = New System.Windows.Forms.MenuItem()
        Me.MenuItemNDVItools = New System.Windows.Forms.MenuItem()
        Me.MenuItemViewNDVI = New System.Windows.Forms.MenuItem()
        Me.MenuItemNDVImetrics = New System.Windows.Forms.MenuItem()
        Me.MenuItemSmoothOutNDVI = New System.Windows.Forms.MenuItem()
        Me.MenuItemImportAVHRR = New System.Windows.Forms.MenuItem()
        Me.MenuItem55 = New System.Windows.Forms.MenuItem()
        Me.MenuItemGeoStatistics = New System.Windows.Forms.MenuItem()
        Me.MenuItemViewVariogram = New System.Windows.Forms.MenuItem()
        Me.MenuItemKriging = New System.Windows.Forms.MenuItem()
        Me.MenuItem60 = New System.Windows.Forms.MenuItem()
        Me.MenuItem61 = New System.Windows.Forms.MenuItem()
        Me.MenuItemRenameSimXToPPTx = New System.Windows.Forms.MenuItem()
        Me.MenuItem68 = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItemcalcCropCycleFromDEM = New System.Windows.Forms.MenuItem()
        Me.MenuItemCalcCropCycleFromHeatUnits = New System.Windows.Forms.MenuItem()
        Me.MenuItemCalcLGPFromPercentileWRSI = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.MenuItemConvertRainRateToRainTotals = New System.Windows.Forms.MenuItem()
        Me.MenuItemDisaggregateTemp = New System.Windows.Forms.MenuItem()
        Me.MenuItemDekadToPentad = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItemSeasonalTotalToDekads = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.GeoCLIMManual = New System.Windows.Forms.MenuItem()
        Me.MenuItemStartGuide = New System.Windows.Forms.MenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.cmdOKWorkDir = New System.Windows.Forms.Button()
        Me.txtWorkDir = New System.Windows.Forms.TextBox()
        Me.cmdOKSOSName = New System.Windows.Forms.Button()
        Me.txtSOSName = New System.Windows.Forms.TextBox()
        Me.cmdOKLGPName = New System.Windows.Forms.Button()
        Me.txtLGPName = New System.Windows.Forms.TextBox()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.MenuItem28 = New System.Windows.Forms.MenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.MainMenu2 = New System.Windows.Forms.MainMenu(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripMapTools = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonViewSpatialData = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonExtractStats = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonBatchAssistant = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonBatchTextEditor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonClimatologicalRainfallAnalysis = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonViewRainfallSummaries = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonContouring = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonLongTermChange = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonImportArchives = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonDownload = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOutputOptions = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonViewAvailableData = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonWaterBalanceSetup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonIRE = New System.Windows.Forms.ToolStripButton()
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel()
        Me.ToolStripMapTools.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem23, Me.MenuItem39, Me.MenuItemAdvanced, Me.MenuItem18})
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 0
        Me.MenuItem23.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem8, Me.MenuItem32, Me.MenuItem65, Me.MenuItem17, Me.MenuItemDefineOutputsToSave, Me.MenuItemDefineUploadOptions, Me.MenuItem56, Me.MenuItemExport2Windisp, Me.MenuItem10, Me.MenuItem44, Me.MenuItem71, Me.MenuItem24})
        Me.MenuItem23.Text = "File"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 0
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemNewRegion, Me.MenuItemNewDatasetDefinition})
        Me.MenuItem8.Text = "New"
        '
        'MenuItemNewRegion
        '
        Me.MenuItemNewRegion.Index = 0
        Me.MenuItemNewRegion.Text = "Region"
        '
        'MenuItemNewDatasetDefinition
        '
        Me.MenuItemNewDatasetDefinition.Index = 1
        Me.MenuItemNewDatasetDefinition.Text = "Dataset Definition"
        '
        'MenuItem32
        '
        Me.MenuItem32.Index = 1
        Me.MenuItem32.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemEditRegion, Me.MenuItemEditDatasetDefinition})
        Me.MenuItem32.Text = "Edit"
        '
        'MenuItemEditRegion
        '
        Me.MenuItemEditRegion.Index = 0
        Me.MenuItemEditRegion.Text = "Region"
        '
        'MenuItemEditDatasetDefinition
        '
        Me.MenuItemEditDatasetDefinition.Index = 1
        Me.MenuItemEditDatasetDefinition.Text = "Dataset Definition"
        '
        'MenuItem65
        '
        Me.MenuItem65.Index = 2
        Me.MenuItem65.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemDeleteRegion, Me.MenuItemeleteDatasetDefinition})
        Me.MenuItem65.Text = "Delete"
        '
        'MenuItemDeleteRegion
        '
        Me.MenuItemDeleteRegion.Index = 0
        Me.MenuItemDeleteRegion.Text = "Region"
        '
        'MenuItemeleteDatasetDefinition
        '
        Me.MenuItemeleteDatasetDefinition.Index = 1
        Me.MenuItemeleteDatasetDefinition.Text = "Dataset Definition"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 3
        Me.MenuItem17.Text = "-"
        '
        'MenuItemDefineOutputsToSave
        '
        Me.MenuItemDefineOutputsToSave.Index = 4
        Me.MenuItemDefineOutputsToSave.Text = "Define Output Options"
        '
        'MenuItemDefineUploadOptions
        '
        Me.MenuItemDefineUploadOptions.Index = 5
        Me.MenuItemDefineUploadOptions.Text = "Upload Options"
        Me.MenuItemDefineUploadOptions.Visible = False
        '
        'MenuItem56
        '
        Me.MenuItem56.Index = 6
        Me.MenuItem56.Text = "-"
        '
        'MenuItemExport2Windisp
        '
        Me.MenuItemExport2Windisp.Index = 7
        Me.MenuItemExport2Windisp.Text = "Export to Windisp"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 8
        Me.MenuItem10.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemImportClimateDataArchives, Me.ImportCArain, Me.MenuItemImportUSGSPET, Me.MenuItemImportWindisp, Me.MenuItemImportRegionFile, Me.MenuItemImportBNAtoMask})
        Me.MenuItem10.Text = "Import "
        '
        'MenuItemImportClimateDataArchives
        '
        Me.MenuItemImportClimateDataArchives.Index = 0
        Me.MenuItemImportClimateDataArchives.Text = "Climate Data Archives"
        '
        'ImportCArain
        '
        Me.ImportCArain.Index = 1
        Me.ImportCArain.Text = "Central America Rainfall"
        Me.ImportCArain.Visible = False
        '
        'MenuItemImportUSGSPET
        '
        Me.MenuItemImportUSGSPET.Index = 2
        Me.MenuItemImportUSGSPET.Text = "USGS Global PET product"
        Me.MenuItemImportUSGSPET.Visible = False
        '
        'MenuItemImportWindisp
        '
        Me.MenuItemImportWindisp.Index = 3
        Me.MenuItemImportWindisp.Text = "Windisp generic file"
        Me.MenuItemImportWindisp.Visible = False
        '
        'MenuItemImportRegionFile
        '
        Me.MenuItemImportRegionFile.Index = 4
        Me.MenuItemImportRegionFile.Text = "Region"
        '
        'MenuItemImportBNAtoMask
        '
        Me.MenuItemImportBNAtoMask.Index = 5
        Me.MenuItemImportBNAtoMask.Text = "Vector File to Mask"
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 9
        Me.MenuItem44.Text = "-"
        '
        'MenuItem71
        '
        Me.MenuItem71.Index = 10
        Me.MenuItem71.Text = "Workspace Settings"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 11
        Me.MenuItem24.Text = "Exit"
        '
        'MenuItem39
        '
        Me.MenuItem39.Index = 1
        Me.MenuItem39.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemDataAvailable, Me.MenuItem15, Me.MenuItem40, Me.MenuItemBatchProcessingAssistant, Me.MenuItemBatchProcessing, Me.MenuItemWBsetup, Me.MenuItem42, Me.tionMonthsToDekads, Me.MenuItemImproveManyRainfallEstimates, Me.MenuItemValidateRFE, Me.MenuItemInterpolate, Me.MenuItem12, Me.MenuItem53, Me.MenuItemViewRainfallSummaries, Me.MenuItemRainfallClimatologicalAnalysis, Me.MenuItem52, Me.MenuItemLongTermChgInAvgs, Me.MenuItemExtractGridStats, Me.MenuItemMakeContours, Me.MenuItemWindowGrids, Me.MenuItemViewMaps, Me.MenuItemViewMapTable, Me.MenuItemMaskGridWithVector, Me.MenuItemReclassifyGrid, Me.MenuItem51, Me.MenuItemClearTempFiles, Me.MenuItemResetProgramSettings, Me.MenuItemCopySamplesToGeoCLIMDirectory, Me.MenuItemClimateTrendsAnalysis})
        Me.MenuItem39.Text = "Tools"
        '
        'MenuItemDataAvailable
        '
        Me.MenuItemDataAvailable.Index = 0
        Me.MenuItemDataAvailable.Text = "View Available Data"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 1
        Me.MenuItem15.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemGetLatestData, Me.MenuItemDownloadCHIRPSdataArchives, Me.MenuItemAutoDownloadDaily, Me.MenuItemDownloadArchives, Me.MenuItemDownloadMissingData, Me.MenuItemEditAutoRunSettings, Me.MenuItemEditDownloadSettings, Me.MenuItemWriteDefaultDownloadSettings})
        Me.MenuItem15.Text = "Download From Web"
        '
        'MenuItemGetLatestData
        '
        Me.MenuItemGetLatestData.Index = 0
        Me.MenuItemGetLatestData.Text = "Download Data By Date"
        '
        'MenuItemDownloadCHIRPSdataArchives
        '
        Me.MenuItemDownloadCHIRPSdataArchives.Index = 1
        Me.MenuItemDownloadCHIRPSdataArchives.Text = "Download CHIRPS Data Archives"
        '
        'MenuItemAutoDownloadDaily
        '
        Me.MenuItemAutoDownloadDaily.Index = 2
        Me.MenuItemAutoDownloadDaily.Text = "Edit Autodownload Batch File"
        '
        'MenuItemDownloadArchives
        '
        Me.MenuItemDownloadArchives.Enabled = False
        Me.MenuItemDownloadArchives.Index = 3
        Me.MenuItemDownloadArchives.Text = "Download Archives"
        '
        'MenuItemDownloadMissingData
        '
        Me.MenuItemDownloadMissingData.Enabled = False
        Me.MenuItemDownloadMissingData.Index = 4
        Me.MenuItemDownloadMissingData.Text = "Download Missing Data"
        '
        'MenuItemEditAutoRunSettings
        '
        Me.MenuItemEditAutoRunSettings.Index = 5
        Me.MenuItemEditAutoRunSettings.Text = "Edit AutoRun Settings"
        '
        'MenuItemEditDownloadSettings
        '
        Me.MenuItemEditDownloadSettings.Index = 6
        Me.MenuItemEditDownloadSettings.Text = "Edit Download Settings"
        '
        'MenuItemWriteDefaultDownloadSettings
        '
        Me.MenuItemWriteDefaultDownloadSettings.Index = 7
        Me.MenuItemWriteDefaultDownloadSettings.Text = "Write Default Download Settings"
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 2
        Me.MenuItem40.Text = "-"
        '
        'MenuItemBatchProcessingAssistant
        '
        Me.MenuItemBatchProcessingAssistant.Index = 3
        Me.MenuItemBatchProcessingAssistant.Text = "Batch Processing Assistant"
        '
        'MenuItemBatchProcessing
        '
        Me.MenuItemBatchProcessing.Index = 4
        Me.MenuItemBatchProcessing.Text = "Batch Processing Text Editor"
        '
        'MenuItemWBsetup
        '
        Me.MenuItemWBsetup.Index = 5
        Me.MenuItemWBsetup.Text = "Setup"
        '
        'MenuItem42
        '
        Me.MenuItem42.Index = 6
        Me.MenuItem42.Text = "-"
        '
        'tionMonthsToDekads
        '
        Me.tionMonthsToDekads.Index = 7
        Me.tionMonthsToDekads.Text = "Merge stations with a raster"
        '
        'MenuItemImproveManyRainfallEstimates
        '
        Me.MenuItemImproveManyRainfallEstimates.Index = 8
        Me.MenuItemImproveManyRainfallEstimates.Text = "Improve CHIRP Satellite Rainfall"
        '
        'MenuItemValidateRFE
        '
        Me.MenuItemValidateRFE.Index = 9
        Me.MenuItemValidateRFE.Text = "Validate CHIRP Satellite Rainfall"
        '
        'MenuItemInterpolate
        '
        Me.MenuItemInterpolate.Index = 10
        Me.MenuItemInterpolate.Text = "Interpolate"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 11
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemNetCDFfromBil, Me.MenuItemNetCDFtoBil})
        Me.MenuItem12.Text = "NetCDF"
        '
        'MenuItemNetCDFfromBil
        '
        Me.MenuItemNetCDFfromBil.Index = 0
        Me.MenuItemNetCDFfromBil.Text = "Export bils to netCDF"
        '
        'MenuItemNetCDFtoBil
        '
        Me.MenuItemNetCDFtoBil.Index = 1
        Me.MenuItemNetCDFtoBil.Text = "Convert netCDF to bils"
        '
        'MenuItem53
        '
        Me.MenuItem53.Index = 12
        Me.MenuItem53.Text = "-"
        '
        'MenuItemViewRainfallSummaries
        '
        Me.MenuItemViewRainfallSummaries.Index = 13
        Me.MenuItemViewRainfallSummaries.Text = "View Basic Rainfall Summaries"
        '
        'MenuItemRainfallClimatologicalAnalysis
        '
        Me.MenuItemRainfallClimatologicalAnalysis.Index = 14
        Me.MenuItemRainfallClimatologicalAnalysis.Text = "Rainfall Climatological Analysis"
        '
        'MenuItem52
        '
        Me.MenuItem52.Index = 15
        Me.MenuItem52.Text = "-"
        '
        'MenuItemLongTermChgInAvgs
        '
        Me.MenuItemLongTermChgInAvgs.Index = 16
        Me.MenuItemLongTermChgInAvgs.Text = "Long Term Change in Averages"
        '
        'MenuItemExtractGridStats
        '
        Me.MenuItemExtractGridStats.Index = 17
        Me.MenuItemExtractGridStats.Text = "Extract Grid Statistics"
        '
        'MenuItemMakeContours
        '
        Me.MenuItemMakeContours.Index = 18
        Me.MenuItemMakeContours.Text = "Make Contours"
        '
        'MenuItemWindowGrids
        '
        Me.MenuItemWindowGrids.Index = 19
        Me.MenuItemWindowGrids.Text = "Window Grids"
        '
        'MenuItemViewMaps
        '
        Me.MenuItemViewMaps.Index = 20
        Me.MenuItemViewMaps.Text = "View Spatial Data"
        '
        'MenuItemViewMapTable
        '
        Me.MenuItemViewMapTable.Index = 21
        Me.MenuItemViewMapTable.Text = "View Map Table"
        '
        'MenuItemMaskGridWithVector
        '
        Me.MenuItemMaskGridWithVector.Index = 22
        Me.MenuItemMaskGridWithVector.Text = "Mask Grid With Raster (faster) or Vector"
        '
        'MenuItemReclassifyGrid
        '
        Me.MenuItemReclassifyGrid.Index = 23
        Me.MenuItemReclassifyGrid.Text = "Reclassify Grids"
        '
        'MenuItem51
        '
        Me.MenuItem51.Index = 24
        Me.MenuItem51.Text = "-"
        '
        'MenuItemClearTempFiles
        '
        Me.MenuItemClearTempFiles.Index = 25
        Me.MenuItemClearTempFiles.Text = "Clear Temporary Files"
        '
        'MenuItemResetProgramSettings
        '
        Me.MenuItemResetProgramSettings.Index = 26
        Me.MenuItemResetProgramSettings.Text = "Restore Default Program Settings"
        '
        'MenuItemCopySamplesToGeoCLIMDirectory
        '
        Me.MenuItemCopySamplesToGeoCLIMDirectory.Index = 27
        Me.MenuItemCopySamplesToGeoCLIMDirectory.Text = "Install Samples Folder"
        '
        'MenuItemClimateTrendsAnalysis
        '
        Me.MenuItemClimateTrendsAnalysis.Index = 28
        Me.MenuItemClimateTrendsAnalysis.Text = "-"
        '
        'MenuItemAdvanced
        '
        Me.MenuItemAdvanced.Index = 2
        Me.MenuItemAdvanced.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemZipFiles, Me.MenuItemReadTiff, Me.MenuItemAnalyzeDrySpells, Me.MenuItemEnhancedWRSIforecast, Me.MenuItemClimatologicalSOSEOSLGP, Me.MenuItemCalcPreviousYearAnoms, Me.MenuItemDefineImageColorFile, Me.MenuItem11, Me.MenuItem4, Me.MenuItemGridListOperations, Me.MenuItemGridTimeSeriesClimatologies, Me.MenuItemCalcAnomalies, Me.MenuItem7, Me.MenuItemPercentOfOther, Me.MenuItemFindPredictorRegions, Me.MenuItem54, Me.MenuItemEditColorTable, Me.MenuItemResample, Me.MenuItemClusteringKmeansRecursive, Me.MenuItemLowPassFilter, Me.MenuItemGISfileConversions, Me.MenuItemReprojection, Me.MenuItemRenameFiles, Me.MenuItem57, Me.MenuItemNDVItools, Me.MenuItem55, Me.MenuItemGeoStatistics, Me.MenuItem60, Me.MenuItem61, Me.MenuItem2, Me.MenuItem3, Me.MenuItem5})
        Me.MenuItemAdvanced.Text = "Advanced"
        '
        'MenuItemZipFiles
        '
        Me.MenuItemZipFiles.Index = 0
        Me.MenuItemZipFiles.Text = "Zip Files"
        '
        'MenuItemReadTiff
        '
        Me.MenuItemReadTiff.Index = 1
        Me.MenuItemReadTiff.Text = "Read Tiff"
        '
        'MenuItemAnalyzeDrySpells
        '
        Me.MenuItemAnalyzeDrySpells.Index = 2
        Me.MenuItemAnalyzeDrySpells.Text = "Analyze Dry Spells"
        '
        'MenuItemEnhancedWRSIforecast
        '
        Me.MenuItemEnhancedWRSIforecast.Index = 3
        Me.MenuItemEnhancedWRSIforecast.Text = "Enhanced WRSI Forecast"
        '
        'MenuItemClimatologicalSOSEOSLGP
        '
        Me.MenuItemClimatologicalSOSEOSLGP.Index = 4
        Me.MenuItemClimatologicalSOSEOSLGP.Text = "Climatological SOS, EOS and LGP"
        '
        'MenuItemCalcPreviousYearAnoms
        '
        Me.MenuItemCalcPreviousYearAnoms.Index = 5
        Me.MenuItemCalcPreviousYearAnoms.Text = "Calculate WRSI Previous Year Anomaly"
        '
        'MenuItemDefineImageColorFile
        '
        Me.MenuItemDefineImageColorFile.Index = 6
        Me.MenuItemDefineImageColorFile.Text = "Define Image Color File"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 7
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemMakeGridContours})
        Me.MenuItem11.Text = "Climate_Trends"
        '
        'MenuItemMakeGridContours
        '
        Me.MenuItemMakeGridContours.Index = 0
        Me.MenuItemMakeGridContours.Text = "Make Grid Contours"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 8
        Me.MenuItem4.Text = "-"
        '
        'MenuItemGridListOperations
        '
        Me.MenuItemGridListOperations.Index = 9
        Me.MenuItemGridListOperations.Text = "Grid List Operations (Grid Output)"
        '
        'MenuItemGridTimeSeriesClimatologies
        '
        Me.MenuItemGridTimeSeriesClimatologies.Index = 10
        Me.MenuItemGridTimeSeriesClimatologies.Text = "Grid Time Series Climatological Analysis"
        '
        'MenuItemCalcAnomalies
        '
        Me.MenuItemCalcAnomalies.Index = 11
        Me.MenuItemCalcAnomalies.Text = "Generic Anomalies Calculator"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 12
        Me.MenuItem7.Text = "Simple Image Calculator"
        '
        'MenuItemPercentOfOther
        '
        Me.MenuItemPercentOfOther.Index = 13
        Me.MenuItemPercentOfOther.Text = "Percent of Other (Any Files)"
        '
        'MenuItemFindPredictorRegions
        '
        Me.MenuItemFindPredictorRegions.Index = 14
        Me.MenuItemFindPredictorRegions.Text = "Run GeoCOF"
        '
        'MenuItem54
        '
        Me.MenuItem54.Index = 15
        Me.MenuItem54.Text = "-"
        '
        'MenuItemEditColorTable
        '
        Me.MenuItemEditColorTable.Index = 16
        Me.MenuItemEditColorTable.Text = "Edit Color Table"
        '
        'MenuItemResample
        '
        Me.MenuItemResample.Index = 17
        Me.MenuItemResample.Text = "Resample Grids"
        '
        'MenuItemClusteringKmeansRecursive
        '
        Me.MenuItemClusteringKmeansRecursive.Index = 18
        Me.MenuItemClusteringKmeansRecursive.Text = "Clustering (K-Means)"
        '
        'MenuItemLowPassFilter
        '
        Me.MenuItemLowPassFilter.Index = 19
        Me.MenuItemLowPassFilter.Text = "Low Pass Filter"
        '
        'MenuItemGISfileConversions
        '
        Me.MenuItemGISfileConversions.Index = 20
        Me.MenuItemGISfileConversions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemBil2AsciiCSV, Me.MenuItemBilToXYZcsv, Me.MenuItemVectorToRaster, Me.MenuItem58, Me.MenuItemBNAtoShapefile, Me.MenuItemShapefileToBNA, Me.MenuItemFloatToInteger, Me.MenuItem1, Me.MenuItemUnivDelToBil})
        Me.MenuItemGISfileConversions.Text = "GIS File Conversions"
        '
        'MenuItemBil2AsciiCSV
        '
        Me.MenuItemBil2AsciiCSV.Index = 0
        Me.MenuItemBil2AsciiCSV.Text = "Bil to Ascii"
        Me.MenuItemBil2AsciiCSV.Visible = False
        '
        'MenuItemBilToXYZcsv
        '
        Me.MenuItemBilToXYZcsv.Index = 1
        Me.MenuItemBilToXYZcsv.Text = "Bil to XYZ csv"
        '
        'MenuItemVectorToRaster
        '
        Me.MenuItemVectorToRaster.Index = 2
        Me.MenuItemVectorToRaster.Text = "Vector To Raster"
        '
        'MenuItem58
        '
        Me.MenuItem58.Index = 3
        Me.MenuItem58.Text = "-"
        '
        'MenuItemBNAtoShapefile
        '
        Me.MenuItemBNAtoShapefile.Index = 4
        Me.MenuItemBNAtoShapefile.Text = "BNA to Shapefile"
        '
        'MenuItemShapefileToBNA
        '
        Me.MenuItemShapefileToBNA.Index = 5
        Me.MenuItemShapefileToBNA.Text = "Shapefile to BNA"
        '
        'MenuItemFloatToInteger
        '
        Me.MenuItemFloatToInteger.Index = 6
        Me.MenuItemFloatToInteger.Text = "Float to Integer Grid"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 7
        Me.MenuItem1.Text = "-"
        '
        'MenuItemUnivDelToBil
        '
        Me.MenuItemUnivDelToBil.Index = 8
        Me.MenuItemUnivDelToBil.Text = "Univ of Delaware to Bil"
        '
        'MenuItemReprojection
        '
        Me.MenuItemReprojection.Index = 21
        Me.MenuItemReprojection.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemReprojectGrids})
        Me.MenuItemReprojection.Text = "Reprojection"
        '
        'MenuItemReprojectGrids
        '
        Me.MenuItemReprojectGrids.Index = 0
        Me.MenuItemReprojectGrids.Text = "Reproject Grids"
        '
        'MenuItemRenameFiles
        '
        Me.MenuItemRenameFiles.Index = 22
        Me.MenuItemRenameFiles.Text = "Rename Files"
        '
        'MenuItem57
        '
        Me.MenuItem57.Index = 23
        Me.MenuItem57.Text = "-"
        '
        'MenuItemNDVItools
        '
        Me.MenuItemNDVItools.Index = 24
        Me.MenuItemNDVItools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemViewNDVI, Me.MenuItemNDVImetrics, Me.MenuItemSmoothOutNDVI, Me.MenuItemImportAVHRR})
        Me.MenuItemNDVItools.Text = "NDVI Tools"
        '
        'MenuItemViewNDVI
        '
        Me.MenuItemViewNDVI.Index = 0
        Me.MenuItemViewNDVI.Text = "View NDVI"
        '
        'MenuItemNDVImetrics
        '
        Me.MenuItemNDVImetrics.Index = 1
        Me.MenuItemNDVImetrics.Text = "Calculate NDVI Metrics"
        '
        'MenuItemSmoothOutNDVI
        '
        Me.MenuItemSmoothOutNDVI.Index = 2
        Me.MenuItemSmoothOutNDVI.Text = "Smooth Out NDVI"
        '
        'MenuItemImportAVHRR
        '
        Me.MenuItemImportAVHRR.Index = 3
        Me.MenuItemImportAVHRR.Text = "Import NDVI AVHRR/17"
        '
        'MenuItem55
        '
        Me.MenuItem55.Index = 25
        Me.MenuItem55.Text = "-"
        '
        'MenuItemGeoStatistics
        '
        Me.MenuItemGeoStatistics.Index = 26
        Me.MenuItemGeoStatistics.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemViewVariogram, Me.MenuItemKriging})
        Me.MenuItemGeoStatistics.Text = "Geostatistics"
        '
        'MenuItemViewVariogram
        '
        Me.MenuItemViewVariogram.Index = 0
        Me.MenuItemViewVariogram.Text = "Calculate Variogram"
        '
        'MenuItemKriging
        '
        Me.MenuItemKriging.Index = 1
        Me.MenuItemKriging.Text = "Interpolate by Kriging"
        '
        'MenuItem60
        '
        Me.MenuItem60.Index = 27
        Me.MenuItem60.Text = "PhotoPoint"
        '
        'MenuItem61
        '
        Me.MenuItem61.Index = 28
        Me.MenuItem61.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemRenameSimXToPPTx, Me.MenuItem68})
        Me.MenuItem61.Text = "Sam's Routine"
        '
        'MenuItemRenameSimXToPPTx
        '
        Me.MenuItemRenameSimXToPPTx.Index = 0
        Me.MenuItemRenameSimXToPPTx.Text = "Rename SimX To ppt.X"
        '
        'MenuItem68
        '
        Me.MenuItem68.Index = 1
        Me.MenuItem68.Text = "GenerateBatchFile"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 29
        Me.MenuItem2.Text = "Show System RAM"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 30
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemcalcCropCycleFromDEM, Me.MenuItemCalcCropCycleFromHeatUnits, Me.MenuItemCalcLGPFromPercentileWRSI})
        Me.MenuItem3.Text = "Calculate Crop Cycle"
        '
        'MenuItemcalcCropCycleFromDEM
        '
        Me.MenuItemcalcCropCycleFromDEM.Index = 0
        Me.MenuItemcalcCropCycleFromDEM.Text = "Calculate Crop Cycle From DEM (SeedCo method)"
        '
        'MenuItemCalcCropCycleFromHeatUnits
        '
        Me.MenuItemCalcCropCycleFromHeatUnits.Index = 1
        Me.MenuItemCalcCropCycleFromHeatUnits.Text = "Calculate Crop Cycle From Heat Units"
        '
        'MenuItemCalcLGPFromPercentileWRSI
        '
        Me.MenuItemCalcLGPFromPercentileWRSI.Index = 2
        Me.MenuItemCalcLGPFromPercentileWRSI.Text = "Calculate Crop Cycle From Percentile WRSIs"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 31
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemConvertRainRateToRainTotals, Me.MenuItemDisaggregateTemp, Me.MenuItemDekadToPentad, Me.MenuItem6, Me.MenuItem9, Me.MenuItemSeasonalTotalToDekads})
        Me.MenuItem5.Text = "Change Time Sums for Weather Variables"
        '
        'MenuItemConvertRainRateToRainTotals
        '
        Me.MenuItemConvertRainRateToRainTotals.Index = 0
        Me.MenuItemConvertRainRateToRainTotals.Text = "Convert Monthly Rain Rate to Rain Totals"
        '
        'MenuItemDisaggregateTemp
        '
        Me.MenuItemDisaggregateTemp.Index = 1
        Me.MenuItemDisaggregateTemp.Text = "Disaggregate Temperature/Rain Mon -> Dek"
        '
        'MenuItemDekadToPentad
        '
        Me.MenuItemDekadToPentad.Index = 2
        Me.MenuItemDekadToPentad.Text = "Dekads To Pentads Rough"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 3
        Me.MenuItem6.Text = "Days To Dekads for stations"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "Days to Octads PET for Lee"
        '
        'MenuItemSeasonalTotalToDekads
        '
        Me.MenuItemSeasonalTotalToDekads.Enabled = False
        Me.MenuItemSeasonalTotalToDekads.Index = 5
        Me.MenuItemSeasonalTotalToDekads.Text = "Seasonal Total to Dekads for Pat"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 3
        Me.MenuItem18.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem22, Me.GeoCLIMManual, Me.MenuItemStartGuide, Me.MenuItem20})
        Me.MenuItem18.Text = "Help"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 3
        Me.MenuItem20.Text = "Help"
        Me.MenuItem20.Visible = False
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 0
        Me.MenuItem22.Text = "About"
        '
        'GeoCLIMManual
        '
        Me.GeoCLIMManual.Index = 1
        Me.GeoCLIMManual.Text = "View GeoCLIM Manual"
        '
        'MenuItemStartGuide
        '
        Me.MenuItemStartGuide.Index = 2
        Me.MenuItemStartGuide.Text = "Start Guide Trainer"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.CheckFileExists = False
        '
        'cmdOKWorkDir
        '
        Me.cmdOKWorkDir.Location = New System.Drawing.Point(0, 0)
        Me.cmdOKWorkDir.Name = "cmdOKWorkDir"
        Me.cmdOKWorkDir.Size = New System.Drawing.Size(75, 23)
        Me.cmdOKWorkDir.TabIndex = 0
        '
        'txtWorkDir
        '
        Me.txtWorkDir.Location = New System.Drawing.Point(0, 0)
        Me.txtWorkDir.Name = "txtWorkDir"
        Me.txtWorkDir.Size = New System.Drawing.Size(100, 20)
        Me.txtWorkDir.TabIndex = 0
        '
        'cmdOKSOSName
        '
        Me.cmdOKSOSName.Location = New System.Drawing.Point(0, 0)
        Me.cmdOKSOSName.Name = "cmdOKSOSName"
        Me.cmdOKSOSName.Size = New System.Drawing.Size(75, 23)
        Me.cmdOKSOSName.TabIndex = 0
        '
        'txtSOSName
        '
        Me.txtSOSName.Location = New System.Drawing.Point(0, 0)
        Me.txtSOSName.Name = "txtSOSName"
        Me.txtSOSName.Size = New System.Drawing.Size(100, 20)
        Me.txtSOSName.TabIndex = 0
        '
        'cmdOKLGPName
        '
        Me.cmdOKLGPName.Location = New System.Drawing.Point(0, 0)
        Me.cmdOKLGPName.Name = "cmdOKLGPName"
        Me.cmdOKLGPName.Size = New System.Drawing.Size(75, 23)
        Me.cmdOKLGPName.TabIndex = 0
        '
        'txtLGPName
        '
        Me.txtLGPName.Location = New System.Drawing.Point(0, 0)
        Me.txtLGPName.Name = "txtLGPName"
        Me.txtLGPName.Size = New System.Drawing.Size(100, 20)
        Me.txtLGPName.TabIndex = 0
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.MenuItem27, Me.MenuItem28})
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 0
        Me.MenuItem26.Text = "Save All"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 1
        Me.MenuItem27.Text = "Save this"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 2
        Me.MenuItem28.Text = "Save that"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.White
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "")
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "png"
        Me.SaveFileDialog1.FileName = "wrsiimage"
        Me.SaveFileDialog1.Filter = "Bil File(*.bil)|*.bil|PNG Image (*.png)|*.png"
        Me.SaveFileDialog1.InitialDirectory = "c:\"
        Me.SaveFileDialog1.Title = "Save as Image"
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 5000
        '
        'BottomToolStripPanel
        '
        Me.BottomToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.BottomToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'TopToolStripPanel
        '
        Me.TopToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.TopToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ToolStripMapTools
        '
        Me.ToolStripMapTools.AllowDrop = True
        Me.ToolStripMapTools.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripMapTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonViewSpatialData, Me.ToolStripButtonExtractStats})
        Me.ToolStripMapTools.Location = New System.Drawing.Point(503, 9)
        Me.ToolStripMapTools.Name = "ToolStripMapTools"
        Me.ToolStripMapTools.Size = New System.Drawing.Size(80, 37)
        Me.ToolStripMapTools.TabIndex = 3
        '
        'ToolStripButtonViewSpatialData
        '
        Me.ToolStripButtonViewSpatialData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonViewSpatialData.Image = CType(resources.GetObject("ToolStripButtonViewSpatialData.Image"), System.Drawing.Image)
        Me.ToolStripButtonViewSpatialData.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonViewSpatialData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonViewSpatialData.Name = "ToolStripButtonViewSpatialData"
        Me.ToolStripButtonViewSpatialData.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonViewSpatialData.Text = "ToolStripButton1"
        Me.ToolStripButtonViewSpatialData.ToolTipText = "Generic Viewer for Spatial Data - shapefiles, raster data etc"
        '
        'ToolStripButtonExtractStats
        '
        Me.ToolStripButtonExtractStats.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonExtractStats.Image = CType(resources.GetObject("ToolStripButtonExtractStats.Image"), System.Drawing.Image)
        Me.ToolStripButtonExtractStats.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonExtractStats.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonExtractStats.Name = "ToolStripButtonExtractStats"
        Me.ToolStripButtonExtractStats.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonExtractStats.Text = "ToolStripButton2"
        Me.ToolStripButtonExtractStats.ToolTipText = "Extract Statistics From Raster Data using Shapefile"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonBatchAssistant, Me.ToolStripButtonBatchTextEditor})
        Me.ToolStrip3.Location = New System.Drawing.Point(406, 9)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(80, 37)
        Me.ToolStrip3.TabIndex = 2
        '
        'ToolStripButtonBatchAssistant
        '
        Me.ToolStripButtonBatchAssistant.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBatchAssistant.Image = CType(resources.GetObject("ToolStripButtonBatchAssistant.Image"), System.Drawing.Image)
        Me.ToolStripButtonBatchAssistant.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonBatchAssistant.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonBatchAssistant.Name = "ToolStripButtonBatchAssistant"
        Me.ToolStripButtonBatchAssistant.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonBatchAssistant.Text = "ToolStripButton12"
        Me.ToolStripButtonBatchAssistant.ToolTipText = "Batch Assistant"
        '
        'ToolStripButtonBatchTextEditor
        '
        Me.ToolStripButtonBatchTextEditor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonBatchTextEditor.Image = CType(resources.GetObject("ToolStripButtonBatchTextEditor.Image"), System.Drawing.Image)
        Me.ToolStripButtonBatchTextEditor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonBatchTextEditor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonBatchTextEditor.Name = "ToolStripButtonBatchTextEditor"
        Me.ToolStripButtonBatchTextEditor.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonBatchTextEditor.Text = "ToolStripButton13"
        Me.ToolStripButtonBatchTextEditor.ToolTipText = "Batch Text Editor"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonClimatologicalRainfallAnalysis, Me.ToolStripButtonViewRainfallSummaries, Me.ToolStripButtonContouring, Me.ToolStripButtonLongTermChange})
        Me.ToolStrip2.Location = New System.Drawing.Point(242, 9)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(148, 37)
        Me.ToolStrip2.TabIndex = 1
        '
        'ToolStripButtonClimatologicalRainfallAnalysis
        '
        Me.ToolStripButtonClimatologicalRainfallAnalysis.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonClimatologicalRainfallAnalysis.Image = CType(resources.GetObject("ToolStripButtonClimatologicalRainfallAnalysis.Image"), System.Drawing.Image)
        Me.ToolStripButtonClimatologicalRainfallAnalysis.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonClimatologicalRainfallAnalysis.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonClimatologicalRainfallAnalysis.Name = "ToolStripButtonClimatologicalRainfallAnalysis"
        Me.ToolStripButtonClimatologicalRainfallAnalysis.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonClimatologicalRainfallAnalysis.Text = "ToolStripButton9"
        Me.ToolStripButtonClimatologicalRainfallAnalysis.ToolTipText = "Climatological Rainfall Analysis"
        '
        'ToolStripButtonViewRainfallSummaries
        '
        Me.ToolStripButtonViewRainfallSummaries.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonViewRainfallSummaries.Image = CType(resources.GetObject("ToolStripButtonViewRainfallSummaries.Image"), System.Drawing.Image)
        Me.ToolStripButtonViewRainfallSummaries.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonViewRainfallSummaries.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonViewRainfallSummaries.Name = "ToolStripButtonViewRainfallSummaries"
        Me.ToolStripButtonViewRainfallSummaries.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonViewRainfallSummaries.Text = "ToolStripButton7"
        Me.ToolStripButtonViewRainfallSummaries.ToolTipText = "View/Explore Rainfall Summaries"
        '
        'ToolStripButtonContouring
        '
        Me.ToolStripButtonContouring.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonContouring.Image = CType(resources.GetObject("ToolStripButtonContouring.Image"), System.Drawing.Image)
        Me.ToolStripButtonContouring.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonContouring.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonContouring.Name = "ToolStripButtonContouring"
        Me.ToolStripButtonContouring.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonContouring.Text = "ToolStripButton1"
        Me.ToolStripButtonContouring.ToolTipText = "Make Contours"
        '
        'ToolStripButtonLongTermChange
        '
        Me.ToolStripButtonLongTermChange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonLongTermChange.Image = CType(resources.GetObject("ToolStripButtonLongTermChange.Image"), System.Drawing.Image)
        Me.ToolStripButtonLongTermChange.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonLongTermChange.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonLongTermChange.Name = "ToolStripButtonLongTermChange"
        Me.ToolStripButtonLongTermChange.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonLongTermChange.Text = "ToolStripButton1"
        Me.ToolStripButtonLongTermChange.ToolTipText = "Calculate Long-term changes in average"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonImportArchives, Me.ToolStripButtonDownload, Me.ToolStripButtonOutputOptions, Me.ToolStripButtonViewAvailableData, Me.ToolStripButtonWaterBalanceSetup, Me.ToolStripButtonIRE})
        Me.ToolStrip1.Location = New System.Drawing.Point(9, 9)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(216, 37)
        Me.ToolStrip1.TabIndex = 0
        '
        'ToolStripButtonImportArchives
        '
        Me.ToolStripButtonImportArchives.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonImportArchives.Image = CType(resources.GetObject("ToolStripButtonImportArchives.Image"), System.Drawing.Image)
        Me.ToolStripButtonImportArchives.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonImportArchives.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonImportArchives.Name = "ToolStripButtonImportArchives"
        Me.ToolStripButtonImportArchives.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonImportArchives.Text = "ToolStripButton1"
        Me.ToolStripButtonImportArchives.ToolTipText = "Import Climate Data Archives"
        '
        'ToolStripButtonDownload
        '
        Me.ToolStripButtonDownload.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonDownload.Image = CType(resources.GetObject("ToolStripButtonDownload.Image"), System.Drawing.Image)
        Me.ToolStripButtonDownload.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonDownload.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonDownload.Name = "ToolStripButtonDownload"
        Me.ToolStripButtonDownload.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonDownload.Text = "ToolStripButton2"
        Me.ToolStripButtonDownload.ToolTipText = "Download Data by Date"
        '
        'ToolStripButtonOutputOptions
        '
        Me.ToolStripButtonOutputOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOutputOptions.Image = CType(resources.GetObject("ToolStripButtonOutputOptions.Image"), System.Drawing.Image)
        Me.ToolStripButtonOutputOptions.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonOutputOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOutputOptions.Name = "ToolStripButtonOutputOptions"
        Me.ToolStripButtonOutputOptions.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonOutputOptions.Text = "ToolStripButton3"
        Me.ToolStripButtonOutputOptions.ToolTipText = "Output Options"
        '
        'ToolStripButtonViewAvailableData
        '
        Me.ToolStripButtonViewAvailableData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonViewAvailableData.Image = CType(resources.GetObject("ToolStripButtonViewAvailableData.Image"), System.Drawing.Image)
        Me.ToolStripButtonViewAvailableData.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonViewAvailableData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonViewAvailableData.Name = "ToolStripButtonViewAvailableData"
        Me.ToolStripButtonViewAvailableData.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonViewAvailableData.Text = "ToolStripButton4"
        Me.ToolStripButtonViewAvailableData.ToolTipText = "View Available Data"
        '
        'ToolStripButtonWaterBalanceSetup
        '
        Me.ToolStripButtonWaterBalanceSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonWaterBalanceSetup.Image = CType(resources.GetObject("ToolStripButtonWaterBalanceSetup.Image"), System.Drawing.Image)
        Me.ToolStripButtonWaterBalanceSetup.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonWaterBalanceSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonWaterBalanceSetup.Name = "ToolStripButtonWaterBalanceSetup"
        Me.ToolStripButtonWaterBalanceSetup.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonWaterBalanceSetup.Text = "GeoCLIM Setup. Change the Region, etc"
        '
        'ToolStripButtonIRE
        '
        Me.ToolStripButtonIRE.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonIRE.Image = CType(resources.GetObject("ToolStripButtonIRE.Image"), System.Drawing.Image)
        Me.ToolStripButtonIRE.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonIRE.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonIRE.Name = "ToolStripButtonIRE"
        Me.ToolStripButtonIRE.Size = New System.Drawing.Size(34, 34)
        Me.ToolStripButtonIRE.Text = "ToolStripButton6"
        Me.ToolStripButtonIRE.ToolTipText = "BASIICS - Background-Assisted Station Interpolation for Improved Climate Surfaces"
        '
        'RightToolStripPanel
        '
        Me.RightToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.RightToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'LeftToolStripPanel
        '
        Me.LeftToolStripPanel.Location = New System.Drawing.Point(0, 0)
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LeftToolStripPanel.Size = New System.Drawing.Size(0, 0)
        '
        'ContentPanel
        '
        Me.ContentPanel.Size = New System.Drawing.Size(704, 33)
        '
        'GeoCLIMmainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(601, 55)
        Me.Controls.Add(Me.ToolStripMapTools)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "GeoCLIMmainForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GeoCLIM"
        Me.ToolTip1.SetToolTip(Me, "Version 3.0.3 - February 2013")
        Me.ToolStripMapTools.ResumeLayout(False)
        Me.ToolStripMapTools.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


#End Region

End Class
