' Declares the controls and fields for a climatological analysis form, with the constructor and
' disposal logic. The controls cover the analysis method, output naming, percentile, trend
' thresholds, year and dekad list boxes, a timer and SPI year choices. A second group of private
' fields holds copies of those controls' values as plain strings, booleans, integers and arrays.
' Code that needs the form's settings can read these fields instead of the controls.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmClimatologicalAnalysis
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field below stays
    ''' Nothing until it is created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Form's Dispose always runs, even if disposing the
        ' component container throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True), not when
            ' this is called from finalization, and only if it was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers attach through Handles clauses, and they follow the control
    ''' if the field is reassigned.
    ''' </summary>
    Friend WithEvents cmbAnalysisMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblOutputPrefix As System.Windows.Forms.Label
    Friend WithEvents txtOutputPrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtPercentile As System.Windows.Forms.TextBox
    Friend WithEvents lblPercentile As System.Windows.Forms.Label
    Friend WithEvents btnAnalyze As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnListAvailableYears As System.Windows.Forms.Button
    Friend WithEvents lblListBox1 As System.Windows.Forms.Label
    Friend WithEvents lblListBoxYears As System.Windows.Forms.Label
    Friend WithEvents lstYears As System.Windows.Forms.ListBox
    Friend WithEvents chkSmartTrend As System.Windows.Forms.CheckBox
    Friend WithEvents lblMinR2 As System.Windows.Forms.Label
    Friend WithEvents txtMinR2 As System.Windows.Forms.TextBox
    Friend WithEvents lblMaxSlope As System.Windows.Forms.Label
    Friend WithEvents txtMaxSlope As System.Windows.Forms.TextBox
    Friend WithEvents chkUpdateRegion As System.Windows.Forms.CheckBox
    Friend WithEvents btnSelectAllDekads As System.Windows.Forms.Button
    Friend WithEvents chkJulyToJune As System.Windows.Forms.CheckBox
    Friend WithEvents chkSeasonalTotals As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents chkShowUnitPerDecade As System.Windows.Forms.CheckBox
    Friend WithEvents txtOutputFileNameOrPrefix As System.Windows.Forms.TextBox
    Friend WithEvents lblDefaultOutput As System.Windows.Forms.Label
    Friend WithEvents cmb_spiyear As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_spiyear As System.Windows.Forms.Label

    Public GeoCLIMregionName As String = ""
    Public DataType As ClimDataType
    ''' <summary>
    ''' Field initializers run before the constructor body, so this progress bar and apgform already
    ''' exist when InitializeComponent starts.
    ''' </summary>
    Public progRainfallAnalysisProgress As New Windows.Forms.ProgressBar
    Dim apgform As New frmProgressBarForm
    ''' <summary>
    ''' Starts False on each new instance.
    ''' </summary>
    Dim FullyLoaded As Boolean = False 'boolean used to check if the form is fully loaded

    'variables to accomodate the changes on the previous step
    Dim lstYearsSelectedItems() As String
    ''' <summary>
    ''' These arrays stay Nothing until assigned, and the separate count fields are not tied to
    ''' their lengths by any code here.
    ''' </summary>
    Dim ListBox1SelectedItems() As String
    Dim lstYearsSelectedItemsCount As Integer
    Dim ListBox1SelectedItemsCount As Integer
    Dim cmbAnalysisParameterText As String
    Dim cmbAnalysisParameterSelectedIndex As Integer
    Dim chkJulyToJuneChecked As Boolean
    Dim chkSeasonalTotalsChecked As Boolean
    Dim chkSmartTrendChecked As Boolean
    Dim chkShowUnitsPerDecadeChecked As Boolean
    Dim chkUpdateRegionChecked As Boolean
    ''' <summary>
    ''' One As String at the end types every name in this comma list.
    ''' </summary>
    Dim txtDataFolderText, cmbRegionText, txtOutputPrefixText, cmbAnalysisMethodText, txtPercentileText As String
    Dim txtMinR2Text, txtMaxSlopeText, txtOutputFolderText As String
    Dim progRainfallAnalysisProgress_Value As Integer
    Dim cmbTimeIntervalText As String
    Dim txtOutputFileNameOrPrefixText As String
    Dim cmbSPIyearText As String
End Class
