' Declares the controls and working fields of a Windows Forms dialog whose inputs cover date
' ranges picked as year, month and dekad combo boxes, summary checkboxes, vector, mask and output
' file paths, and region and time-interval choices. Building an instance runs the field
' initializers first: they fix the climate data type to ppt and derive a data folder, dataset and
' time interval from it. The constructor then builds the controls through InitializeComponent.
' Disposal releases the component container before the base form cleans itself up.
Imports System
Imports System.Diagnostics.Process
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmViewBasicRainfallSummaries
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' disposing is True only on an explicit Dispose call, so on the finalizer path managed
            ' objects such as the container are left alone; the Nothing check covers a form that
            ' has no container.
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
    ''' These are Friend WithEvents fields, so handlers can attach to their events with Handles
    ''' clauses and other code in the assembly can reach the controls. Each holds Nothing until
    ''' something assigns it.
    ''' </summary>
    Friend WithEvents lblnumDekads As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNumDekads As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents cmbYearFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthFrom As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadFrom As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents cmbYearTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthTo As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadTo As System.Windows.Forms.ComboBox
    Friend WithEvents lblDekadTo As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkTotal As System.Windows.Forms.CheckBox
    Friend WithEvents chkPctAvg As System.Windows.Forms.CheckBox
    Friend WithEvents chkDiffAvg As System.Windows.Forms.CheckBox
    Friend WithEvents chkAverage As System.Windows.Forms.CheckBox
    Friend WithEvents txtVectorFile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseVectorFile As System.Windows.Forms.Button
    Friend WithEvents chkVectorDefaults As System.Windows.Forms.CheckBox
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseOutputFolder As System.Windows.Forms.Button
    Friend WithEvents chkOutputDefaults As System.Windows.Forms.CheckBox
    Friend WithEvents txtoutputprefix As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblMaxPct As System.Windows.Forms.Label
    Friend WithEvents txtMaxPct As System.Windows.Forms.TextBox
    Friend WithEvents chkMaskDefault As System.Windows.Forms.CheckBox
    Friend WithEvents txtMaskFile As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnBrowseMask As System.Windows.Forms.Button
    Friend WithEvents btnVectorMask As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblSeasonStarts As System.Windows.Forms.Label
    Friend WithEvents cmbYearSeasonStarts As System.Windows.Forms.ComboBox
    Friend WithEvents cmbMonthSeasonStarts As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDekadSeasonStarts As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkSeasonStart As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbRegion As System.Windows.Forms.ComboBox
    Friend WithEvents chk1dekadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnShow1dekad As System.Windows.Forms.Button
    Friend WithEvents btnNextDekad As System.Windows.Forms.Button
    Friend WithEvents btnPreviousDekad As System.Windows.Forms.Button
    Friend WithEvents FromDekNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents ToDekNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbNDVItype As System.Windows.Forms.ComboBox
    Friend WithEvents lblNDVItype As System.Windows.Forms.Label
    Friend WithEvents chkMaskPct As System.Windows.Forms.CheckBox
    Friend WithEvents txtMaskAvgRain As System.Windows.Forms.TextBox
    Friend WithEvents lblMaskAvgRain As System.Windows.Forms.Label
    Friend WithEvents lblUnlessCurrRain As System.Windows.Forms.Label
    Friend WithEvents txtUnlessCurrRain As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents grpMaskLowAvgs As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTimeInterval As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkViewFullImage As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Any code holding the form can read or write these public fields. The strings start as
    ''' Nothing and the region set starts unassigned.
    ''' </summary>
    Public DatesDataString As String
    Public CurrentFile As String
    Public AvgFile As String
    Public AvgDayFile As String
    Public RainfallRegion As String
    Public GeoCLIMregionName As String
    Public selectedRegion As RegionSet
    Public RainfallAnalysisHeader As gisfunctions.gisTypes.BilHeader

    ''' <summary>
    ''' A new ConsoleWindow is created for every instance of the form, as part of field
    ''' initialization before the constructor body runs.
    ''' </summary>
    Dim processBatch As New ConsoleWindow
    ''' <summary>
    ''' Starts False for each new instance; being public, other code can switch it.
    ''' </summary>
    Public ViewingNDVI As Boolean = False
    ''' <summary>
    ''' Both day values start at zero until assigned.
    ''' </summary>
    Public FromDayGlobal As Integer, ToDayGlobal As Integer
    ''' <summary>
    ''' Field initializers run in declaration order, so seldatatype must stay declared above the
    ''' three fields that pass it to the dataset module. If it were moved below them, they would
    ''' read it before it is set.
    ''' </summary>
    Dim seldatatype As ClimateDataType = ClimateDataType.ppt
    ''' <summary>
    ''' The data folder, dataset and time interval are fetched once, when the form instance is
    ''' built, not each time they are used.
    ''' </summary>
    Private DataFolder As String = Module_GenericDatasetFunctions.GetDataFolder(seldatatype)
    Dim adataset As ClimateDataset = Module_GenericDatasetFunctions.GetSelectedDataset(seldatatype)
    Dim atimeinterval As TimeInterval = Module_GenericDatasetFunctions.GetTimeInterval(seldatatype)
    ''' <summary>
    ''' Every display from this form goes through this viewer until the user closes it; Show then
    ''' makes a new one.
    ''' </summary>
    Dim RainfallDisplayer As New frmSpatialDataViewer
    ''' <summary>
    ''' Both start at zero until first assigned.
    ''' </summary>
    Dim FromDekLastValue As Integer
    Dim ToDekLastValue As Integer

    ''' <summary>
    ''' The constructor body runs after every field initializer above, so the dataset fields and the
    ''' console window already exist when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
