''' <summary>
''' Declares an empty Structures class and three value-type settings records. UserSetting holds the
''' run options, SingleGraphSettings describes one graph series, and SOScalculationSettings holds
''' start-of-season rules, which UserSetting embeds as SOScalcSet. Shared fields belong to the type,
''' not to any instance.
''' </summary>
Public Class Structures
End Class

''' <summary>
''' As a Structure, this is copied on every assignment or ByVal pass, and changing the copy leaves
''' the original alone. Array fields such as InitialYears and AnalogYear are the exception: copies
''' share them by reference.
''' </summary>
Public Structure UserSetting
    Public StopAtCurrent As Boolean
    Public StopAtEOS As Boolean
    Public StopAtSpecificDekad As Boolean
    Public DekadToStop As Integer
    Public UseSimulatedCurrentDekad As Boolean
    Public SimulatedCurrentDekad As Integer
    Public ShowEachDekad As Boolean

    'For Pentad
    Public PentadToStop As Integer
    Public Pentad_SimulatedCurrentPentad As Integer
    Public Pentad_LGPnumpentads As Integer
    Public Pentad_SOSpentad As Integer

    Public UseLGPtype As LGPtype
    Public LGPfilename As String
    Public LGPnumdekads As Integer

    Public UseSOStype As SOStype
    Public SOSname As String
    Public SOSdekad As Integer
    Public SOSpentad As Integer

    Public SOS_offset As Integer
    Public useSOS_offset As Boolean
    ''' <summary>
    ''' This nested structure is held by value, so editing the SOScalcSet members of a copy does not
    ''' reach the original UserSetting.
    ''' </summary>
    Public SOScalcSet As SOScalculationSettings

    Public UseCurrentPET As Boolean
    Public UseCurrentPPT As Boolean
    Public UnbiasWhenDownloading As Boolean

    Public InitialYears() As Integer
    Public InitialYearsString As String
    Public UseWHCtype As WHCtype
    Public WHCfilename As String
    Public WHCnum_mils As Integer

    Public UseDefaultMask As Boolean
    Public MaskName As String

    Public AutoDownloadDaily As Boolean
    Public AutoDownloadHour As Integer

    Public CropType As String
    Public WRSIclimCropType As String
    Public AnalysisRegion As String
    Public UserRegionSet As RegionSet

    Public UseAnalogYears As Boolean
    Public AnalogYear() As Integer

    Public UseAnalogYearFiles As Boolean
    Public AnalogYearFiles() As Integer

    Public PW_EnablePermanentWilting As Boolean
    Public PWcalcset As PermanentWiltingCalculationSettings
    Public EOScalcSet As EOScalculationSettings
    Public PlantingWindow As Integer

    Public UseUserPPTPETData As Boolean

    ''' <summary>
    ''' Shared, so one value governs every UserSetting and is not copied with an instance. It starts
    ''' as TimeInterval.Dekad.
    ''' </summary>
    Public Shared TimeInterval As TimeInterval = GeoCLIMv1.TimeInterval.Dekad
End Structure

Public Structure SingleGraphSettings


    Public GraphName As String
    Public StartYear As Integer
    Public UseAverage As Boolean
    Public TypeOfGraph As GraphType
    Public IsMovingWindowAverage As Boolean
    Public MovingWindowLength As Integer

    Public UseRightAxis As Boolean
    Public LineColor As Color
    Public LineWidth As Single
    Public ScatterPartnerName As String
    Public ScatterOnYaxis As Boolean
    Public TimeSeries As TimeSeriesImageSet

    Public UseListFile As Boolean
    Public ListFileName As String
    ''' <summary>
    ''' Two-dimensional string array; as a reference field, copies of the structure share it.
    ''' </summary>
    Public ListArray(,) As String
#Region "Removal"
    ''' <summary>
    ''' Shared value of -99999 for both ends of the missing-value range, the same for every graph.
    ''' </summary>
    Public Shared MissingValueFrom As Integer = -99999
    Public Shared MissingValueTo As Integer = -99999
#End Region

End Structure

Public Structure SOScalculationSettings
    Public calcsUseRainThreshold As Boolean
    Public Dekad1Threshold As Integer
    Public Dekad2plus3Threshold As Integer
    Public calcsUseSWIthreshold As Boolean
    Public SoilMoistureThreshold As Integer
    Public calcsUseTop15cmSoilMoisturethreshold As Boolean
    Public IgnoreClimatology As Boolean
    Public maxDeksEarly As Integer
    Public maxDeksLate As Integer
    Public RestartCropWhenFailed As Boolean
    Public useWRSIthresholdInsteadofSWIthresholdToRestart As Boolean
    Public restartThresholdWithWRSI As Integer
    Public restartThresholdWithSWI As Integer
    Public CropCanStillRestartWithinPctLGPthreshold As Integer
    Public ExcludeIncompleteAreasFromSOS As Boolean
    Public AcceptablePercentOfTotalSeasonalGrowth As Integer
    Public UseNearestToDesiredPracticalPlantingDekad As Boolean
    Public UseDesiredPlantingDekadOnly_IfValid As Boolean
    Public DesiredPlantingDekad As Integer
    Public DesiredPlantingPentad As Integer
    Public Go_Beyond_Dek36 As Boolean
    ''' <summary>
    ''' Shared value of 6, common to every SOScalculationSettings value rather than stored per
    ''' instance.
    ''' </summary>
    Public Shared ExceedFinalDekadByNumDekadsOf As Integer = 6
End Structure
