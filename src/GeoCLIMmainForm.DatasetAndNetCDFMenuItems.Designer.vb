Partial Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItemWriteDefaultDownloadSettings As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemZipFiles As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPercentOfOther As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemLongTermChgInAvgs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemSeasonalTotalToDekads As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStripButtonViewRainfallSummaries As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemWBsetup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNewDatasetDefinition As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEditDatasetDefinition As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemeleteDatasetDefinition As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStripButtonContouring As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemMakeContours As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStripButtonLongTermChange As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuItemImportClimateDataArchives As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDownloadCHIRPSdataArchives As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNetCDFfromBil As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNetCDFtoBil As System.Windows.Forms.MenuItem
    Friend WithEvents GeoCLIMManual As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemMakeGridContours As System.Windows.Forms.MenuItem
End Class
