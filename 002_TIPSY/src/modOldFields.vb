Option Explicit On

''' <summary>
''' The older field-ID names that parts of the code still use, each pointed at the current enum
''' member that holds the same field (enumStandFields, enumStandTreatmentUnit, enumStandSpecies,
''' enumFertilization, enumSettings). A name that has no field of its own points at none.
''' </summary>
Module modOldFields

    ''' <summary>
    ''' Each member's value is the enumStandFields value itself, so a member turns into the current
    ''' field with a plain cast: CType(eFieldStand.sBEC, enumStandFields) gives enumStandFields.BEC.
    ''' Several names share one value, so comparisons treat them as one field. Enum.ToString or
    ''' GetName on such a value may return any of the names that share it.
    ''' </summary>
    Public Enum eFieldStand
        Name = enumStandFields.readonlyName
        Mapsheet = enumStandFields.Mapsheet
        Polygon = enumStandFields.Polygon
        sFeatureID = enumStandFields.FeatureID
        sOpeningID = enumStandFields.OpeningID
        sFilename = enumStandFields.readonlyFileName
        iRowNumber = enumStandFields.readonlyRowNumber
        sDistrictCode = enumStandFields.District
        ''' <summary>
        ''' iadmin has the same value as sDistrictCode. The same holds for sRegionCode and
        ''' iGeoRegion, Slope and iSlope, sBEC and iBecZone, and the YearEstablished and area pairs
        ''' below. A Select Case that puts both names of a pair in separate Case clauses only ever
        ''' reaches the first clause.
        ''' </summary>
        iadmin = enumStandFields.District
        sRegionCode = enumStandFields.Region
        iGeoRegion = enumStandFields.Region
        Slope = enumStandFields.Slope
        iSlope = enumStandFields.Slope
        CstInt = enumStandFields.CstInt
        sBEC = enumStandFields.BEC
        iBecZone = enumStandFields.BEC
        sBECsubzone = enumStandFields.BECsubzone
        sBECvariant = enumStandFields.BECvariant
        sBECphase = enumStandFields.BECphase
        ProjectedYear = enumStandFields.Projected_Year
        YearEstablished = enumStandFields.YearEstablished
        iYearEstablished = enumStandFields.YearEstablished
        iAge = enumStandFields.Age
        dAreaHa = enumStandFields.AreaHa
        iArea = enumStandFields.AreaHa
        sSiteClass = enumStandFields.SiteClass
        dOAF1 = enumStandFields.OAF1
        dOAF2 = enumStandFields.OAF2
        sOAFarm = enumStandFields.OAFarm
        dOAFdsc = enumStandFields.OAFdsc
        dOAFdsg = enumStandFields.OAFdsg
        sLocation = enumStandFields.Location
        PSI_actT1 = enumStandFields.si_first
        shp_FullLabel = enumStandFields.shp_Full_Label
        shp_Label_x = enumStandFields.shp_Label_x
        shp_Label_y = enumStandFields.shp_Label_y
        shp_Label_wd = enumStandFields.shp_Label_wd
        shp_Label_ht = enumStandFields.shp_Label_ht
        SiteIndex = enumStandFields._calcSiteIndex
        calcCstInt = enumStandFields._calcCstInt
        dConifPercent = enumStandFields._ConifPercent
        dDecidPercent = enumStandFields._DecidPercent
        dNoComPercent = enumStandFields._NoComPercent
        dCentroidX = enumStandFields._shp_centroid_X
        dCentroidY = enumStandFields._shp_centroid_Y
        dArea = enumStandFields._shp_area
        BCparms = enumStandFields.SECTION_OAF
    End Enum

    ''' <summary>
    ''' A narrower set of stand-field names; each member equals the eFieldStand member for the same
    ''' field, for example resultID equals sFeatureID and head equals Mapsheet.
    ''' </summary>
    Public Enum enumStandField
        resultID = enumStandFields.FeatureID
        head = enumStandFields.Mapsheet
        region = enumStandFields.Region
        district = enumStandFields.District
        slope = enumStandFields.Slope
        cIntensity = enumStandFields.CstInt
        bec = enumStandFields.BEC
        area = enumStandFields.AreaHa
        cOP = enumStandFields.OAF1
        cOT = enumStandFields.OAF2
        cND = enumStandFields.OAFarm
    End Enum

    Public Enum enumStandVariables
        BEC = enumStandFields.BEC
        slope = enumStandFields.Slope
    End Enum

    ''' <summary>
    ''' SMA, AGE_TOTAL and AGE_ATU1STSTAND all carry enumStandFields.Age, so code that indexes stand
    ''' fields with any of them reaches the one age field and cannot tell them apart by value.
    ''' </summary>
    Public Enum enumSTANDVARS
        REGION = enumStandFields.Region
        DISTRICT = enumStandFields.District
        CUT_CLASS = enumStandFields.CstInt
        BEC_SE = enumStandFields.BEC
        BEC_PSS = enumStandFields.BECphase
        SMA = enumStandFields.Age
        AGE_TOTAL = enumStandFields.Age
        AGE_ATU1STSTAND = enumStandFields.Age
        OAF1 = enumStandFields.OAF1
        OAF2 = enumStandFields.OAF2
    End Enum

    Public Enum enumTUfield
        iyrEst = enumStandTreatmentUnit.StemsHaTotal ' the TIP's Est: establishment density, beside Trt and Dly
        delay = enumStandTreatmentUnit.iDelay
        regenThin = enumStandTreatmentUnit.PCT
        regenPlants = enumStandTreatmentUnit.PCTstemsHa
    End Enum

    ''' <summary>
    ''' REGEN_DENSITY equals enumTUfield.iyrEst, since both are the treatment unit's StemsHaTotal,
    ''' and PCT_TARGET equals enumTUfield.regenPlants.
    ''' </summary>
    Public Enum enumTUVars
        REGEN_DELAY = enumStandTreatmentUnit.iDelay
        REGEN_DENSITY = enumStandTreatmentUnit.StemsHaTotal
        REGEN_PNC = enumStandTreatmentUnit.ePNC
        PCT = enumStandTreatmentUnit.PCT
        PCT_TARGET = enumStandTreatmentUnit.PCTstemsHa
    End Enum

    ''' <summary>
    ''' Its values match enumSPECIES member for member from Species through selectionAge;
    ''' rotationAge has no counterpart there.
    ''' </summary>
    Public Enum enumSpcField
        Species = enumStandSpecies.SpeciesCode
        proportion = enumStandSpecies.Proportion
        SI = enumStandSpecies.SiteIndex
        StockHeight = enumStandSpecies.StockHeightCM
        geneticGain = enumStandSpecies.GWgain
        selectionAge = enumStandSpecies.GWselectionAge
        rotationAge = enumStandSpecies.GWrotationAge
    End Enum

    Public Enum enumSPECIES
        SPECIES_CODE = enumStandSpecies.SpeciesCode
        SPECIES_POPN_PERCENT = enumStandSpecies.Proportion
        BA_SITE_INDEX = enumStandSpecies.SiteIndex
        STOCK_HT = enumStandSpecies.StockHeightCM
        GENETIC_WORTH = enumStandSpecies.GWgain
        GENETIC_WORTH_AGE = enumStandSpecies.GWselectionAge
    End Enum

    ''' <summary>
    ''' The first five members take enumStandFields values and the last two take enumStandSpecies
    ''' values, so a value names a field only within the enum its member points at, and two members
    ''' could hold the same number.
    ''' </summary>
    Public Enum enumSysFieldType
        OAF1 = enumStandFields.OAF1
        OAF2 = enumStandFields.OAF2
        OAFarm = enumStandFields.OAFarm
        OAFdsc = enumStandFields.OAFdsc
        OAFdsg = enumStandFields.OAFdsg
        SINDEX_gw = enumStandSpecies.GWgain
        STOCKHEIGHT = enumStandSpecies.StockHeightCM
    End Enum

    ''' <summary>
    ''' The five AdjustResponse members map in order onto competitionAdjust1 through
    ''' competitionAdjust5, with N first and Other last.
    ''' </summary>
    Public Enum enumFertItem
        Enabled = enumFertilization.enabled
        Year = enumFertilization.year
        Effectiveness = enumFertilization.effectiveness
        AdjustResponseN = enumFertilization.competitionAdjust1
        AdjustResponseP = enumFertilization.competitionAdjust2
        AdjustResponseK = enumFertilization.competitionAdjust3
        AdjustResponseMg = enumFertilization.competitionAdjust4
        AdjustResponseOther = enumFertilization.competitionAdjust5
    End Enum

    ''' <summary>
    ''' Most members point at a default-value setting, such as dOAF1 at DefaultOAF1, while iProjYear
    ''' points at the current-year setting.
    ''' </summary>
    Public Enum eUserSettings
        dOAF1 = enumSettings.DefaultOAF1
        dOAF2 = enumSettings.DefaultOAF2
        iOAFarm = enumSettings.eDefaultARM
        dOAFdsc = enumSettings.DefaultDSC
        dOAFdsg = enumSettings.DefaultDSG
        iSlope = enumSettings.DefaultSlope
        iDefLocation = enumSettings.eDefaultDistrict
        iProjYear = enumSettings.iCurrentYear
    End Enum

    Public Enum enumSetting
        FertResponse = enumSettings.FertilizationEffectiveness
        csvDelimitor = enumSettings.eOutputDelim
    End Enum

    ''' <summary>
    ''' INVALID is the only member, and after a cast its value compares equal to
    ''' enumAllColumns.none.
    ''' </summary>
    Public Enum enumAllColumn
        INVALID = enumAllColumns.none
    End Enum

    ''' <summary>Columns of a regeneration graph's data: volume, height and age.</summary>
    Public Class clsRegeneration
        ''' <summary>
        ''' The explicit values 0 to 2 fix the order VoHV, Ht, Age, which is the same numbering the
        ''' members would get by default.
        ''' </summary>
        Public Enum enumReg
            VoHV = 0
            Ht = 1
            Age = 2
        End Enum
    End Class

    ''' <summary>
    ''' 9 is the character code of the horizontal tab, the same value as Chr(9), the single
    ''' character in vbTab.
    ''' </summary>
    Friend Const vbKeyTab As Integer = 9

End Module
