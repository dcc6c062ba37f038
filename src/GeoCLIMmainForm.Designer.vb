Partial Class GeoCLIMmainForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MapDataTable = New System.Data.DataTable("DataTable")
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    Friend WithEvents cmdOKWorkDir As System.Windows.Forms.Button
    Friend WithEvents txtWorkDir As System.Windows.Forms.TextBox
    Friend WithEvents cmdOKSOSName As System.Windows.Forms.Button
    Friend WithEvents txtSOSName As System.Windows.Forms.TextBox
    Friend WithEvents cmdOKLGPName As System.Windows.Forms.Button
    Friend WithEvents txtLGPName As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem71 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList


    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

    Friend WithEvents MainMenu2 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem56 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDefineImageColorFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemEditRegion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemNewRegion As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemExport2Windisp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImportWindisp As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImportRegionFile As System.Windows.Forms.MenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents MenuItemImportUSGSPET As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDataAvailable As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents tionMonthsToDekads As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemGetLatestData As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDownloadArchives As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemDownloadMissingData As System.Windows.Forms.MenuItem
    Friend WithEvents ImportCArain As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemAutoDownloadDaily As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemBatchProcessing As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemImportBNAtoMask As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemViewMapTable As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MenuItemResetProgramSettings As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemBatchProcessingAssistant As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
End Class
