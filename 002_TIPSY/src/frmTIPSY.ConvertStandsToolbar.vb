' Turns imported data into stand objects and keeps the main form's menus, toolbar and
' import-column editor in step with the selected tab. Geography is read from tab-separated
' "Geography-<name>" lines, either from a regime's run info or from a given array of lines.
' TIPtoSTAND maps one TIP record onto a stand with a single treatment unit. TextToStand routes
' each word of a parsed row, by its template column, to the stand, a treatment unit or a species.
' It then prunes empty species slots and treatment units, derives reference ages and recomputes
' proportions. With Option Compare Text, every = and Select Case on strings here ignores case, so
' "Region", "region" and "REGION" all match.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "optimizer"
    ''' <summary>
    ''' Reads each line of cRGM.RunInfo and acts only on lines that split on tab into exactly two
    ''' fields, a key and a value. The key is split on "-", so "Geography-district&lt;TAB&gt;X"
    ''' gives category "Geography" and name "district". Unlike GeographyFromStandRun, this also
    ''' stores the parsed location on cStand.eLocation and rewrites the cost-intensity field after
    ''' each region or district change.
    ''' </summary>
    Friend Sub GetGeographyFromRGM(ByRef cStand As clsStand, cRGM As clsRegime)
        Dim sWords() As String
        For Each ln As String In cRGM.RunInfo

            sWords = ln.Trim.Split(vbTab)
            If sWords.GetUpperBound(0) = 1 Then
                Dim cat() As String = sWords(0).Trim.Split("-")
                Dim var As String
                ' A "|n" suffix on the category, as in "Geography|2-slope", is cut off before
                ' matching; the text after the last "|" must parse as an integer or Integer.Parse
                ' throws.
                If cat(0).Contains("|") Then
                    Dim i As Integer = cat(0).LastIndexOf("|")
                    Dim id As Integer = Integer.Parse(cat(0).Substring(i + 1))
                    cat(0) = cat(0).Substring(0, i)
                End If
                ' A Geography key needs a "-" part after it, because cat(1) is read without a
                ' bounds check.
                If cat(0) = "Geography" Then
                    var = cat(1)
                    If var = "Region" Then
                        ' The location is set from the name first, so that the region code and
                        ' cost intensity written next follow the new location.
                        cStand.eLocation = modRegionDistrict.SetLocationRegionName((sWords(1)))
                        cStand.SetValue(enumStandField.region, LocationRegionCode(cStand.eLocation))
                        cStand.SetValue(enumStandField.cIntensity, CStr(cCstIntFIZ(cStand.eCalcCstInt)))

                    ElseIf var = "district" Then
                        ' One district lookup fills both the district and the region fields, so a
                        ' district line also overwrites any region set by an earlier line.
                        cStand.eLocation = modRegionDistrict.SetLocationDistrictName((sWords(1)))
                        cStand.SetValue(enumStandField.district, LocationDistrictCode(cStand.eLocation))
                        cStand.SetValue(enumStandField.region, LocationRegionCode(cStand.eLocation))
                        cStand.SetValue(enumStandField.cIntensity, CStr(cCstIntFIZ(cStand.eCalcCstInt)))

                    ElseIf var = "slope" Then
                        cStand.SetValue(enumStandField.slope, (sWords(1)))
                    ElseIf var = "BEC" OrElse var = "bgczone" Then
                        cStand.SetValue(enumStandField.bec, (sWords(1)))
                    End If
                End If

            End If
        Next ln
    End Sub

    ''' <summary>
    ''' Returns at once and leaves both arguments untouched.
    ''' </summary>
    Friend Sub ProcessVELVERO(cRGM As clsRegime, cStand As clsStand)
        Exit Sub
    End Sub
#End Region
    ''' <summary>
    ''' Uses the same key parsing as GetGeographyFromRGM on the supplied lines. The location is held
    ''' in a local, so the stand's eLocation and its cost-intensity field are never changed here;
    ''' only region, district, slope and BEC values are written.
    ''' </summary>
    Friend Sub GeographyFromStandRun(lns() As String, cStand As clsStand)
        Dim sWords() As String
        For Each ln As String In lns
            sWords = ln.Trim.Split(vbTab)
            If sWords.GetUpperBound(0) = 1 Then
                Dim cat() As String = sWords(0).Trim.Split("-")
                Dim var As String

                If cat(0).Contains("|") Then
                    Dim i As Integer = cat(0).LastIndexOf("|")
                    Dim id As Integer = Integer.Parse(cat(0).Substring(i + 1))
                    cat(0) = cat(0).Substring(0, i)
                End If

                If cat(0) = "Geography" Then
                    var = cat(1)
                    If var = "Region" Then
                        Dim eLocation As enumLocation

                        eLocation = modRegionDistrict.SetLocationRegionName((sWords(1)))
                        cStand.SetValue(enumStandField.region, LocationRegionCode(eLocation))
                    ElseIf var = "district" Then
                        Dim eLocation As enumLocation
                        eLocation = modRegionDistrict.SetLocationDistrictName((sWords(1)))
                        cStand.SetValue(enumStandField.district, LocationDistrictCode(eLocation))
                        cStand.SetValue(enumStandField.region, LocationRegionCode(eLocation))
                    ElseIf var = "slope" Then
                        cStand.SetValue(enumStandField.slope, (sWords(1)))
                    ElseIf var = "BEC" OrElse var = "bgczone" Then
                        cStand.SetValue(enumStandField.bec, (sWords(1)))
                    End If
                End If
            End If
        Next ln


    End Sub
#Region "DB"
    ''' <summary>
    ''' Builds a new stand from one TIP record, with one default treatment unit whose PNC comes from
    ''' the first species' Regen value. Optional values are written only when present: the result ID
    ''' when table_number is non-zero, and the area when it is non-zero. Species with zero
    ''' composition are dropped, and the species array is packed and trimmed to the species kept.
    ''' curImport is not read.
    ''' </summary>
    Friend Function TIPtoSTAND(cTIP As modTIP.clsTIP, curImport As modTIPSY.clsImport) As modStand.clsStand
        Dim _stand As New modStand.clsStand
        _stand.cSource = New clsSource(cTIP.sFilename)
        If cTIP.table_number <> 0 Then
            _stand.SetValue(enumStandField.resultID, cTIP.table_number.ToString)
        End If
        _stand.SetValue(enumStandField.head, cTIP.PDs)
        Dim _tu As clsTreatmentUnit = _stand.createDefaultTU(getPNC(cTIP.species(0).Regen))
        _tu.SetValue(enumTUfield.iyrEst, cTIP.Est.ToString)
        If cTIP.area <> 0S Then
            _stand.SetValue(enumStandField.area, cTIP.area.ToString)
        End If

        ' Stays _none unless bgczone is 0 through 13, and then no BEC value is written.
        Dim eBEC As modTIPSY.enumBEC = modTIPSY.enumBEC._none

        Select Case cTIP.GeogParam.bgczone
            Case 0
                eBEC = enumBEC._first
            Case 1
                eBEC = enumBEC.BG
            Case 2
                eBEC = enumBEC.BWBS
            Case 3
                eBEC = enumBEC.CDF
            Case 4
                eBEC = enumBEC.CWH
            Case 5
                eBEC = enumBEC.ESSF
            Case 6
                eBEC = enumBEC.ICH
            Case 7
                eBEC = enumBEC.IDF
            Case 8
                eBEC = enumBEC.MH
            Case 9
                eBEC = enumBEC.MS
            Case 10
                eBEC = enumBEC.PP
            Case 11
                eBEC = enumBEC.SBPS
            Case 12
                eBEC = enumBEC.SBS
            Case 13
                eBEC = enumBEC.SWB
        End Select
        If eBEC <> enumBEC._none Then _stand.SetValue(enumStandField.bec, sBEC(eBEC))

        ' The inner call turns the numeric region and district into a location, and the outer call
        ' (with True) supplies the object whose sDistCode is stored.
        _stand.SetValue(enumStandField.district, (GetLocationDistrict(GetLocationDistrict(CInt(cTIP.GeogParam.region), CInt(cTIP.GeogParam.district)), True).sDistCode))

        ' The slope is rounded to a whole number, so 12.4 is stored as "12".
        _stand.SetValue(enumStandField.slope, cTIP.GeogParam.slope.ToString("0"))

        ' The array is sized for every TIP species. iAf counts only the species with comp > 0 and
        ' becomes the final upper bound, and stays -1 when none qualify, which leaves an empty
        ' array.
        ReDim _tu.cSpecies(cTIP.species.GetUpperBound(0))
        Dim iAf As Integer = -1
        For i As Integer = 0 To cTIP.species.GetUpperBound(0)
            If cTIP.species(i).comp > 0 Then

                Dim _spec As New clsSpecies
                _spec.cTU = _tu
                iAf += 1
                _tu.cSpecies(iAf) = _spec

                ' Only the first TIP species (i = 0, not the first kept slot) has its proportion
                ' wrapped in square brackets. If species(0) has zero composition, no proportion is
                ' bracketed at all.
                If i > 0 Then
                    _spec.SetValue(enumSpcField.proportion, cTIP.species(i).comp.ToString)
                Else
                    _spec.SetValue(enumSpcField.proportion, "[" & cTIP.species(i).comp.ToString & "]")
                End If
                ' The species is cleared and then looked up by a case-insensitive code match
                ' against the species table. The warning test below reads cSpecVRI again, so it
                ' relies on setting the Species field to fill cSpecVRI.
                _spec.cSpecVRI = Nothing
                For j As Integer = 0 To cSpeciesVRI.GetUpperBound(0)
                    If String.Compare(cSpeciesVRI(j).sCode, cTIP.species(i).SName.Trim, True) = 0 Then
                        _spec.SetValue(enumSpcField.Species, cSpeciesVRI(j).sCode)
                        Exit For
                    End If
                Next j
                If _spec.cSpecVRI Is Nothing Then AddMsg("Species code not found: " & cTIP.species(i).SName.Trim, eMsgTyp.warn)
                ' Status 0 stores the site index and makes this species the TU reference; when
                ' several have status 0, the last one wins. Status 3 stores it as user-specified.
                ' Any other status leaves SI unset.
                Select Case cTIP.species(i).si_status
                    Case 0
                        _spec.SetValue(enumSpcField.SI, cTIP.species(i).site_index.ToString("0.00"))
                        _tu.cReferenceSpecies = _spec
                    Case 3
                        _spec.SetValue(enumSpcField.SI, cTIP.species(i).site_index.ToString("0.00"))
                        _spec.eSImode = enumSImode.userSpecifiedSiteIndex
                End Select

                Dim stkhgt As Integer
                ' Converts stock height from metres to centimetres, so 1.3 becomes 130.
                stkhgt = System.Convert.ToInt32(cTIP.species(i).Stock_Height * 100)
                ' icst picks which SINDEX entry supplies the default height: entry 1 when the
                ' stand uses the default cost intensity, otherwise entry 0.
                Dim icst As Integer = 0
                If _stand.eCstInt = enumCstInt._default Then icst = 1
                ' A height equal to the species default is stored in brackets: 130 cm against a
                ' default of 130 gives "[130]". An unmatched species always gets the plain number.
                If _spec.cSpecVRI IsNot Nothing AndAlso stkhgt = _spec.cSpecVRI.cSINDEX(icst).defaultStockHeightcm Then
                    _spec.SetValue(enumSpcField.StockHeight, "[" & stkhgt.ToString("0") & "]")
                Else
                    _spec.SetValue(enumSpcField.StockHeight, stkhgt.ToString("0"))
                End If


                ' With genetic worth, selection and rotation ages are written only when they
                ' differ from the user's settings. Without it, the gain is set to "0" and the ages
                ' are left alone.
                If cTIP.species(i).gw_flag Then
                    _spec.SetValue(enumSpcField.geneticGain, cTIP.species(i).gw_expected_gain.ToString("0.00"))
                    If cTIP.species(i).gw_selection_age <> (modSettings.cSettingItems(modSettings.enumSettings.userSelectionAge).iVal) Then _
                        _spec.SetValue(enumSpcField.selectionAge, cTIP.species(i).gw_selection_age.ToString("0"))

                    If cTIP.species(i).gw_rotation_age <> (modSettings.cSettingItems(modSettings.enumSettings.userRotationAge).iVal) Then _
                        _spec.SetValue(enumSpcField.rotationAge, cTIP.species(i).gw_rotation_age.ToString("0"))
                Else
                    _spec.SetValue(enumSpcField.geneticGain, "0")
                End If

                ' The two operational factors are rewritten for every kept species with the same
                ' Op values, so the result does not depend on the species.
                _stand.SetValue(enumStandField.cOP, cTIP.Op(0).ToString("0.00"))
                _stand.SetValue(enumStandField.cOT, cTIP.Op(1).ToString("0.00"))

                For inf As Integer = 0 To cTIP.species(i).cOaf.GetUpperBound(0)
                    Dim _infZ As Integer
                    ' Only the low two bits of m_flags are kept, giving 0 to 3. For example, flags
                    ' 6 becomes 6 And 3 = 2, which maps to "M".
                    _infZ = System.Convert.ToInt32(cTIP.species(i).cOaf(inf).m_flags) And 3
                    ' Armillaria root disease
                    If _infZ > 0 AndAlso _
                        String.Compare(cTIP.species(i).cOaf(inf).Name, "Armillaria in ICH", True) = 0 Then
                        ' Runs only when the level is above 0 and the name is "Armillaria in ICH".
                        ' The last matching entry over all species decides cND.
                        Select Case _infZ
                            Case 0
                                _stand.SetValue(enumStandField.cND, " ")
                            Case 1
                                _stand.SetValue(enumStandField.cND, "L")
                            Case 2
                                _stand.SetValue(enumStandField.cND, "M")
                            Case 3
                                _stand.SetValue(enumStandField.cND, "H")
                        End Select
                    End If

                Next inf
            End If
        Next i

        ' A positive Trt marks the TU as regen-thinned and stores Trt as the plants value. The
        ' delay below is always written.
        If cTIP.Trt > 0 Then
            _tu.SetValue(enumTUfield.regenThin, "Y")
            _tu.SetValue(enumTUfield.regenPlants, cTIP.Trt.ToString)
        End If
        _tu.SetValue(enumTUfield.delay, cTIP.xDly.ToString)
        ' Trims the species array to the kept species, so unfilled slots from the initial ReDim
        ' are dropped.
        ReDim Preserve _tu.cSpecies(iAf)
        Return _stand
    End Function

    ''' <summary>
    ''' sWords is indexed in step with the template columns, so it needs at least as many entries as
    ''' there are columns. Each processed column with a variable item sends its word to the stand, a
    ''' TU or a species. The structure is then cleaned up, ages are derived, and proportions are
    ''' recomputed through calcTUporportions.
    ''' </summary>
    Friend Function TextToStand(sWords() As String, curImport As modTIPSY.clsImport) As modStand.clsStand
        Dim cCol() As modInputCSV.clsColumn = curImport.cTemplate.cColumns

        Dim _stand As New modStand.clsStand
        If cSettingItems(modSettings.enumSettings.userUseSelectYes).bVal Then
            Select Case curImport.eTreatmentUnits

                Case enumTU.StandOnly
                    _stand.createDefaultTU(enumPNC._default)

                Case enumTU.Natural_Planted
                    _stand.createNaturalPlantedTUs()
                Case Else 'enumTU.EachSpecies
                    ' For the per-species layout, the upper bound of iTUnumSpecies is the TU
                    ' count. An upper bound of 3 makes TUs 0 to 2, created by createTU for iTU 1
                    ' to 3.
                    ReDim _stand.cTreatmentUnit(curImport.cTemplate.iTUnumSpecies.GetUpperBound(0) - 1)
                    For iTU As Integer = 1 To curImport.cTemplate.iTUnumSpecies.GetUpperBound(0)
                        _stand.createTU(iTU - 1)
                    Next iTU
            End Select
        Else
            _stand.createDefaultTU(enumPNC._default)
        End If

        For i As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            If cCol(i).bProcess _
                AndAlso Not cCol(i).cVarItem Is Nothing Then
                ' An empty word writes nothing, so the field keeps whatever the new stand or TU
                ' already holds.
                If sWords(i) = "" Then
                    Select Case cCol(i).cVarItem.iEnumID

                        Case Else

                    End Select
                Else
                    Dim bOK As Boolean = True
                    If sWords(i) = "0" AndAlso Not bOK Then
                        Select Case cCol(i).cVarItem.iEnumID

                            Case 1

                                sWords(i) = "0"
                            Case Else
                                Continue For
                        End Select
                    End If
                    ' iTUid 0 means a stand field, and iSPid 0 means a TU field. Otherwise both
                    ' are 1-based, so iTUid 2 with iSPid 3 writes to
                    ' cTreatmentUnit(1).cSpecies(2).
                    Dim iSP = cCol(i).cVarItem.iSPid
                    Dim iTu = cCol(i).cVarItem.iTUid
                    If iTu = 0 Then ' For stand data
                        _stand.SetValue(cCol(i).cVarItem.iEnumID, sWords(i))

                    ElseIf iSP = 0 Then
                        _stand.cTreatmentUnit(iTu - 1).SetValue(cCol(i).cVarItem.iEnumID, sWords(i))
                    Else
                        ' Species arrays grow on demand, and each new species gets a
                        ' back-reference to its TU. Lower slots skipped by a higher iSPid stay
                        ' Nothing.
                        If (iSP - 1) > _stand.cTreatmentUnit(iTu - 1).cSpecies.GetUpperBound(0) Then ReDim Preserve _stand.cTreatmentUnit(iTu - 1).cSpecies(iSP - 1)
                        If _stand.cTreatmentUnit(iTu - 1).cSpecies(iSP - 1) Is Nothing Then
                            _stand.cTreatmentUnit(iTu - 1).cSpecies(iSP - 1) = New modStand.clsSpecies
                            _stand.cTreatmentUnit(iTu - 1).cSpecies(iSP - 1).cTU = _stand.cTreatmentUnit(iTu - 1)
                        End If
                        _stand.cTreatmentUnit(iTu - 1).cSpecies(iSP - 1).SetValue(cCol(i).cVarItem.iEnumID, sWords(i))
                    End If
                End If
            End If

        Next i

        For i As Integer = 0 To _stand.cTreatmentUnit.GetUpperBound(0)
            'For each TU get the number of used species
            'Should usually be just the reference species at position 0,
            '    but spmixed pipe will result in filled higher postions in the array
            Dim maxfound As Integer = -1
            For j As Integer = 0 To _stand.cTreatmentUnit(i).cSpecies.GetUpperBound(0)
                If _stand.cTreatmentUnit(i).cSpecies IsNot Nothing AndAlso _
                    _stand.cTreatmentUnit(i).cSpecies(j) IsNot Nothing _
                    AndAlso _stand.cTreatmentUnit(i).cSpecies(j).cSpecVRI IsNot Nothing _
                    Then
                    maxfound = j
                End If
            Next
            ReDim Preserve _stand.cTreatmentUnit(i).cSpecies(maxfound)
            ' A lone species with zero proportion gets -1 instead.
            If maxfound = 0 AndAlso _stand.cTreatmentUnit(i).cSpecies(0).dProportionPercent = 0 Then _
                _stand.cTreatmentUnit(i).cSpecies(0).dProportionPercent = -1
        Next

        ' Compacts the TUs in place, keeping those with at least one species or a positive
        ' proportion in their original order, then trims. If all are dropped, the array is empty.
        Dim inewTU As Integer = -1
        For i As Integer = 0 To _stand.cTreatmentUnit.GetUpperBound(0)
            If _stand.cTreatmentUnit(i).cSpecies.GetUpperBound(0) > -1 OrElse _
                _stand.cTreatmentUnit(i).dProportionPercent > 0 Then
                inewTU += 1
                _stand.cTreatmentUnit(inewTU) = _stand.cTreatmentUnit(i)
            End If
        Next
        ReDim Preserve _stand.cTreatmentUnit(inewTU)

        For i As Integer = 0 To _stand.cTreatmentUnit.GetUpperBound(0)
            ' Composition is recomputed before the age test, so dRefStemsHa reflects the data just
            ' loaded.
            _stand.cTreatmentUnit(i).CalcSpeciesComposition(False)

            If _stand.cTreatmentUnit(i).dRefStemsHa > 0 AndAlso _
                _stand.cTreatmentUnit(i).iRefAge = 0 Then

                ' A negative established year is read as an age: -25 gives iRefAge 25.
                If _stand.iYearEstablished < 0 Then
                    _stand.cTreatmentUnit(i).iRefAge = 0 - _stand.iYearEstablished

                ElseIf _stand.iYearEstablished > 1500 AndAlso _
                    _stand.iYearEstablished < _stand.iYearProjected Then
                    ' A real year before the projection year gives the difference as the age. A
                    ' gap of 45 years gives 45, which is over 40, so the TU is switched to
                    ' Natural. Otherwise the age stays 0.
                    _stand.cTreatmentUnit(i).iRefAge = _stand.iYearProjected - _stand.iYearEstablished
                    If _stand.cTreatmentUnit(i).iRefAge > 40 Then _
                        _stand.cTreatmentUnit(i).ePNC = enumPNC.Natural
                End If
            End If
        Next

        _stand.calcTUporportions()

        Return _stand
    End Function

#End Region

#Region " TIPSY menus and toolbar "


    ''' <summary>
    ''' Copies the text of the grid shown on the selected tab to the clipboard, under a wait cursor.
    ''' On the Model tab it copies only when the Species sub-tab is showing, and on any other tab it
    ''' does nothing.
    ''' </summary>
    Private Sub CopyTableToolStripMenuItem_Click( _
        sender As Object, _
        e As System.EventArgs _
        ) Handles tsmCopyTable.Click, tsbCopyTable.Click

        If tabsMain.SelectedTab Is tabStands Then

            Cursor = Cursors.WaitCursor
            ' The clipboard is cleared first, so the old contents are gone even if setting the new
            ' text then fails.
            Clipboard.Clear()
            Clipboard.SetText(entStand.GetText)
            Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabTabular Then

            Cursor = Cursors.WaitCursor
            Clipboard.Clear()
            Clipboard.SetText(entTabular.GetText)
            Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabInput Then

            Cursor = Cursors.WaitCursor
            Clipboard.Clear()
            Clipboard.SetText(entPreview.GetText)
            Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabModel Then
            If tabsModel.SelectedTab Is tabSpecies Then

                Cursor = Cursors.WaitCursor
                Clipboard.Clear()
                Clipboard.SetText(entSpecies.GetText)
                Cursor = Cursors.Default

            End If
        ElseIf tabsMain.SelectedTab Is tabAbout Then

            Cursor = Cursors.WaitCursor
            Clipboard.Clear()
            Clipboard.SetText(txtAbout.Text)
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Refills entTabular with one row per stand, in lstStands order, and passes each row its stand
    ''' index i. Existing rows are overwritten in place and new ones appended. Rows past the stand
    ''' count are left as they are.
    ''' </summary>
    Private Sub UpdateRows()
        Dim Columns() As enTable.clsTableColumn
        Columns = entTabular.Columns.ToArray
        Dim RowTemplate As New enTable.clsTableRowTemplate("Stands", 0)

        Dim x As Integer = 0
        For i As Integer = 0 To lstStands.cStands.Count - 1

            ' Each row's value array is sized to the current view IDs, and AddValues fills it
            ' against the table's columns.
            Dim Values(curViewIDs.GetUpperBound(0)) As String
            lstStands.cStands(i).AddValues(Values, Columns)

            If x > entTabular.Rows.Count - 1 Then
                entTabular.Rows.Add(New enTable.clsTableRow(Values, RowTemplate, i))
            Else
                entTabular.Rows(x) = New enTable.clsTableRow(Values, RowTemplate, i)
            End If

            ' With RedrawStep of the form 2^n-1, such as 15, the test is true at x = 15, 31, 47
            ' and so on. At those points the progress bar advances and DoEvents lets the form
            ' repaint.
            If (x And RedrawStep) = RedrawStep Then
                If tooProgress.Visible Then tooProgress.Value = x
                Application.DoEvents()
            End If
            x += 1
        Next
        tooProgress.Visible = False

        ' After loading, the table is unlocked, made editable and redrawn once.
        entTabular.LockedColumns = 0
        entTabular.CanEditCells = True
        entTabular.DrawTable()

    End Sub

    ''' <summary>
    ''' Sets defaults first and then applies overrides for the selected tab, so an item's final
    ''' state depends on the order of the branches. Print, preview and page setup are enabled only
    ''' on the Stands tab, and the stand-specific buttons are shown only there.
    ''' </summary>
    Private Sub enableToolbarItems()
        tsmCopyTable.Enabled = True
        tsbCopyTable.Enabled = True
        tsmExportTable.Enabled = True
        tsmTabularColumns.Enabled = False
        tsbEditColumns.Enabled = False

        tsmSendTableToExcel.Enabled = False

        tsbPrintPreviewReport.Enabled = tabsMain.SelectedTab Is tabStands
        tsbPrintReport.Enabled = tabsMain.SelectedTab Is tabStands
        tsbPageSetup.Enabled = tabsMain.SelectedTab Is tabStands

        tsmPrintPreviewReport.Enabled = tabsMain.SelectedTab Is tabStands
        tsmPrintReport.Enabled = tabsMain.SelectedTab Is tabStands
        tsmPageSetup.Enabled = tabsMain.SelectedTab Is tabStands

        If tabsMain.SelectedTab Is tabStands Then
            tsmSendTableToExcel.Enabled = True
        ElseIf tabsMain.SelectedTab Is tabComposer Then
            tsmTabularColumns.Enabled = True
            tsbEditColumns.Enabled = True
        ElseIf tabsMain.SelectedTab Is tabTabular Then
            tsmTabularColumns.Enabled = True
            tsbEditColumns.Enabled = True
            tsmSendTableToExcel.Enabled = True
        ElseIf tabsMain.SelectedTab Is tabInput Then
            tsmCopyTable.Enabled = False
            tsbCopyTable.Enabled = False
            tsmExportTable.Enabled = False
            tsmSendTableToExcel.Enabled = True
        ElseIf tabsMain.SelectedTab Is tabAbout Then
            tsmCopyTable.Enabled = False
            tsbCopyTable.Enabled = False
        ElseIf tabsMain.SelectedTab Is tabModel Then
            If tabsModel.SelectedTab Is tabSpecies Then
                tsmSendTableToExcel.Enabled = True
            Else
                tsmCopyTable.Enabled = False
                tsbCopyTable.Enabled = False
                tsmExportTable.Enabled = False
            End If
        Else
            tsmCopyTable.Enabled = False
            tsbCopyTable.Enabled = False
            tsmExportTable.Enabled = False
        End If
        tsbStandShowMap.Visible = tabsMain.SelectedTab Is tabStands
        tsbGraphGlobalScale.Visible = tabsMain.SelectedTab Is tabStands
        tsbLargeGraph.Visible = tabsMain.SelectedTab Is tabStands
        tssLine3.Visible = tabsMain.SelectedTab Is tabStands
        tssLine4.Visible = tabsMain.SelectedTab Is tabStands
        tsbStandZENREMEX.Visible = tabsMain.SelectedTab Is tabStands
        tsbStandReport.Visible = tabsMain.SelectedTab Is tabStands
        tsbStandPlotsy.Visible = tabsMain.SelectedTab Is tabStands
        tsbStandFansier.Visible = tabsMain.SelectedTab Is tabStands
        tsbSaveRegime.Visible = tabsMain.SelectedTab Is tabStands
        ' The save button is also shown on the Tabular and Composer tabs.
        tsbSaveVELVERO.Visible = tabsMain.SelectedTab Is tabStands _
            OrElse tabsMain.SelectedTab Is tabTabular _
            OrElse tabsMain.SelectedTab Is tabComposer

    End Sub
#End Region
#Region "view columns frmColumns"

    ''' <summary>
    ''' Opens the column chooser on either the composer's view IDs or the stand table's view IDs,
    ''' depending on the tab. The Composer tab needs an existing composer run. On OK the chosen IDs
    ''' are stored back and the matching view is rebuilt.
    ''' </summary>
    Private Sub tsbEditColumns_click( _
        sender As Object, _
        e As System.EventArgs _
        ) Handles tsbEditColumns.Click, tsmTabularColumns.Click

        Dim cCol As New frmColumns
        If tabsMain.SelectedTab Is tabComposer Then
            If cCompRun Is Nothing Then
                MessageBox.Show("Composer column cannot be edited as until you have a composer run.  Press ""Reset Composer"".")
                Exit Sub
            End If
            cCol.curIDs = cCompRun.allViewIDs
        Else
            cCol.curIDs = curViewIDs
        End If

        ' Columns in use are worked out from the loaded stands before the dialog sets up its list.
        FindInUseColumns(lstStands.cStands, False)

        cCol.SetupColumns()
        cCol.ShowIDs()

        If cCol.ShowDialog = Windows.Forms.DialogResult.OK Then
            If tabsMain.SelectedTab Is tabComposer Then
                cCompRun.allViewIDs = cCol.curIDs
                updateComposerFields()
            Else
                curViewIDs = cCol.curIDs
                ShowStandTable()
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Close runs first so closing events fire, and then the form is disposed.
    ''' </summary>
    Private Sub tsmExit_Click(sender As System.Object, e As System.EventArgs) Handles tsmExit.Click
        Me.Close()
        Me.Dispose()

    End Sub


    ''' <summary>
    ''' Appends a column to the import template, with characters 1 to 5 and an empty name. The
    ''' column is selected in the list and a matching preview column is added, labelled "Skipping"
    ''' until a variable item is assigned.
    ''' </summary>
    Private Sub cmdColInAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdColInAdd.Click
        Dim intIndex As Integer = curImport.cTemplate.cColumns.GetUpperBound(0) + 1
        ReDim Preserve curImport.cTemplate.cColumns(intIndex)
        curImport.cTemplate.cColumns(intIndex) = New modInputCSV.clsColumn("", intIndex)
        curImport.cTemplate.cColumns(intIndex).iFrom = 1
        curImport.cTemplate.cColumns(intIndex).iTo = 5
        lstInputColumns.Items.Add(curImport.cTemplate.cColumns(intIndex))
        lstInputColumns.SelectedItems.Clear()
        lstInputColumns.SelectedItem = curImport.cTemplate.cColumns(intIndex)
        Dim cCol As enTable.clsTableColumn
        If curImport.cTemplate.cColumns(intIndex).cVarItem Is Nothing Then
            cCol = New enTable.clsTableColumn(curImport.cTemplate.cColumns(intIndex).sName, "Skipping", 750, -1, "", "", enTable.enumAlign.Right, Nothing, Nothing)
        Else
            cCol = New enTable.clsTableColumn(curImport.cTemplate.cColumns(intIndex).sName, curImport.cTemplate.cColumns(intIndex).cVarItem.ToString, 750, -1, "", "", enTable.enumAlign.Right, Nothing, Nothing)
        End If
        cCol.iCharFrom = curImport.cTemplate.cColumns(intIndex).iFrom
        cCol.iCharTo = curImport.cTemplate.cColumns(intIndex).iTo
        ' Preview width is 150 per character, so the default 1 to 5 span gives 750.
        cCol.iWidth = 150 * (1 + curImport.cTemplate.cColumns(intIndex).iTo - curImport.cTemplate.cColumns(intIndex).iFrom)
        entPreview.Columns.Add(cCol)

        showColIn()

    End Sub
    Private Sub showColIn()
        grpColumnEdit.Visible = True
    End Sub

#Region "select column"

    ''' <summary>
    ''' Ends any column edit by clearing both the preview selection and EditColID. SelectColumn
    ''' calls it first, so EditColID is always -1 by the time it checks it.
    ''' </summary>
    Friend Sub FinishEditColumn()

        entPreview.SelectedColumnID = -1
        EditColID = -1

    End Sub
    Friend Sub SelectColumn(ColID As Integer)

        If EditColID <> -1 Then FinishEditColumn()
        ' -1 means no column, so the editor is hidden and the process group is shown instead.
        If ColID = -1 Then
            HideEditColumn()
            Exit Sub
        End If

        Dim curCol As modInputCSV.clsColumn
        curCol = curImport.cTemplate.cColumns(ColID)
        If Not curCol.cVarItem Is Nothing Then


            ' The TU and species combos apply only when the import has more than one category,
            ' with index 0 meaning the stand.
            If curImport.cCat.GetUpperBound(0) > 0 Then

                'Have TU
                cmbTU.SelectedIndex = curCol.cVarItem.iTUid
                cmbSpecies.SelectedIndex = curCol.cVarItem.iSPid
            End If

            cmbType.SelectedItem = curCol.cVarItem
        Else
            cmbType.SelectedIndex = -1
        End If
        chkProcess.Checked = True
        If curImport.cTemplate.eDelimiter = enumDelim.Fixed Then
            numFrom.Value = curCol.iFrom
            ' Width is inclusive, so characters 3 to 7 show as 5.
            numWidth.Value = curCol.iTo - curCol.iFrom + 1
        End If
        txtName.Text = curCol.sName
        chkProcess.Checked = curCol.bProcess
        ShowEditColumn()
        If EditColID = -1 Then
            EditColID = ColID
        End If
        entPreview.SelectedColumnID = EditColID
    End Sub
    Private Sub HideEditColumn()
        grpColumnEdit.Visible = False
        grpProcess.Visible = True
    End Sub
    Private Sub ShowEditColumn()
        grpColumnEdit.Visible = True
        grpProcess.Visible = False
    End Sub
#End Region
#Region "pretty print"

    ''' <summary>
    ''' Builds default stand-only categories if none exist. With one category, only the type combo
    ''' is shown, filled from the stand's variable items. With more, the TU and species combos are
    ''' filled and reset to their first entries.
    ''' </summary>
    Private Sub ShowColumns()
        If curImport.cCat.GetUpperBound(0) = -1 Then 'categories not setup
            Buildcolumns(enumTU.StandOnly, enumSI.LeadSpecies, 3, 1, False)
        End If

        If curImport.cCat.GetUpperBound(0) <= 0 Then
            'have stand not setup
            cmbTU.SelectedIndex = -1
            cmbSpecies.SelectedIndex = -1
            cmbTU.Visible = False
            cmbSpecies.Visible = False

            cmbType.Visible = True

            cmbType.Items.Clear()
            cmbType.Items.AddRange(curImport.cCat(0).cSubCaetgory(0).cVarItems)
        Else
            cmbTU.Items.Clear()
            cmbTU.Items.AddRange(curImport.cCat)
            cmbTU.Visible = True
            cmbSpecies.Visible = True
            cmbTU.SelectedIndex = 0
            cmbSpecies.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Loads the template's columns into the list and shows the editor controls. The position
    ''' fields and the add and remove buttons are shown only for fixed-width input, which overrides
    ''' the earlier lines that made the two buttons visible.
    ''' </summary>
    Private Sub SetupInCol()

        ShowColumns()
        lstInputColumns.Items.Clear()

        lstInputColumns.Items.AddRange(curImport.cTemplate.cColumns)
        lstInputColumns.Visible = True
        cmdColInAdd.Visible = True
        cmdColInRemove.Visible = True
        lblName.Text = "Header: "
        numColumn.Visible = False
        lblColumn.Visible = False
        lblFrom.Visible = (curImport.cTemplate.eDelimiter = enumDelim.Fixed)
        lblWidth.Visible = (curImport.cTemplate.eDelimiter = enumDelim.Fixed)

        numFrom.Visible = (curImport.cTemplate.eDelimiter = enumDelim.Fixed)
        numWidth.Visible = (curImport.cTemplate.eDelimiter = enumDelim.Fixed)
        cmdColInAdd.Visible = (curImport.cTemplate.eDelimiter = enumDelim.Fixed)
        cmdColInRemove.Visible = (curImport.cTemplate.eDelimiter = enumDelim.Fixed)
        numScaler.Visible = False
        lblScaler.Visible = False
    End Sub


#End Region
End Class
