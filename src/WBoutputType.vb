''' <summary>
''' Codes for each water-balance output product, numbered 1 to 44 without gaps, followed by longer
''' second names that reuse those values. Because each second name shares its value, Select Case or
''' comparison on the value can't tell which name was used, and Enum.Parse accepts either name for
''' the same result. Only ppt, wrsi, whc, lgp and sos have no second name.
''' </summary>
Public Enum WBoutputType
    ppt = 1
    pet = 2
    wrsi = 3
    wrsianom = 4
    whc = 5
    lgp = 6
    totaet = 7
    totwaterdef = 8
    totwr = 9
    totwatsurp = 10
    sos = 11
    sosanom = 12
    maxwaterdef = 13
    maxwatersurp = 14
    wilt1 = 15
    wilt2 = 16
    permwilt = 17
    swi = 18
    pctseason = 19
    wrsianomprev = 20
    ''' <summary>
    ''' Stage groups run four apart: initial 21 to 24, vegetative 25 to 28, flowering 29 to 32,
    ''' ripening 33 to 36, each ordered ActEvap, WatRqmt, Deficit, Surplus; for stage k counted from
    ''' 0, Deficit is 23 + 4k, so flowering (k = 2) gives 31.
    ''' </summary>
    iniActEvap = 21
    iniWatRqmt = 22
    iniDeficit = 23
    iniSurplus = 24
    vegActEvap = 25
    vegWatRqmt = 26
    vegDeficit = 27
    vegSurplus = 28
    flwActEvap = 29
    flwWatRqmt = 30
    flwDeficit = 31
    flwSurplus = 32
    ripActEvap = 33
    ripWatRqmt = 34
    ripDeficit = 35
    ripSurplus = 36
    ''' <summary>
    ''' The partial WSI codes for the same four stages sit apart from their groups as 37 + k, so
    ''' ripening (k = 3) is 40.
    ''' </summary>
    iniPartWSI = 37
    vegPartWSI = 38
    flwPartWSI = 39
    ripPartWSI = 40
    wrsi01dek = 41
    wrsi03dek = 42
    wrsi06dek = 43
    eos = 44
    ''' <summary>
    ''' Other names of the members above, as the map titles and colour tables call them.
    ''' ToString may give either name of such a value.
    ''' </summary>
    ETP = pet
    WRSIanomaly = wrsianom
    SOSanomaly = sosanom
    CumWaterBalance_ActET = totaet
    CumWaterBalance_Deficit = totwaterdef
    CumWaterBalance_Requirement = totwr
    CumWaterBalance_Surplus = totwatsurp
    MaxWaterDeficit = maxwaterdef
    MaxWaterSurplus = maxwatersurp
    FirstWiltDate = wilt1
    SecondWiltDate = wilt2
    PWDate = permwilt
    SoilWaterIndex = swi
    CropPhenology = pctseason
    WRSI_SameperiodLastSeason = wrsianomprev
    CumWaterBalance_InitialStage_ActualET = iniActEvap
    CumWaterBalance_InitialStage_WaterRequire = iniWatRqmt
    CumWaterBalance_InitialStage_Deficit = iniDeficit
    CumWaterBalance_InitialStage_Surplus = iniSurplus
    CumWaterBalance_InitialStage_WRSI = iniPartWSI
    CumWaterBalance_VegetativeStage_ActualET = vegActEvap
    CumWaterBalance_VegetativeStage_WaterRequire = vegWatRqmt
    CumWaterBalance_VegetativeStage_Deficit = vegDeficit
    CumWaterBalance_VegetativeStage_Surplus = vegSurplus
    CumWaterBalance_VegetativeStage_WRSI = vegPartWSI
    CumWaterBalance_FloweringStage_ActualET = flwActEvap
    CumWaterBalance_FloweringStage_WaterRequire = flwWatRqmt
    CumWaterBalance_FloweringStage_Deficit = flwDeficit
    CumWaterBalance_FloweringStage_Surplus = flwSurplus
    CumWaterBalance_FloweringStage_WRSI = flwPartWSI
    CumWaterBalance_RipeningStage_ActualET = ripActEvap
    CumWaterBalance_RipeningStage_WaterRequire = ripWatRqmt
    CumWaterBalance_RipeningStage_Deficit = ripDeficit
    CumWaterBalance_RipeningStage_Surplus = ripSurplus
    CumWaterBalance_RipeningStage_WRSI = ripPartWSI
    WRSI_1dekCumWaterBalance = wrsi01dek
    WRSI_3dekCumWaterBalance = wrsi03dek
    WRSI_6dekCumWaterBalance = wrsi06dek
    EndOfSeason = eos

End Enum
