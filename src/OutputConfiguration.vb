' Holds the display and output choices for a run: title font and window size, one on/off flag per
' map product in the Current, Extended and All groups, export folder and naming, and temporary
' file retention. The flags are independent Booleans, so any combination of them can be set at
' once.
Imports System.Drawing

Public Structure OutputConfiguration

    Dim ShowTitle As Boolean
    Dim ShowFullTitle As Boolean
    Dim TitleFontName As String
    Dim TitleFontSize As Single
    ''' <summary>
    ''' FontStyle comes from System.Drawing through the import above; as a flags enum, styles can be
    ''' combined with Or.
    ''' </summary>
    Dim TitleFontStyle As FontStyle
    Dim StartUpWidth As Integer
    Dim StartUpHeight As Integer
    Dim MaximizeStartUp As Boolean

    Dim SOS As Boolean
    Dim SOSanom As Boolean
    Dim CurrentWRSI As Boolean
    Dim CurrentWRSIanom As Boolean
    Dim CurrentWRSIanomPrev As Boolean
    Dim CurrentPhenology As Boolean
    Dim CurrentSoilWaterIndex As Boolean
    Dim CurrentWaterReq As Boolean
    Dim CurrentAET As Boolean
    Dim CurrentWaterDefMax As Boolean
    Dim CurrentWaterDefTot As Boolean
    Dim CurrentWaterSurplusMax As Boolean
    Dim CurrentWaterSurplusTot As Boolean

    Dim ExtendedWRSI As Boolean
    Dim ExtendedWRSIanom As Boolean
    Dim ExtendedWRSIanomPrev As Boolean
    Dim ExtendedPhenology As Boolean
    Dim ExtendedSoilWaterIndex As Boolean
    Dim ExtendedWaterReq As Boolean
    Dim ExtendedAET As Boolean
    Dim ExtendedWaterDefMax As Boolean
    Dim ExtendedWaterDefTot As Boolean
    Dim ExtendedWaterSurplusMax As Boolean
    Dim ExtendedWaterSurplusTot As Boolean

    Dim AllWRSI As Boolean
    Dim AllPhenology As Boolean
    Dim AllSoilWaterIndex As Boolean
    Dim AllCropStage As Boolean
    Dim AllDekadToSave As Boolean
    Dim DekadToSave As Integer


    Dim AllExportOutput As Boolean
    Dim OutputFolder As String
    Dim OutputPrefix As String
    Dim OutputShortFileNames As Boolean

    Dim KeepTempFiles As Boolean
    ''' <summary>
    ''' A Long limit that is zero until set.
    ''' </summary>
    Dim KeepTempFilesLimit As Long

End Structure
