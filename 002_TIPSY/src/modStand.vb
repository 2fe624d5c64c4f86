' Holds shared descriptor tables for stand fields. Each descriptor gives a caption, units, display
' format, width and alignment, for the stand, shape, site-index, treatment-unit, species and
' fertilization sections. Parallel label arrays name the five treatment units, five fertilizations
' and eight species slots, and their matching section enums are indexed in step, so index i in
' each refers to the same section. Helper functions turn input text into clamped non-negative
' numbers or a site class. CalcPolygon runs CalcArea and CalcCentroid on each segment, then
' combines the signed segment areas and centroids into a polygon area and an area-weighted
' centroid. Option Compare Text makes the module's string comparisons case-insensitive.
Option Compare Text

Imports TIPSY.modStand
Imports TIPSY.modStand.enumStandFields

Partial Module modStand

    ' Global variable(s)
    Private iNextStandID As Integer = 1
    ''' <summary>
    ''' Declared with upper bound -1, so it starts with zero elements and GetUpperBound(0) returns
    ''' -1. A loop from 0 to that bound runs no times until the array is resized.
    ''' </summary>
    Friend cDefaultStands(-1) As clsStand

    ' Stand Section Constants
    Friend cStandFields() As clsFieldType = {New clsFieldType(enumFieldSect.Stand, enumStandFields.Name, "Stand Name", modInputBTP.eBTPinput.none, "", "", 1000, enTable.enumAlign.Left, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.Mapsheet, "Mapsheet", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.Polygon, "Polygon", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.FeatureID, "Feature ID", modInputBTP.eBTPinput.TableNum, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.OpeningID, "Opening ID", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.FileName, "File Name", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.RowNumber, "Row Number", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.District, "District", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.Region, "Region", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.Slope, "Slope", modInputBTP.eBTPinput.none, "%", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.InterVeg, "Cst/Int", modInputBTP.eBTPinput.FIZ, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.BEC, "BEC", modInputBTP.eBTPinput.BEC, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.BECsubzone, "BEC subzone", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.BECvariant, "BEC Variant", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.BECphase, "BEC phase", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.IntactStandYear, "Projected Year", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.HarvestYear, "Year Established", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.TotalAge, "Age", modInputBTP.eBTPinput.TotalAge, "yrs", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.Area, "Area", modInputBTP.eBTPinput.Area, "ha", "0.0", 500, enTable.enumAlign.Right, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.SiteClass, "Site Class", modInputBTP.eBTPinput.SiteClass, "", "", 400, enTable.enumAlign.Centre, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.OAF1, "OAF1", modInputBTP.eBTPinput.OAF1, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.OAF2, "OAF2", modInputBTP.eBTPinput.OAF2, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.OAFarea, "OAFarm", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.OAFdecid, "OAFdsc", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.OAFdensity, "OAFdsg", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.Location, "Location", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.SiteIndex1, "Site Index", modInputBTP.eBTPinput.SIndex_1, "", "0", 600, enTable.enumAlign.Right, True), ' Matched to Conif Site Index amounts - Used for TIPSY 3.2
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.calcCstInt, "_calcCstInt", modInputBTP.eBTPinput.none, "", "0", 600, enTable.enumAlign.Right, True),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.calcConifPercent, "_ConifPercent", modInputBTP.eBTPinput.none, "", "0", 600, enTable.enumAlign.Right, True),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.calcDecidPercent, "_DecidPercent", modInputBTP.eBTPinput.none, "", "0", 600, enTable.enumAlign.Right, True),
                                             New clsFieldType(enumFieldSect.Stand, enumStandFields.calcNoComPercent, "_NoComPercent", modInputBTP.eBTPinput.none, "", "0", 600, enTable.enumAlign.Right, True)}

    ''' <summary>
    ''' Shape-section descriptors, all flagged True like the calculated entries at the end of
    ''' cStandFields. The "#,0" format shows coordinates with thousands separators and no decimals.
    ''' The Area entry uses "#,0.0" and hectares, matching the units CalcPolygon produces.
    ''' </summary>
    Friend cStandFieldsShp() As clsFieldType = {New clsFieldType(enumFieldSect.Shape, enumStandFields.Full_Label, "Full Label", modInputBTP.eBTPinput.none, "", "", 2000, enTable.enumAlign.Left, True),
                                                New clsFieldType(enumFieldSect.Shape, enumStandFields.Label_X, "Label X", modInputBTP.eBTPinput.none, "m", "#,0", 500, enTable.enumAlign.Right, True),
                                                New clsFieldType(enumFieldSect.Shape, enumStandFields.Label_Y, "Label Y", modInputBTP.eBTPinput.none, "m", "#,0", 500, enTable.enumAlign.Right, True),
                                                New clsFieldType(enumFieldSect.Shape, enumStandFields.Label_w, "Label Width", modInputBTP.eBTPinput.none, "", "", 500, enTable.enumAlign.Right, True),
                                                New clsFieldType(enumFieldSect.Shape, enumStandFields.Label_h, "Label Height", modInputBTP.eBTPinput.none, "", "", 500, enTable.enumAlign.Right, True),
                                                New clsFieldType(enumFieldSect.Shape, enumStandFields.CentroidX, "Centroid X", modInputBTP.eBTPinput.none, "m", "#,0", 750, enTable.enumAlign.Right, True),
                                                New clsFieldType(enumFieldSect.Shape, enumStandFields.CentroidY, "Centroid Y", modInputBTP.eBTPinput.none, "m", "#,0", 750, enTable.enumAlign.Right, True),
                                                New clsFieldType(enumFieldSect.Shape, enumStandFields.calcArea, "Area", modInputBTP.eBTPinput.none, "ha", "#,0.0", 500, enTable.enumAlign.Right, True)}

    ' Stand Site Index Values
    Friend cStandFieldsSite() As clsFieldType = {New clsFieldType(enumFieldSect.ProvSiteIndex, 26, "SI at", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 27, "SI ba", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 28, "SI bg", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 29, "SI bl", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 30, "SI cw", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 31, "SI dr", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 32, "SI ep", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 33, "SI fd", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 34, "SI hm", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 35, "SI hw", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 36, "SI lt", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 37, "SI lw", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 38, "SI pa", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 39, "SI pl", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 40, "SI pw", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 41, "SI py", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 42, "SI sb", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 43, "SI se", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 44, "SI ss", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 45, "SI sw", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 46, "SI sx", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                 New clsFieldType(enumFieldSect.ProvSiteIndex, 47, "SI yc", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False)}


    ' Treatment Unit Section Constants
    '   Fertilization
    Friend sStandSectionsFert() As String = {"Fertilization 1", "Fertilization 2", "Fertilization 3", "Fertilization 4", "Fertilization 5"}
    ''' <summary>
    ''' Short captions parallel to sStandSectionsFert: entry i names the same fertilization as
    ''' sStandSectionsFert(i) and eFieldFert(i).
    ''' </summary>
    Friend sStandSectionsFertShort() As String = {"Fert. 1", "Fert. 2", "Fert. 3", "Fert. 4", "Fert. 5"}
    ''' <summary>
    ''' Compact, space-free form of the same five fertilization labels, in the same order.
    ''' </summary>
    Friend sStandSectionsFert2() As String = {"Fert1", "Fert2", "Fert3", "Fert4", "Fert5"}

    '   Treatment Unit
    Friend sStandSections() As String = {"Treatment Unit 1", "Treatment Unit 2", "Treatment Unit 3", "Treatment Unit 4", "Treatment Unit 5"}
    ''' <summary>
    ''' Compact labels parallel to sStandSections and eFieldTU, so "TU3" and SECTION_TreatmentUnit3
    ''' both sit at index 2.
    ''' </summary>
    Friend sStandSections2() As String = {"TU1", "TU2", "TU3", "TU4", "TU5"}

    ''' <summary>
    ''' Treatment-unit descriptors are keyed by enumStandTreatmentUnit members rather than raw
    ''' numbers, and all carry a False flag. Formats "#,0" and "0" give whole numbers, with and
    ''' without thousands separators.
    ''' </summary>
    Friend cTreatmentUnitFields() As clsFieldType = {New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.Name, "Name", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.Proportion, "Proportion", modInputBTP.eBTPinput.none, "%", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.Area, "Area", modInputBTP.eBTPinput.none, "ha", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.InitDensity, "Stems / ha", modInputBTP.eBTPinput.InitDensity, "#/ha", "#,0", 600, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.SiteIndex, "Site Index", modInputBTP.eBTPinput.none, "", "0", 600, enTable.enumAlign.Right, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.PNC, "PNC", modInputBTP.eBTPinput.PN, "", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.RegenDelay, "Delay", modInputBTP.eBTPinput.RegenDelay, "yrs", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.ConifPropn, "PCT", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.TrtDensity, "PCT Stems/Ha", modInputBTP.eBTPinput.TrtDensity, "#/ha", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.RefAge, "Reference Age", modInputBTP.eBTPinput.none, "yrs", "0", 600, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.RefSPH, "Reference SPH", modInputBTP.eBTPinput.none, "#/ha", "#,0", 600, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.calcConifPercent, "_ConifPercent", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.calcDecidPercent, "_DecidPercent", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                                    New clsFieldType(enumFieldSect.TU, enumStandTreatmentUnit.calcNoComPercent, "_NoComPercent", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False)}

    ' Species Section Constants
    Friend sTreatmentUnitSections() As String = {"Species 1", "Species 2", "Species 3", "Species 4", "Species 5", "Species 6", "Species 7", "Species 8"}

    ''' <summary>
    ''' Compact species-slot labels, parallel to sTreatmentUnitSections and eFieldSpecies (eight
    ''' entries each).
    ''' </summary>
    Friend sTreatmentUnitSections2() As String = {"S1", "S2", "S3", "S4", "S5", "S6", "S7", "S8"}

    ''' <summary>
    ''' Species field ids run 0 to 25 in table order. The ProvSiteIndex descriptors continue from 26
    ''' to 47 in the same order as sProvSiteProdCodes, so code index i ("fd" is index 7) pairs with
    ''' field id 26 + i (33, caption "SI fd").
    ''' </summary>
    Friend cSpeciesFields() As clsFieldType = {New clsFieldType(enumFieldSect.Species, 0, "Species Code", modInputBTP.eBTPinput.Species_1, "", "", 400, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 1, "Composition", modInputBTP.eBTPinput.SComp_1, "%", "0", 400, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 2, "Stems / ha", modInputBTP.eBTPinput.none, "#/ha", "#,0", 600, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 3, "Site Index", modInputBTP.eBTPinput.SIndex_1, "", "0", 600, enTable.enumAlign.Right, False),
                                               New clsFieldType(enumFieldSect.Species, 4, "SI Height", modInputBTP.eBTPinput.Height_1, "m", "0", 400, enTable.enumAlign.Right, False),
                                               New clsFieldType(enumFieldSect.Species, 5, "SI Total Age", modInputBTP.eBTPinput.none, "yrs", "0", 400, enTable.enumAlign.Right, False),
                                               New clsFieldType(enumFieldSect.Species, 6, "Stock Height", modInputBTP.eBTPinput.Stock_Ht_1, "cm", "0", 400, enTable.enumAlign.Right, False),
                                               New clsFieldType(enumFieldSect.Species, 7, "GW Gain", modInputBTP.eBTPinput.ExpectedGain_1, "%", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 8, "GW Selection Age", modInputBTP.eBTPinput.GWSelectionAge_1, "yrs", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 9, "GW Rotation Age", modInputBTP.eBTPinput.GWRotationAge_1, "yrs", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 10, "Utilization", modInputBTP.eBTPinput.none, "cm", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 11, "PNC", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 12, "Fert. Response Type", modInputBTP.eBTPinput.CustFertType_1, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 13, "Fert. Response Code", modInputBTP.eBTPinput.CustFert_1, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 14, "Code", modInputBTP.eBTPinput.none, "", "", 400, enTable.enumAlign.Left, False),
                                               New clsFieldType(enumFieldSect.Species, 15, "Name", modInputBTP.eBTPinput.none, "", "", 1250, enTable.enumAlign.Left, False),
                                               New clsFieldType(enumFieldSect.Species, 16, "Latin", modInputBTP.eBTPinput.none, "", "", 1250, enTable.enumAlign.Left, False),
                                               New clsFieldType(enumFieldSect.Species, 17, "Category", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 18, "Common Species", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 19, "Deciduous", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 20, "Non Commercial", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 21, "TASS db", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 22, "cTASS db", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 23, "SINDEX", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 24, "cSINDEX", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False),
                                               New clsFieldType(enumFieldSect.Species, 25, "Utilization", modInputBTP.eBTPinput.none, "", "", 750, enTable.enumAlign.notset, False)}

    ''' <summary>
    ''' Three fertilization field descriptors with ids 0 to 2. The "0.00" format shows the
    ''' efficiency value with two decimals.
    ''' </summary>
    Friend cFertFields() As clsFieldType = {New clsFieldType(enumFieldSect.Fert, 0, "Enabled", modInputBTP.eBTPinput.none, "", "", 500, enTable.enumAlign.notset, False),
                                            New clsFieldType(enumFieldSect.Fert, 1, "Year", modInputBTP.eBTPinput.none, "yrs", "0", 500, enTable.enumAlign.notset, False),
                                            New clsFieldType(enumFieldSect.Fert, 2, "Eff.", modInputBTP.eBTPinput.none, "%", "0.00", 500, enTable.enumAlign.notset, False)}

    ' Section vs Field Constants
    Friend eFieldSpecies() As enumStandTreatmentUnit = {enumStandTreatmentUnit.SECTION_Species1, enumStandTreatmentUnit.SECTION_Species2, enumStandTreatmentUnit.SECTION_Species3, enumStandTreatmentUnit.SECTION_Species4, enumStandTreatmentUnit.SECTION_Species5, enumStandTreatmentUnit.SECTION_Species6, enumStandTreatmentUnit.SECTION_Species7, enumStandTreatmentUnit.SECTION_Species8}

    ''' <summary>
    ''' Maps treatment-unit index 0 to 4 to its section enum, in step with sStandSections and
    ''' sStandSections2.
    ''' </summary>
    Friend eFieldTU() As enumStandFields = {enumStandFields.SECTION_TreatmentUnit1, enumStandFields.SECTION_TreatmentUnit2, enumStandFields.SECTION_TreatmentUnit3, enumStandFields.SECTION_TreatmentUnit4, enumStandFields.SECTION_TreatmentUnit5}

    ''' <summary>
    ''' Maps fertilization index 0 to 4 to its section enum, in step with the three fertilization
    ''' label arrays.
    ''' </summary>
    Friend eFieldFert() As enumStandFields = {enumStandFields.SECTION_Fertilization1, enumStandFields.SECTION_Fertilization2, enumStandFields.SECTION_Fertilization3, enumStandFields.SECTION_Fertilization4, enumStandFields.SECTION_Fertilization5}

    ' Site Index Values
    Friend sProvSiteProdCodes() As String = {"at", "ba", "bg", "bl", "cw", "dr", "ep", "fd", "hm", "hw", "lt", "lw", "pa", "pl", "pw", "py", "sb", "se", "ss", "sw", "sx", "yc"}

    ' Data validation functions


    ''' <param name="min">0 indicates that no minimum checking is to be done, otherwise all values less than min are converted to min</param>
    ''' <param name="max">all values greater than max are converted to max</param>
    ''' <param name="none">the null return value, use for "" or WhiteSpace strings</param>
    ''' <param name="invalid">a negative return value, use for non-numeric strings</param>
    Public Function toDouble(sVal As String, min As Double, max As Double, none As Double, invalid As Double) As Double 'input valid
        Dim dret As Double

        ' Tested before Trim, because calling Trim on Nothing would throw.
        If sVal Is Nothing Then Return none
        ' Trim strips surrounding whitespace, so text made only of spaces or tabs also returns
        ' none.
        If sVal.Trim = "" Then Return none
        dret = invalid
        ' On failure TryParse sets dret to 0, so this early return is what makes invalid the
        ' result for non-numeric text.
        If Double.TryParse(sVal, dret) = False Then Return invalid    ' If input value can not be converted to a number return invalid
        If dret < 0 Then Return invalid ' Negative values are invalid
        ' Min is applied before max, so when min exceeds max, max wins: with min 5, max 3 and
        ' input 4, the value becomes 5 and then 3.
        If dret < min Then dret = min ' Truncate values smaller than the minimum
        If dret > max Then dret = max ' Truncate values greater than the maximum
        Return dret
    End Function

    ''' <param name="min">0 indicates that no minimum checking is to be done, otherwise all values less than min are converted to min</param>
    ''' <param name="max">all values greater than max are converted to max</param>
    ''' <param name="none">the null return value, use for "" or WhiteSpace strings</param>
    ''' <param name="invalid">a negative return value, use for non-numeric strings</param>
    Public Function toInteger(sVal As String, min As Integer, max As Integer, none As Integer, invalid As Integer) As Integer ' Input valid
        Dim iRet As Integer
        If sVal.Trim = "" Then Return none
        iRet = invalid
        ' Integer.TryParse with default styles accepts only whole numbers in the Int32 range.
        ' "2.5" or "3000000000" therefore return invalid rather than being rounded or clamped.
        If Integer.TryParse(sVal, iRet) = False Then Return invalid    ' If Input value can not be converted to a number return invalid
        ' Example: toInteger("-4", 0, 100, 0, -1) returns -1, even though clamping would otherwise
        ' have raised it to 0.
        If iRet < 0 Then Return invalid    ' Negative values are invalid
        ' Example: toInteger("250", 10, 200, 0, -1) passes the min test and is then cut to 200.
        If iRet < min Then iRet = min ' Truncate values smaller than the minimum
        If iRet > max Then iRet = max ' Truncate values greater than the maximum
        Return iRet
    End Function

    ''' <param name="min">0 indicates that no minimum checking is to be done, otherwise all values less than min are converted to min</param>
    ''' <param name="max">all values greater than max are converted to max</param>
    ''' <param name="none">the null return value, use for "" or WhiteSpace strings</param>
    ''' <param name="invalid">a negative return value, use for non-numeric strings</param>
    Public Function toLong(sVal As String, min As Long, max As Long, none As Long, invalid As Long) As Long ' Input valid
        ' Same rules as toInteger for the Int64 range: sVal must not be Nothing, and decimal or
        ' out-of-range text returns invalid.
        Dim lRet As Long
        If sVal.Trim = "" Then Return none
        lRet = invalid
        ' Long.TryParse with default styles rejects decimal points, so "7.0" returns invalid.
        If Long.TryParse(sVal, lRet) = False Then Return invalid   ' If input value can not be converted to a number return invalid
        If lRet < 0 Then Return invalid 'negitive values are invalid
        ' As in the other converters, min is applied before max, so max wins if the two overlap.
        If lRet < min Then lRet = min
        If lRet > max Then lRet = max
        Return lRet
    End Function

    ''' <param name="dmin">0 indicates that no minimum checking is to be done, otherwise all values less than min are converted to min</param>
    ''' <param name="dmax">all values greater than max are converted to max</param>
    Friend Function toOAF(sVal As String, dmin As Double, dmax As Double) As Double 'valid input
        ' Blank, unparsable and negative text all return -1, so callers cannot tell empty input
        ' from bad input. Otherwise the value is clamped to dmin..dmax. Example: toOAF("1.2", 0.5,
        ' 1) gives 1 and toOAF("", 0.5, 1) gives -1. sVal must not be Nothing, because Trim is
        ' called on it.
        Dim dRet As Double
        If sVal.Trim = "" Then Return -1
        dRet = -1
        If Double.TryParse(sVal, dRet) = False Then Return -1 ' If input value can not be converted to a number then return invalid
        ' As in the other converters, a negative value returns -1 here before the clamps below.
        If dRet < 0 Then Return -1 ' Negative values are invalid
        ' Example: toOAF("0.2", 0.5, 1) returns 0.5.
        If dRet < dmin Then dRet = dmin ' Truncate values smaller than the minimum
        If dRet > dmax Then dRet = dmax ' Truncate values larger than the maximum
        Return dRet
    End Function

    ''' <summary>
    ''' This function converts an input string into a standard Site Class enumerated value.
    ''' </summary>
    ''' <remarks>
    ''' An input of "" results in enumSiteClass.none which indicates an unset site class value.
    ''' Any invalid input will result in the default of enumSiteClass.none.
    ''' </remarks>
    Friend Function toSetSiteClass(sVal As String) As enumSiteClass ' Input valid
        ' Holds the upper-cased first character that is compared against each site class code.
        Dim l As Char
        ' In Visual Basic a Nothing string equals "", so Nothing also returns enumSiteClass.none
        ' here and never reaches Chars(0).
        If sVal = "" Then Return enumSiteClass.none
        ' Only the first character is used, so any text whose first letter matches a code selects
        ' that class and the rest of the string is ignored.
        l = sVal.ToUpper.Chars(0)
        ' iSC takes the enum type of its bounds. Classes are scanned from Low to High inclusive,
        ' and the first class whose code matches is returned, so cSiteClass must have an entry for
        ' every value in that range.
        For iSC = enumSiteClass.Low To enumSiteClass.High
            If cSiteClass(iSC).sCode = l Then Return iSC
        Next
        Return enumSiteClass.none ' If we got to this point we have an invalid Site Class symbol.  Return the default site class value.
    End Function

    ''' <summary>
    ''' Fills the segment's bounding box and its signed area in hectares, updating the segment
    ''' object in place. x must hold at least one vertex, and y must be at least as long as x,
    ''' because both arrays are indexed up to x's upper bound.
    ''' </summary>
    Friend Sub CalcArea(ByRef Segment As clsSegment)
        With Segment
            ' Reset because the area is built up with += below, and the same segment may be
            ' recalculated.
            .calcShapeArea = 0
            ' The bounds are seeded from the first vertex rather than zero, so segments lying
            ' entirely at negative or large positive coordinates still get correct extents.
            .MinX = .x(0)
            .MaxX = .x(0)
            .MinY = .y(0)
            .MaxY = .y(0)
            ' Starts at 1 because vertex 0 already seeded the bounds. With a single vertex the
            ' loop is skipped.
            For i = 1 To .x.GetUpperBound(0)
                If .MinX > .x(i) Then .MinX = .x(i)
                If .MaxX < .x(i) Then .MaxX = .x(i)
                If .MinY > .y(i) Then .MinY = .y(i)
                If .MaxY < .y(i) Then .MaxY = .y(i)
            Next i
            ' Trapezoid form of the shoelace formula: each edge adds (x2 - x1) * (y2 + y1) / 2.
            ' The sum is signed: vertices listed clockwise (with y increasing upward) give a
            ' positive area and counter-clockwise a negative one. Example: the square (0,0),
            ' (0,100), (100,100), (100,0) adds 0, 10000, 0 and then 0 for the closing edge.
            For j = 0 To .x.GetUpperBound(0) - 1
                .calcShapeArea += (Convert.ToDouble(.x(j + 1) - .x(j)) * Convert.ToDouble(.y(j + 1) + .y(j))) / 2
            Next
            ' Closing edge from the last vertex back to the first, so the ring is treated as
            ' closed whether or not the data repeats the first point. For a single vertex this
            ' term is 0, so the area stays 0.
            .calcShapeArea += (Convert.ToDouble(.x(0) - .x(.x.GetUpperBound(0))) * Convert.ToDouble(.y(0) + .y(.x.GetUpperBound(0)))) / 2
            ' The sign is kept, so CalcPolygon can net segments against each other. The square
            ' example gives 10000 / 10000 = 1.0.
            .calcShapeArea /= 10000 ' Area of segment is now in hectares
        End With
    End Sub

    ''' <summary>
    ''' Applies the polygon centroid formula. Each edge's cross product n = xj*y(j+1) - x(j+1)*yj is
    ''' summed into A, which is twice the signed area. The x centroid is sum((xj + x(j+1)) * n) /
    ''' (3A), and y follows the same way. It works from its own A, not calcShapeArea, so it does not
    ''' depend on CalcArea having run. The sign of A cancels in the ratio, so vertex order does not
    ''' change the result. Results are rounded to Int32.
    ''' </summary>
    Friend Sub CalcCentroid(ByRef Segment As clsSegment)
        With Segment
            Dim n As Double = 0
            Dim Cx As Double = 0
            Dim Cy As Double = 0
            Dim A As Double = 0
            For j = 0 To .x.GetUpperBound(0) - 1
                ' Each coordinate is divided by 100 before multiplying, so the products are 10,000
                ' times smaller. Visual Basic's / always yields a Double, so integer coordinates
                ' are not truncated.
                n = Convert.ToDouble(.x(j) / 100) * Convert.ToDouble(.y(j + 1) / 100) - Convert.ToDouble(.x(j + 1) / 100) * Convert.ToDouble(.y(j) / 100)
                A += n
                Cx += ((.x(j) / 100) + (.x(j + 1) / 100)) * n
                Cy += ((.y(j) / 100) + (.y(j + 1) / 100)) * n
            Next
            ' Closing edge from the last vertex back to the first, mirroring the closing term in
            ' CalcArea.
            n = Convert.ToDouble(.x(.x.GetUpperBound(0)) / 100) * Convert.ToDouble(.y(0) / 100) - Convert.ToDouble(.x(0) / 100) * Convert.ToDouble(.y(.x.GetUpperBound(0)) / 100)
            A += n
            Cx += ((.x(.x.GetUpperBound(0)) / 100) + (.x(0) / 100)) * n
            Cy += ((.y(.x.GetUpperBound(0)) / 100) + (.y(0) / 100)) * n
            ' The exact zero test also catches two-vertex segments and vertices that all lie on
            ' one line, since their cross products sum to 0; those cases also take the first
            ' vertex.
            If A = 0 Then
                .CentroidX = .x(0)   ' Only one vertex.  The centroid equals the vertex.
                .CentroidY = .y(0)   ' Only one vertex.  The centroid equals the vertex.
            Else
                ' In scaled units Cx shrinks by 10^6 and A by 10^4, so the ratio is 1/100 of the
                ' true value. Convert.ToInt32 rounds to the nearest integer, with halves going to
                ' the even one. Example: the square (0,0), (0,200), (200,200), (200,0) gives Cx =
                ' -24 and A = -8, so -24 / -24 * 100 = 100.
                .CentroidX = Convert.ToInt32(Cx / (A * 3) * 100) ' Compensate for dividing by 100 earlier.
                .CentroidY = Convert.ToInt32(Cy / (A * 3) * 100) ' Compensate for dividing by 100 earlier.
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs CalcArea and then CalcCentroid on each segment. It sums their signed areas and forms
    ''' the area-weighted mean of the segment centroids. A segment listed in the opposite vertex
    ''' order from the others has negative area, so it is subtracted from both the total area and
    ''' the weighted centroid sums. An empty cSegment leaves the area at 0 and the centroid at
    ''' (0,0).
    ''' </summary>
    Friend Sub CalcPolygon(ByRef Polygon As clsPolygon)
        Polygon.calcArea = 0
        Dim sumX As Double = 0
        Dim sumY As Double = 0
        ' cSegment must not be Nothing, because GetUpperBound is called on it. Each segment's area
        ' and centroid are recomputed here before being used, so stale segment values are never
        ' read.
        For i = 0 To Polygon.cSegment.GetUpperBound(0)
            CalcArea(Polygon.cSegment(i))
            CalcCentroid(Polygon.cSegment(i))
            Polygon.calcArea += Polygon.cSegment(i).calcShapeArea
            ' Segment centroids are already whole numbers when weighted. Example: 1 ha at
            ' (100,100) and 3 ha at (500,100) give sumX = 100 + 1500 = 1600 and calcArea = 4, so
            ' CentroidX = 400.
            sumX += Polygon.cSegment(i).CentroidX * Polygon.cSegment(i).calcShapeArea
            sumY += Polygon.cSegment(i).CentroidY * Polygon.cSegment(i).calcShapeArea
        Next
        ' Prevents division by zero when there are no segments or their signed areas cancel out.
        ' In that case the centroid is (0,0) rather than a vertex.
        If Polygon.calcArea <> 0 Then
            Polygon.CentroidX = Convert.ToInt32(sumX / Polygon.calcArea)
            Polygon.CentroidY = Convert.ToInt32(sumY / Polygon.calcArea)
        Else
            Polygon.CentroidX = 0
            Polygon.CentroidY = 0
        End If
    End Sub

End Module
