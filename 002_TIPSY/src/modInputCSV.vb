' Reads the header of an import file and ties each column to a model variable. ProcessHeader works
' on delimited text: it picks tab or comma splitting, builds the column array, and checks for
' planted/natural names that mark a two-unit layout. It then maps each name to a stand field or to
' a treatment-unit value, offset by 1000 for the first unit or 2000 for the second.
' ProcessDBFHeader does the same from DBF field names, using only the first unit. Both call
' getVarItem, which decodes that offset number to find the entry in the shared cAllVars table, and
' both write their result into curImport.cTemplate. Option Compare Text makes every string
' equality test and string Select Case in this module case-insensitive, so "FEATURE_ID" and
' "feature_id" match alike.
Option Compare Text
Module modInputCSV

#Region " SPLIT "
    ''' <summary>
    ''' Split returns a new array, so whatever wrd held before is replaced and its size does not
    ''' matter. Two tabs in a row give an empty cell, and quote marks are kept as ordinary text.
    ''' </summary>
    Friend Sub SplitTAB(ByVal lin As String, ByRef wrd() As String)
        '----------------------------------------------------------------
        'Split the line up in to groups separated by TABs
        '   comma (,) characters within cells are not altered
        '   quote marks (") should not appear within cells
        'Output: wrd(0 to n)
        '----------------------------------------------------------------
        wrd = Split(lin, vbTab)
    End Sub

    ''' <summary>
    ''' A single pass in which bQuote records whether the scan is inside quotes. Example
    ''' `a,"b,c",d`: the separator after a opens cell 1, and the lookahead consumes the opening
    ''' quote and sets bQuote. The quoted comma is appended as text, and the quote before the next
    ''' comma closes quoting. Result: wrd = {"a","b,c","d"}. An empty line skips the loop and leaves
    ''' a single cell.
    ''' </summary>
    Friend Sub SplitCSV(ByVal lin As String, ByRef wrd() As String)
        '----------------------------------------------------------------
        'Split the line up in to groups separated by commas
        '   Use quote marks (") to keep commas in a cell
        '  -- DOES NOT HANDLE blank SPACES between commas or quotes
        'Output: wrd(0 to n)
        '----------------------------------------------------------------
        Dim c() As Char = lin.ToCharArray
        Dim bQuote As Boolean = False
        Dim iCell As Integer = 0

        ' GetUpperBound is called on wrd, so it must already be an array; a zero-length one is
        ' replaced with 101 slots. Cell 0 is appended to without first being cleared, so its slot
        ' is expected to hold no text; ProcessHeader passes a freshly ReDim'd array.
        If wrd.GetUpperBound(0) < iCell Then ReDim wrd(100)
        ' VB allows i to be changed inside the For body, and the branches below do this to consume
        ' characters they have already looked ahead at.
        For i As Integer = 0  To c.GetUpperBound(0)
            Select Case c(i)
                Case Chr(34) '  ------------  "
                    If bQuote = True Then
                        If i < c.GetUpperBound(0) Then
                            ' Inside quotes, a doubled quote stands for one literal quote, so
                            ' `"x""y"` yields x"y. A lone quote, or a quote as the last character
                            ' of the line, ends quoting.
                            If c(i + 1) = Chr(34) Then '"
                                'double " is in quotes, add single "
                                wrd(iCell) &= Chr(34)
                                ' Skips the second quote of the pair so it is not read again as
                                ' the end of the quote.
                                i += 1
                            Else
                                'end the quote
                                bQuote = False
                            End If
                        Else
                            'end the quote
                            bQuote = False
                        End If
                    Else
                        'start the quote
                        bQuote = True
                    End If

                ' Only an unquoted comma starts a new cell, so a comma inside quotes stays part of
                ' the value.
                Case Chr(44) '  - " " " " " " " " ,
                    If bQuote = True Then
                        'it's within a quote, so it goes into the word
                        wrd(iCell) &= ","
                    Else
                        'new cell
                        iCell += 1
                        ' The array grows in steps of 100 spare slots so it is not resized on
                        ' every cell; the final ReDim Preserve trims it to iCell + 1 elements.
                        If wrd.GetUpperBound(0) < iCell Then ReDim Preserve wrd(iCell + 100)
                        'put a default value into it
                        wrd(iCell) = ""
                        'optional, next char is a space, skip it
                        '  I'm not combining this with the code above
                        '  because the second space, if in, quotes,
                        '  should be included in the cell value
                        While i < c.GetUpperBound(0)
                            ' Looks ahead after a separator. Blanks and tabs there are dropped. An
                            ' opening quote is consumed here, so it never reaches the cell text.
                            Select Case c(i + 1)
                                Case " ".ToCharArray, vbTab.ToCharArray
                                    i += 1

                                Case Chr(34)
                                    'start the quote
                                    i += 1
                                    bQuote = True
                                    Exit While

                                Case Else
                                    Exit While
                            End Select
                        End While
                    End If

                ' Every other character, including blanks that are not right after a separator, is
                ' added to the current cell.
                Case Else '- " " " " " " " " " collect all other characters
                    wrd(iCell) &= CStr(c(i))

            End Select
        Next

        'remove the unassigned space in the array
        ReDim Preserve wrd(iCell)
    End Sub
#End Region

#Region " MATCH HEADER "
    ''' <summary>
    ''' Decodes a combined ID. The highest eFieldTU base (checked 5 down to 1) that enumID reaches
    ''' gives varTU, and that base is subtracted. The remainder is then checked against the
    ''' eFieldSpecies bases (8 down to 1) to give varSP. This relies on both base arrays rising in
    ''' value. The lookup then runs in the cAllVars slice for that unit/species pair.
    ''' </summary>
    Friend Function getVarItem(ByVal enumID As Integer) As modInputTIPSY5.clsVarItem
        Dim varTU As Integer = 0
        Dim varSP As Integer = 0

        For i As Integer = 5 To 1 Step -1
            If enumID >= eFieldTU(i - 1) Then
                varTU = i
                enumID -= eFieldTU(i - 1)
                Exit For
            End If
        Next
        ' An ID below every unit base is a plain stand field: only the unit-0, species-0 slice is
        ' searched. The result is Nothing if no entry there carries the ID.
        If varTU = 0 Then
            'look everywhere for the enum ID
            For i As Integer = idxAllVars(varTU, varSP, 0) To idxAllVars(varTU, varSP, 1)
                If cAllVars(i).iEnumID = enumID Then
                    Return cAllVars(i)
                End If
            Next i
            Return getVarItem(varTU, varSP, enumID)
        End If

        ' When no species base is reached, varSP stays 0 and the remainder is looked up among the
        ' unit-level variables of varTU.
        For i As Integer = 8 To 1 Step -1
            If enumID >= eFieldSpecies(i - 1) Then
                varSP = i
                enumID -= eFieldSpecies(i - 1)
                Exit For
            End If
        Next

        Return getVarItem(varTU, varSP, enumID)
    End Function

    ''' <summary>
    ''' idxAllVars(TUid, SPid, 0) and (…, 1) are the inclusive first and last cAllVars indices for
    ''' the pair. The scan returns the first entry with a matching iEnumID, or Nothing, which
    ''' callers store unchanged in cVarItem.
    ''' </summary>
    Friend Function getVarItem(ByVal TUid As Integer, ByVal SPid As Integer, ByVal enumID As Integer) As modInputTIPSY5.clsVarItem
        For i As Integer = idxAllVars(TUid, SPid, 0) To idxAllVars(TUid, SPid, 1)
            If cAllVars(i).iEnumID = enumID Then
                Return cAllVars(i)
            End If
        Next i
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one column per DBF field, in field order, and replaces the template's columns.
    ''' Matched columns get a variable and bProcess True; all others get bProcess False.
    ''' </summary>
    Friend Sub ProcessDBFHeader(ByVal curImport As modTIPSY.clsImport, ByVal curFile As modTIPSY.clsImportFile)
        Dim cDBF As modDBF.clsDBF = curFile.cDBF

        ReDim curImport.cTemplate.cColumns(cDBF.Fields.GetUpperBound(0))
        Dim bFoundFeatureID As Boolean = False
        For iField As Integer = 0 To cDBF.Fields.GetUpperBound(0)
            ' This pre-scan is needed because OBJECTID may come before FEATURE_ID in field order.
            ' OBJECTID is used as the feature ID only when no FEATURE_ID field exists.
            If cDBF.Fields(iField).Name.Trim = "FEATURE_ID" Then bFoundFeatureID = True
        Next
        For iField As Integer = 0 To cDBF.Fields.GetUpperBound(0)
            curImport.cTemplate.cColumns(iField) = New clsColumn(cDBF.Fields(iField).Name, iField)
            curImport.cTemplate.cColumns(iField).iColumn = iField

            Dim varSF As modStand.enumStandFields = modStand.enumStandFields.none
            Dim VarTU As modStand.enumStandTreatmentUnit = modStand.enumStandTreatmentUnit.none
            'Identify ID by Word  and  ID
            Dim sWord As String = ""
            Dim iIDtmp As Integer = -1
            ' Trailing digits are split off, so SPEC_CD_2 gives word "SPEC_CD_" and id 2. A name
            ' with no trailing digits keeps its whole text as the word.
            SplitWordID(cDBF.Fields(iField).Name.Trim, sWord, iIDtmp)

            Select Case sWord
'F - Stand Fields
                Case "BEC_ZONE"
                    varSF = modStand.enumStandFields.BEC
                Case "BEC_VAR"
                    varSF = modStand.enumStandFields.BECvariant
                Case "BEC_SZONE"
                    varSF = modStand.enumStandFields.BECsubzone
                Case "BEC_PHSE"
                    varSF = modStand.enumStandFields.BECphase
                Case "C_I_CODE"
                    varSF = modStand.enumStandFields.CstInt
                Case "ORGUNIT_CD"
                    varSF = modStand.enumStandFields.District
                Case "FEATURE_ID"
                    bFoundFeatureID = True
                    varSF = modStand.enumStandFields.FeatureID
                Case "OBJECTID"
                    If bFoundFeatureID = False Then varSF = modStand.enumStandFields.FeatureID
                Case "OPEN_ID"
                    varSF = modStand.enumStandFields.OpeningID
                Case "LIVE_STEMS"
                    VarTU = modStand.enumStandTreatmentUnit.ref_stems
                Case "PROJ_AGE_"    'WorkSite
                    ' Only the first projected age field, PROJ_AGE_1, is imported; other numbered
                    ' age fields are left unmatched.
                    If iIDtmp = 1 Then varSF = modStand.enumStandFields.Age
                Case "PROJ_DATE"    'WorkSite
                    varSF = modStand.enumStandFields.Projected_Year
                Case "POLY_ID"
                    varSF = modStand.enumStandFields.Polygon
                Case "MAP_ID"
                    varSF = modStand.enumStandFields.Mapsheet
                Case "POLY_AREA"
                    VarTU = modStand.enumStandTreatmentUnit.AreaHa
                Case "SPEC_CD_"
                    ' The field's number picks the species section; +0 is the species code slot
                    ' and +1 the percent slot within that section.
                    VarTU = GetSpecOffset(iIDtmp) + 0
                Case "SPEC_PCT_"
                    VarTU = GetSpecOffset(iIDtmp) + 1
                Case "SITE_INDEX"
                    ' SITE_INDEX has no number and is always placed in slot +3 of species section
                    ' 1.
                    VarTU = GetSpecOffset(1) + 3
                Case "FULL_LABEL"
                    varSF = modStand.enumStandFields.shp_Full_Label
                Case "LBL_CTR_X"
                    varSF = modStand.enumStandFields.shp_Label_x
                Case "LBL_CTR_Y"
                    varSF = modStand.enumStandFields.shp_Label_y
                Case "LBL_WIDTH"
                    varSF = modStand.enumStandFields.shp_Label_wd
                Case "LBL_HT"
                    varSF = modStand.enumStandFields.shp_Label_ht
                Case Else
            End Select

            ' A treatment-unit match takes precedence over a stand field. Only the +1000
            ' first-unit offset is ever used on this path, so DBF input never fills a second unit.
            If VarTU <> modStand.enumStandTreatmentUnit.none Then
                VarTU += 1000
                curImport.cTemplate.cColumns(iField).cVarItem = getVarItem(VarTU)
                curImport.cTemplate.cColumns(iField).bProcess = True
            ElseIf varSF <> modStand.enumStandFields.none Then
                curImport.cTemplate.cColumns(iField).cVarItem = getVarItem(varSF)
                curImport.cTemplate.cColumns(iField).bProcess = True
            Else
                curImport.cTemplate.cColumns(iField).bProcess = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works on curImport rather than a passed-in import, and rebuilds its template columns from
    ''' HeaderRow. The steps must run in this order: delimiter, split, multi-unit detection, then
    ''' name matching, because the matching depends on bMultiple.
    ''' </summary>
    Friend Sub ProcessHeader(ByVal HeaderRow As String, ByVal ForceTASSinput As Boolean)
        '----------------------------------------------------------------
        'Short move the header item to
        '----------------------------------------------------------------
        Dim tmp() As String
        ' Gives SplitCSV a fresh array whose first slot holds no text; SplitTAB simply replaces
        ' it.
        ReDim tmp(300)

        'set the delimiter type
        If curImport.cTemplate.eDelimiter = 0 Then
            ' Runs only when no delimiter is set yet, and compares separator counts. For "a,b,c"
            ' iComma = 2 and iTab = 0, so CSV is chosen. A tie, such as a header with neither
            ' character, falls back to tab. Commas inside quoted names are counted too.
            Dim iComma As Integer = CStr(HeaderRow).Split(",".ToCharArray).GetUpperBound(0)
            Dim iTab As Integer = CStr(HeaderRow).Split(vbTab.ToCharArray).GetUpperBound(0)

            curImport.cTemplate.eDelimiter = enumDelim.TabDelmited
            If iComma > iTab Then curImport.cTemplate.eDelimiter = enumDelim.CSV
        End If

        'Get header components
        Select Case curImport.cTemplate.eDelimiter
            Case enumDelim.TabDelmited
                SplitTAB(HeaderRow, tmp)
            Case enumDelim.CSV
                SplitCSV(HeaderRow, tmp)
        End Select

        'set the import header names
        ReDim curImport.cTemplate.cColumns(tmp.GetUpperBound(0))
        ' Each column keeps its position both as iID, through the constructor, and as iColumn.
        For iField As Integer = 0 To tmp.GetUpperBound(0)
            curImport.cTemplate.cColumns(iField) = New clsColumn(tmp(iField), iField)
            curImport.cTemplate.cColumns(iField).iColumn = iField
        Next

        'Check for numbered multiple treatment units
        'These parameters will signal a multiline setup:
        'used for detection and determing what's in the second subset
        Dim bSiteIndex As Boolean = False
        Dim bMultiple As Boolean = False
        ' bFlag starts True. Names in the first Case list keep it True, as do the planted/natural
        ' species and density roots once trailing digits are removed. Any one such column marks
        ' the file as holding two treatment units.
        For i As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            Dim bFlag As Boolean = True
            Select Case curImport.cTemplate.cColumns(i).sName.Trim
                'ignore these
                Case "planting_delay", "plant_delay", "natural_delay", "planted_percent", "planted_ref_age", "planted_ref_sph", "natural_ref_age", "natural_ref_sph"
                    'assumed two unit sfx is anything in the planted or natural species lists
                Case Else
                Dim iID As Integer = -1
                Dim sRoot As String = curImport.cTemplate.cColumns(i).sName.Trim
                ' The same variable can be passed as both input and word because input is passed
                ' ByVal and is read before word is written.
                SplitWordID(sRoot, sRoot, iID)
                Select Case sRoot
                    Case "planted_species", "planted_density", "natural_species", "natural_density"
                    Case Else
                        bFlag = False
                End Select
            End Select
            If bFlag = True Then
                bMultiple = True
                Exit For
            End If
        Next
        ' A two-unit header turns on the multiple-unit setting, with a warning if it was off, and
        ' switches the import to natural/planted units.
        If bMultiple = True Then 'auto set the multiline input option
            If cSettingItems(enumSettings.AllowMultipleTreatmentUnits).bVal = False Then
                cSettingItems(enumSettings.AllowMultipleTreatmentUnits).SetValue("True")
                modMsg.AddMsg("Overriding setting to Allow multiple treatment units.", eMsgTyp.warn)
            End If
            curImport.eTreatmentUnits = enumTU.Natural_Planted
        End If

        'Loop through columns and match the name
        For iField As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            Dim varSF As modStand.enumStandFields = modStand.enumStandFields.none
            Dim tmpA As modStand.enumStandTreatmentUnit = modStand.enumStandTreatmentUnit.none
            Dim tmpB As modStand.enumStandTreatmentUnit = modStand.enumStandTreatmentUnit.none
            Dim sName As String = curImport.cTemplate.cColumns(iField).sName.Trim
            'OBE ORGUNIT_CD, SPEC_CD_1, SPEC_PCT_1, SI_SPEC_1, OPEN_ID 
            'Only Projected Stand age is imported
            Select Case sName
                Case "PROJ_AGE_1" : varSF = modStand.enumStandFields.Age
                Case "stand_age" : varSF = modStand.enumStandFields.Age
                ' Identifier columns are checked in header order, so the first opening, feature or
                ' polygon column sets eFirstOutputIdentifier and sInputIdentifier. Later
                ' identifier columns are still mapped but do not change these.
                Case "opening_id", "OPEN_ID"
                    varSF = modStand.enumStandFields.OpeningID
                    If curImport.cTemplate.eFirstOutputIdentifier = enumOutputIdentifier.none Then
                        curImport.cTemplate.eFirstOutputIdentifier = enumOutputIdentifier.OpeningID
                        sInputIdentifier = sName
                    End If
                Case "feature_id", "id", "FEATURE_ID"
                    varSF = modStand.enumStandFields.FeatureID
                    If curImport.cTemplate.eFirstOutputIdentifier = enumOutputIdentifier.none Then
                        curImport.cTemplate.eFirstOutputIdentifier = enumOutputIdentifier.FeatureID
                        sInputIdentifier = sName
                    End If
                Case "poly", "polygon", "POLY_ID"
                    varSF = modStand.enumStandFields.Polygon
                    If curImport.cTemplate.eFirstOutputIdentifier = enumOutputIdentifier.none Then
                        curImport.cTemplate.eFirstOutputIdentifier = enumOutputIdentifier.Polygon
                        sInputIdentifier = sName
                    End If
                Case "area", "POLY_AREA"        'F
                    varSF = modStand.enumStandFields.AreaHa
                Case "mapsheet" : varSF = modStand.enumStandFields.Mapsheet  'F
                Case "region" : varSF = modStand.enumStandFields.Region      'F
                Case "district" : varSF = modStand.enumStandFields.District  'F
                Case "slope" : varSF = modStand.enumStandFields.Slope        'F
                Case "bec", "bec_zone", "bgz" : varSF = modStand.enumStandFields.BEC    'F
                Case "bec_subzone" : varSF = modStand.enumStandFields.BECsubzone        'F
                Case "fiz", "ci", "cstint" : varSF = modStand.enumStandFields.CstInt    'F
                Case "oaf1" : varSF = modStand.enumStandFields.OAF1                     'F
                Case "oaf2" : varSF = modStand.enumStandFields.OAF2                     'F
                Case "armilaria", "arm" : varSF = modStand.enumStandFields.OAFarm       'F
                Case "dsc_infestation" : varSF = modStand.enumStandFields.OAFdsc            'F
                Case "dsg_infestation" : varSF = modStand.enumStandFields.OAFdsg            'F
                ' tmpA names a first-unit variable and tmpB a second-unit one; at most one of
                ' tmpA, tmpB and varSF is used for a column, chosen after this Select.
                Case "regeneration_method", "PNC", "regen" : tmpA = modStand.enumStandTreatmentUnit.ePNC
                Case "density" : tmpA = modStand.enumStandTreatmentUnit.StemsHaTotal
                Case "thinto", "pct" : tmpA = modStand.enumStandTreatmentUnit.PCTstemsHa
                Case "lead_sp_si", "si", "site_index" : tmpA = modStand.enumStandTreatmentUnit.dSiteIndex
                    'Site Index may look like "si_at". Where the species are implied but shortened to two characters
                    'Must be matched BEFORE attempting enumStandTreatmentUnit.eFieldSpecies
                Case "at_si", "si_at" : varSF = modStand.enumStandFields.si_first
                Case "ba_si", "si_ba" : varSF = modStand.enumStandFields.si_ba
                Case "bg_si", "si_bg" : varSF = modStand.enumStandFields.si_bg
                Case "bl_si", "si_bl" : varSF = modStand.enumStandFields.si_bl
                Case "cw_si", "si_cw" : varSF = modStand.enumStandFields.si_cw
                Case "dr_si", "si_dr" : varSF = modStand.enumStandFields.si_dr
                Case "ep_si", "si_ep" : varSF = modStand.enumStandFields.si_ep
                Case "fd_si", "si_fd" : varSF = modStand.enumStandFields.si_fd
                Case "hm_si", "si_hm" : varSF = modStand.enumStandFields.si_hm
                Case "hw_si", "si_hw" : varSF = modStand.enumStandFields.si_hw
                Case "lt_si", "si_lt" : varSF = modStand.enumStandFields.si_lt
                Case "lw_si", "si_lw" : varSF = modStand.enumStandFields.si_lw
                Case "pa_si", "si_pa" : varSF = modStand.enumStandFields.si_pa
                Case "pl_si", "si_pl" : varSF = modStand.enumStandFields.si_pl
                Case "pw_si", "si_pw" : varSF = modStand.enumStandFields.si_pw
                Case "py_si", "si_py" : varSF = modStand.enumStandFields.si_py
                Case "sb_si", "si_sb" : varSF = modStand.enumStandFields.si_sb
                Case "se_si", "si_se" : varSF = modStand.enumStandFields.si_se
                Case "ss_si", "si_ss" : varSF = modStand.enumStandFields.si_ss
                Case "sw_si", "si_sw" : varSF = modStand.enumStandFields.si_sw
                Case "sx_si", "si_sx" : varSF = modStand.enumStandFields.si_sx
                Case "yc_si", "si_yc" : varSF = modStand.enumStandFields.si_yc
                ' In a two-unit file the plain regen delay belongs to the second unit; otherwise
                ' it belongs to the only unit. Since natural_delay is in the detection list, it
                ' always sets bMultiple and so lands in the second unit.
                Case "regen_delay", "delay", "natural_delay"
                    If bMultiple Then
                        tmpB = modStand.enumStandTreatmentUnit.iDelay
                    Else
                        tmpA = modStand.enumStandTreatmentUnit.iDelay
                    End If
                Case "planting_delay", "plant_delay" : tmpA = modStand.enumStandTreatmentUnit.iDelay
                Case "planted_percent" : tmpA = modStand.enumStandTreatmentUnit.Proportion
                ' Same rule as the delay: reference age and density go to the second unit when
                ' bMultiple is set.
                Case "vri_ref_age", "ref_age" : If bMultiple Then tmpB = modStand.enumStandTreatmentUnit.ref_age Else tmpA = modStand.enumStandTreatmentUnit.ref_age
                Case "vri_ref_sph", "ref_sph" : If bMultiple Then tmpB = modStand.enumStandTreatmentUnit.ref_stems Else tmpA = modStand.enumStandTreatmentUnit.ref_stems
                Case "planted_ref_age" : tmpA = modStand.enumStandTreatmentUnit.ref_age
                Case "planted_ref_sph" : tmpA = modStand.enumStandTreatmentUnit.ref_stems
                Case "natural_ref_age" : tmpB = modStand.enumStandTreatmentUnit.ref_age
                Case "natural_ref_sph" : tmpB = modStand.enumStandTreatmentUnit.ref_stems
                Case Else
            'SPECIES, PERCENT, IGNORE, DENSITY, site index # %%%%%%%%%%%%%%%
            '     PASS 1+ ========================================================================
                Dim iID As Integer = -1
                Dim sRoot As String = sName
                SplitWordID(sName, sRoot, iID)

                ' For a numbered column such as s2, the root s and id 2 give species section 2 + 0
                ' in the first unit; natural_density3 gives section 3 + 2 in the second. A listed
                ' root with no number gets id 0, which GetSpecOffset rejects with a warning.
                Select Case sRoot
                    ' BC Format = S1 + suffix
                    Case "s", "planted_species"       'species as string
                        tmpA = GetSpecOffset(iID) + 0
                    Case "p"       'proportion
                        tmpA = GetSpecOffset(iID) + 1
                    Case "i"       'success
                        tmpA = GetSpecOffset(iID) + 3
                    Case "h"       'height
                        tmpA = GetSpecOffset(iID) + 4
                    Case "sh"      'site height
                        tmpA = GetSpecOffset(iID) + 6
                    Case "gw", "genetic_worth"      'genetic worth
                        tmpA = GetSpecOffset(iID) + 7
                    Case "planted_density"         'Planted Density (PNC=5,C)
                        tmpA = GetSpecOffset(iID) + 2
                    Case "natural_species"       'species as string
                        tmpB = GetSpecOffset(iID) + 0
                    Case "natural_density"      'Natural Density (PNC = 1,2)
                        tmpB = GetSpecOffset(iID) + 2
                    Case Else
                End Select
            End Select

            'Check for site index by species columns
            If varSF >= modStand.enumStandFields.si_first AndAlso varSF <= modStand.enumStandFields.si_yc Then
                ' Reports per-species site index once per header and sets the import's site index
                ' mode to SiteProductivity.
                If bSiteIndex = False Then
                    modMsg.AddMsg("This file contains 'Site Index by Species' information.", eMsgTyp.info)
                    bSiteIndex = True

                    curImport.eSiteIndex = enumSI.SiteProductivity
                End If
            End If

            ' The order is first unit, then second unit, then stand field. The 1000 or 2000 offset
            ' tells getVarItem which unit to search. An unmatched lookup leaves cVarItem Nothing.
            ' Unlike the DBF path, bProcess is not changed here.
            If tmpA <> modStand.enumStandTreatmentUnit.none Then
                tmpA += 1000 'Search first dimension
                curImport.cTemplate.cColumns(iField).cVarItem = getVarItem(tmpA)
            ElseIf tmpB <> modStand.enumStandTreatmentUnit.none Then
                tmpB += 2000 'search second dimension
                curImport.cTemplate.cColumns(iField).cVarItem = getVarItem(tmpB)
            Else
                If varSF <> modStand.enumStandFields.none Then 'search attribute only
                    curImport.cTemplate.cColumns(iField).cVarItem = getVarItem(varSF)
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Counts digits backwards from the end of the name and splits at the first non-digit.
    ''' Examples: "s12" gives word "s" and id 12; "123" gives an empty word and id 123; an empty
    ''' input gives an empty word.
    ''' </summary>
    Friend Sub SplitWordID(ByVal input As String, ByRef word As String, ByRef id As Integer)
        '----------------------------------------------------------------
        'Input: PROJ_AGE_1
        'Output: word="PROJ_AGE_" id=1
        '----------------------------------------------------------------
        Dim Chars() As Char = input.ToCharArray

        ' Starts one past the last index and moves left by one for each trailing digit, ending at
        ' the first digit's index.
        Dim iStrtOfNum As Integer = Chars.Length
        For i As Integer = Chars.GetUpperBound(0) To 0 Step -1
            Select Case Chars(i)
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    iStrtOfNum -= 1
                Case Else
                    Exit For
            End Select
        Next i

        word = input.Substring(0, iStrtOfNum)
        id = -1
        ' When there are no trailing digits, or the number is too large for an Integer, TryParse
        ' fails and writes 0 to id, so the -1 set above does not survive.
        Integer.TryParse(input.Substring(iStrtOfNum), id)
    End Sub

    ''' <summary>
    ''' Maps species numbers 1 to 8 to their section values. Any other number, including the 0 that
    ''' SplitWordID gives for an unnumbered name, logs a warning and returns none.
    ''' </summary>
    Friend Function GetSpecOffset(ByVal id As Integer) As enumStandTreatmentUnit
        Select Case id
            Case 1 : Return enumStandTreatmentUnit.SECTION_Species1
            Case 2 : Return enumStandTreatmentUnit.SECTION_Species2
            Case 3 : Return enumStandTreatmentUnit.SECTION_Species3
            Case 4 : Return enumStandTreatmentUnit.SECTION_Species4
            Case 5 : Return enumStandTreatmentUnit.SECTION_Species5
            Case 6 : Return enumStandTreatmentUnit.SECTION_Species6
            Case 7 : Return enumStandTreatmentUnit.SECTION_Species7
            Case 8 : Return enumStandTreatmentUnit.SECTION_Species8
            Case Else
                modMsg.AddMsg("GetSpecOffset - ID number invalid: " & id.ToString, eMsgTyp.warn)
                Return enumStandTreatmentUnit.none
        End Select
    End Function

    Friend Function GetSpecOffset(ByVal word As String) As enumStandTreatmentUnit
        ' Only the last character is read, so "s12" maps to species 2. An empty word makes
        ' Substring throw, because its start index would be -1.
        Dim tmp As String = word.Substring(word.Length - 1, 1)

        Select Case tmp
            Case "1" : Return enumStandTreatmentUnit.SECTION_Species1
            Case "2" : Return enumStandTreatmentUnit.SECTION_Species2
            Case "3" : Return enumStandTreatmentUnit.SECTION_Species3
            Case "4" : Return enumStandTreatmentUnit.SECTION_Species4
            Case "5" : Return enumStandTreatmentUnit.SECTION_Species5
            Case "6" : Return enumStandTreatmentUnit.SECTION_Species6
            Case "7" : Return enumStandTreatmentUnit.SECTION_Species7
            Case "8" : Return enumStandTreatmentUnit.SECTION_Species8
            Case Else
                modMsg.AddMsg("GetSpecOffset - ID number not found at end: " & word, eMsgTyp.warn)
                Return enumStandTreatmentUnit.none
        End Select

    End Function
#Region "clsColumn"
    ''' <summary>
    ''' Holds one header column: its trimmed name, its position, whether it is to be processed, and
    ''' the model variable it was matched to, if any.
    ''' </summary>
    Public Class clsColumn 'Im
        Friend sName As String = ""
        Friend bProcess As Boolean = True
        Friend iColumn As Integer = 0
        Friend iFrom As Integer = 0
        Friend iTo As Integer = 0

        Friend cVarItem As modInputTIPSY5.clsVarItem = Nothing
        Friend iID As Int32 = 0

        Public Sub New(ByVal Name As String, ByVal id As Integer)
            sName = Name.Trim
            iID = id
        End Sub

        ''' <summary>
        ''' Display text is the name, the matched variable, or both joined by "  &gt;&gt;  ", with a
        ''' fixed label when there is neither.
        ''' </summary>
        Public Overrides Function ToString() As String
            If sName = "" Then
                If cVarItem Is Nothing Then
                    Return "unnammed column"
                Else : Return cVarItem.ToString
                End If
            Else
                If cVarItem Is Nothing Then
                    Return sName
                Else : Return sName & "  >>  " & cVarItem.ToString
                End If
            End If
        End Function
    End Class

#End Region

#Region "clsWord"
    ''' <summary>
    ''' Counts how often one word occurs; creating it records the first occurrence, so the count
    ''' starts at 1.
    ''' </summary>
    Public Class clsWord 'Im
        Private sWord As String = ""
        Private iCount As Integer = 0
        Friend tmpIDX As Integer = -1

        Sub New(ByVal Word As String)
            '----------------------------------------------------------------
            'Storage for each postion read in
            '----------------------------------------------------------------
            sWord = Word
            iCount = 1
        End Sub
        Public Function Amount() As Integer
            Return iCount
        End Function
        Public Sub Add(Optional ByVal amount As Integer = 1)
            iCount += amount
        End Sub
        Public Function Word() As String
            Return sWord
        End Function
        Public Overrides Function ToString() As String
            Return sWord & " (" & iCount.ToString("0") & ")"
        End Function
    End Class
#End Region

#Region "clsList"
    ''' <summary>
    ''' Holds the distinct words seen and how often each occurs. cWords starts empty, so its upper
    ''' bound is -1 and the first Add goes to index 0.
    ''' </summary>
    Public Class clsList 'Im
        Friend cWords() As clsWord = {} 'list of results
        Friend MaxLength As Integer = 0

        ''' <summary>
        ''' Linear, case-insensitive search by word; returns -1 when the word is absent.
        ''' </summary>
        Friend Function FindID(ByVal Item As String) As Integer
            For i As Integer = 0 To cWords.GetUpperBound(0)
                If String.Compare(Item, cWords(i).Word, True) = 0 Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Returns the word's index either way. A new word is appended by growing the array one
        ''' slot at a time, while a repeat only increases its count.
        ''' </summary>
        Friend Function Add(ByVal Item As String) As Integer
            Dim idx As Integer = FindID(Item)
            If idx = -1 Then
                idx = cWords.GetUpperBound(0) + 1
                ReDim Preserve cWords(idx)
                cWords(idx) = New clsWord(Item)
            Else
                cWords(idx).Add()
            End If
            Return idx
        End Function
    End Class
#End Region

#Region "types"
    Public Enum eType
        none = 0
        str = 1
        list = 2
    End Enum
#End Region

#End Region

End Module
