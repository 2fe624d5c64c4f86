' Defines the fixed set of batch input columns and loads their display layout from a tab-separated
' file. eBTPinput values are indexes into cBTPinField. LoadBTPfields fills those slots and also
' groups the same field objects by file line in cBTPinGroup, so each field is reachable both by
' its enum value and through its group.
Option Compare Text
Option Strict On
Option Explicit On
Module modInputBTP

    '- 1.3.0
    Public Enum eBTPinput
        ''' <summary>
        ''' none is the unset value of clsBTPinputField.eBTP. Repeated members run in numbered
        ''' blocks, eight per species-related block and five for the fertilizer and custom OAF
        ''' blocks, so one file line can fill a whole block as a group.
        ''' </summary>
        none = -1
        TableNum = 0
        Species_1
        Species_2
        Species_3
        Species_4
        Species_5
        Species_6
        Species_7
        Species_8
        Height_1
        Height_2
        Height_3
        Height_4
        Height_5
        Height_6
        Height_7
        Height_8
        SIndex_1
        SIndex_2
        SIndex_3
        SIndex_4
        SIndex_5
        SIndex_6
        SIndex_7
        SIndex_8
        SComp_1
        SComp_2
        SComp_3
        SComp_4
        SComp_5
        SComp_6
        SComp_7
        SComp_8
        Stock_Ht_1
        Stock_Ht_2
        Stock_Ht_3
        Stock_Ht_4
        Stock_Ht_5
        Stock_Ht_6
        Stock_Ht_7
        Stock_Ht_8
        ExpectedGain_1
        ExpectedGain_2
        ExpectedGain_3
        ExpectedGain_4
        ExpectedGain_5
        ExpectedGain_6
        ExpectedGain_7
        ExpectedGain_8
        GWRotationAge_1
        GWRotationAge_2
        GWRotationAge_3
        GWRotationAge_4
        GWRotationAge_5
        GWRotationAge_6
        GWRotationAge_7
        GWRotationAge_8
        GWSelectionAge_1
        GWSelectionAge_2
        GWSelectionAge_3
        GWSelectionAge_4
        GWSelectionAge_5
        GWSelectionAge_6
        GWSelectionAge_7
        GWSelectionAge_8
        FIZ
        InitDensity
        TrtDensity
        CTDensity
        CTHeight
        PN
        OAF1
        OAF2
        TotalAge
        xxxBHAge
        Area
        xxxUtil
        SiteClass
        RegenDelay
        xxxDecay
        xxxWaste
        xxxBreakage
        BEC
        FertApp_1
        FertApp_2
        FertApp_3
        FertApp_4
        FertApp_5
        FertEffectiveness_1
        FertEffectiveness_2
        FertEffectiveness_3
        FertEffectiveness_4
        FertEffectiveness_5
        VRAFEdge
        VRAFPerc
        VRAFHt
        VRAFEdge2
        VRAFEdge3
        VRAF_edgemethod
        VRAF_ccmethod
        WTModel
        WTBearing
        WTMWS
        WTDirex
        WTTopex
        WTElev
        WTCL
        WTAL
        CustFert_1
        CustFert_2
        CustFert_3
        CustFert_4
        CustFert_5
        CustFert_6
        CustFert_7
        CustFert_8
        Arm
        CustomOAF_1
        CustomOAF_2
        CustomOAF_3
        CustomOAF_4
        CustomOAF_5
        CustomOAFInt_1
        CustomOAFInt_2
        CustomOAFInt_3
        CustomOAFInt_4
        CustomOAFInt_5
        CustFertType_1
        CustFertType_2
        CustFertType_3
        CustFertType_4
        CustFertType_5
        CustFertType_6
        CustFertType_7
        CustFertType_8
        ''' <summary>
        ''' Last shares 134 with CustFertType_8, so ReDim cBTPinField(Last) makes slots 0 to 134,
        ''' one for each member other than none.
        ''' </summary>
        Last = 134
    End Enum

    Public Enum enumBTPcolType
        other
        species
        ageheight
        genworth
        fertilization
        variableretention
        windthrow
        customoaf
        hidden
    End Enum

    ''' <summary>
    ''' Both arrays are rebuilt by LoadBTPfields, and any slot of cBTPinField that no file line
    ''' covers stays Nothing.
    ''' </summary>
    Friend cBTPinGroup() As clsBTPinputGroup = {}
    Friend cBTPinField() As clsBTPinputField = {}

    Friend Sub LoadBTPfields(filename As String)

        ' A bound of -1 gives a zero-length array, so the append below starts at index 0.
        ReDim cBTPinGroup(-1)

        ReDim cBTPinField(eBTPinput.Last)

        Dim v As Integer = 0
        Dim lyear As Integer = 0

        If IO.File.Exists(filename) Then
            Dim fileLines() As String = IO.File.ReadAllLines(filename)
            For i = 0 To fileLines.GetUpperBound(0)
                Dim l As String = fileLines(i)
                ' Only lines starting with # are skipped. A data line needs at least six tab
                ' columns (start index, section, name, field count, width and type), with optional
                ' columns 7 and 8 read as numbers.
                If Not l.StartsWith("#") Then
                    Dim t() As String = l.Split(CChar(vbTab))
                    If t.GetUpperBound(0) >= 5 Then
                        ReDim Preserve cBTPinGroup(cBTPinGroup.GetUpperBound(0) + 1)
                        cBTPinGroup(cBTPinGroup.GetUpperBound(0)) = New clsBTPinputGroup
                        With cBTPinGroup(cBTPinGroup.GetUpperBound(0))
                            ' Convert.ToInt32 throws on a non-numeric start index, count or width,
                            ' and idx plus count minus 1 must not exceed Last.
                            Dim idx As Integer = Convert.ToInt32(t(0))
                            .Section = t(1)
                            Dim fieldCount As Integer = 0
                            ' The count is stored as an upper bound, so a count of 8 gives fields
                            ' 0 to 7 and a blank count gives a single field.
                            If t(3) <> "" Then fieldCount = Convert.ToInt32(t(3)) - 1
                            Dim fieldWidth As Integer = 3
                            If t(4) <> "" Then fieldWidth = Convert.ToInt32(t(4))
                            Dim fieldtype As enumBTPcolType = enumBTPcolType.other
                            If t.GetUpperBound(0) >= 5 Then
                                ' An unrecognised type code is reported as a warning, and the
                                ' column type stays other.
                                Select Case t(5)
                                    Case "spec" : fieldtype = enumBTPcolType.species
                                    Case "ageht" : fieldtype = enumBTPcolType.ageheight
                                    Case "cus" : fieldtype = enumBTPcolType.customoaf
                                    Case "GW" : fieldtype = enumBTPcolType.genworth
                                    Case "fert" : fieldtype = enumBTPcolType.fertilization
                                    Case "VR" : fieldtype = enumBTPcolType.variableretention
                                    Case "WT" : fieldtype = enumBTPcolType.windthrow
                                    Case "x" : fieldtype = enumBTPcolType.hidden
                                    Case "" : fieldtype = enumBTPcolType.other
                                    Case Else : modMsg.AddMsg("BTP type not found: " & t(5), modMsg.eMsgTyp.warn)
                                End Select
                            End If

                            ' lyear is reset for each line and v is read in the same branch, so v
                            ' only matters on lines that also set lyear.
                            lyear = 0
                            If t.GetUpperBound(0) >= 7 Then
                                Integer.TryParse(t(6), lyear)
                                Integer.TryParse(t(7), v)
                            End If

                            ReDim .cBTPinField(fieldCount)
                            ' For example, start 9, name Height, count 8, width 4 and type ageht
                            ' fill slots 9 to 16 as Height 1 to Height 8; a count of 1 keeps the
                            ' bare name. A later line covering the same slot replaces that slot's
                            ' field.
                            For f = 0 To fieldCount
                                cBTPinField(idx + f) = New clsBTPinputField
                                cBTPinField(idx + f).Name = t(2)
                                If fieldCount > 0 Then
                                    cBTPinField(idx + f).Name = t(2) & " " & (f + 1).ToString
                                End If
                                cBTPinField(idx + f).InitialWidth = fieldWidth
                                cBTPinField(idx + f).eBTP = CType(idx + f, eBTPinput)
                                cBTPinField(idx + f).number = f
                                cBTPinField(idx + f).eBTPcolType = fieldtype

                                ' Below 1000, lyear is passed with 0, 0. From 1000 up, 1000 is
                                ' subtracted, and the second argument is 0 when v is 0 or
                                ' otherwise the field's 1-based number; for example, lyear 1005
                                ' with v 1 on the third field gives getVarItem(1, 3, 5).
                                If lyear > 0 Then
                                    If lyear < 1000 Then
                                        cBTPinField(idx + f).cVarItem = modInputCSV.getVarItem(0, 0, lyear)
                                    Else
                                        If v = 0 Then
                                            cBTPinField(idx + f).cVarItem = modInputCSV.getVarItem(1, 0, lyear - 1000)
                                        Else
                                            cBTPinField(idx + f).cVarItem = modInputCSV.getVarItem(1, f + 1, lyear - 1000)
                                        End If
                                    End If
                                End If

                                ' The group holds the same object as the enum-indexed slot, so
                                ' changes made through either one are seen by both.
                                .cBTPinField(f) = cBTPinField(idx + f)
                            Next
                        End With
                    End If
                End If
            Next

            modMsg.AddMsg("BTP Fields Loaded: " & filename, modMsg.eMsgTyp.info)
        Else
            modMsg.AddMsg("BTP Fields Not Found: " & filename, modMsg.eMsgTyp.err)
        End If

    End Sub

    Public Class clsBTPinputField
        Friend Name As String = ""
        Friend eBTP As eBTPinput = eBTPinput.none
        Friend InTable As Int16 = 0
        ''' <summary>
        ''' The loader always sets InitialWidth, using 3 when the file leaves it blank, so this
        ''' default of 2 holds only for fields made elsewhere.
        ''' </summary>
        Friend InitialWidth As Integer = 2
        ''' <summary>
        ''' This is the zero-based position of the field within its group.
        ''' </summary>
        Friend number As Integer = 0
        Friend eBTPcolType As enumBTPcolType = enumBTPcolType.other
        Friend cVarItem As modInputTIPSY5.clsVarItem = Nothing

        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class

    Public Class clsBTPinputGroup
        Friend Section As String
        Friend cBTPinField() As clsBTPinputField = {}
    End Class

End Module
