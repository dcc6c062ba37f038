' Declares the controls and per-form state of a Windows Forms dialog, with WithEvents fields so
' that event handlers can bind to its labels, text boxes, combo boxes, check boxes, buttons and
' group boxes for station data, interpolation settings and map limits. The constructor calls
' InitializeComponent, which has to run before any of these control fields are used, because here
' they are only declared. The declarations region holds state shared across the class: two
' date-format arrays of twelve slots each, two delimiter arrays of six slots each, flags and
' column details for a station file that starts out unread, and settings for location data kept in
' a separate file, where letter case is ignored by default. Dispose releases the components
' container only when disposing is true and the container exists, then always calls the base
' form's Dispose.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBatchAssist3
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbSelectColumn As System.Windows.Forms.ComboBox
    Friend WithEvents txtGridMissingValFrom As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkAdvancedOptions As System.Windows.Forms.CheckBox
    Friend WithEvents chkDIAGNOSTICOUTPUTS As System.Windows.Forms.CheckBox
    Friend WithEvents grpInterpolationOptions As System.Windows.Forms.GroupBox
    Friend WithEvents txtMaxRatio As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxEffectiveDist As System.Windows.Forms.Label
    Friend WithEvents txtForcedlongRangeValue As System.Windows.Forms.TextBox
    Friend WithEvents lblForcedlongRangeValue As System.Windows.Forms.Label
    Friend WithEvents lblInterpStyle As System.Windows.Forms.Label
    Friend WithEvents cmbInt_Algorithm As System.Windows.Forms.ComboBox
    Friend WithEvents txtfuzz_factor As System.Windows.Forms.TextBox
    Friend WithEvents lblFuzz_factor As System.Windows.Forms.Label
    Friend WithEvents txtMaxeffectivedist As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxDist As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxStns As System.Windows.Forms.TextBox
    Friend WithEvents txtMinStns As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxRatio As System.Windows.Forms.Label
    Friend WithEvents lblMaxDist As System.Windows.Forms.Label
    Friend WithEvents lblMaxStns As System.Windows.Forms.Label
    Friend WithEvents lblMinStns As System.Windows.Forms.Label
    Friend WithEvents lblpow_wt As System.Windows.Forms.Label
    Friend WithEvents txtpow_wt As System.Windows.Forms.TextBox
    Friend WithEvents grpDefineMapLimits As System.Windows.Forms.GroupBox
    Friend WithEvents btnFetchMapLimits As System.Windows.Forms.Button
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtULX As System.Windows.Forms.TextBox
    Friend WithEvents txtLRY As System.Windows.Forms.TextBox
    Friend WithEvents txtULY As System.Windows.Forms.TextBox
    Friend WithEvents txtLRX As System.Windows.Forms.TextBox
    Friend WithEvents lblAllOutputStats As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseAllStatsOutput As System.Windows.Forms.Button
    Friend WithEvents txtAllStatOutputs As System.Windows.Forms.TextBox
    Friend WithEvents cmdUseGeoCLIMIdataDettingsr As System.Windows.Forms.Button
    Friend WithEvents chkGeoWRSIarchive As System.Windows.Forms.CheckBox
    Friend WithEvents chkSampleGrid As System.Windows.Forms.CheckBox
    Friend WithEvents lblBackgroundOrPixelsize As System.Windows.Forms.Label
    Friend WithEvents txtSampleGridFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseBil As System.Windows.Forms.Button
    Friend WithEvents chkStnLocnSeparate As System.Windows.Forms.CheckBox
    Friend WithEvents btnShowStationLocationFile As System.Windows.Forms.Button
    Friend WithEvents btnChangeDataFormat As System.Windows.Forms.Button
    Friend WithEvents chkDefinePixelSize As System.Windows.Forms.CheckBox
    Friend WithEvents txtDefinePixelSize As System.Windows.Forms.TextBox
    Friend WithEvents lblCointerpType As System.Windows.Forms.Label
    Friend WithEvents cmbCointerpType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbClimateDatasets As System.Windows.Forms.ComboBox
    Friend WithEvents chkUnbiasBeforeIRE As System.Windows.Forms.CheckBox

#Region "declarations"

    Public DateFormats(11) As String
    Public DateFormatsM(11) As String
    Public TimeIntervalSelected As TimeInterval

    Dim Delimiters(5) As String
    Dim Delimiters2(5) As String

    'New stuff for reading in the station file
    Dim StationFileHasBeenRead As Boolean = False
    Dim StationFileColHeaderRow As Integer
    Dim StationFileColNames As String()
    Dim CallingSelect As String


    Dim LocnDataInSeparateFile As Boolean
    Dim LocnDataFile As String
    Dim LocnDataDelimiter As Integer
    Dim LocnStationID As Integer
    Dim LocnIgnoreLetterCase As Boolean = True
    Dim LocnNumHdrLines As Integer
    Dim LocnMissingValue As Integer

    Dim DailyStationDataFormat As WRSI.DailyStationDataArrangement

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
