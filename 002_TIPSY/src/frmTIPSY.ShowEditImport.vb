Option Compare Text

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

    Friend Sub ShowEditSpecies(ByVal cSpecies As modStand.clsSpecies)
        'Show data for current species

        ShowHelp(cHelp_StandSpecies)

        'first clear value that indicates what is shown
        grpEditSpecies.Tag = Nothing

        'show species selection
        cmbStandVRIspecies.SelectedItem = cSpecies.cSpecVRI

        ' A species with no VRI species is custom. Its pick lists are rebuilt from its own user
        ' settings before items are selected, so the items exist in the lists.
        If cSpecies.cSpecVRI Is Nothing Then
            'Custom species

            'setup up site index species pick list
            MakeSpeciesCustom(cSpecies)

            cmbStandSINDEX.SelectedItem = cSpecies.cUserSINDEX

            'then set the curves list based on the current user species and then show current 
            UIsetupSINDEXcurves(cSpecies)
            If cSpecies.cUserCurve Is Nothing Then
                ' When there is no user curve the selection is cleared rather than left on a
                ' previous species' curve.
                cmbStandSINDEXcurve.SelectedIndex = -1
            Else
                cmbStandSINDEXcurve.SelectedItem = cSpecies.cUserCurve
            End If

            'finally assign TASS species to the one for this species
            cmbStandTASS.SelectedItem = cSpecies.cUserTASSdb

        Else
            'known species, setup values as normal

            'setup up site index species pick list
            UIsetupSINDEXspecies(cSpecies)

            'setup up site curve pick list
            UIsetupSINDEXcurves(cSpecies)

            'setup TASS species
            UIsetupTASSspecies(cSpecies)

        End If

        'exclude species
        chkSpeciesExclude.Checked = cSpecies.bExcludeSpecies

        ' A positive stems per hectare value means composition is calculated. The percent is then
        ' shown in brackets. For example, a factor of 0.35 shows "[35]".
        If cSpecies.dProportionStemsHa > 0 Then
            chkStandSpeciesUseSPH.Checked = True
            txtSpeciesStemsHa.Visible = True
            txtStandSpeciesComp.Text = "[" & (cSpecies.dCalcProportionFactor100 * 100).ToString("0") & "]"
            txtSpeciesStemsHa.Text = cSpecies.GetValue(enumStandSpecies.RefStemsHa, "#,0", True)
        Else

            chkStandSpeciesUseSPH.Checked = False
            txtSpeciesStemsHa.Visible = False
            ' A percent of -1 means none was entered, so the calculated share is shown in brackets
            ' to mark it as derived.
            If cSpecies.dProportionPercent = -1 Then
                txtStandSpeciesComp.Text = "[" & (cSpecies.dCalcProportionFactor100 * 100).ToString("0") & "]"
            Else
                txtStandSpeciesComp.Text = cSpecies.dProportionPercent.ToString("0")
            End If
        End If

        ' The combo item order must match the enumSImode values, because the enum is used as the
        ' index.
        cmbStandSpecSImethod.SelectedIndex = cSpecies.eSImode
        ' A site index of -1 means none was entered, and the box is left blank.
        If cSpecies.dInputSiteIndex = -1 Then
            txtStandSpeciesSI.Text = ""
        Else
            txtStandSpeciesSI.Text = cSpecies.dInputSiteIndex.ToString("0.0")
        End If

        txtStandSpeciesAge.Text = cSpecies.GetValue(enumStandSpecies.SiteTotalAge, "0", True)
        txtStandSpeciesHeight.Text = cSpecies.GetValue(enumStandSpecies.SiteHeight, "0.0", True)

        txtStandSpeciesFertRespCode.Text = cSpecies.GetValue(enumStandSpecies.FertResponseCode, "", True)
        txtStandSpeciesFertRespType.Text = cSpecies.GetValue(enumStandSpecies.FertResponsePerAbs, "", True)

        'show calculated site index
        ShowEditSpeciesSiteIndex(cSpecies)

        'show growth & yield data
        ShowEditSpeciesSINDEX(cSpecies)

        'show-hide other boxes and settings
        ShowAdvanced()

        'show it
        grpEditSpecies.Visible = True

        'now store values to mark which is displayed
        grpEditSpecies.Tag = cSpecies

    End Sub

    Private Sub ShowEditSpeciesSiteIndex(ByVal cSpecies As modStand.clsSpecies)
        txtStandCalcSiteIndex.Text = cSpecies.dCalcSiteIndex.ToString("0.0")

        ' sSImode is indexed by the calculated site index mode.
        lblSIinfo.Text = sSImode(cSpecies.eCalcSImode)

        'show reference species if it was used
        If cSpecies.eCalcSImode = enumSImode.calcConversionFromReferenceSpecies _
            OrElse cSpecies.eCalcSImode = enumSImode.calcSetFromReferenceSpecies Then

            ' The reference based modes rely on the treatment unit having a reference species.
            lblSIinfo.Text &= " (" & cSpecies.cTU.cReferenceSpecies.sSpeciesCode & " @ " & cSpecies.cTU.cReferenceSpecies.dCalcSiteIndex.ToString & ")"

        End If
        ' A species that is already the reference cannot be made the reference again, so the
        ' button is disabled.
        If Not cSpecies Is Nothing AndAlso cSpecies Is cSpecies.cTU.cReferenceSpecies Then
            lblSIinfo.Text &= "  (Reference Species)"
            cmdStandReferenceSpecies.Enabled = False
        Else
            cmdStandReferenceSpecies.Enabled = True
        End If
    End Sub

    Private Sub ShowEditSpeciesSINDEX(ByVal cSpecies As modStand.clsSpecies)
        'show growth yield data

        'stock height only required for the new curves
        If cSpecies.cTU.ePNC = enumPNC._default Then
            txtStandSpeciesStockHt.Visible = True
            lblStandStockHt.Visible = True
            txtStandSpeciesStockHt.Text = cSpecies.GetValue(enumStandSpecies.StockHeightCM, "0", True)
        Else
            lblStandStockHt.Visible = False
            txtStandSpeciesStockHt.Visible = False
        End If


        'show growth yield data
        Dim dGWval As Double
        ' A gain of -2 means the species uses the global GW setting value instead of its own
        ' amount.
        If cSpecies.dGWgainAmt = -2 Then
            dGWval = cSettingItems(enumSettings.GW).dVal
        Else
            dGWval = cSpecies.dGWgainAmt
        End If
        'If value found then this is a growing stock species (not defaulting to conifers etc)
        If dGWval = 0 Then
            ' The -1 is held in dGWgainAmt only for the GetValue call below, and the field is left
            ' at 0 afterwards. So a species that held -2 (use the setting) keeps 0 once this runs
            ' with a setting of 0.
            chkStandGW.Checked = False
            cSpecies.dGWgainAmt = -1
            txtStandGWgain.Text = cSpecies.GetValue(enumStandSpecies.GWgain, "0.0", False)
            cSpecies.dGWgainAmt = 0
        Else
            chkStandGW.Checked = True
            txtStandGWgain.Text = cSpecies.GetValue(enumStandSpecies.GWgain, "0.0", False)
        End If
        txtStandGWrotAge.Text = cSpecies.GetValue(enumStandSpecies.GWrotationAge, "0", False)
        txtStandGWSelAge.Text = cSpecies.GetValue(enumStandSpecies.GWselectionAge, "0", False)

        ' This block sets the final state of chkStandGW in both branches, so the Checked values
        ' set above never remain. Under the _default PNC the box is checked only when GetValue(7,
        ' ..., True) returns a non-empty string.
        If cSpecies.cTU.ePNC = enumPNC._default Then
            'only show GW info for new and up with thinning
            chkStandGW.Enabled = True
            If cSpecies.GetValue(enumStandSpecies.GWgain, "0.0", True) = "" Then
                chkStandGW.Checked = False
            Else
                chkStandGW.Checked = True
            End If
        Else
            'disable for orginial stand because we never did and also not all curves have GW
            chkStandGW.Enabled = False
            chkStandGW.Checked = False
        End If
    End Sub

    Friend Sub ShowEditTU(ByVal cTU As modStand.clsTreatmentUnit, ByVal UpdateCheckboxes As Boolean)
        'SHOW settings for the current treatment unit

        ShowHelp(cHelp_StandTU)

        'first clear value that indicates what is shown
        grpEditTU.Tag = Nothing

        'now show values
        'proportion
        lblStandTUarea.Visible = cTU.cStand.cTreatmentUnit.GetUpperBound(0) > 0
        lblStandTUproportion.Visible = cTU.cStand.cTreatmentUnit.GetUpperBound(0) > 0
        txtStandTUarea.Visible = cTU.cStand.cTreatmentUnit.GetUpperBound(0) > 0
        txtStandTUproportion.Visible = cTU.cStand.cTreatmentUnit.GetUpperBound(0) > 0

        'age
        txtStandDelay.Text = cTU.GetValue(enumStandTreatmentUnit.iDelay, "0", False)

        'PNC
        If cTU.ePNC < enumPNC.original Then
            ' A PNC below original means none is set, so the selection is cleared. If no combo
            ' item matches in the loop below, the previous selection stays.
            cmbStandPNC.SelectedIndex = -1
        Else
            For iTmp As Integer = 0 To cmbStandPNC.Items.Count - 1
                If CType(cmbStandPNC.Items(iTmp), modTIPSY.clsPNC).ePNC = cTU.ePNC Then
                    cmbStandPNC.SelectedIndex = iTmp
                    Exit For
                End If
            Next
        End If

        'PCT
        If UpdateCheckboxes Then
            ' These three check boxes are refreshed only when UpdateCheckboxes is True. The text
            ' boxes below are always refreshed.
            chkStandPCT.Checked = cTU.bPCT
            ' The reference age box is checked only for a reference age above 0.
            chkStandReferenceAge.Checked = cTU.iRefAge > 0
            chkTUExclude.Checked = cTU.bExcludedTU
        End If
        txtStandDensity.Text = cTU.GetValue(enumStandTreatmentUnit.StemsHaTotal, "#,0", False)
        txtStandPCT.Text = cTU.GetValue(enumStandTreatmentUnit.PCTstemsHa, "#,0", False)
        txtStandReferenceAge.Text = cTU.GetValue(enumStandTreatmentUnit.ref_age, "0", False)
        txtStandTUarea.Text = cTU.GetValue(enumStandTreatmentUnit.AreaHa, "0.0", False)
        txtStandTUproportion.Text = cTU.GetValue(enumStandTreatmentUnit.Proportion, "0", False)

        'calculated SPH
        lblStandCalcSPH.Text = cTU.dCalcInitialSPH.ToString("#,0")

        'store what is being displayed
        grpEditTU.Tag = cTU

        'SHOW
        grpEditTU.Visible = True

    End Sub

    Friend Sub ShowEditFert(ByVal cFert As modFert.clsFert)

        ShowHelp(cHelp_StandFert)

        'first clear value that indicates what is shown
        grpEditFert.Tag = Nothing
        grpEditFert.Text = "Edit Fertilization"

        'show values
        chkStandFertExclude.Checked = Not cFert.bEnabled
        txtStandFertAge.Text = cFert.GetValue(enumFertilization.year, "0")
        txtStandFertEff.Text = cFert.GetValue(enumFertilization.effectiveness, "0.00")

        'store what is being displayed
        grpEditFert.Tag = cFert

        'SHOW
        grpEditFert.Visible = True

    End Sub

    Friend Sub ShowEditIssue(ByVal cErr As modError.clsError)
        grpErrorMsg.Tag = Nothing

        'set title
        Select Case cErr.eErrorType
            ' Any other error type leaves the previous group title.
            Case enumErrorType.TSRerror
                grpErrorMsg.Text = "TSR Error"
            Case enumErrorType.Warning
                grpErrorMsg.Text = "Warning"
            Case enumErrorType.ErrorHideResults
                grpErrorMsg.Text = "Error"
            Case enumErrorType.Conversion
                grpErrorMsg.Text = "Site Conversion"
        End Select

        'show message
        lblIssueTitle.Text = cErr.sTitle
        txtIssueDesc.Text = cErr.sDetails

        grpErrorMsg.Tag = cErr
        grpErrorMsg.Visible = True
    End Sub

    Friend Sub ShowEditStand()
        ShowHelp(cHelp_Stand)

        Dim cStand As modStand.clsStand = Nothing
        ' grpEditStand.Tag must already hold the stand to show.
        If Not grpEditStand.Tag Is Nothing Then cStand = CType(grpEditStand.Tag, modStand.clsStand)

        'location
        cmbStandLocation.SelectedItem = GetLocationDistrict(cStand.eLocation, False)
        'site class
        cmbStandSiteClass.SelectedItem = cSiteClass(cStand.eSiteClass)
        'BEC
        cmbStandBEC.SelectedIndex = cStand.eBEC
        txtstandBECsubzone.Text = cStand.GetValue(enumStandFields.BECsubzone, "", False, "")
        txtstandBECvariant.Text = cStand.GetValue(enumStandFields.BECvariant, "", False, "")
        txtstandBECphase.Text = cStand.GetValue(enumStandFields.BECphase, "", False, "")
        'area
        txtStandArea.Text = cStand.GetValue(enumStandFields.AreaHa, "", False, "")
        'established
        txtStandEstablished.Text = cStand.GetValue(enumStandFields.YearEstablished, "", False, "")
        'info
        txtStandFeatureID.Text = cStand.GetValue(enumStandFields.FeatureID, "", False, "")
        txtStandOpeningID.Text = cStand.GetValue(enumStandFields.OpeningID, "", False, "")
        txtStandMapsheet.Text = cStand.GetValue(enumStandFields.Mapsheet, "", False, "")
        txtStandPolygon.Text = cStand.GetValue(enumStandFields.Polygon, "", False, "")
        txtStandFilename.Text = cStand.GetValue(enumStandFields.readonlyFileName, "", False, "")
        txtStandRowNumber.Text = cStand.GetValue(enumStandFields.readonlyRowNumber, "", False, "")
        txtStandOAF1.Text = cStand.GetValue(enumStandFields.OAF1, "0.00", False, "")
        txtStandOAF2.Text = cStand.GetValue(enumStandFields.OAF2, "0.00", False, "")
        txtStandARM.Text = cStand.GetValue(enumStandFields.OAFarm, "", False, "")
        txtStandDSC.Text = cStand.GetValue(enumStandFields.OAFdsc, "0.00", False, "")
        txtStandDSG.Text = cStand.GetValue(enumStandFields.OAFdsg, "0.00", False, "")
        'slope
        txtStandSlope.Text = cStand.GetValue(enumStandFields.Slope, "0", False, "")
        'site productivity
        lstStandSiteProdLayer.Items.Clear()
        For iTmp As Integer = 0 To cStand.dSiteProductivity.GetUpperBound(0)
            ' Only non-zero site productivity layers are listed. sProvSiteProdCodes is matched to
            ' the array by index.
            If cStand.dSiteProductivity(iTmp) <> 0 Then
                lstStandSiteProdLayer.Items.Add(sProvSiteProdCodes(iTmp) & " = " & cStand.dSiteProductivity(iTmp).ToString("0.0"))
            End If
        Next
        'SHOW stand
        grpEditStand.Visible = True

    End Sub

    Private Sub cmbUtiliz_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUtiliz.SelectedIndexChanged
        'change the utilization level used

        'store new uitlization group pointer
        curUtilizationGroup = CType(cmbUtiliz.SelectedItem, clsUtilizGroup)

        'use to adjust level for all species
        AdjustUtilizationLevel()

        'show the new setting
        ShowUtilization(curUtilizationGroup, lsvUtiliz)

        'mark as a change to save
        iBTCchanges += 1

    End Sub

    Private Sub AdjustUtilizationLevel()
        'use this groups setting to over ride the current setting
        For i As Integer = 0 To cSpeciesVRI.GetUpperBound(0)
            ' Recomputes every species' temporary utilization from the selected group.
            cSpeciesVRI(i).eTmpUtiliz = CalcUtilization(cSpeciesVRI(i).isDeciduous, cSpeciesVRI(i).sCode, curUtilizationGroup, cSpeciesVRI(i).sTmpUtilizRule)
        Next
    End Sub

    'Import ---------------------
    Private Sub cmdSelectFile_Click(sender As Object, e As EventArgs) Handles cmdSelectInput.Click
        'select a file to import
        SelectFileToImport()
    End Sub

    Private Sub SelectFileToImport()
        'ask user which file to import

        'Get input file type
        Dim eFType As enumFileType = enumFileType.none
        ' The radio button Tag must hold an integer matching enumFileType. If none is checked the
        ' type stays none, no case below matches, and no template or files are set up.
        For Each rbtn As RadioButton In {optInputBTP, optInputTIP, optInputDat, optInputTxt, optInputTASS, optInputDBF, optInputShp, optInputRGM}
            If rbtn.Checked Then eFType = CType(Integer.Parse(rbtn.Tag.ToString), enumFileType)
        Next

        'add new import option
        curImport = Nothing
        ' A new import always replaces the previous one, including its files and template.
        curImport = New clsImport
        curImport.eFileType = eFType

        'add template & files
        Select Case curImport.eFileType
            Case enumFileType.RGM
                CreateTemplateStandOnly(False)
                AddFiles(curImport)

            Case enumFileType.TIP
                CreateTemplateStandOnly(False)
                AddFiles(curImport)

            Case enumFileType.BTP
                'need to add file to be able to create template so don't call CreateTemplate func but inline work
                CreateTemplateBTP()
                AddFileBTP(curImport)

            Case enumFileType.TextFixed
                'need to add file to be able to create template so don't call CreateTemplate func but inline work
                CreateTemplateBTP()
                AddFiles(curImport)

            Case enumFileType.TextDelimited
                ' This setting chooses the template. CheckTSRsettings sets it to True for TASS
                ' input.
                If cSettingItems(enumSettings.upTSRutilization).bVal Then
                    'use TSR format
                    CreateTemplateNatPlant()
                Else
                    'then assume Stand only
                    CreateTemplateStandOnly(False)
                End If
                AddFiles(curImport)

            Case enumFileType.Tass_Input
                'first check/confirm settings for TSR import
                CheckTSRsettings()

                'assume NatPlanted for first column for TSR
                CreateTemplateNatPlant()
                AddFiles(curImport)

            Case enumFileType.DBF
                CreateTemplateStandOnly(False)
                AddFiles(curImport)

            Case enumFileType.SHP_DBF
                'AP SI only
                CreateTemplateStandOnly(True)
                AddFiles(curImport)

        End Select

        'show new import
        ShowImport(curImport)

    End Sub

    Private Sub CheckTSRsettings()
        'check/confirm settings for TSR and allow to proceed or cancel import

        'make sure using TSR formatting
        cSettingItems(enumSettings.upTSRutilization).SetValue("True")
        If isFLPmode Then
            cmbBatchReports.SelectedItem = cFLPreport
        Else
            cmbBatchReports.SelectedItem = cTSRreport
        End If

        'make sure import for TSR is "fixed format" not "Delimited" (Curve or CSV)
        cmbBatchFileType.SelectedIndex = 1

        'check that the right utilization setting is set.
        If Not cTSRutilizationGroup Is Nothing AndAlso curUtilizationGroup IsNot cTSRutilizationGroup Then
            'set to default (SE2/3 - Lodgepole) which is the default
            AddMsg("Adjusted utilization group to the default one for TSR:" & cTSRutilizationGroup.sName, eMsgTyp.warn)
            ' Changing the selection raises SelectedIndexChanged, which runs
            ' cmbUtiliz_SelectedIndexChanged. That reapplies the group to every species and adds
            ' one to iBTCchanges.
            cmbUtiliz.SelectedItem = cTSRutilizationGroup
            'and apply it to all species 
            curUtilizationGroup = cTSRutilizationGroup
        End If

        'check that the minimum site index for TSR is set
        If cSettingItems(enumSettings.SImin).iVal <> 5 Then
            AddMsg("Allowing Site Index down to 5 without warning message for TSR.", eMsgTyp.warn)
            cSettingItems(enumSettings.SImin).SetValue("5")
        End If

        'check that the Default Natural delay of zero is set
        If cSettingItems(enumSettings.DelayNatural).iVal <> 0 Then
            AddMsg("Setting the default Natural delay to 0 for TSR.", eMsgTyp.warn)
            cSettingItems(enumSettings.DelayNatural).SetValue("0")
        End If

        'check that all TSR species codes are available
        Dim cTSRspeciesCodes As String() = New String() {"Nc", "Ncc", "Nci", "Cwc", "Cwi", "Hwc", "Hwi"}
        ' The flag array and the expected count must match the 7 codes above. If a code is added
        ' or removed, change all three together.
        Dim cFound As Boolean() = New Boolean(6) {}
        Dim iCountMissing As Integer = 7
        Dim iCountFound As Integer = 0
        For Each sp As clsSpeciesVRI In cSpeciesVRI
            For iTmp As Integer = 0 To cTSRspeciesCodes.GetUpperBound(0)
                If Not cFound(iTmp) Then
                    ' The comparison ignores case and trims the species code. Each species can
                    ' mark at most one TSR code, because the inner loop exits on the first match.
                    If String.Compare(cTSRspeciesCodes(iTmp), sp.sCode.Trim, True) = 0 Then
                        cFound(iTmp) = True
                        iCountFound += 1
                        Exit For
                    End If
                End If
            Next

            'exit if found all
            If iCountFound = iCountMissing Then
                Exit For
            End If

        Next
        If iCountFound <> iCountMissing Then
            'display list of missing TSR species codes
            Dim sMsg As String = vbCrLf
            For i As Integer = 0 To cTSRspeciesCodes.GetUpperBound(0)
                If Not cFound(i) Then sMsg &= vbCrLf & cTSRspeciesCodes(i)
            Next
            MessageBox.Show("Warning the following addtional TSR species codes were not found in the list of Species." & sMsg, "Missing TSR Species Codes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    Private Sub BTPtoTemplate(ByVal curImport As clsImport)
        'read the columns from the BTP and setup template with it

        Dim cBTP As clsBTP = curImport.cBTP

        'copy line skip to user interface
        numFirstLine.Value = cBTP.SkipLines + 1

        'setup template columns
        ReDim curImport.cTemplate.cColumns(cBTP.cBTPCols.GetUpperBound(0))

        'copy the column ranges and Tipsy item setup from the BTP definition
        Dim iCnt As Integer = -1
        For iTmp As Integer = 0 To cBTP.cBTPCols.GetUpperBound(0)
            ' Only BTP columns with an end column and a non-zero active flag are copied, packed
            ' into consecutive slots. For example, 10 BTP columns with 3 active give cColumns(0 To
            ' 2). With none active iCnt stays -1 and the ReDim below leaves an empty array.
            If cBTP.cBTPCols(iTmp).end_col > 0 AndAlso cBTP.cBTPCols(iTmp).active <> 0 Then
                iCnt += 1
                curImport.cTemplate.cColumns(iCnt) = New clsColumn("", iCnt)
                curImport.cTemplate.cColumns(iCnt).iFrom = cBTP.cBTPCols(iTmp).start_col
                curImport.cTemplate.cColumns(iCnt).iTo = cBTP.cBTPCols(iTmp).end_col

                curImport.cTemplate.cColumns(iCnt).cVarItem = cBTPinField(cBTP.cBTPCols(iTmp).eBTP).cVarItem
                'with names for reporting
                If cBTPinField(cBTP.cBTPCols(iTmp).eBTP).cVarItem Is Nothing Then
                    curImport.cTemplate.cColumns(iCnt).bProcess = False
                    curImport.cTemplate.cColumns(iCnt).sName = "SKIPPING " & iCnt.ToString
                Else
                    curImport.cTemplate.cColumns(iCnt).bProcess = True
                    curImport.cTemplate.cColumns(iCnt).sName = curImport.cTemplate.cColumns(iCnt).cVarItem.ToString
                End If
            End If
        Next

        'limit to the right size
        ReDim Preserve curImport.cTemplate.cColumns(iCnt)

    End Sub

    Private Sub CreateTemplateBTP()
        'create template with data read from BPT type file.
        'pick settings to cover the widest array of options
        curImport.cTemplate = New clsImportTemplate
        curImport.cTemplate.eDelimiter = enumDelim.Fixed
        ' The BTP template uses fixed columns, TIPSY 4.4 format and site index for each species.
        curImport.bTIPSY44 = True
        curImport.eTreatmentUnits = enumTU.StandOnly
        curImport.eSiteIndex = enumSI.EachSpecies
        curImport.maxSpecies = 5
        curImport.bSiteHeightAge = False

        'build template
        Buildcolumns(curImport.eTreatmentUnits, curImport.eSiteIndex, curImport.maxSpecies, 1, False)

    End Sub

    Private Sub CreateTemplateNatPlant()
        'pick settings to cover the widest array of options
        curImport.cTemplate = New clsImportTemplate
        curImport.bTIPSY44 = False
        curImport.eTreatmentUnits = enumTU.Natural_Planted
        curImport.eSiteIndex = enumSI.SiteProductivity
        curImport.maxSpecies = 5
        curImport.bSiteHeightAge = False

        'build template
        Buildcolumns(curImport.eTreatmentUnits, curImport.eSiteIndex, curImport.maxSpecies, 1, False)

    End Sub

    ''' <summary>
    ''' The fertilization count comes from the new import object, while the other templates pass 1.
    ''' </summary>
    Private Sub CreateTemplateStandOnly(ByVal bShapeLabel As Boolean)
        'pick settings to cover the widest array of options
        curImport.cTemplate = New clsImportTemplate
        curImport.bTIPSY44 = False
        curImport.eTreatmentUnits = enumTU.StandOnly
        curImport.eSiteIndex = enumSI.LeadSpecies
        curImport.maxSpecies = 5
        curImport.bSiteHeightAge = False
        curImport.bShapeLabel = bShapeLabel

        'build template
        Buildcolumns(curImport.eTreatmentUnits, curImport.eSiteIndex, curImport.maxSpecies, curImport.iFertilization, curImport.bShapeLabel)

    End Sub

    Private Sub AddFileBTP(ByRef curImport As clsImport)
        'add BPT type file

        'ask user for files
        Dim fileDlg As New OpenFileDialog
        fileDlg.Title = "Select Import File"
        fileDlg.Filter = sExtentions(curImport.eFileType)
        fileDlg.Multiselect = bMultiFile(curImport.eFileType)
        fileDlg.FilterIndex = 0
        If fileDlg.ShowDialog = DialogResult.OK Then
            'copy files to file array
            curImport.cTemplate.sFilenameBTP = fileDlg.FileName

            'load the BTP
            LoadBTP(curImport.cBTP, curImport.cTemplate.sFilenameBTP)

            'setup select range from file
            Dim cBTP As modBTP.clsBTP = curImport.cBTP
            ' Range text is built as From-To:Step. For example, TableFrom 10, TableTo 100 and
            ' TableStep 10 give "10-100:10".
            Dim sRngDef As String = cBTP.TableFrom.ToString & "-" & cBTP.TableTo.ToString & ":" & cBTP.TableStep.ToString
            curImport.cRng = New clsRange(sRngDef)

            'read the columns from the BTP to template
            BTPtoTemplate(curImport)

            'then if specific file given as input file in the BTP file then try to setup file too.
            Dim sPath As String = ""
            Dim sFile As String = ""

            'check if have file name from BTP
            'fix null char issue
            cBTP.inputFileName.ToCharArray()
            ' The BTP file name may be padded with null characters. Only the text before the first
            ' null is kept, so "stand.dat" followed by nulls becomes "stand.dat".
            If cBTP.inputFileName.Contains(vbNullChar) Then
                'take the chars before the null char
                Dim iNullChr As Integer = cBTP.inputFileName.IndexOf(ChrW(0))
                cBTP.inputFileName = cBTP.inputFileName.Substring(0, iNullChr)
            End If
            sPath = ""
            sFile = cBTP.inputFileName.Trim
            ' Only a name containing a backslash is treated as carrying a folder. Any other name
            ' is looked up in the folder of the BTP file.
            If sFile.Contains("\") Then
                'file has a path, so use it as is
                sPath = System.IO.Path.GetDirectoryName(sFile)
                sFile = System.IO.Path.GetFileName(sFile)
                ' When the given folder does not exist, the bare file name is tried in the BTP
                ' file's folder instead.
                If Not System.IO.Directory.Exists(sPath) Then
                    'If path dose not exist then set file to the bpt directory and use the filename
                    sPath = ""
                End If

            End If
            If sPath = "" Then
                'if not valid path try to use path from BTP directory
                sPath = System.IO.Path.GetDirectoryName(curImport.cTemplate.sFilenameBTP)
            End If
            ' The folder and file are joined by string concatenation, so the separator must be
            ' present.
            If Not sPath.EndsWith("\") Then
                sPath &= "\"
            End If
            If System.IO.File.Exists((sPath & sFile)) Then
                'If file specified exists then setup file input with this BPT input file
                ReDim curImport.cFiles(0)
                curImport.cFiles(0) = New clsImportFile
                curImport.cFiles(0).sFilename = sPath & sFile
            Else
                'otherwise force user to select a file (setup no file at all)
                ReDim curImport.cFiles(-1)
            End If

        End If
        fileDlg.Dispose()

    End Sub

    Private Function AddFiles(ByRef curImport As clsImport) As Integer
        'add any file of a given type, and return the number added

        'ask user for files
        Dim fileDlg As New OpenFileDialog
        Dim iAdded As Integer = 0
        If isTSRmode Then
            fileDlg.Title = "Select ""TSR MSYT input format"" file(s) to import"
        Else
            fileDlg.Title = "Select Import File"
        End If
        fileDlg.Filter = sExtentions(curImport.eFileType)
        fileDlg.Multiselect = bMultiFile(curImport.eFileType)
        fileDlg.FilterIndex = 0
        If fileDlg.ShowDialog = DialogResult.OK Then
            'copy files to file array
            Dim iTmp As Integer = curImport.cFiles.GetLength(0)
            ReDim Preserve curImport.cFiles(iTmp + fileDlg.FileNames.GetUpperBound(0))

            For i As Integer = 0 To fileDlg.FileNames.GetUpperBound(0)
                curImport.cFiles(iTmp + i) = New clsImportFile
                curImport.cFiles(iTmp + i).sFilename = fileDlg.FileNames(i)

                'check size
                Select Case curImport.eFileType
                    Case enumFileType.TIP
                        iAdded += 1
                    Case enumFileType.RGM
                        iAdded += 1
                    Case Else
                        iAdded += 1
                End Select

            Next
        End If

        'then end
        fileDlg.Dispose()

        Return iAdded

    End Function

    Private Sub ShowImport(ByVal curImport As clsImport)
        'show the input tab for the import

        'setup objects
        lstInputFiles.Items.Clear()

        'clear error/warning status of close issue button
        cmdProcessingIssuesClose.BackColor = SystemColors.Control

        If lstStands.cStands.Count > 0 Then

            'check for default stands added, otherwise appending is the norm
            Dim bDefault As Boolean = True
            ' Replacing is preselected only when every existing stand is a default stand.
            For Each Stand As modStand.clsStand In lstStands.cStands
                If Not Stand.bDefaultStand Then
                    bDefault = False
                    Exit For
                End If
            Next

            If bDefault Then
                chkInputOverwrite.Text = "Replace ""defaults"" stands..."
                chkInputOverwrite.Checked = True
            Else
                chkInputOverwrite.Text = "Replace " & lstStands.cStands.Count.ToString("#,0") & " existing stands..."
                chkInputOverwrite.Checked = False
            End If
            chkInputOverwrite.Visible = True
        Else
            chkInputOverwrite.Visible = False
        End If

        If curImport Is Nothing Then

            'clear full file display if needed
            entPreview.Visible = False
            entPreview.Rows.Clear()
            entPreview.Columns.Clear()

            'clear radio buttons
            For Each rbtn As RadioButton In {optInputBTP, optInputTIP, optInputDat, optInputTxt, optInputTASS, optInputDBF, optInputShp, optInputRGM}
                rbtn.Checked = False
            Next

            'disable buttons
            cmdSelectInput.Enabled = False

            'show first group only
            grpProcess.Visible = False
            grpProcessing.Visible = False
            grpImport1.Visible = True
            grpImport2.Visible = False
            grpImport3.Visible = False
            grpImportColumns.Visible = False

            Exit Sub
        End If

        ' With no files, for example a BTP import whose input file was not found, the groups stay
        ' as they are.
        If curImport.cFiles.GetUpperBound(0) = -1 Then
            'BTP type file, do not show any files so no preview either as cannot code for this presently.
            'so keep as is
        Else
            'other input files
            grpImport1.Visible = False
            If curImport.cFiles.GetUpperBound(0) > -1 Then
                ' A preview file chosen earlier is kept. Otherwise the first file is previewed.
                If curImport.cFilePreview Is Nothing Then curImport.cFilePreview = curImport.cFiles(0)
            Else
                curImport.cFilePreview = Nothing
            End If

            'copy lists
            lstInputFiles.Items.AddRange(curImport.cFiles)

            'after map grid, at the proper width, and spacing from left
            If curImport.eFileType = enumFileType.TIP OrElse curImport.eFileType = enumFileType.RGM Then
                grpImport2.Visible = True
                grpImport2.Height = grpImport1.Height
                ' grpImport1 was hidden above, so this evaluates to True.
                grpProcess.Visible = (grpImport1.Visible = False)
                grpProcess.Left = grpImport1.Left + grpImport1.Width + SpcBetween
                grpProcess.Top = grpImport1.Top
                entPreview.Visible = False

                'If mass file load then use Append instead of overwrite by default on import
                If Not optBatchCustom.Checked Then
                    optBatchAppend.Checked = True
                End If
            Else
                grpProcess.Visible = False
                grpImport2.Visible = (grpImport1.Visible = False)
                If curImport.eFileType = enumFileType.Tass_Input Then
                    'For TASS stand/species input only show first column
                    tabsImport.SelectedIndex = 1
                    grpImport2.Height = grpImport1.Height
                Else
                    grpImport3.Visible = (grpImport1.Visible = False)
                    grpImportColumns.Visible = (grpImport1.Visible = False)
                    grpImport2.Height = 137
                End If

                If grpImportColumns.Visible Or curImport.eFileType = enumFileType.Composer Then
                    grpProcess.Left = grpImportColumns.Left + grpImportColumns.Width + SpcBetween
                ElseIf curImport.cFiles.Length > 1 Then
                    grpProcess.Left = grpImport2.Left + grpImport2.Width + SpcBetween
                Else
                    'If only one file then put process options under the file list
                    grpProcess.Left = grpImport2.Left
                    grpImport2.Visible = False
                End If

                grpProcess.Top = grpImport1.Top
                grpProcess.Visible = (grpImport1.Visible = False)
                Select Case curImport.eFileType
                    Case enumFileType.BTP, enumFileType.TextFixed
                        chkFixed.Checked = True
                        chkFixed.Visible = True
                    Case Else
                        chkFixed.Checked = False
                        chkFixed.Visible = False
                End Select

                Select Case curImport.eFileType
                    Case enumFileType.Tass_Input, enumFileType.SHP_DBF
                        lblFirstLine.Visible = False
                        numFirstLine.Visible = False

                    Case Else
                        lblFirstLine.Visible = True
                        numFirstLine.Visible = True
                End Select
                'If mass file load then use Append instead of overwrite by default on import
                If Not optBatchCustom.Checked Then
                    optBatchAppend.Checked = True
                End If

                chkBatchError.Checked = cSettingItems(enumSettings.ErrorOnRows).bVal
                PreviewInputFile(curImport)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Above 200,000 the step is 32767 (2^15-1), otherwise 2047 (2^11-1). For example, 250,000 rows
    ''' redraw about every 32,767 rows.
    ''' </summary>
    Private Sub SetRedrawStep(ByVal TotalLength As Integer)
        'adjust redraw step size to value to minimize perfomance issues

        If TotalLength > 200000 Then
            'if a lot of rows use a larger step size to try to cut down on flashing
            RedrawStep = 2 ^ 15 - 1
        Else
            'if not a big file use lower setting to see progress, but as file gets bigger this will flash
            RedrawStep = 2 ^ 11 - 1
        End If
    End Sub

End Class
