Option Compare Text
Option Explicit On
Imports TIPSY.modTIPSY
Imports TIPSY.modSettings
Imports TIPSY.modFert
Imports TIPSY.modSINDEXbtc

Partial Module modStand

#Region "Shape / Polygon"

    Public Class clsShape
        ' Defines a 2D outline shape.
        ' Factored out to allow call from various modules.
        ' A shape is made up of one or more polygons.
        Friend cPolygons() As clsPolygon
        Friend MinMax As modShape.typMinMax
        Friend calcArea As Integer     'total supolygon area: smaller=island, larger=tree that may have 1 or more islands in it.
        Friend CentroidX As Integer
        Friend CentroidY As Integer

        Public Sub New()
            ' ReDim to -1 gives an empty array with upper bound -1 rather than Nothing, so loops
            ' over GetUpperBound run zero times.
            ReDim cPolygons(-1)
            CentroidX = 0
            CentroidY = 0
        End Sub
    End Class

    Public Class clsSegment
        ' This is part of a clsPolygon.
        ' Defines a 2D outline shape.
        ' Part of a polygon.
        ' If "Hole" then has negative area, otherwise positive.
        Friend x() As Integer
        Friend y() As Integer
        Friend calcShapeArea As Double
        Friend CentroidX As Integer
        Friend CentroidY As Integer
        Friend MinX As Integer
        Friend MinY As Integer
        Friend MaxX As Integer
        Friend MaxY As Integer
        Public Sub New()
            ReDim x(-1), y(-1)
            calcShapeArea = 0
            CentroidX = 0
            CentroidY = 0
            MinX = 0
            MinY = 0
            MaxX = 0
            MaxY = 0
        End Sub

        ''' <summary>
        ''' A segment whose area is still 0 does not count as a hole.
        ''' </summary>
        Friend Function isHole() As Boolean
            ' Holes have negative area; otherwise positive.
            Return (calcShapeArea < 0)
        End Function
    End Class

    Public Class clsPolygon
        ' Each polygon has one outer segment and is optionally followed by one or more inner "Hole" segments.
        Friend calcArea As Double                   'polygon area: smaller=island, larger=tree that may have 1 or more islands in it.
        Friend CentroidX As Integer
        Friend CentroidY As Integer
        Friend cSegment() As clsSegment

        Public Sub New()
            calcArea = 0
            CentroidX = 0
            CentroidY = 0
            ReDim cSegment(-1)
        End Sub
    End Class

#End Region 'Shape

#Region "Source"

    Public Class clsSource
        ' Defines from where this particular stand was imported.
        ' No "set" method necessary.
        Friend shortFilename As String
        Friend fullFilenameWithPath As String
        Friend importedOn As Date

        Public Sub New(sFileName As String)
            fullFilenameWithPath = sFileName
            ' If there is no backslash, LastIndexOf returns -1 and the whole name is kept. Only
            ' "\" counts as a separator.
            shortFilename = sFileName.Substring(sFileName.LastIndexOf("\"c) + 1)
            importedOn = Now
        End Sub
    End Class

#End Region 'Source

#Region "Stand"

    Partial Public Class clsStand
        Friend cRGM As clsRegime
        Friend cShape As clsShape
        Friend shp_FullLabel As String = ""
        Friend shp_Label_x As Integer = 0
        Friend shp_Label_y As Integer = 0
        Friend shp_Label_wd As Integer = 0
        Friend shp_Label_ht As Integer = 0
        Friend bDeleted As Boolean = False
        Friend bHidden As Boolean = False
        Friend bSelected As Boolean = False
        Friend iStandID As Integer = -1
        ''' <summary>
        ''' There are 53 slots, indexed 0 to 52.
        ''' </summary>
        Friend sRawValues() As String = New String(52) {}
        Friend tmpChanges As Boolean = False    'temp flag to keep track of whether various factors affecting this stand have changed.
        Friend bComposer As Boolean = False     'is this stand a part of the stand composer (distinguishes from user Default Stands)
        Friend bDefaultStand As Boolean = False
        Friend cSource As clsSource = Nothing
        Friend LineID As Long = -1
        Friend eLocation As enumLocation = enumLocation.not_set
        Friend dSlope As Double = -1
        Friend err As New clsErrors

        Friend sMapsheet As String = ""
        Friend Polygon As Long = 0
        Friend sFeatureID As String = ""
        Friend sOpeningID As String = ""

        Friend eCstInt As enumCstInt = enumCstInt._none
        Friend eCalcCstInt As enumCstIntFIZ = enumCstIntFIZ.Coast

        ''' <summary>
        ''' -1 means use the value from the settings. ApplyOAFs checks for this.
        ''' </summary>
        Friend dOAF1 As Double = -1
        Friend dOAF2 As Double = -1
        Friend dOAFdsc As Double = -1
        Friend dOAFdsg As Double = -1
        Friend eOAFarm As enumLowMedHigh = enumLowMedHigh.none

        Friend eBEC As enumBEC = enumBEC._none
        Friend sBECsubzone As String = ""
        Friend sBECvariant As String = ""
        Friend sBECphase As String = ""

        Friend bReCalcArea As Boolean = True    'has the shape area been recalc'd?
        Friend dAreaHa As Double = -1
        Friend dCalcAreaHa As Double = 0

        Friend bSiteProductivity As Boolean
        ''' <summary>
        ''' There are 22 values, indexed 0 to 21.
        ''' </summary>
        Friend dSiteProductivity(21) As Double

        Friend sSiteClass As String = ""                        'originally imported value...
        Friend eSiteClass As enumSiteClass = enumSiteClass.none 'corrected value.


        Friend cUserSpecifiedReferenceSpecies As clsSpecies = Nothing
        Friend sReferenceSpeciesCode As String = "" 'set from clsSpecies, or directly from import file.
        Friend dReferenceSpeciesSiteIndex As Double = -1
        Friend dReferenceSpeciesAge As Double = -1
        Friend dReferenceSpeciesHeight As Double = -1

        Friend cLargestTU As clsTreatmentUnit = Nothing
        Friend _ConifPercent As Double = 0      'internal field only - do not access directly, use Method
        Friend _DecidPercent As Double = 0      'internal field only - do not access directly, use Method
        Friend _NoComPercent As Double = 0      'internal field only - do not access directly, use Method

        Friend iYearEstablished As Integer = 0 'moved from existing cTreatment class.
        Friend iYearProjected As Integer = 0 'this value is set during the call to ApplyTreatment0...
        Friend cTreatmentUnit() As clsTreatmentUnit = New clsTreatmentUnit() {}

        Friend cFertilization() As clsFert = New clsFert() {}
        Friend cSortedFertilization() As clsFert = New clsFert() {}     'internal use only.

        Friend Sub New()
            setNextID()
        End Sub

        ''' <summary>
        ''' IDs come from the shared iNextStandID counter and increase by one for each new stand or
        ''' copy.
        ''' </summary>
        Private Sub setNextID()
            iStandID = iNextStandID
            iNextStandID += 1
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies only references. cRGM, cShape, cSource, err, cLargestTU,
        ''' cUserSpecifiedReferenceSpecies and cSortedFertilization are still shared with the
        ''' original. cLargestTU also still points at one of the original's TUs.
        ''' </summary>
        Public Function DeepCopy() As clsStand
            Dim thisStand As clsStand = CType(Me.MemberwiseClone, clsStand)
            ' The copy gets a new iStandID, so IDs stay unique across copies.
            thisStand.setNextID()     'always send an ID for the DEEPcopy...
            thisStand.sFeatureID = String.Copy(Me.sFeatureID)
            thisStand.sMapsheet = String.Copy(Me.sMapsheet)
            thisStand.sOpeningID = String.Copy(Me.sOpeningID)
            thisStand.sSiteClass = String.Copy(Me.sSiteClass)
            thisStand.sBECphase = String.Copy(Me.sBECphase)
            thisStand.sBECsubzone = String.Copy(Me.sBECsubzone)
            thisStand.sBECvariant = String.Copy(Me.sBECvariant)

            ReDim thisStand.sRawValues(Me.sRawValues.GetUpperBound(0))   'copy single-dim array of strings
            For i As Integer = 0 To Me.sRawValues.GetUpperBound(0)
                ' Nothing entries stay Nothing in the copy.
                If Me.sRawValues(i) IsNot Nothing Then
                    thisStand.sRawValues(i) = String.Copy(Me.sRawValues(i))
                End If
            Next

            ReDim thisStand.cFertilization(Me.cFertilization.GetUpperBound(0))
            For i As Integer = 0 To thisStand.cFertilization.GetUpperBound(0)
                ' Every element of cFertilization must be non-Nothing, because each one is
                ' deep-copied.
                thisStand.cFertilization(i) = Me.cFertilization(i).DeepCopy
            Next

            ReDim thisStand.cTreatmentUnit(Me.cTreatmentUnit.GetUpperBound(0))   'assumption: it is the job of the calling procedure to update the values of any look up or ptr fields!
            For i As Integer = 0 To thisStand.cTreatmentUnit.GetUpperBound(0)
                thisStand.cTreatmentUnit(i) = Me.cTreatmentUnit(i).DeepCopy
                ' Each copied TU must point back to the copy, not the original stand.
                thisStand.cTreatmentUnit(i).cStand = thisStand  'assumption: the new stand should point to the new TU.
            Next

            ReDim thisStand.dSiteProductivity(Me.dSiteProductivity.GetUpperBound(0))  'deep copy this array
            For i As Integer = 0 To thisStand.dSiteProductivity.GetUpperBound(0)
                thisStand.dSiteProductivity(i) = Me.dSiteProductivity(i)
            Next

            Return thisStand
        End Function

        Friend Function createDefaultTU(Optional ePNC As enumPNC = enumPNC._default) As clsTreatmentUnit
            ' This discards any existing TUs.
            ReDim cTreatmentUnit(0)   'creates a stand with just 1 Treatment Unit.
            cTreatmentUnit(0) = New clsTreatmentUnit
            cTreatmentUnit(0).cStand = Me
            ' Field 5 holds the PNC code.
            cTreatmentUnit(0).SetValue(enumStandTreatmentUnit.ePNC, sPNC(ePNC))
            Return cTreatmentUnit(0)
        End Function

        Friend Sub createNaturalPlantedTUs()
            ReDim cTreatmentUnit(1)   'creates a stand with 2 Treatment Units.
            cTreatmentUnit(0) = New clsTreatmentUnit
            cTreatmentUnit(0).cStand = Me
            ' Field 0 holds the PNC description and field 5 the code. Index 0 is Planted and index
            ' 1 is Natural, as the import template's treatment units 1 and 2 (Buildcolumns).
            cTreatmentUnit(0).SetValue(enumStandTreatmentUnit.Name, sPNCdesc(enumPNC.Planted))
            cTreatmentUnit(0).SetValue(enumStandTreatmentUnit.ePNC, sPNC(enumPNC.Planted))
            cTreatmentUnit(1) = New clsTreatmentUnit
            cTreatmentUnit(1).cStand = Me
            cTreatmentUnit(1).SetValue(enumStandTreatmentUnit.Name, sPNCdesc(enumPNC.Natural))
            cTreatmentUnit(1).SetValue(enumStandTreatmentUnit.ePNC, sPNC(enumPNC.Natural))
        End Sub

        ''' <summary>
        ''' The array grows only when tid is past the end. Slots skipped on the way stay Nothing,
        ''' and an existing TU at tid is replaced.
        ''' </summary>
        Friend Sub createTU(tid As Integer)
            If cTreatmentUnit.GetUpperBound(0) < tid Then
                ReDim Preserve cTreatmentUnit(tid)
            End If

            cTreatmentUnit(tid) = New clsTreatmentUnit
            cTreatmentUnit(tid).cStand = Me
            cTreatmentUnit(tid).sName = "" 'default value (ignore) and changes PNC desc and others.
        End Sub
    End Class

#End Region 'Stand

#Region "Stand Module Functions"

    ''' <summary>
    ''' Fills oafsData with one row per siteData row and one column per cOAFs entry. Every column is
    ''' either filled by ApplyOAF or set to 1 throughout, so a skipped OAF never changes the
    ''' product.
    ''' </summary>
    Friend Sub ApplyOAFs(siteData(,) As Double, ByRef oafsData(,) As Double, cS As clsSpecies, Optional OAF12only As Boolean = False)
        Dim oafPos As Integer   '0,1,2
        Dim oafFCT As Double

        Dim cTU As clsTreatmentUnit = cS.cTU         'this is used to pick up the PNC value.
        Dim cST As clsStand = cTU.cStand        'this is for the stand level info: EcoZone, Est Year, BEC, etc.
        Dim specVRI As modDatabase.clsTASSspecies = cS.cUserTASSdb
        Dim specSINDEX As modSINDEXbtc.clsSiteSpecies = cS.cUserSINDEX
        Dim sCode As String = cS.sSpeciesCode

        ' A linked VRI species fills in only the TASS and SINDEX records the user did not supply,
        ' but it always replaces sCode.
        If cS.cSpecVRI IsNot Nothing Then
            If specVRI Is Nothing Then
                specVRI = cS.cSpecVRI.cTASSdb(cST.eCalcCstInt)
            End If
            If specSINDEX Is Nothing Then
                specSINDEX = cS.cSpecVRI.cSINDEX(cST.eCalcCstInt)
            End If
            sCode = cS.cSpecVRI.sCode
        End If

        ' This re-dimensions oafsData, so the caller's previous values are always discarded.
        ReDim oafsData(siteData.GetUpperBound(0), cOAFs.GetUpperBound(0))
        cS.sOAFdetails = ""
        Dim oafCount As Integer = 0
        Dim oafRowCount As Integer
        For i As Integer = 0 To cOAFs.GetUpperBound(0)
            Dim bSkip As Boolean = False
            ' With OAF12only, every OAF whose field is not OAF1 or OAF2 gets a neutral column.
            If OAF12only Then
                Select Case cOAFs(i).sField
                    Case "OAF1", "OAF2"
                    Case Else
                        bSkip = True
                End Select
            End If

            If Not bSkip Then
                If cOAFs(i).bExclude = False Then
                    ' Without a TASS species record, no OAF can be filtered and all columns become
                    ' 1.
                    If specVRI IsNot Nothing Then   'with USER DB, there are no lookups
                        oafCount += 1
                        oafRowCount = 20 + oafCount

                        Dim sBECz As String = ""
                        ' For a BEC error value, an empty zone string is passed to filterOAF.
                        If cST.eBEC <> enumBEC._err Then
                            sBECz = sBEC(cST.eBEC)
                        End If

                        If filterOAF(cOAFs(i), cTU.ePNC, cST.eCstInt, sBECz, sCode, specVRI.sCode, specSINDEX.sCode) Then
                            oafPos = 0
                            Dim bValidValue As Boolean = True
                            Select Case cOAFs(i).sField  'OAF1, OAF2, DSC or DSG
                                Case "OAF1"
                                    ' A stand value of -1 means not set, and the matching settings
                                    ' value is used instead. The same applies to OAF2, DSC and DSG
                                    ' below.
                                    If cST.dOAF1 = -1 Then
                                        oafFCT = cSettingItems(enumSettings.DefaultOAF1).dVal  'get user value
                                    Else
                                        oafFCT = cST.dOAF1
                                    End If
                                    bValidValue = (oafFCT <> 1.0)
                                Case "OAF2"
                                    If cST.dOAF2 = -1 Then
                                        oafFCT = cSettingItems(enumSettings.DefaultOAF2).dVal  'get user value
                                    Else
                                        oafFCT = cST.dOAF2
                                    End If
                                    bValidValue = (oafFCT <> 1.0)
                                Case "DSC"
                                    If cST.dOAFdsc = -1 Then
                                        oafFCT = cSettingItems(enumSettings.DefaultDSC).dVal  'get user value
                                    Else
                                        oafFCT = cST.dOAFdsc
                                    End If
                                    bValidValue = (oafFCT <> 1.0)
                                Case "DSG"
                                    If cST.dOAFdsg = -1 Then
                                        oafFCT = cSettingItems(enumSettings.DefaultDSG).dVal  'get user value
                                    Else
                                        oafFCT = cST.dOAFdsg
                                    End If
                                    bValidValue = (oafFCT <> 1.0)
                                Case "ARM"
                                    oafPos = -1
                                    ' notset defers to the settings level. Any value other than
                                    ' low, medium or high leaves oafPos at -1.
                                    If cST.eOAFarm = enumLowMedHigh.notset Then
                                        Select Case CType(cSettingItems(enumSettings.eDefaultARM).iVal, enumLowMedHigh)
                                            Case enumLowMedHigh.low
                                                oafPos = 0
                                            Case enumLowMedHigh.medium
                                                oafPos = 1
                                            Case enumLowMedHigh.high
                                                oafPos = 2
                                        End Select
                                    Else
                                        Select Case cST.eOAFarm
                                            Case enumLowMedHigh.low
                                                oafPos = 0
                                            Case enumLowMedHigh.medium
                                                oafPos = 1
                                            Case enumLowMedHigh.high
                                                oafPos = 2
                                        End Select
                                    End If
                                    bValidValue = (oafPos > -1)
                            End Select
                            If bValidValue Then
                                ' The per-OAF detail lines are written only when the OAF has a
                                ' species, volume-curve or height-curve filter, but the factor is
                                ' applied either way.
                                If cOAFs(i).sFilterSpecies.GetUpperBound(0) > -1 OrElse cOAFs(i).sFilterVolumeCurve.GetUpperBound(0) > -1 OrElse cOAFs(i).sFilterHeightCurve.GetUpperBound(0) > -1 Then
                                    If cOAFs(i).sField <> "ARM" Then
                                        ' Both name widths make the lines align: 4 spaces + 26 +
                                        ' an 11-character label is column 41, which matches the 34
                                        ' spaces + "Factor:" prefix below, so each factor sits
                                        ' under its position. The 22-wide form leaves room for the
                                        ' " (level)" suffix.
                                        cS.sOAFdetails &= "    " & LSet(cOAFs(i).sName, 26)
                                    Else
                                        cS.sOAFdetails &= "    " & LSet(cOAFs(i).sName, 22) & " (" & sLMH(oafPos + 1) & ")"
                                    End If
                                    Select Case cOAFs(i).eApplyAt
                                        Case enumOAFapplyAt.StandAge
                                            cS.sOAFdetails &= " Stand Age:"
                                        Case enumOAFapplyAt.Height
                                            cS.sOAFdetails &= "    Height:"
                                        Case enumOAFapplyAt.Year
                                            cS.sOAFdetails &= "      Year:"
                                    End Select
                                    For j As Integer = 0 To cOAFs(i).dValues.GetUpperBound(1)
                                        cS.sOAFdetails &= RSet(cOAFs(i).dPos(j).ToString("0"), 6)
                                    Next
                                    cS.sOAFdetails &= vbCrLf & "                                  Factor:"
                                    For j As Integer = 0 To cOAFs(i).dValues.GetUpperBound(1)
                                        ' oafPos selects the factor row. It is always 0 for OAF1,
                                        ' OAF2, DSC and DSG, and 0 to 2 for ARM.
                                        cS.sOAFdetails &= RSet(cOAFs(i).dValues(oafPos, j).ToString("0.00"), 6)
                                    Next
                                    cS.sOAFdetails &= vbCrLf
                                End If
                                ' oafPos is -1 only for ARM with no level set, and that case never
                                ' gets here because bValidValue is False.
                                ApplyOAF(siteData, oafsData, cOAFs(i), i, oafFCT, oafPos)   'apply and update sOAFdetails.
                            Else    'exclude the OAF
                                For k As Integer = 0 To oafsData.GetUpperBound(0)
                                    oafsData(k, i) = 1  'set factor = 1 to ensure oaf is then excluded.
                                Next
                            End If
                        Else
                            For k As Integer = 0 To oafsData.GetUpperBound(0)
                                oafsData(k, i) = 1  'set factor = 1 to ensure oaf is then excluded.
                            Next
                        End If
                    Else
                        For k As Integer = 0 To oafsData.GetUpperBound(0)
                            oafsData(k, i) = 1  'set factor = 1 to ensure oaf is then excluded.
                        Next
                    End If
                Else
                    For k As Integer = 0 To oafsData.GetUpperBound(0)
                        oafsData(k, i) = 1  'set factor = 1 to ensure oaf is then excluded.
                    Next
                End If
            Else
                For k As Integer = 0 To oafsData.GetUpperBound(0)
                    oafsData(k, i) = 1  'set factor = 1 to ensure oaf is then excluded.
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example: " FDI " becomes "fd", which maps to fd. An empty code maps to none.
    ''' </summary>
    Friend Function GeteSI(speciesCode As String) As enumInputSI
        speciesCode = speciesCode.Trim.ToLower
        ' Only the first two characters decide the result, so any suffix after the species pair is
        ' ignored.
        If speciesCode.Length > 2 Then
            speciesCode = speciesCode.Substring(0, 2)
        End If

        Dim eSI As enumInputSI
        Select Case speciesCode
            ' "nc" and "at" have no enum value of their own and both map to first.
            Case "nc"
                eSI = enumInputSI.first
            Case "at"
                eSI = enumInputSI.first
            Case "ba"
                eSI = enumInputSI.ba
            Case "bg"
                eSI = enumInputSI.bg
            Case "bl"
                eSI = enumInputSI.bl
            Case "cw"
                eSI = enumInputSI.cw
            Case "dr"
                eSI = enumInputSI.dr
            Case "ep"
                eSI = enumInputSI.ep
            Case "fd"
                eSI = enumInputSI.fd
            Case "hm"
                eSI = enumInputSI.hm
            Case "hw"
                eSI = enumInputSI.hw
            Case "lt"
                eSI = enumInputSI.lt
            Case "lw"
                eSI = enumInputSI.lw
            Case "pa"
                eSI = enumInputSI.pa
            Case "pl"
                eSI = enumInputSI.pl
            Case "pw"
                eSI = enumInputSI.pw
            Case "py"
                eSI = enumInputSI.py
            Case "sb"
                eSI = enumInputSI.sb
            Case "se"
                eSI = enumInputSI.se
            Case "ss"
                eSI = enumInputSI.ss
            Case "sw"
                eSI = enumInputSI.sw
            Case "sx"
                eSI = enumInputSI.sx
            Case "yc"
                eSI = enumInputSI.yc
            Case Else
                eSI = enumInputSI.none
        End Select
        Return eSI
    End Function

    ''' <summary>
    ''' Lines that are empty or start with ' or ! are skipped. A line starting with # maps each tab
    ''' column to a field ID for the rows after it, and a later # line remaps the rows that follow.
    ''' A missing file adds nothing and only logs an error.
    ''' </summary>
    Friend Sub LoadDefaultStands(filename As String)
        If IO.File.Exists(filename) Then

            Dim viewIDs() As Integer = {}
            Dim sStandLines() As String = IO.File.ReadAllLines(filename)
            Dim cSource As New clsSource(filename)

            For i As Integer = 0 To sStandLines.GetUpperBound(0)
                Dim row As String = sStandLines(i).Trim
                If row = "" OrElse row(0) = "'"c OrElse row(0) = "!"c Then

                ElseIf row(0) = "#"c Then
                    Dim sField() As String = row.Substring(1).Trim.Split(vbTab)
                    ReDim viewIDs(sField.GetUpperBound(0))
                    ' The module-level curViewIDs is replaced with the same map.
                    ReDim curViewIDs(sField.GetUpperBound(0))
                    For j As Integer = 0 To sField.GetUpperBound(0)
                        viewIDs(j) = -1
                        ' A column heading that is not an integer stays -1, and that column is
                        ' ignored.
                        If Not Integer.TryParse(sField(j), viewIDs(j)) Then viewIDs(j) = -1
                        curViewIDs(j) = viewIDs(j)
                    Next
                Else
                    'use default values for second field and after.
                    Dim sField() As String = row.Split(vbTab)
                    Dim s As New clsStand
                    s.createDefaultTU()     'create default
                    s.bDefaultStand = True 'identify this as a saved USER default stand
                    s.cSource = cSource
                    ' This is a 1-based number that matches the file's line number, including the
                    ' header and comment lines.
                    s.LineID = i + 1 'add 1 due to header line but this matches Excel line numbers.
                    For iField As Integer = 0 To sField.GetUpperBound(0) 'store values in import spot
                        ' A # header must come before any data row, and a data row may not have
                        ' more fields than the header. Empty fields keep the values from the
                        ' default TU.
                        If viewIDs(iField) <> -1 AndAlso sField(iField) <> "" Then
                            s.SetValue(viewIDs(iField), sField(iField))
                        End If
                    Next

                    ' cDefaultStands must already be an array here, not Nothing. Stands are
                    ' appended, so calling this twice keeps the earlier ones.
                    ReDim Preserve cDefaultStands(cDefaultStands.GetUpperBound(0) + 1)
                    cDefaultStands(cDefaultStands.GetUpperBound(0)) = s
                End If
            Next

            iBTCchanges = 0
            AddMsg("Default Stands loaded: " & filename, eMsgTyp.info)
        Else
            AddMsg("Default Stands not found: " & filename, eMsgTyp.err)
        End If
    End Sub

#End Region 'Stand Module functions

End Module
