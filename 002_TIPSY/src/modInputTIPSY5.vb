''' <summary>
''' Builds the catalogues that map import columns to stand variables. BuildAllColumns lays every
''' possible variable out in one flat array, cAllVars, and records in idxAllVars the first and last
''' index of each block by treatment unit and species. Buildcolumns rebuilds curImport.cCat as a
''' tree of categories, subcategories and variable items for the chosen layout. It calls AddTU for
''' each treatment unit, which calls AddSpecies for each species. Both work from the field lists in
''' modStand.
''' </summary>
Module modInputTIPSY5
    Public Class clsVarItem
        Friend iEnumID As Integer
        Friend sName As String
        Friend iTUid As Integer
        Friend iSPid As Integer
        Friend cFieldType As modStand.clsFieldType
        Public Sub New(Name As String, tuID As Integer, spID As Integer, FieldType As modStand.clsFieldType, fertID As Integer)

            sName = Name
            iTUid = tuID
            iSPid = spID
            cFieldType = FieldType

            ' Fertilization copies get their own IDs, 500 plus 10 per copy past the field ID:
            ' field 7 in copy 3 gives 7 + 500 + 20 = 527, while fertID 0 keeps the field's own ID.
            If fertID > 0 Then
                iEnumID = FieldType.ID + 500 + ((fertID - 1) * 10)
            Else
                iEnumID = FieldType.ID
            End If
        End Sub
        ''' <summary>
        ''' Species-level items carry their species number so that repeated titles stay distinct.
        ''' </summary>
        Public Overrides Function toString() As String
            If iSPid > 0 Then
                Return sName & " " & iSPid.ToString
            Else
                Return sName
            End If
        End Function
    End Class

    Public Class clsSubCategory
        Friend Name As String
        Friend cVarItems() As clsVarItem = {}
        Friend eSPoffset As modStand.enumStandTreatmentUnit = modStand.enumStandTreatmentUnit.Name
        Public Overrides Function toString() As String
            Return Name
        End Function
    End Class
    Public Class clsCategory
        Friend Name As String
        Friend eTUoffset As modStand.enumStandFields = modStand.enumStandFields.readonlyName
        ''' <summary>
        ''' Starts as an empty array, not Nothing; AddTU reads an upper bound of -1 as a category
        ''' not yet filled.
        ''' </summary>
        Friend cSubCaetgory() As clsSubCategory = {}

        Public Overrides Function toString() As String
            Return Name
        End Function
    End Class
    ''' <summary>
    ''' StandOnly and tuOne share value 0, Natural_Planted is 1, and TU2 to TU5 equal their unit
    ''' count, which Buildcolumns uses as the last category index.
    ''' </summary>
    Public Enum enumTU
        StandOnly
        tuOne = StandOnly
        Natural_Planted
        TU2
        TU3
        TU4
        TU5
    End Enum
    Public Enum enumSI
        LeadSpecies
        EachSpecies
        SiteProductivity
    End Enum
    Friend Sub BuildAllColumns()
        ' Room for 2001 entries, trimmed to the used count at the end; more fields than that would
        ' throw on assignment.
        ReDim cAllVars(2000)

        Dim id As Integer = -1
        Dim TU As Integer
        Dim SP As Integer
        Dim Fert As Integer

        ' idxAllVars(tu, sp, 0) and (tu, sp, 1) hold the first and last index of a block; (0, 0)
        ' is the stand block, starting at 0.
        idxAllVars(0, 0, 0) = id + 1


        For Each fld In modStand.cStandFields
            id += 1
            cAllVars(id) = New clsVarItem(fld.sTitle, 0, 0, fld, 0)
        Next

        ' All five fertilization copies are laid out here, whatever count Buildcolumns later asks
        ' for.
        For Fert = 1 To 5
            For Each fld In modStand.cFertFields
                id += 1
                cAllVars(id) = New clsVarItem(modStand.sStandSectionsFertShort(Fert - 1) & " - " & fld.sTitle, 0, 0, fld, Fert)
            Next
        Next
        For Each fld In modStand.cStandFieldsShp
            id += 1
            cAllVars(id) = New clsVarItem(fld.sTitle, 0, 0, fld, 0)
        Next
        For Each fld In modStand.cStandFieldsSite
            id += 1
            cAllVars(id) = New clsVarItem(fld.sTitle, 0, 0, fld, 0)
        Next

        ' Stand, fertilization, shape and site fields all share the one range (0, 0).
        idxAllVars(0, 0, 1) = id

        For TU = 1 To 5
            idxAllVars(TU, 0, 0) = id + 1
            For Each fld In modStand.cTreatmentUnitFields
                id += 1
                cAllVars(id) = New clsVarItem(fld.sTitle, TU, 0, fld, 0)
            Next

            idxAllVars(TU, 0, 1) = id

            ' Each of the 5 units holds its field block followed by 8 species blocks, found under
            ' (tu, sp) with sp from 1 to 8.
            For SP = 1 To 8
                idxAllVars(TU, SP, 0) = id + 1

                For Each fld In modStand.cSpeciesFields

                    id += 1
                    cAllVars(id) = New clsVarItem(fld.sTitle, TU, SP, fld, 0)
                Next

                idxAllVars(TU, SP, 1) = id

            Next

        Next

        ReDim Preserve cAllVars(id)


    End Sub
    Friend Sub Buildcolumns(Optional eTU As enumTU = enumTU.StandOnly, Optional eSI As enumSI = enumSI.LeadSpecies,
                            Optional amtSpecies As Integer = 3, Optional amtFertilization As Integer = 1, Optional bShapeLabel As Boolean = False)

        ' Each call discards the previous categories through the ReDim and rebuilds them.
        If curImport.bTIPSY44 Then
            ReDim curImport.cCat(0)
            curImport.cCat(0) = New clsCategory
            curImport.cCat(0).Name = "BTP"
            ReDim curImport.cCat(0).cSubCaetgory(0)
            curImport.cCat(0).cSubCaetgory(0) = New clsSubCategory
            curImport.cCat(0).cSubCaetgory(0).Name = "BTP"
            curImport.cCat(0).cSubCaetgory(0).eSPoffset = modStand.enumStandTreatmentUnit.Name
            ' Sized to the whole BTP input list, then trimmed to the fields that carry an item; if
            ' none do, id stays -1 and the trim leaves an empty array.
            curImport.cCat(0).cSubCaetgory(0).cVarItems = New clsVarItem(modInputBTP.cBTPinField.GetUpperBound(0)) {}
            Dim id As Integer = -1
            For Each fld In modInputBTP.cBTPinField
                If fld.cVarItem IsNot Nothing Then
                    id += 1
                    curImport.cCat(0).cSubCaetgory(0).cVarItems(id) = fld.cVarItem
                End If
            Next
            ReDim Preserve curImport.cCat(0).cSubCaetgory(0).cVarItems(id)
        Else
            ReDim curImport.cCat(0)
            curImport.cCat(0) = New clsCategory
            curImport.cCat(0).Name = "Stand"
            ReDim curImport.cCat(0).cSubCaetgory(0)
            curImport.cCat(0).cSubCaetgory(0) = New clsSubCategory
            curImport.cCat(0).cSubCaetgory(0).Name = "Stand"
            curImport.cCat(0).cSubCaetgory(0).eSPoffset = modStand.enumStandTreatmentUnit.Name
            curImport.cCat(0).cSubCaetgory(0).cVarItems = New clsVarItem(100) {}
            Dim id As Integer = -1
            For Each field In modStand.cStandFields
                ' Titles starting with an underscore stay out of the import layout.
                If field.sTitle.StartsWith("_") = False Then
                    id += 1
                    curImport.cCat(0).cSubCaetgory(0).cVarItems(id) = modInputCSV.getVarItem(0, 0, field.ID)
                End If
            Next

            ' The catalogue holds at most 5 fertilization copies, so larger requests are capped; 0
            ' or less adds none.
            Dim fertPlus As Integer = Math.Min(amtFertilization, 5)
            For fert As Integer = 1 To fertPlus
                For Each field In modStand.cFertFields
                    If field.sTitle.StartsWith("_") = False Then
                        id += 1
                        curImport.cCat(0).cSubCaetgory(0).cVarItems(id) = modInputCSV.getVarItem(0, 0, field.ID + modStand.eFieldFert(fert - 1))
                    End If
                Next
            Next


            ' Shape and site fields skip the underscore filter and are added only on request.
            If bShapeLabel Then
                For Each field In modStand.cStandFieldsShp
                    id += 1
                    curImport.cCat(0).cSubCaetgory(0).cVarItems(id) = modInputCSV.getVarItem(0, 0, field.ID)
                Next
            End If

            If eSI = enumSI.SiteProductivity Then
                For Each field In modStand.cStandFieldsSite
                    id += 1
                    curImport.cCat(0).cSubCaetgory(0).cVarItems(id) = modInputCSV.getVarItem(0, 0, field.ID)
                Next
            End If

            ReDim Preserve curImport.cCat(0).cSubCaetgory(0).cVarItems(id)


            ' StandOnly appends unit and species fields into the stand subcategory; other layouts
            ' add one category per unit after it, with Planted as unit 1 and Natural as unit 2.
            Select Case eTU
                Case enumTU.StandOnly
                    AddTU(curImport.cCat(0), "", amtSpecies, 1)

                Case enumTU.Natural_Planted
                    ReDim Preserve curImport.cCat(2)
                    curImport.cCat(1) = New clsCategory
                    curImport.cCat(2) = New clsCategory
                    AddTU(curImport.cCat(1), "Planted", amtSpecies, 1)
                    AddTU(curImport.cCat(2), "Natural", amtSpecies, 2)
                Case Else
                    ReDim Preserve curImport.cCat(eTU)
                    For TU As Integer = 1 To eTU
                        curImport.cCat(TU) = New clsCategory
                        AddTU(curImport.cCat(TU), "Treatment Unit " & TU.ToString, amtSpecies, TU)
                    Next
            End Select

        End If

    End Sub
    ''' <summary>
    ''' A fresh category gets its name, offsets and amtspecies + 1 subcategories, slot 0 for the
    ''' unit and one per species; the stand category already holds a subcategory, so its items are
    ''' appended.
    ''' </summary>
    Private Sub AddTU(cCatTU As clsCategory, TUname As String, amtspecies As Integer, TuID As Integer)
        Dim id As Integer = -1
        If cCatTU.cSubCaetgory.GetUpperBound(0) = -1 Then
            cCatTU.Name = TUname
            cCatTU.eTUoffset = modStand.eFieldTU(TuID - 1)
            ReDim cCatTU.cSubCaetgory(amtspecies)
            cCatTU.cSubCaetgory(0) = New clsSubCategory
            cCatTU.cSubCaetgory(0).Name = "Treatment Unit"
            cCatTU.cSubCaetgory(0).eSPoffset = modStand.eFieldTU(TuID - 1) + modStand.enumStandTreatmentUnit.Name
            ReDim cCatTU.cSubCaetgory(0).cVarItems(100)

        Else
            ' Extends 100 slots past the current last item and keeps counting from it.
            id = cCatTU.cSubCaetgory(0).cVarItems.GetUpperBound(0)
            ReDim Preserve cCatTU.cSubCaetgory(0).cVarItems(id + 100)
        End If
        For Each fld In modStand.cTreatmentUnitFields
            If fld.sTitle.StartsWith("_") = False Then
                id += 1
                cCatTU.cSubCaetgory(0).cVarItems(id) = modInputCSV.getVarItem(TuID, 0, fld.ID)
            End If
        Next
        ReDim Preserve cCatTU.cSubCaetgory(0).cVarItems(id)
        ' Species of the stand category go into subcategory 0 with 300 spare slots; otherwise each
        ' species gets its own subcategory, offset by species plus unit.
        If cCatTU Is curImport.cCat(0) Then
            id = cCatTU.cSubCaetgory(0).cVarItems.GetUpperBound(0)
            ReDim Preserve cCatTU.cSubCaetgory(0).cVarItems(id + 300)
            For SP As Integer = 1 To amtspecies
                AddSpecies(cCatTU.cSubCaetgory(0), SP, TuID, id, "Spec." & SP.ToString & " - ")
            Next
            ReDim Preserve cCatTU.cSubCaetgory(0).cVarItems(id)

        Else
            For SP As Integer = 1 To amtspecies
                Dim idC As Integer = -1
                cCatTU.cSubCaetgory(SP) = New clsSubCategory
                ReDim cCatTU.cSubCaetgory(SP).cVarItems(100)
                cCatTU.cSubCaetgory(SP).eSPoffset = modStand.eFieldSpecies(SP - 1) + modStand.eFieldTU(TuID - 1)
                cCatTU.cSubCaetgory(SP).Name = "Species " & SP.ToString
                ' idC is passed by reference, so it comes back as the last filled index for the
                ' trim.
                AddSpecies(cCatTU.cSubCaetgory(SP), SP, TuID, idC, "")
                ReDim Preserve cCatTU.cSubCaetgory(SP).cVarItems(idC)
            Next

        End If
    End Sub
    ''' <summary>
    ''' Advances the caller's id for each field kept; the caller must have sized cVarItems large
    ''' enough.
    ''' </summary>
    Private Sub AddSpecies(cSC As clsSubCategory, spid As Integer, tuid As Integer, ByRef id As Integer, prefix As String)
        For Each fld In modStand.cSpeciesFields
            If fld.sTitle.StartsWith("_") = False Then
                id += 1
                cSC.cVarItems(id) = modInputCSV.getVarItem(tuid, spid, fld.ID)
            End If

        Next
    End Sub

End Module
