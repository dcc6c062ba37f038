' Supplies the display-side helpers for water balance map outputs: default symbology for vector
' overlays, a vertical flip for screen coordinates, titles and color table paths chosen by output
' type, and a small progress window. GetWBTitle works out the period word, the season year text
' and the last date with current rainfall from the run's dekadal or pentadal settings. It then
' builds a title for the requested output, and when Settings4Outputs.ShowFullTitle is on it passes
' the title to AddFullWaterBalanceDescription, which appends the LGP, SOS, WHC and permanent
' wilting choices held in UserModelSettings. GetWBcolortable maps the same output types onto rows
' of colorTableFiles. The module-level extents and point fields are public state; FlipScreenCoord
' reads maxScreenY, so that value must be set before any flip.
Imports System.IO
Imports gisfunctions.gisTypes
Imports gisfunctions.gisFunctions

Module WRSI_Specific_GraphicFuncs
    ''' <summary>
    ''' Screen extent in pixels; of these four, only maxScreenY is read in this module, by
    ''' FlipScreenCoord.
    ''' </summary>
    Public minScreenX, minScreenY As Integer
    Public maxScreenX, maxScreenY As Integer
    ''' <summary>
    ''' Geographic extent in map units, kept as Single; no method in this module reads or writes it.
    ''' </summary>
    Public minGeoX, minGeoY As Single
    Public maxGeoX, maxGeoY As Single
     
    ''' <summary>
    ''' Previous and first point coordinates as screen integers; they are public and no method in
    ''' this module touches them.
    ''' </summary>
    Public prev_e_x As Integer
    Public prev_e_y As Integer
    Public first_e_x As Integer
    Public first_e_y As Integer


    ''' <summary>
    ''' Rebuilds the overlay's symbology as one class: ReDim without Preserve drops any earlier
    ''' classes and yields indexes 0 and 1, of which only index 1 is filled. The map name and pen
    ''' settings come from the selector form.
    ''' </summary>
    Public Sub SetMapGraphicsForOverlay(ByRef aVectorMap As VectorMapSet, ByRef aVectorSelector As frmSelectVectorMapForDisplay)
        'adjusts the MapGraphics fields based on the selected map and pen settings
        With aVectorMap
            .MapFileName = aVectorSelector.MapName
            ' Keeps only the bare file name, so a MapName of "C:\maps\rivers.shp" gives
            ' FileNameRef "rivers".
            .FileNameRef = System.IO.Path.GetFileNameWithoutExtension(aVectorSelector.MapName)
            ReDim .MapGraphics(1)

            With .MapGraphics(1)
                ' With FromValue and ToValue both 1, the single class covers exactly the value 1.
                .FromValue = 1 : .ToValue = 1
                ' Fill alpha 0 makes the fill fully transparent, so the white fill colour has no
                ' visible effect and only the lines and points show.
                .FillAlpha = 0
                .FillRed = 255 : .FillGreen = 255 : .FillBlue = 255
                ' Lines are fully opaque; the line colour and thickness are set just below from
                ' the selector's pen.
                .LineAlpha = 255
                .PointSize = 5
                .PointSymbol_Type = 1
            End With

            'transfer the line thickness and colors
            .MapGraphics(1).LineThickness = aVectorSelector.PenWidth
            .MapGraphics(1).LineRed = aVectorSelector.PenRed
            .MapGraphics(1).LineGreen = aVectorSelector.PenGreen
            .MapGraphics(1).LineBlue = aVectorSelector.PenBlue

        End With
    End Sub

    ''' <summary>
    ''' Resets the same fixed defaults as SetMapGraphicsForOverlay but does not ReDim, so
    ''' MapGraphics must already exist with at least two slots. Line colour, thickness and the file
    ''' name fields are left as they were.
    ''' </summary>
    Public Sub SetOtherMapGraphicsForOverlay(ByRef aVectorMap As VectorMapSet)
        With aVectorMap
            With .MapGraphics(1)
                .FromValue = 1 : .ToValue = 1
                .FillAlpha = 0
                .FillRed = 255 : .FillGreen = 255 : .FillBlue = 255
                .LineAlpha = 255
                .PointSize = 5
                .PointSymbol_Type = 1
            End With
        End With
    End Sub

    ''' <summary>
    ''' Mirrors a y value about maxScreenY to swap top-down and bottom-up screen axes. For example,
    ''' with maxScreenY = 400, 30 becomes 370, and flipping 370 again gives 30.
    ''' </summary>
    Public Function FlipScreenCoord(ByVal acoord As Single) As Single
        'used to flip the screen coords
        Return maxScreenY - acoord
    End Function



    ''' <summary>
    ''' Builds a readable title for one water balance output. Most outputs are dated by thisdek;
    ''' calculated SOS, SOS anomaly and the two wilt dates are dated by the derived enddekad
    ''' instead. The season year text is shared by nearly every branch.
    ''' </summary>
    Public Function GetWBTitle(ByVal OutputType As WBoutputType, _
                              ByRef awbset As WaterBalanceGridDataSet, ByVal thisdek As DekDate) As String
        ' estr starts as Nothing, so an output type missing from the Select returns Nothing. The
        ' SOS and SOS anomaly branches append to estr, which for a Nothing start yields just the
        ' appended text.
        Dim estr As String
        ' The period stays empty if the run is neither dekadal nor pentadal. In that case
        ' startseasonyear stays Nothing and enddekad keeps its default fields, including Month 0.
        Dim period As String = ""
        Dim startseasonyear As String
        Dim enddekad As DekDate
        Dim lastpentad As PentadDate
        Dim data1file, data2file, data3file As String

        If awbset.IsDekadalRun Then
            period = "dekad "
            ' When precipitation is current through the run's end, the title date is the
            ' configured end dekad. Otherwise it is rebuilt through EK2YMK from the last dekad and
            ' year that have current PPT data.
            If awbset.AllPPTdataAreCurrent Then
                enddekad = awbset.EndDekad
            Else
                enddekad = EK2YMK(awbset.lastCurrentPPT_dekad, awbset.lastCurrentPPT_year)
            End If
            ' A season spanning two calendar years is written as both years, e.g. start 2019 and
            ' end 2020 gives "2019/2020"; a single-year season gives "2020".
            If awbset.StartDekad.Year <> awbset.EndDekad.Year Then
                startseasonyear = awbset.StartDekad.Year & "/" & awbset.EndDekad.Year
            Else
                startseasonyear = CStr(awbset.StartDekad.Year)
            End If
        ElseIf awbset.IsPentadalRun Then
            period = "pentad "
            ' The pentadal branch mirrors the dekadal one, using the last current PPT pentad when
            ' the rainfall does not reach EndPentad.
            If awbset.AllPPTdataAreCurrent Then
                lastpentad = awbset.EndPentad
            Else
                lastpentad = PT2YMP(awbset.lastCurrentPPT_pentad, awbset.lastCurrentPPT_year)
            End If
            ' The pentad date is copied into the DekDate variable so later branches have one
            ' end-date variable for both run types. Dekad then holds a pentad number, which reads
            ' correctly because period is "pentad ".
            enddekad.Dekad = lastpentad.Pentad
            enddekad.Month = lastpentad.Month
            enddekad.Year = lastpentad.Year

            If awbset.StartPentad.Year <> awbset.EndPentad.Year Then
                startseasonyear = awbset.StartPentad.Year & "/" & awbset.EndPentad.Year
            Else
                startseasonyear = CStr(awbset.StartPentad.Year)
            End If
        End If


        Select Case OutputType
            ' Precipitation and PET titles name only the region and date, with no crop or season,
            ' and never get the full description.
            Case WBoutputType.PPT 'PPT 
                estr = UserModelSettings.AnalysisRegion & " Precipitation for " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
               
            Case WBoutputType.ETP 'PET RefET 
                estr = UserModelSettings.AnalysisRegion & " Potential Evapotranspiration for " & _
                period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year

            Case WBoutputType.WRSI 'WRSI
                ' The photoperiod-sensitive variant differs only in the "(PPS-Corrected)" label.
                If WRSI.IsPhotoPeriodSensitive Then
                    estr = UserModelSettings.AnalysisRegion & " WRSI (PPS-Corrected) for " & cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                Else
                    estr = UserModelSettings.AnalysisRegion & " WRSI for " & cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                End If
                ' The full description is appended only when ShowFullTitle is on, so the short
                ' title stays the same either way.
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            ' The 1-, 3- and 6-dekad snapshot titles follow the WRSI pattern and differ only in
            ' how many dekads of water balance they state.
            Case WBoutputType.WRSI_1dekCumWaterBalance '1dekCumWaterBalance WRSI
                estr = UserModelSettings.AnalysisRegion & "1-dekad snapshot WRSI with water balance for only this dekad, for " & cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.WRSI_3dekCumWaterBalance '3dekCumWaterBalance WRSI
                estr = UserModelSettings.AnalysisRegion & "3-dekad snapshot WRSI with water balance for last 3 dekads only, for " & cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.WRSI_6dekCumWaterBalance '6dekCumWaterBalance WRSI
                estr = UserModelSettings.AnalysisRegion & "6-dekad snapshot WRSI with water balance for last 6 dekads only, for " & cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.WRSIanomaly 'WRSIanomaly
                ' Three outcomes: no climatological crop type gives an explanatory message; a crop
                ' type equal to the run's crop ignoring case gives the anomaly title; any other
                ' crop type gives a mismatch message with no full description.
                If UserModelSettings.WRSIclimCropType = "" Then
                    estr = UserModelSettings.AnalysisRegion & " WRSI anomaly was not computed because the crop type of the Climatological WRSI was not specified. Pease specify the crop type of the Climatological WRSI"
                    If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                ElseIf UserModelSettings.WRSIclimCropType.ToLower = UserModelSettings.CropType.ToLower Then
                    estr = UserModelSettings.AnalysisRegion & " WRSI anomaly (compared to average) for " & cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                    If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                Else
                    estr = UserModelSettings.AnalysisRegion & " WRSI anomaly was not computed because WRSI was calculated for " & cropType & " while the WRSI average is for " & UserModelSettings.WRSIclimCropType & ". Calculate the long-term WRSI median for " & UserModelSettings.CropType & " in order to view the WRSI anomaly."
                End If

            Case WBoutputType.WRSI_SameperiodLastSeason
                ' Builds the previous season's end-of-season WRSI grid path:
                ' WRSIDataFolder\Previous\Dekad\<RegionName>_WRSI_Index_EOS_<start year - 1>.bil.
                ' The subtraction binds tighter than &, so a 2020 start year gives
                ' "..._EOS_2019.bil".
                If awbset.IsDekadalRun Then
                    data1file = awbset.aRegionSet.WRSIDataFolder & "\Previous\Dekad\"
                    data1file = data1file & awbset.aRegionSet.RegionName & "_WRSI_Index_EOS_" & awbset.StartDekad.Year - 1 & ".bil"
                    
                ElseIf awbset.IsPentadalRun Then
                    ' Pentadal runs read from the Pentad subfolder and use the pentad start year,
                    ' e.g. start year 2021 gives "..._EOS_2020.bil".
                    data1file = awbset.aRegionSet.WRSIDataFolder & "\Previous\Pentad\"
                    data1file = data1file & awbset.aRegionSet.RegionName & "_WRSI_Index_EOS_" & awbset.StartPentad.Year - 1 & ".bil"
                    
                End If
                ' The previous season's crop type is the CropType line of the .des file written
                ' beside that grid; without one it stays unspecified.
                If File.Exists(Path.ChangeExtension(data1file, ".des")) Then
                    ' Takes the first line beginning with "CropType ". Substring(9) drops that
                    ' nine-character prefix and Trim removes surrounding double quotes, so the
                    ' line CropType "Maize" gives Maize. If no such line exists, FirstOrDefault
                    ' returns Nothing.
                    data2file = File.ReadAllLines(Path.ChangeExtension(data1file, ".des")).Where(Function(l) l.StartsWith("CropType ")).Select(Function(l) l.Substring(9).Trim(""""c)).FirstOrDefault()
                End If

                ' Under VB string comparison, Nothing equals "", so a missing .des file, a missing
                ' CropType line or an empty value all take this branch.
                If data2file = "" Then
                    estr = UserModelSettings.AnalysisRegion & " WRSI anomaly (previous) was not computed because the crop type of the Previous Season WRSI was not specified. Pease specify the crop type of the Previous Season WRSI"
                    If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                ElseIf data2file.ToLower = UserModelSettings.CropType.ToLower Then
                    estr = UserModelSettings.AnalysisRegion & " WRSI anomaly (compared to previous year) for " & UserModelSettings.CropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                    If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                Else
                    estr = UserModelSettings.AnalysisRegion & " WRSI anomaly (previous) was not computed because WRSI was calculated for " & UserModelSettings.CropType & " while the WRSI Previous is for " & data2file & ". First run the WRSI for the previous season for" & UserModelSettings.CropType & " in order to view the WRSI anomaly."
                End If

            ' WHC titles carry no date or crop. The setting is tested in order: default type
            ' first, then the file check, then the fixed-number check; if none match, only the
            ' base text remains.
            Case WBoutputType.WHC 'WHC
                estr = UserModelSettings.AnalysisRegion & " Water Holding Capacity"
                If UserModelSettings.UseWHCtype = WHCtype.Default_ Then
                    estr = estr & " (Standard WHC)"
                ElseIf IsWHCuseFile() Then
                    estr = estr & " (user-defined WHC file)"
                ElseIf IsWHCuseNumber() Then
                    estr = estr & " (fixed WHC value of " & UserModelSettings.WHCnum_mils & ")"
                End If

            ' The LGP title names the crop and appends how LGP was set, e.g. a fixed value of 12
            ' gives "(fixed LGP of 12)".
            Case WBoutputType.LGP 'LGP - length of growing period 
                estr = UserModelSettings.AnalysisRegion & " Length of growing period for " & cropType
                If UserModelSettings.UseLGPtype = LGPtype.Default_ Then
                    estr = estr & " (Standard LGP)"
                ElseIf UserModelSettings.UseLGPtype = LGPtype.File Then
                    estr = estr & " (user-defined LGP file)"
                ElseIf UserModelSettings.UseLGPtype = LGPtype.NumDekads Then
                    estr = estr & " (fixed LGP of " & UserModelSettings.LGPnumdekads & ")"
                End If

            ' Cumulative totals state their span explicitly, from the start of season up to
            ' thisdek.
            Case WBoutputType.CumWaterBalance_ActET 'CumActET
                estr = UserModelSettings.AnalysisRegion & " Total Actual Evapotranspiration for " & _
                    cropType & " in " & startseasonyear & " season " & _
                    "summed up from start of season up to " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.CumWaterBalance_Deficit 'CumWatDeficit
                estr = UserModelSettings.AnalysisRegion & " Total Water Deficit for " & _
                    cropType & " in " & startseasonyear & " season " & _
                    "summed up from start of season up to " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.CumWaterBalance_Requirement 'CumWatReq
                estr = UserModelSettings.AnalysisRegion & " Total Water Requirement for " & _
                    cropType & " in " & startseasonyear & " season " & _
                    "summed up from start of season up to " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.CumWaterBalance_Surplus 'CumWatSurplus
                estr = UserModelSettings.AnalysisRegion & " Total Water Surplus for " & _
                    cropType & " in " & startseasonyear & " season " & _
                    "summed up from start of season up to " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            ' Per-stage totals and stage WRSI cover a whole crop stage, so these titles carry the
            ' season but no as-of date.
            Case WBoutputType.CumWaterBalance_InitialStage_ActualET 'CumActET_initial
                estr = UserModelSettings.AnalysisRegion & " Total Crop Actual Evapotranspiration during the initial crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_InitialStage_WaterRequire 'CumWatReq_initial
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Requirement during the initial crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_InitialStage_Deficit 'CumWatDeficit_initial
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Deficit during the initial crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_InitialStage_Surplus 'CumWatSurplus_initial
                estr = UserModelSettings.AnalysisRegion & " Total Surplus Water during the initial crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_InitialStage_WRSI 'WRSI for initial stage only
                estr = UserModelSettings.AnalysisRegion & " WRSI calculated for only the initial crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_VegetativeStage_ActualET 'CumActET_veg
                estr = UserModelSettings.AnalysisRegion & " Total Crop Actual Evapotranspiration during the vegetative crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_VegetativeStage_WaterRequire 'CumWatReq_vegetative
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Requirement during the vegetative crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_VegetativeStage_Deficit 'CumWatDeficit_vegetative
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Deficit during the vegetative crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_VegetativeStage_Surplus 'CumWatSurplus_vegetative
                estr = UserModelSettings.AnalysisRegion & " Total Surplus Water during the vegetative crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_VegetativeStage_WRSI 'WRSI for vegetative stage only
                estr = UserModelSettings.AnalysisRegion & " WRSI calculated for only the vegetative crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_FloweringStage_ActualET 'CumActET_flower
                estr = UserModelSettings.AnalysisRegion & " Total Crop Actual Evapotranspiration during the flowering crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_FloweringStage_WaterRequire 'CumWatReq_flower
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Requirement during the flowering crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_FloweringStage_Deficit 'CumWatDeficit_flower
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Deficit during the flowering crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
               
            Case WBoutputType.CumWaterBalance_FloweringStage_Surplus 'CumWatSurplus_flower
                estr = UserModelSettings.AnalysisRegion & " Total Surplus Water during the flowering crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_FloweringStage_WRSI 'WRSI for flowering stage only
                estr = UserModelSettings.AnalysisRegion & " WRSI calculated for only the flowering crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_RipeningStage_ActualET 'CumActET_rip
                estr = UserModelSettings.AnalysisRegion & " Total Crop Actual Evapotranspiration during the ripening crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_RipeningStage_WaterRequire 'CumWatReq_rip
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Requirement during the ripening crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_RipeningStage_Deficit 'CumWatDeficit_rip
                estr = UserModelSettings.AnalysisRegion & " Total Crop Water Deficit during the ripening crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_RipeningStage_Surplus 'CumWatSurplus_rip
                estr = UserModelSettings.AnalysisRegion & " Total Surplus Water during the ripening crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            Case WBoutputType.CumWaterBalance_RipeningStage_WRSI 'WRSI for ripening stage only
                estr = UserModelSettings.AnalysisRegion & " WRSI calculated for only the ripening crop stage for " & _
                    cropType & " in " & startseasonyear & " season "
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                
            ' The end of season title never gets the full description, even when ShowFullTitle is
            ' on.
            Case WBoutputType.EndOfSeason
                estr = UserModelSettings.AnalysisRegion & " End of Season calculated using SOS + LGP for " & _
                    cropType & " in " & startseasonyear & " season "

            Case WBoutputType.SOS 'SOS
                ' Each SOS source gets its own label. The planting clause is added only when
                ' startseasonyear is not "0", so a zero season year leaves just the label.
                If UserModelSettings.UseSOStype = SOStype.Climatological Then
                    estr = estr & UserModelSettings.AnalysisRegion & " Climatological Start of Season"
                    If startseasonyear <> "0" Then
                        estr = estr & ": used as planting  " & period & "for " & cropType & " in " & startseasonyear & " season "
                    End If
                ElseIf UserModelSettings.UseSOStype = SOStype.File Then
                    estr = estr & UserModelSettings.AnalysisRegion & " user-defined Start of Season file"
                    If startseasonyear <> "0" Then
                        estr = estr & ": used as planting " & period & "for " & cropType & " in " & startseasonyear & " season "
                    End If
                ElseIf UserModelSettings.UseSOStype = SOStype.Dekad Then
                    estr = estr & UserModelSettings.AnalysisRegion & " Fixed SOS date of " & UserModelSettings.SOSdekad
                    If startseasonyear <> "0" Then
                        estr = estr & ": used as planting " & period & "for " & cropType & " in " & startseasonyear & " season "
                    End If
                ElseIf UserModelSettings.UseSOStype = SOStype.Calculated Then
                    ' Calculated SOS produces text only when the season year is not "0"; otherwise
                    ' estr stays Nothing. A Month of 0 in enddekad is taken as no specific date,
                    ' so the title says "as of end of season".
                    If startseasonyear <> "0" Then
                        If enddekad.Month = 0 Then
                            estr = estr & UserModelSettings.AnalysisRegion & " Calculated SOS (used as planting  " & period & "for " & cropType & ") defined for " & startseasonyear & " season, as of end of season"
                        Else
                            estr = estr & UserModelSettings.AnalysisRegion & " Calculated SOS (used as planting  " & period & "for " & cropType & ") defined for " & startseasonyear & " season, as of " & period & enddekad.Dekad & " of " & MM2MMMMM(enddekad.Month) & " " & enddekad.Year
                        End If
                        If Settings4Outputs.ShowFullTitle = True Then
                            ' The calculation method is described by the first threshold flag that
                            ' is set, in order: rainfall, soil water index, then top 15cm soil
                            ' moisture. If none is set, no method text is added.
                            If UserModelSettings.SOScalcSet.calcsUseRainThreshold = True Then
                                estr = estr & " Calculated using rainfall accounting (" & _
                                UserModelSettings.SOScalcSet.Dekad1Threshold & " in 1st dekad + " & _
                                UserModelSettings.SOScalcSet.Dekad2plus3Threshold & " total in next 2 dekads)"
                            ElseIf UserModelSettings.SOScalcSet.calcsUseSWIthreshold = True Then
                                estr = estr & " Calculated using soil moisture accounting (minimum soil moisture of" & UserModelSettings.SOScalcSet.SoilMoistureThreshold & "%)"
                            ElseIf UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold = True Then
                                estr = estr & " Calculated using top 15cm soil moisture accounting (minimum soil moisture of" & UserModelSettings.SOScalcSet.SoilMoistureThreshold & "mm)"
                            End If

                            ' The replanting clause names the %LGP limit and whichever restart
                            ' threshold, WRSI or soil water index, the settings select.
                            If UserModelSettings.SOScalcSet.RestartCropWhenFailed = True Then
                                estr = estr & " and assuming replanting after any crop failure before " & UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold & " %LGP, where crop failure is defined by"
                                If UserModelSettings.SOScalcSet.useWRSIthresholdInsteadofSWIthresholdToRestart = True Then
                                    estr = estr & " WRSI dropping below " & UserModelSettings.SOScalcSet.restartThresholdWithWRSI
                                Else
                                    estr = estr & " Soil Water Index dropping below " & UserModelSettings.SOScalcSet.restartThresholdWithSWI
                                End If
                            Else
                                estr = estr & " assuming no replanting"
                            End If
                        End If

                    End If
                End If

            Case WBoutputType.SOSanomaly
                ' A title is produced only for calculated SOS; any other SOS type leaves estr as
                ' Nothing. Unlike the other branches, this title does not start with the region
                ' name.
                If UserModelSettings.UseSOStype = SOStype.Calculated Then
                    If enddekad.Month = 0 Then
                        estr = estr & " Start of season anomaly (compared to average) " & startseasonyear & " season, as of end of season"
                    Else
                        estr = estr & " Start of season anomaly (compared to average) " & startseasonyear & " season, as of  " & period & enddekad.Dekad & " of " & MM2MMMMM(enddekad.Month) & " " & enddekad.Year
                    End If

                    ' The method text here checks only the rainfall and soil water index flags;
                    ' with only the top 15cm flag set, no method text is added.
                    If Settings4Outputs.ShowFullTitle = True Then
                        If UserModelSettings.SOScalcSet.calcsUseRainThreshold = True Then
                            estr = estr & " For SOS calculated using rainfall accounting (" & _
                    UserModelSettings.SOScalcSet.Dekad1Threshold & "mm in 1st dekad + " & _
                    UserModelSettings.SOScalcSet.Dekad2plus3Threshold & "mm total in next 2 dekads)"
                        ElseIf UserModelSettings.SOScalcSet.calcsUseSWIthreshold = True Then
                            estr = estr & " For SOS calculated using soil moisture accounting (minimum soil moisture of" & UserModelSettings.SOScalcSet.SoilMoistureThreshold & ")"
                        End If

                        If UserModelSettings.SOScalcSet.RestartCropWhenFailed = True Then
                            estr = estr & " and assuming replanting after any crop failure before " & UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold & " %LGP, where crop failure is defined by"
                            If UserModelSettings.SOScalcSet.useWRSIthresholdInsteadofSWIthresholdToRestart = True Then
                                estr = estr & " WRSI dropping below " & UserModelSettings.SOScalcSet.restartThresholdWithWRSI
                            Else
                                estr = estr & " Soil Water Index dropping below " & UserModelSettings.SOScalcSet.restartThresholdWithSWI
                            End If
                        Else
                            estr = estr & "assuming no replanting"
                        End If
                    End If
                End If

                
            Case WBoutputType.MaxWaterDeficit
                ' Maximum deficit and surplus are dated by thisdek, like the cumulative outputs.
                estr = UserModelSettings.AnalysisRegion & " Maximum water deficit experienced during any one dekad for " & _
                    cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.MaxWaterSurplus
                estr = UserModelSettings.AnalysisRegion & " Maximum water surplus experienced during any one dekad for " & _
                    cropType & " in " & startseasonyear & " season, as of " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.FirstWiltDate
                ' Wilt dates are dated by enddekad, the last date with current rainfall, rather
                ' than by thisdek.
                estr = UserModelSettings.AnalysisRegion & " Date of first occurence of wilting for " & _
                    cropType & " in " & startseasonyear & " season, as at " & period & enddekad.Dekad & " of " & MM2MMMMM(enddekad.Month) & " " & enddekad.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.SecondWiltDate
                ' A second wilting can only be reported when crops are replanted after failure;
                ' otherwise a fixed notice is returned, whatever ShowFullTitle says.
                If UserModelSettings.SOScalcSet.RestartCropWhenFailed = True Then
                    estr = UserModelSettings.AnalysisRegion & " Date of second occurence of wilting for " & _
                        cropType & " in " & startseasonyear & " season, as at " & period & enddekad.Dekad & " of " & MM2MMMMM(enddekad.Month) & " " & enddekad.Year
                    If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)
                Else
                    estr = "No valid output for this parameter"
                End If

            Case WBoutputType.PWDate
                ' Unlike the other wilt outputs, the permanent wilting date is dated by thisdek.
                estr = UserModelSettings.AnalysisRegion & " Date of occurence of permanent wilting for " & _
                    cropType & " in " & startseasonyear & " season, as at " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.SoilWaterIndex
                estr = UserModelSettings.AnalysisRegion & " Soil Water Index for " & _
                    cropType & " in " & startseasonyear & " season on " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

            Case WBoutputType.CropPhenology
                estr = UserModelSettings.AnalysisRegion & " Crop phenology (fraction of LGP) for " & _
                    cropType & " in " & startseasonyear & " season on " & period & thisdek.Dekad & " of " & MM2MMMMM(thisdek.Month) & " " & thisdek.Year
                If Settings4Outputs.ShowFullTitle = True Then AddFullWaterBalanceDescription(estr)

        End Select


        Return estr
    End Function

    ''' <summary>
    ''' Returns the second column of the colorTableFiles row chosen for the output type. Some rows
    ''' are shared: row 7 serves SOS and both wilt dates, and row 1 serves PWDate and the WRSI
    ''' family. Types with no Case, such as the snapshot WRSIs, previous-season anomaly and end of
    ''' season, return Nothing.
    ''' </summary>
    Public Function GetWBcolortable(ByVal anoutputType As WBoutputType, Optional ByVal IsPentadal As Boolean = False) As String
        Dim estr As String
        Select Case anoutputType
            Case WBoutputType.LGP
                ' For pentadal runs, date-like outputs (LGP, SOS and the wilt dates) switch to a
                ' sibling file with "_pentad" before the extension, e.g. "C:\ct\lgp.clr" becomes
                ' "C:\ct\lgp_pentad.clr". That file is not checked for existence here.
                estr = colorTableFiles(6, 2)
                If IsPentadal = True Then
                    estr = Path.GetDirectoryName(estr) & "\" & Path.GetFileNameWithoutExtension(estr) & "_pentad" & Path.GetExtension(estr)
                End If
            Case WBoutputType.MaxWaterDeficit
                estr = colorTableFiles(13, 2)
            Case WBoutputType.MaxWaterSurplus
                estr = colorTableFiles(15, 2)
            Case WBoutputType.CropPhenology
                estr = colorTableFiles(9, 2)
            Case WBoutputType.PWDate
                estr = colorTableFiles(1, 2)
            Case WBoutputType.ETP 'PET RefET 
                estr = colorTableFiles(4, 2)
            Case WBoutputType.PPT 'PPT 
                estr = colorTableFiles(3, 2)
            Case WBoutputType.SOS
                estr = colorTableFiles(7, 2)
                If IsPentadal = True Then
                    estr = Path.GetDirectoryName(estr) & "\" & Path.GetFileNameWithoutExtension(estr) & "_pentad" & Path.GetExtension(estr)
                End If
            Case WBoutputType.SOSanomaly
                estr = colorTableFiles(16, 2)
            Case WBoutputType.SoilWaterIndex
                estr = colorTableFiles(8, 2)
            ' Each cumulative quantity uses one table for both the whole season and every crop
            ' stage, so stage maps share a scale with season totals.
            Case WBoutputType.CumWaterBalance_ActET, _
              WBoutputType.CumWaterBalance_InitialStage_ActualET, _
              WBoutputType.CumWaterBalance_VegetativeStage_ActualET, _
              WBoutputType.CumWaterBalance_FloweringStage_ActualET, _
              WBoutputType.CumWaterBalance_RipeningStage_ActualET 'CumActET
                estr = colorTableFiles(10, 2)
            Case WBoutputType.CumWaterBalance_Deficit, _
              WBoutputType.CumWaterBalance_InitialStage_Deficit, _
              WBoutputType.CumWaterBalance_VegetativeStage_Deficit, _
              WBoutputType.CumWaterBalance_FloweringStage_Deficit, _
              WBoutputType.CumWaterBalance_RipeningStage_Deficit 'CumWatDeficit
                estr = colorTableFiles(11, 2)
            Case WBoutputType.CumWaterBalance_Surplus, _
              WBoutputType.CumWaterBalance_InitialStage_Surplus, _
              WBoutputType.CumWaterBalance_VegetativeStage_Surplus, _
              WBoutputType.CumWaterBalance_FloweringStage_Surplus, _
              WBoutputType.CumWaterBalance_RipeningStage_Surplus 'CumWatSurplus
                estr = colorTableFiles(14, 2)
            Case WBoutputType.CumWaterBalance_Requirement, _
              WBoutputType.CumWaterBalance_InitialStage_WaterRequire, _
              WBoutputType.CumWaterBalance_VegetativeStage_WaterRequire, _
              WBoutputType.CumWaterBalance_FloweringStage_WaterRequire, _
              WBoutputType.CumWaterBalance_RipeningStage_WaterRequire 'CumWatReq
                estr = colorTableFiles(12, 2)
            Case WBoutputType.WHC
                estr = colorTableFiles(5, 2)
            Case WBoutputType.FirstWiltDate
                ' Both wilt dates share the SOS table row, so dates are coloured on the same scale
                ' as start of season.
                estr = colorTableFiles(7, 2)
                If IsPentadal = True Then
                    estr = Path.GetDirectoryName(estr) & "\" & Path.GetFileNameWithoutExtension(estr) & "_pentad" & Path.GetExtension(estr)
                End If
            Case WBoutputType.SecondWiltDate
                estr = colorTableFiles(7, 2)
                If IsPentadal = True Then
                    estr = Path.GetDirectoryName(estr) & "\" & Path.GetFileNameWithoutExtension(estr) & "_pentad" & Path.GetExtension(estr)
                End If
            Case WBoutputType.WRSI, _
                WBoutputType.CumWaterBalance_InitialStage_WRSI, _
                WBoutputType.CumWaterBalance_VegetativeStage_WRSI, _
                WBoutputType.CumWaterBalance_FloweringStage_WRSI, _
                WBoutputType.CumWaterBalance_RipeningStage_WRSI
                ' Every stage WRSI uses the seasonal WRSI table.
                estr = colorTableFiles(1, 2)
            Case WBoutputType.WRSIanomaly
                estr = colorTableFiles(2, 2)
        End Select
        Return estr
    End Function

    ''' <summary>
    ''' Appends, in place through ByRef, the model choices behind a title as clauses joined by ";
    ''' and a ". For example, default LGP, climatological SOS, default WHC and permanent wilting off
    ''' turn "T" into "T using a Standard LGP; and a Climatological Start of Season; and a Standard
    ''' WHC".
    ''' </summary>
    Public Sub AddFullWaterBalanceDescription(ByRef titlestr As String)
        titlestr = titlestr & " using a "
        ' If no LGP branch matches, the clause is left empty but the joining text is still
        ' written.
        If UserModelSettings.UseLGPtype = LGPtype.Default_ Then
            titlestr = titlestr & "Standard LGP"
        ElseIf UserModelSettings.UseLGPtype = LGPtype.File Then
            titlestr = titlestr & "user-defined LGP file"
        ElseIf UserModelSettings.UseLGPtype = LGPtype.NumDekads Then
            titlestr = titlestr & "a fixed LGP of " & UserModelSettings.LGPnumdekads
        End If
        titlestr = titlestr & "; and a "
        If UserModelSettings.UseSOStype = SOStype.Climatological Then
            titlestr = titlestr & "Climatological Start of Season"
        ElseIf UserModelSettings.UseSOStype = SOStype.File Then
            titlestr = titlestr & "user-defined Start of Season file"
        ElseIf UserModelSettings.UseSOStype = SOStype.Dekad Then
            titlestr = titlestr & "a fixed SOS date of " & UserModelSettings.SOSdekad
        ElseIf UserModelSettings.UseSOStype = SOStype.Calculated Then
            ' Calculated SOS adds the first matching threshold method, checked in order rainfall,
            ' soil water index, top 15cm, and then the replanting rule.
            titlestr = titlestr & "calculated SOS date defined by "
            If UserModelSettings.SOScalcSet.calcsUseRainThreshold = True Then
                titlestr = titlestr & "rainfall accounting (" & _
                    UserModelSettings.SOScalcSet.Dekad1Threshold & "mm in 1st dekad + " & _
                    UserModelSettings.SOScalcSet.Dekad2plus3Threshold & "mm total in next 2 dekads)"
            ElseIf UserModelSettings.SOScalcSet.calcsUseSWIthreshold = True Then
                titlestr = titlestr & "soil moisture accounting (minimum soil moisture of" & UserModelSettings.SOScalcSet.SoilMoistureThreshold & "%)"
            ElseIf UserModelSettings.SOScalcSet.calcsUseTop15cmSoilMoisturethreshold = True Then
                titlestr = titlestr & "15cm top soil moisture accounting (minimum soil moisture of" & UserModelSettings.SOScalcSet.SoilMoistureThreshold & "mm)"
            End If

            If UserModelSettings.SOScalcSet.RestartCropWhenFailed = True Then
                titlestr = titlestr & " which assumes replanting after any crop failure before " & UserModelSettings.SOScalcSet.CropCanStillRestartWithinPctLGPthreshold & "% LGP, where crop failure is defined by"
                If UserModelSettings.SOScalcSet.useWRSIthresholdInsteadofSWIthresholdToRestart = True Then
                    titlestr = titlestr & " WRSI dropping below " & UserModelSettings.SOScalcSet.restartThresholdWithWRSI
                Else
                    titlestr = titlestr & " Soil Water Index dropping below " & UserModelSettings.SOScalcSet.restartThresholdWithSWI
                End If
            Else
                titlestr = titlestr & " assuming no replanting"
            End If
        End If
        titlestr = titlestr & "; and a "
        ' The WHC clause uses the same test order as the WHC title in GetWBTitle: default type,
        ' then file, then fixed number.
        If UserModelSettings.UseWHCtype = WHCtype.Default_ Then
            titlestr = titlestr & "Standard WHC"
        ElseIf IsWHCuseFile() Then
            titlestr = titlestr & "user-defined WHC file"
        ElseIf IsWHCuseNumber() Then
            titlestr = titlestr & "a fixed WHC of " & UserModelSettings.WHCnum_mils
        End If
        ' The permanent wilting clause is added only when it is enabled. The threshold is written
        ' as a percentage for soil moisture and as a bare value for WRSI; if neither source flag
        ' is set, only the lead-in text is added.
        If UserModelSettings.PW_EnablePermanentWilting = True Then
            titlestr = titlestr & "; and assuming permanent wilting occurs when "
            If UserModelSettings.PWcalcset.PermanentWiltingIsFromSWI = True Then
                titlestr = titlestr & "soil moisture drops below " & UserModelSettings.PWcalcset.ThresholdValue & "%"
            ElseIf UserModelSettings.PWcalcset.PermanentWiltingIsFromWRSI = True Then
                titlestr = titlestr & "WRSI drops below " & UserModelSettings.PWcalcset.ThresholdValue
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets up a fixed-size, centred window holding a 0 to 100 progress bar starting at 0, then
    ''' shows it without blocking. The caller keeps both objects, advances Value itself and must
    ''' close the form when the work ends.
    ''' </summary>
    Public Sub showprogressbar(ByRef aprog As ProgressBar, ByRef apgform As Form, ByVal aprocess As String)

        apgform.Text = aprocess & " Progress. Please wait..."
        apgform.Height = 110
        apgform.Width = 350
        ' The bar is added to the form before it is placed and sized, and all of this happens
        ' before Show, so the window first appears with the bar already laid out.
        apgform.Controls.Add(aprog)
        aprog.Location = New Point(10, 30)
        aprog.Height = 20
        aprog.Width = 300
        aprog.Visible = True
        aprog.Maximum = 100
        aprog.Minimum = 0
        apgform.MinimizeBox = False
        apgform.MaximizeBox = False
        apgform.StartPosition = FormStartPosition.CenterScreen
        aprog.Value = 0
        ' Show is modeless, so control returns at once; any work on the same thread must let the
        ' form repaint for the bar to visibly advance.
        apgform.Show()
    End Sub

End Module
