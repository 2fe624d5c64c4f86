Partial Class frmTIPSY
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTIPSY))
        Me.lblSpeciesSiteClass.Name = "lblSpeciesSiteClass"
        Me.lblSpeciesSiteClass.Size = New System.Drawing.Size(56, 13)
        Me.lblSpeciesSiteClass.TabIndex = 21
        Me.lblSpeciesSiteClass.Text = "Site Class:"
        '
        'cmdEditStandDone
        '
        Me.cmdEditStandDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditStandDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditStandDone.Image = CType(resources.GetObject("cmdEditStandDone.Image"), System.Drawing.Image)
        Me.cmdEditStandDone.Location = New System.Drawing.Point(524, 328)
        Me.cmdEditStandDone.Name = "cmdEditStandDone"
        Me.cmdEditStandDone.Size = New System.Drawing.Size(25, 24)
        Me.cmdEditStandDone.TabIndex = 0
        Me.cmdEditStandDone.UseVisualStyleBackColor = True
        '
        'lblStandPolygon
        '
        Me.lblStandPolygon.AutoSize = True
        Me.lblStandPolygon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandPolygon.Location = New System.Drawing.Point(17, 182)
        Me.lblStandPolygon.Name = "lblStandPolygon"
        Me.lblStandPolygon.Size = New System.Drawing.Size(48, 13)
        Me.lblStandPolygon.TabIndex = 13
        Me.lblStandPolygon.Text = "Polygon:"
        '
        'lblStandMapSheet
        '
        Me.lblStandMapSheet.AutoSize = True
        Me.lblStandMapSheet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandMapSheet.Location = New System.Drawing.Point(17, 155)
        Me.lblStandMapSheet.Name = "lblStandMapSheet"
        Me.lblStandMapSheet.Size = New System.Drawing.Size(57, 13)
        Me.lblStandMapSheet.TabIndex = 11
        Me.lblStandMapSheet.Text = "Mapsheet:"
        '
        'lblStandFeatureID
        '
        Me.lblStandFeatureID.AutoSize = True
        Me.lblStandFeatureID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandFeatureID.Location = New System.Drawing.Point(17, 129)
        Me.lblStandFeatureID.Name = "lblStandFeatureID"
        Me.lblStandFeatureID.Size = New System.Drawing.Size(60, 13)
        Me.lblStandFeatureID.TabIndex = 9
        Me.lblStandFeatureID.Text = "Feature ID:"
        '
        'lblStandOpeningID
        '
        Me.lblStandOpeningID.AutoSize = True
        Me.lblStandOpeningID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandOpeningID.Location = New System.Drawing.Point(17, 103)
        Me.lblStandOpeningID.Name = "lblStandOpeningID"
        Me.lblStandOpeningID.Size = New System.Drawing.Size(64, 13)
        Me.lblStandOpeningID.TabIndex = 7
        Me.lblStandOpeningID.Text = "Opening ID:"
        '
        'lblStandArea
        '
        Me.lblStandArea.AutoSize = True
        Me.lblStandArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandArea.Location = New System.Drawing.Point(367, 81)
        Me.lblStandArea.Name = "lblStandArea"
        Me.lblStandArea.Size = New System.Drawing.Size(53, 13)
        Me.lblStandArea.TabIndex = 25
        Me.lblStandArea.Text = "Area (ha):"
        '
        'txtStandArea
        '
        Me.txtStandArea.Location = New System.Drawing.Point(463, 78)
        Me.txtStandArea.Name = "txtStandArea"
        Me.txtStandArea.Size = New System.Drawing.Size(73, 20)
        Me.txtStandArea.TabIndex = 26
        Me.txtStandArea.Text = "[1.0]"
        Me.txtStandArea.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandLocation
        '
        Me.lblStandLocation.AutoSize = True
        Me.lblStandLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandLocation.Location = New System.Drawing.Point(17, 23)
        Me.lblStandLocation.Name = "lblStandLocation"
        Me.lblStandLocation.Size = New System.Drawing.Size(51, 13)
        Me.lblStandLocation.TabIndex = 0
        Me.lblStandLocation.Text = "Location:"
        '
        'lblStandBEC
        '
        Me.lblStandBEC.AutoSize = True
        Me.lblStandBEC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandBEC.Location = New System.Drawing.Point(17, 50)
        Me.lblStandBEC.Name = "lblStandBEC"
        Me.lblStandBEC.Size = New System.Drawing.Size(31, 13)
        Me.lblStandBEC.TabIndex = 2
        Me.lblStandBEC.Text = "BEC:"
        '
        'grpEditFert
        '
        Me.grpEditFert.Controls.Add(Me.cmdStandFertDelete)
        Me.grpEditFert.Controls.Add(Me.chkStandFertExclude)
        Me.grpEditFert.Controls.Add(Me.cmdEditFertDone)
        Me.grpEditFert.Controls.Add(Me.lblStandFertAge)
        Me.grpEditFert.Controls.Add(Me.txtStandFertAge)
        Me.grpEditFert.Controls.Add(Me.lblStandFertEff)
        Me.grpEditFert.Controls.Add(Me.txtStandFertEff)
        Me.grpEditFert.ForeColor = System.Drawing.Color.Blue
        Me.grpEditFert.Location = New System.Drawing.Point(1063, 81)
        Me.grpEditFert.Name = "grpEditFert"
        Me.grpEditFert.Size = New System.Drawing.Size(555, 360)
        Me.grpEditFert.TabIndex = 95
        Me.grpEditFert.TabStop = False
        Me.grpEditFert.Text = "Edit Fertilization"
        Me.grpEditFert.Visible = False
        '
        'chkStandFertExclude
        '
        Me.chkStandFertExclude.AutoSize = True
        Me.chkStandFertExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStandFertExclude.Location = New System.Drawing.Point(17, 23)
        Me.chkStandFertExclude.Name = "chkStandFertExclude"
        Me.chkStandFertExclude.Size = New System.Drawing.Size(170, 17)
        Me.chkStandFertExclude.TabIndex = 0
        Me.chkStandFertExclude.Text = "Exclude Fertilization Treatment"
        Me.chkStandFertExclude.UseVisualStyleBackColor = True
        '
        'cmdEditFertDone
        '
        Me.cmdEditFertDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditFertDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditFertDone.Image = CType(resources.GetObject("cmdEditFertDone.Image"), System.Drawing.Image)
        Me.cmdEditFertDone.Location = New System.Drawing.Point(524, 330)
        Me.cmdEditFertDone.Name = "cmdEditFertDone"
        Me.cmdEditFertDone.Size = New System.Drawing.Size(25, 24)
        Me.cmdEditFertDone.TabIndex = 64
        Me.cmdEditFertDone.UseVisualStyleBackColor = True
        '
        'lblStandFertAge
        '
        Me.lblStandFertAge.AutoSize = True
        Me.lblStandFertAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandFertAge.Location = New System.Drawing.Point(14, 54)
        Me.lblStandFertAge.Name = "lblStandFertAge"
        Me.lblStandFertAge.Size = New System.Drawing.Size(51, 13)
        Me.lblStandFertAge.TabIndex = 1
        Me.lblStandFertAge.Text = "Age (yrs):"
        '
        'txtStandFertAge
        '
        Me.txtStandFertAge.Location = New System.Drawing.Point(142, 51)
        Me.txtStandFertAge.Name = "txtStandFertAge"
        Me.txtStandFertAge.Size = New System.Drawing.Size(40, 20)
        Me.txtStandFertAge.TabIndex = 2
        Me.txtStandFertAge.Text = "25"
        Me.txtStandFertAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandFertEff
        '
        Me.lblStandFertEff.AutoSize = True
        Me.lblStandFertEff.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandFertEff.Location = New System.Drawing.Point(14, 77)
        Me.lblStandFertEff.Name = "lblStandFertEff"
        Me.lblStandFertEff.Size = New System.Drawing.Size(91, 13)
        Me.lblStandFertEff.TabIndex = 3
        Me.lblStandFertEff.Text = "Effectiveness (%):"
        '
        'txtStandFertEff
        '
        Me.txtStandFertEff.Location = New System.Drawing.Point(142, 74)
        Me.txtStandFertEff.Name = "txtStandFertEff"
        Me.txtStandFertEff.Size = New System.Drawing.Size(40, 20)
        Me.txtStandFertEff.TabIndex = 4
        Me.txtStandFertEff.Text = "80"
        Me.txtStandFertEff.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grpStandsReport
        '
        Me.grpStandsReport.Controls.Add(Me.cmdStandEditRange)
        Me.grpStandsReport.Controls.Add(Me.cmbStandRange)
        Me.grpStandsReport.Controls.Add(Me.lblStandReportRange)
        Me.grpStandsReport.Controls.Add(Me.cmdStandEditGraph)
        Me.grpStandsReport.Controls.Add(Me.cmdStandEditReport)
        Me.grpStandsReport.Controls.Add(Me.cmbGraphStands)
        Me.grpStandsReport.Controls.Add(Me.lblStandReportGraph)
        Me.grpStandsReport.Controls.Add(Me.lblStandReport)
        Me.grpStandsReport.Controls.Add(Me.cmbReportStand)
        Me.grpStandsReport.ForeColor = System.Drawing.Color.Blue
        Me.grpStandsReport.Location = New System.Drawing.Point(8, 237)
        Me.grpStandsReport.Name = "grpStandsReport"
        Me.grpStandsReport.Size = New System.Drawing.Size(370, 124)
        Me.grpStandsReport.TabIndex = 99
        Me.grpStandsReport.TabStop = False
        Me.grpStandsReport.Text = "Report"
        '
        'cmdStandEditRange
        '
        Me.cmdStandEditRange.Enabled = False
        Me.cmdStandEditRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStandEditRange.Image = CType(resources.GetObject("cmdStandEditRange.Image"), System.Drawing.Image)
        Me.cmdStandEditRange.Location = New System.Drawing.Point(335, 87)
        Me.cmdStandEditRange.Name = "cmdStandEditRange"
        Me.cmdStandEditRange.Size = New System.Drawing.Size(29, 30)
        Me.cmdStandEditRange.TabIndex = 99
        Me.cmdStandEditRange.UseVisualStyleBackColor = True
        '
        'cmbStandRange
        '
        Me.cmbStandRange.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbStandRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbStandRange.FormattingEnabled = True
        Me.cmbStandRange.ItemHeight = 22
        Me.cmbStandRange.Location = New System.Drawing.Point(58, 88)
        Me.cmbStandRange.Name = "cmbStandRange"
        Me.cmbStandRange.Size = New System.Drawing.Size(275, 28)
        Me.cmbStandRange.TabIndex = 98
        '
        'lblStandReportRange
        '
        Me.lblStandReportRange.AutoSize = True
        Me.lblStandReportRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandReportRange.Location = New System.Drawing.Point(6, 95)
        Me.lblStandReportRange.Name = "lblStandReportRange"
        Me.lblStandReportRange.Size = New System.Drawing.Size(42, 13)
        Me.lblStandReportRange.TabIndex = 97
        Me.lblStandReportRange.Text = "Range:"
        '
        'cmdStandEditGraph
        '
        Me.cmdStandEditGraph.Enabled = False
        Me.cmdStandEditGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStandEditGraph.Image = CType(resources.GetObject("cmdStandEditGraph.Image"), System.Drawing.Image)
        Me.cmdStandEditGraph.Location = New System.Drawing.Point(335, 52)
        Me.cmdStandEditGraph.Name = "cmdStandEditGraph"
        Me.cmdStandEditGraph.Size = New System.Drawing.Size(29, 30)
        Me.cmdStandEditGraph.TabIndex = 96
        Me.cmdStandEditGraph.UseVisualStyleBackColor = True
        '
        'cmdStandEditReport
        '
        Me.cmdStandEditReport.Enabled = False
        Me.cmdStandEditReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStandEditReport.Image = CType(resources.GetObject("cmdStandEditReport.Image"), System.Drawing.Image)
        Me.cmdStandEditReport.Location = New System.Drawing.Point(335, 16)
        Me.cmdStandEditReport.Name = "cmdStandEditReport"
        Me.cmdStandEditReport.Size = New System.Drawing.Size(29, 30)
        Me.cmdStandEditReport.TabIndex = 95
        Me.cmdStandEditReport.UseVisualStyleBackColor = True
        '
        'cmbGraphStands
        '
        Me.cmbGraphStands.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGraphStands.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGraphStands.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbGraphStands.FormattingEnabled = True
        Me.cmbGraphStands.ItemHeight = 22
        Me.cmbGraphStands.Location = New System.Drawing.Point(58, 53)
        Me.cmbGraphStands.Name = "cmbGraphStands"
        Me.cmbGraphStands.Size = New System.Drawing.Size(275, 28)
        Me.cmbGraphStands.TabIndex = 53
        '
        'lblStandReportGraph
        '
        Me.lblStandReportGraph.AutoSize = True
        Me.lblStandReportGraph.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandReportGraph.Location = New System.Drawing.Point(6, 60)
        Me.lblStandReportGraph.Name = "lblStandReportGraph"
        Me.lblStandReportGraph.Size = New System.Drawing.Size(39, 13)
        Me.lblStandReportGraph.TabIndex = 52
        Me.lblStandReportGraph.Text = "Graph:"
        '
        'lblStandReport
        '
        Me.lblStandReport.AutoSize = True
        Me.lblStandReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandReport.Location = New System.Drawing.Point(6, 25)
        Me.lblStandReport.Name = "lblStandReport"
        Me.lblStandReport.Size = New System.Drawing.Size(42, 13)
        Me.lblStandReport.TabIndex = 51
        Me.lblStandReport.Text = "Report:"
        '
        'cmbReportStand
        '
        Me.cmbReportStand.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbReportStand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportStand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbReportStand.FormattingEnabled = True
        Me.cmbReportStand.ItemHeight = 22
        Me.cmbReportStand.Location = New System.Drawing.Point(58, 17)
        Me.cmbReportStand.Name = "cmbReportStand"
        Me.cmbReportStand.Size = New System.Drawing.Size(275, 28)
        Me.cmbReportStand.TabIndex = 50
        '
        'lstStand
        '
        Me.lstStand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstStand.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstStand.FormattingEnabled = True
        Me.lstStand.ItemHeight = 17
        Me.lstStand.Location = New System.Drawing.Point(8, 7)
        Me.lstStand.Name = "lstStand"
        Me.lstStand.Size = New System.Drawing.Size(370, 223)
        Me.lstStand.TabIndex = 97
        '
        'grpStandDesc
        '
        Me.grpStandDesc.Controls.Add(Me.txtStandDescription)
        Me.grpStandDesc.ForeColor = System.Drawing.Color.Blue
        Me.grpStandDesc.Location = New System.Drawing.Point(1069, 45)
        Me.grpStandDesc.Name = "grpStandDesc"
        Me.grpStandDesc.Size = New System.Drawing.Size(555, 360)
        Me.grpStandDesc.TabIndex = 98
        Me.grpStandDesc.TabStop = False
        Me.grpStandDesc.Text = "Stand Description"
        '
        'txtStandDescription
        '
        Me.txtStandDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtStandDescription.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtStandDescription.Location = New System.Drawing.Point(6, 19)
        Me.txtStandDescription.Multiline = True
        Me.txtStandDescription.Name = "txtStandDescription"
        Me.txtStandDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtStandDescription.Size = New System.Drawing.Size(543, 333)
        Me.txtStandDescription.TabIndex = 0
        '
        'entStand
        '
        Me.entStand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.entStand.Borders = True
        Me.entStand.CanAddColumns = False
        Me.entStand.CanAddRows = False
        Me.entStand.CanEditCells = False
        Me.entStand.Delimited = True
        Me.entStand.FixedWidth = False
        Me.entStand.HeaderGroupHeight0 = 250
        Me.entStand.HeaderGroupHeight1 = 250
        Me.entStand.HeaderHeight = 1000
        Me.entStand.Location = New System.Drawing.Point(0, 373)
        Me.entStand.LockedColumns = 0
        Me.entStand.Name = "entStand"
        Me.entStand.ReorderColumns = True
        Me.entStand.SelectedColumnID = -1
        Me.entStand.Size = New System.Drawing.Size(1147, 192)
        Me.entStand.SkipRows = 1
        Me.entStand.TabIndex = 92
        Me.entStand.TableScale = 100
        Me.entStand.Visible = False
        '
        'grpCompare
        '
        Me.grpCompare.ForeColor = System.Drawing.Color.Blue
        Me.grpCompare.Location = New System.Drawing.Point(422, 2)
        Me.grpCompare.Name = "grpCompare"
        Me.grpCompare.Size = New System.Drawing.Size(458, 105)
        Me.grpCompare.TabIndex = 100
        Me.grpCompare.TabStop = False
        Me.grpCompare.Text = "Compare"
        Me.grpCompare.Visible = False
        '
        'pnlStandGraph
        '
        Me.pnlStandGraph.BackColor = System.Drawing.Color.White
        Me.pnlStandGraph.Cursor = System.Windows.Forms.Cursors.Cross
        Me.pnlStandGraph.Location = New System.Drawing.Point(384, 6)
        Me.pnlStandGraph.Name = "pnlStandGraph"
        Me.pnlStandGraph.Size = New System.Drawing.Size(700, 362)
        Me.pnlStandGraph.TabIndex = 93
        Me.pnlStandGraph.Tag = "0"
        '
        'grpErrorMsg
        '
        Me.grpErrorMsg.Controls.Add(Me.cmdIssueDone)
        Me.grpErrorMsg.Controls.Add(Me.lblIssueTitle)
        Me.grpErrorMsg.Controls.Add(Me.txtIssueDesc)
        Me.grpErrorMsg.ForeColor = System.Drawing.Color.Blue
        Me.grpErrorMsg.Location = New System.Drawing.Point(290, 4)
        Me.grpErrorMsg.Name = "grpErrorMsg"
        Me.grpErrorMsg.Size = New System.Drawing.Size(555, 360)
        Me.grpErrorMsg.TabIndex = 101
        Me.grpErrorMsg.TabStop = False
        Me.grpErrorMsg.Text = "Issue:"
        Me.grpErrorMsg.Visible = False
        '
        'cmdIssueDone
        '
        Me.cmdIssueDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdIssueDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIssueDone.Image = CType(resources.GetObject("cmdIssueDone.Image"), System.Drawing.Image)
        Me.cmdIssueDone.Location = New System.Drawing.Point(524, 330)
        Me.cmdIssueDone.Name = "cmdIssueDone"
        Me.cmdIssueDone.Size = New System.Drawing.Size(25, 24)
        Me.cmdIssueDone.TabIndex = 24
        Me.cmdIssueDone.UseVisualStyleBackColor = True
        '
        'lblIssueTitle
        '
        Me.lblIssueTitle.AutoSize = True
        Me.lblIssueTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIssueTitle.Location = New System.Drawing.Point(6, 56)
        Me.lblIssueTitle.Name = "lblIssueTitle"
        Me.lblIssueTitle.Size = New System.Drawing.Size(81, 13)
        Me.lblIssueTitle.TabIndex = 2
        Me.lblIssueTitle.Text = "Regen Method:"
        '
        'txtIssueDesc
        '
        Me.txtIssueDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtIssueDesc.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIssueDesc.Location = New System.Drawing.Point(6, 75)
        Me.txtIssueDesc.Multiline = True
        Me.txtIssueDesc.Name = "txtIssueDesc"
        Me.txtIssueDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtIssueDesc.Size = New System.Drawing.Size(543, 189)
        Me.txtIssueDesc.TabIndex = 0
        '
        'tabModel
        '
        Me.tabModel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabModel.Controls.Add(Me.tabsModel)
        Me.tabModel.Location = New System.Drawing.Point(4, 34)
        Me.tabModel.Name = "tabModel"
        Me.tabModel.Size = New System.Drawing.Size(1354, 565)
        Me.tabModel.TabIndex = 6
        Me.tabModel.Text = "Model"
        '
        'tabsModel
        '
        Me.tabsModel.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.tabsModel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabsModel.Controls.Add(Me.tabSpecies)
        Me.tabsModel.Controls.Add(Me.tabUtilization)
        Me.tabsModel.Controls.Add(Me.tabOAFs)
        Me.tabsModel.Controls.Add(Me.tabStockHeights)
        Me.tabsModel.Controls.Add(Me.tabGW)
        Me.tabsModel.Controls.Add(Me.tabFertResp)
        Me.tabsModel.Controls.Add(Me.tabRange)
        Me.tabsModel.Controls.Add(Me.tabOutputReport)
        Me.tabsModel.Controls.Add(Me.tabSettings)
        Me.tabsModel.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabsModel.ItemSize = New System.Drawing.Size(34, 200)
        Me.tabsModel.Location = New System.Drawing.Point(12, 12)
        Me.tabsModel.Multiline = True
        Me.tabsModel.Name = "tabsModel"
        Me.tabsModel.SelectedIndex = 0
        Me.tabsModel.Size = New System.Drawing.Size(1325, 541)
        Me.tabsModel.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabsModel.TabIndex = 0
        '
        'tabSpecies
        '
        Me.tabSpecies.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabSpecies.Controls.Add(Me.lnkFilenameSpeciesVRI)
        Me.tabSpecies.Controls.Add(Me.lblTitleSpecies)
        Me.tabSpecies.Controls.Add(Me.entSpecies)
        Me.tabSpecies.Location = New System.Drawing.Point(204, 4)
        Me.tabSpecies.Name = "tabSpecies"
        Me.tabSpecies.Size = New System.Drawing.Size(1117, 533)
        Me.tabSpecies.TabIndex = 6
        Me.tabSpecies.Text = "Species"
        '
        'lnkFilenameSpeciesVRI
        '
        Me.lnkFilenameSpeciesVRI.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkFilenameSpeciesVRI.AutoSize = True
        Me.lnkFilenameSpeciesVRI.Location = New System.Drawing.Point(19, 511)
        Me.lnkFilenameSpeciesVRI.Name = "lnkFilenameSpeciesVRI"
        Me.lnkFilenameSpeciesVRI.Size = New System.Drawing.Size(51, 13)
        Me.lnkFilenameSpeciesVRI.TabIndex = 64
        Me.lnkFilenameSpeciesVRI.TabStop = True
        Me.lnkFilenameSpeciesVRI.Text = "link to file"
        '
        'lblTitleSpecies
        '
        Me.lblTitleSpecies.AutoSize = True
        Me.lblTitleSpecies.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitleSpecies.Location = New System.Drawing.Point(17, 18)
        Me.lblTitleSpecies.Name = "lblTitleSpecies"
        Me.lblTitleSpecies.Size = New System.Drawing.Size(64, 16)
        Me.lblTitleSpecies.TabIndex = 16
        Me.lblTitleSpecies.Text = "Species"
        '
        'entSpecies
        '
        Me.entSpecies.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.entSpecies.Borders = False
        Me.entSpecies.CanAddColumns = False
        Me.entSpecies.CanAddRows = False
        Me.entSpecies.CanEditCells = False
        Me.entSpecies.Delimited = True
        Me.entSpecies.FixedWidth = False
        Me.entSpecies.HeaderGroupHeight0 = 250
        Me.entSpecies.HeaderGroupHeight1 = 250
        Me.entSpecies.HeaderHeight = 1000
        Me.entSpecies.Location = New System.Drawing.Point(20, 34)
        Me.entSpecies.LockedColumns = 0
        Me.entSpecies.Margin = New System.Windows.Forms.Padding(0)
        Me.entSpecies.Name = "entSpecies"
        Me.entSpecies.ReorderColumns = True
        Me.entSpecies.SelectedColumnID = -1
        Me.entSpecies.Size = New System.Drawing.Size(1077, 472)
        Me.entSpecies.SkipRows = 1
        Me.entSpecies.TabIndex = 0
        Me.entSpecies.TableScale = 100
        '
        'tabUtilization
        '
        Me.tabUtilization.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabUtilization.Controls.Add(Me.lnkFilenameUtilization)
        Me.tabUtilization.Controls.Add(Me.lblTitleUtilizationGroups)
        Me.tabUtilization.Controls.Add(Me.lsvUtiliz)
        Me.tabUtilization.Controls.Add(Me.cmbUtiliz)
        Me.tabUtilization.Controls.Add(Me.lblUtilizationGroup)
        Me.tabUtilization.Location = New System.Drawing.Point(204, 4)
        Me.tabUtilization.Name = "tabUtilization"
        Me.tabUtilization.Size = New System.Drawing.Size(1117, 533)
        Me.tabUtilization.TabIndex = 5
        Me.tabUtilization.Text = "Utilization"
        '
        'lnkFilenameUtilization
        '
        Me.lnkFilenameUtilization.AutoSize = True
        Me.lnkFilenameUtilization.Location = New System.Drawing.Point(17, 253)
        Me.lnkFilenameUtilization.Name = "lnkFilenameUtilization"
        Me.lnkFilenameUtilization.Size = New System.Drawing.Size(51, 13)
        Me.lnkFilenameUtilization.TabIndex = 64
        Me.lnkFilenameUtilization.TabStop = True
        Me.lnkFilenameUtilization.Text = "link to file"
        '
        'lblTitleUtilizationGroups
        '
        Me.lblTitleUtilizationGroups.AutoSize = True
        Me.lblTitleUtilizationGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleUtilizationGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitleUtilizationGroups.Location = New System.Drawing.Point(17, 18)
        Me.lblTitleUtilizationGroups.Name = "lblTitleUtilizationGroups"
        Me.lblTitleUtilizationGroups.Size = New System.Drawing.Size(129, 16)
        Me.lblTitleUtilizationGroups.TabIndex = 50
        Me.lblTitleUtilizationGroups.Text = "Utilization Groups"
        '
        'lsvUtiliz
        '
        Me.lsvUtiliz.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colCstInt, Me.colMaturity, Me.colSpecies, Me.colUtiliz, Me.colComment})
        Me.lsvUtiliz.GridLines = True
        Me.lsvUtiliz.HideSelection = False
        Me.lsvUtiliz.Location = New System.Drawing.Point(20, 76)
        Me.lsvUtiliz.Name = "lsvUtiliz"
        Me.lsvUtiliz.Size = New System.Drawing.Size(633, 155)
        Me.lsvUtiliz.TabIndex = 29
        Me.lsvUtiliz.UseCompatibleStateImageBehavior = False
        Me.lsvUtiliz.View = System.Windows.Forms.View.Details
        '
        'colCstInt
        '
        Me.colCstInt.Text = "Coast / Interior"
        Me.colCstInt.Width = 90
        '
        'colMaturity
        '
        Me.colMaturity.Text = "Maturity"
        Me.colMaturity.Width = 90
        '
        'colSpecies
        '
        Me.colSpecies.Text = "Species"
        Me.colSpecies.Width = 90
        '
        'colUtiliz
        '
        Me.colUtiliz.Text = "Utilization"
        Me.colUtiliz.Width = 90
        '
        'colComment
        '
        Me.colComment.Text = "Comment"
        Me.colComment.Width = 240
        '
        'cmbUtiliz
        '
        Me.cmbUtiliz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUtiliz.FormattingEnabled = True
        Me.cmbUtiliz.Location = New System.Drawing.Point(117, 45)
        Me.cmbUtiliz.Name = "cmbUtiliz"
        Me.cmbUtiliz.Size = New System.Drawing.Size(416, 21)
        Me.cmbUtiliz.TabIndex = 26
        '
        'lblUtilizationGroup
        '
        Me.lblUtilizationGroup.AutoSize = True
        Me.lblUtilizationGroup.Location = New System.Drawing.Point(17, 48)
        Me.lblUtilizationGroup.Name = "lblUtilizationGroup"
        Me.lblUtilizationGroup.Size = New System.Drawing.Size(87, 13)
        Me.lblUtilizationGroup.TabIndex = 28
        Me.lblUtilizationGroup.Text = "Utilization Group:"
        '
        'tabOAFs
        '
        Me.tabOAFs.AutoScroll = True
        Me.tabOAFs.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabOAFs.Controls.Add(Me.lnkFilenameOAFs)
        Me.tabOAFs.Controls.Add(Me.lblTitleOAF)
        Me.tabOAFs.Controls.Add(Me.pnlGraphOAF)
        Me.tabOAFs.Controls.Add(Me.grpOAFfilters)
        Me.tabOAFs.Controls.Add(Me.grpOAF)
        Me.tabOAFs.Controls.Add(Me.lstOAFs)
        Me.tabOAFs.Location = New System.Drawing.Point(204, 4)
        Me.tabOAFs.Name = "tabOAFs"
        Me.tabOAFs.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOAFs.Size = New System.Drawing.Size(1117, 533)
        Me.tabOAFs.TabIndex = 0
        Me.tabOAFs.Text = "OAFs"
        '
        'lnkFilenameOAFs
        '
        Me.lnkFilenameOAFs.AutoSize = True
        Me.lnkFilenameOAFs.Location = New System.Drawing.Point(17, 499)
        Me.lnkFilenameOAFs.Name = "lnkFilenameOAFs"
        Me.lnkFilenameOAFs.Size = New System.Drawing.Size(51, 13)
        Me.lnkFilenameOAFs.TabIndex = 64
        Me.lnkFilenameOAFs.TabStop = True
        Me.lnkFilenameOAFs.Text = "link to file"
        '
        'lblTitleOAF
        '
        Me.lblTitleOAF.AutoSize = True
        Me.lblTitleOAF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleOAF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitleOAF.Location = New System.Drawing.Point(17, 18)
        Me.lblTitleOAF.Name = "lblTitleOAF"
        Me.lblTitleOAF.Size = New System.Drawing.Size(224, 16)
        Me.lblTitleOAF.TabIndex = 49
        Me.lblTitleOAF.Text = "Operational Adjustment Factors"
        '
        'pnlGraphOAF
        '
        Me.pnlGraphOAF.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlGraphOAF.Location = New System.Drawing.Point(20, 268)
        Me.pnlGraphOAF.Name = "pnlGraphOAF"
        Me.pnlGraphOAF.Size = New System.Drawing.Size(700, 213)
        Me.pnlGraphOAF.TabIndex = 48
        Me.pnlGraphOAF.Tag = "0"
        '
        'grpOAFfilters
        '
        Me.grpOAFfilters.Controls.Add(Me.txtOAFfilterPNC)
        Me.grpOAFfilters.Controls.Add(Me.lblOAFfilterPNC)
        Me.grpOAFfilters.Controls.Add(Me.txtOAFfilterCoastInterior)
        Me.grpOAFfilters.Controls.Add(Me.lblOAFfilterCoastInterior)
        Me.grpOAFfilters.Controls.Add(Me.txtOAFfilterVolumeCurve)
        Me.grpOAFfilters.Controls.Add(Me.lblOAFfilterVolumeCurve)
        Me.grpOAFfilters.Controls.Add(Me.txtOAFfilterHeightCurve)
        Me.grpOAFfilters.Controls.Add(Me.lblOAFfilterHeightCurve)
        Me.grpOAFfilters.Controls.Add(Me.txtOAFfilterSpecies)
        Me.grpOAFfilters.Controls.Add(Me.lblOAFfilterSpecies)
        Me.grpOAFfilters.Controls.Add(Me.txtOAFfilterBec)
        Me.grpOAFfilters.Controls.Add(Me.lblOAFfilterBec)
        Me.grpOAFfilters.ForeColor = System.Drawing.Color.Blue
        Me.grpOAFfilters.Location = New System.Drawing.Point(847, 28)
        Me.grpOAFfilters.Name = "grpOAFfilters"
        Me.grpOAFfilters.Size = New System.Drawing.Size(222, 221)
        Me.grpOAFfilters.TabIndex = 27
        Me.grpOAFfilters.TabStop = False
        Me.grpOAFfilters.Text = "OAF Fitlers (unfiltered, leave blank)"
        Me.grpOAFfilters.Visible = False
        '
        'txtOAFfilterPNC
        '
        Me.txtOAFfilterPNC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFfilterPNC.Location = New System.Drawing.Point(85, 151)
        Me.txtOAFfilterPNC.Name = "txtOAFfilterPNC"
        Me.txtOAFfilterPNC.ReadOnly = True
        Me.txtOAFfilterPNC.Size = New System.Drawing.Size(129, 20)
        Me.txtOAFfilterPNC.TabIndex = 26
        '
        'lblOAFfilterPNC
        '
        Me.lblOAFfilterPNC.AutoSize = True
        Me.lblOAFfilterPNC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFfilterPNC.Location = New System.Drawing.Point(6, 154)
        Me.lblOAFfilterPNC.Name = "lblOAFfilterPNC"
        Me.lblOAFfilterPNC.Size = New System.Drawing.Size(32, 13)
        Me.lblOAFfilterPNC.TabIndex = 25
        Me.lblOAFfilterPNC.Text = "PNC:"
        '
        'txtOAFfilterCoastInterior
        '
        Me.txtOAFfilterCoastInterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFfilterCoastInterior.Location = New System.Drawing.Point(85, 125)
        Me.txtOAFfilterCoastInterior.Name = "txtOAFfilterCoastInterior"
        Me.txtOAFfilterCoastInterior.ReadOnly = True
        Me.txtOAFfilterCoastInterior.Size = New System.Drawing.Size(129, 20)
        Me.txtOAFfilterCoastInterior.TabIndex = 24
        '
        'lblOAFfilterCoastInterior
        '
        Me.lblOAFfilterCoastInterior.AutoSize = True
        Me.lblOAFfilterCoastInterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFfilterCoastInterior.Location = New System.Drawing.Point(6, 128)
        Me.lblOAFfilterCoastInterior.Name = "lblOAFfilterCoastInterior"
        Me.lblOAFfilterCoastInterior.Size = New System.Drawing.Size(69, 13)
        Me.lblOAFfilterCoastInterior.TabIndex = 23
        Me.lblOAFfilterCoastInterior.Text = "CoastInterior:"
        '
        'txtOAFfilterVolumeCurve
        '
        Me.txtOAFfilterVolumeCurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFfilterVolumeCurve.Location = New System.Drawing.Point(85, 99)
        Me.txtOAFfilterVolumeCurve.Name = "txtOAFfilterVolumeCurve"
        Me.txtOAFfilterVolumeCurve.ReadOnly = True
        Me.txtOAFfilterVolumeCurve.Size = New System.Drawing.Size(129, 20)
        Me.txtOAFfilterVolumeCurve.TabIndex = 21
        '
        'lblOAFfilterVolumeCurve
        '
        Me.lblOAFfilterVolumeCurve.AutoSize = True
        Me.lblOAFfilterVolumeCurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFfilterVolumeCurve.Location = New System.Drawing.Point(6, 102)
        Me.lblOAFfilterVolumeCurve.Name = "lblOAFfilterVolumeCurve"
        Me.lblOAFfilterVolumeCurve.Size = New System.Drawing.Size(73, 13)
        Me.lblOAFfilterVolumeCurve.TabIndex = 20
        Me.lblOAFfilterVolumeCurve.Text = "VolumeCurve:"
        '
        'txtOAFfilterHeightCurve
        '
        Me.txtOAFfilterHeightCurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFfilterHeightCurve.Location = New System.Drawing.Point(85, 73)
        Me.txtOAFfilterHeightCurve.Name = "txtOAFfilterHeightCurve"
        Me.txtOAFfilterHeightCurve.ReadOnly = True
        Me.txtOAFfilterHeightCurve.Size = New System.Drawing.Size(129, 20)
        Me.txtOAFfilterHeightCurve.TabIndex = 19
        '
        'lblOAFfilterHeightCurve
        '
        Me.lblOAFfilterHeightCurve.AutoSize = True
        Me.lblOAFfilterHeightCurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFfilterHeightCurve.Location = New System.Drawing.Point(6, 76)
        Me.lblOAFfilterHeightCurve.Name = "lblOAFfilterHeightCurve"
        Me.lblOAFfilterHeightCurve.Size = New System.Drawing.Size(69, 13)
        Me.lblOAFfilterHeightCurve.TabIndex = 18
        Me.lblOAFfilterHeightCurve.Text = "HeightCurve:"
        '
        'txtOAFfilterSpecies
        '
        Me.txtOAFfilterSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFfilterSpecies.Location = New System.Drawing.Point(85, 47)
        Me.txtOAFfilterSpecies.Name = "txtOAFfilterSpecies"
        Me.txtOAFfilterSpecies.ReadOnly = True
        Me.txtOAFfilterSpecies.Size = New System.Drawing.Size(129, 20)
        Me.txtOAFfilterSpecies.TabIndex = 17
        '
        'lblOAFfilterSpecies
        '
        Me.lblOAFfilterSpecies.AutoSize = True
        Me.lblOAFfilterSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFfilterSpecies.Location = New System.Drawing.Point(6, 50)
        Me.lblOAFfilterSpecies.Name = "lblOAFfilterSpecies"
        Me.lblOAFfilterSpecies.Size = New System.Drawing.Size(48, 13)
        Me.lblOAFfilterSpecies.TabIndex = 16
        Me.lblOAFfilterSpecies.Text = "Species:"
        '
        'txtOAFfilterBec
        '
        Me.txtOAFfilterBec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFfilterBec.Location = New System.Drawing.Point(85, 21)
        Me.txtOAFfilterBec.Name = "txtOAFfilterBec"
        Me.txtOAFfilterBec.ReadOnly = True
        Me.txtOAFfilterBec.Size = New System.Drawing.Size(129, 20)
        Me.txtOAFfilterBec.TabIndex = 15
        '
        'lblOAFfilterBec
        '
        Me.lblOAFfilterBec.AutoSize = True
        Me.lblOAFfilterBec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFfilterBec.Location = New System.Drawing.Point(6, 24)
        Me.lblOAFfilterBec.Name = "lblOAFfilterBec"
        Me.lblOAFfilterBec.Size = New System.Drawing.Size(31, 13)
        Me.lblOAFfilterBec.TabIndex = 14
        Me.lblOAFfilterBec.Text = "BEC:"
        '
        'grpOAF
        '
        Me.grpOAF.Controls.Add(Me.chkOAFexclude)
        Me.grpOAF.Controls.Add(Me.lblOAFextrapolate)
        Me.grpOAF.Controls.Add(Me.lblOAFapplyAt)
        Me.grpOAF.Controls.Add(Me.lblOAFmethod)
        Me.grpOAF.Controls.Add(Me.cmbOAFextrapolate)
        Me.grpOAF.Controls.Add(Me.chkOAFfield)
        Me.grpOAF.Controls.Add(Me.txtOAFcode)
        Me.grpOAF.Controls.Add(Me.lsvOAFresponse)
        Me.grpOAF.Controls.Add(Me.txtOAFfield)
        Me.grpOAF.Controls.Add(Me.txtOAFname)
        Me.grpOAF.Controls.Add(Me.cmbOAFapplyAt)
        Me.grpOAF.Controls.Add(Me.cmbOAFmethod)
        Me.grpOAF.Controls.Add(Me.cmdOAFaddYear)
        Me.grpOAF.Controls.Add(Me.cmdOAFaddlevel)
        Me.grpOAF.ForeColor = System.Drawing.Color.Blue
        Me.grpOAF.Location = New System.Drawing.Point(343, 28)
        Me.grpOAF.Name = "grpOAF"
        Me.grpOAF.Size = New System.Drawing.Size(498, 221)
        Me.grpOAF.TabIndex = 31
        Me.grpOAF.TabStop = False
        Me.grpOAF.Text = "OAF Details"
        Me.grpOAF.Visible = False
        '
        'chkOAFexclude
        '
        Me.chkOAFexclude.AutoSize = True
        Me.chkOAFexclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOAFexclude.Location = New System.Drawing.Point(11, 19)
        Me.chkOAFexclude.Name = "chkOAFexclude"
        Me.chkOAFexclude.Size = New System.Drawing.Size(228, 17)
        Me.chkOAFexclude.TabIndex = 24
        Me.chkOAFexclude.Text = "Exclude this Operational Adjustment Factor"
        Me.chkOAFexclude.UseVisualStyleBackColor = True
        '
        'lblOAFextrapolate
        '
        Me.lblOAFextrapolate.AutoSize = True
        Me.lblOAFextrapolate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFextrapolate.Location = New System.Drawing.Point(341, 126)
        Me.lblOAFextrapolate.Name = "lblOAFextrapolate"
        Me.lblOAFextrapolate.Size = New System.Drawing.Size(63, 13)
        Me.lblOAFextrapolate.TabIndex = 23
        Me.lblOAFextrapolate.Text = "Extrapolate:"
        '
        'lblOAFapplyAt
        '
        Me.lblOAFapplyAt.AutoSize = True
        Me.lblOAFapplyAt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFapplyAt.Location = New System.Drawing.Point(341, 99)
        Me.lblOAFapplyAt.Name = "lblOAFapplyAt"
        Me.lblOAFapplyAt.Size = New System.Drawing.Size(49, 13)
        Me.lblOAFapplyAt.TabIndex = 22
        Me.lblOAFapplyAt.Text = "Apply At:"
        '
        'lblOAFmethod
        '
        Me.lblOAFmethod.AutoSize = True
        Me.lblOAFmethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOAFmethod.Location = New System.Drawing.Point(341, 73)
        Me.lblOAFmethod.Name = "lblOAFmethod"
        Me.lblOAFmethod.Size = New System.Drawing.Size(46, 13)
        Me.lblOAFmethod.TabIndex = 21
        Me.lblOAFmethod.Text = "Method:"
        '
        'cmbOAFextrapolate
        '
        Me.cmbOAFextrapolate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOAFextrapolate.Enabled = False
        Me.cmbOAFextrapolate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbOAFextrapolate.FormattingEnabled = True
        Me.cmbOAFextrapolate.Items.AddRange(New Object() {"Flat", "Slope"})
        Me.cmbOAFextrapolate.Location = New System.Drawing.Point(420, 123)
        Me.cmbOAFextrapolate.Name = "cmbOAFextrapolate"
        Me.cmbOAFextrapolate.Size = New System.Drawing.Size(72, 21)
        Me.cmbOAFextrapolate.TabIndex = 15
        '
        'chkOAFfield
        '
        Me.chkOAFfield.AutoSize = True
        Me.chkOAFfield.Enabled = False
        Me.chkOAFfield.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOAFfield.Location = New System.Drawing.Point(344, 153)
        Me.chkOAFfield.Name = "chkOAFfield"
        Me.chkOAFfield.Size = New System.Drawing.Size(70, 17)
        Me.chkOAFfield.TabIndex = 14
        Me.chkOAFfield.Text = "Use Field"
        Me.chkOAFfield.UseVisualStyleBackColor = True
        '
        'txtOAFcode
        '
        Me.txtOAFcode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFcode.Location = New System.Drawing.Point(11, 42)
        Me.txtOAFcode.Name = "txtOAFcode"
        Me.txtOAFcode.ReadOnly = True
        Me.txtOAFcode.Size = New System.Drawing.Size(62, 20)
        Me.txtOAFcode.TabIndex = 13
        '
        'lsvOAFresponse
        '
        Me.lsvOAFresponse.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colYear, Me.colResponse})
        Me.lsvOAFresponse.GridLines = True
        Me.lsvOAFresponse.HideSelection = False
        Me.lsvOAFresponse.Location = New System.Drawing.Point(11, 70)
        Me.lsvOAFresponse.Name = "lsvOAFresponse"
        Me.lsvOAFresponse.Size = New System.Drawing.Size(318, 140)
        Me.lsvOAFresponse.TabIndex = 12
        Me.lsvOAFresponse.UseCompatibleStateImageBehavior = False
        Me.lsvOAFresponse.View = System.Windows.Forms.View.Details
        '
        'colYear
        '
        Me.colYear.Text = "Year"
        '
        'colResponse
        '
        Me.colResponse.Text = "Response"
        '
        'txtOAFfield
        '
        Me.txtOAFfield.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFfield.Location = New System.Drawing.Point(420, 151)
        Me.txtOAFfield.Name = "txtOAFfield"
        Me.txtOAFfield.ReadOnly = True
        Me.txtOAFfield.Size = New System.Drawing.Size(72, 20)
        Me.txtOAFfield.TabIndex = 11
        Me.txtOAFfield.Visible = False
        '
        'txtOAFname
        '
        Me.txtOAFname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtOAFname.Location = New System.Drawing.Point(79, 42)
        Me.txtOAFname.Name = "txtOAFname"
        Me.txtOAFname.ReadOnly = True
        Me.txtOAFname.Size = New System.Drawing.Size(413, 20)
        Me.txtOAFname.TabIndex = 10
        '
        'cmbOAFapplyAt
        '
        Me.cmbOAFapplyAt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOAFapplyAt.Enabled = False
        Me.cmbOAFapplyAt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbOAFapplyAt.FormattingEnabled = True
        Me.cmbOAFapplyAt.Items.AddRange(New Object() {"Year", "Age", "Height"})
        Me.cmbOAFapplyAt.Location = New System.Drawing.Point(420, 96)
        Me.cmbOAFapplyAt.Name = "cmbOAFapplyAt"
        Me.cmbOAFapplyAt.Size = New System.Drawing.Size(72, 21)
        Me.cmbOAFapplyAt.TabIndex = 9
        '
        'cmbOAFmethod
        '
        Me.cmbOAFmethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOAFmethod.Enabled = False
        Me.cmbOAFmethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbOAFmethod.FormattingEnabled = True
        Me.cmbOAFmethod.Items.AddRange(New Object() {"Volume", "Mortality"})
        Me.cmbOAFmethod.Location = New System.Drawing.Point(420, 69)
        Me.cmbOAFmethod.Name = "cmbOAFmethod"
        Me.cmbOAFmethod.Size = New System.Drawing.Size(72, 21)
        Me.cmbOAFmethod.TabIndex = 8
        '
        'cmdOAFaddYear
        '
        Me.cmdOAFaddYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOAFaddYear.Location = New System.Drawing.Point(420, 183)
        Me.cmdOAFaddYear.Name = "cmdOAFaddYear"
        Me.cmdOAFaddYear.Size = New System.Drawing.Size(72, 27)
        Me.cmdOAFaddYear.TabIndex = 6
        Me.cmdOAFaddYear.Text = "Add Year"
        Me.cmdOAFaddYear.UseVisualStyleBackColor = True
        Me.cmdOAFaddYear.Visible = False
        '
        'cmdOAFaddlevel
        '
        Me.cmdOAFaddlevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOAFaddlevel.Location = New System.Drawing.Point(342, 183)
        Me.cmdOAFaddlevel.Name = "cmdOAFaddlevel"
        Me.cmdOAFaddlevel.Size = New System.Drawing.Size(72, 27)
        Me.cmdOAFaddlevel.TabIndex = 5
        Me.cmdOAFaddlevel.Text = "Add Level"
        Me.cmdOAFaddlevel.UseVisualStyleBackColor = True
        Me.cmdOAFaddlevel.Visible = False
        '
        'lstOAFs
        '
        Me.lstOAFs.FormattingEnabled = True
        Me.lstOAFs.Location = New System.Drawing.Point(20, 41)
        Me.lstOAFs.Name = "lstOAFs"
        Me.lstOAFs.Size = New System.Drawing.Size(317, 199)
        Me.lstOAFs.TabIndex = 30
        '
        'tabStockHeights
        '
        Me.tabStockHeights.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabStockHeights.Controls.Add(Me.lblFilenameStockHeight)
        Me.tabStockHeights.Controls.Add(Me.txtSourceStockHeight)
        Me.tabStockHeights.Controls.Add(Me.lstStockHeights)
        Me.tabStockHeights.Controls.Add(Me.lblSettingsStockHeights)
        Me.tabStockHeights.Location = New System.Drawing.Point(204, 4)
        Me.tabStockHeights.Name = "tabStockHeights"
        Me.tabStockHeights.Size = New System.Drawing.Size(1117, 533)
        Me.tabStockHeights.TabIndex = 12
        Me.tabStockHeights.Text = "Stock Heights"
        '
        'lblFilenameStockHeight
        '
        Me.lblFilenameStockHeight.AutoSize = True
        Me.lblFilenameStockHeight.Location = New System.Drawing.Point(25, 270)
        Me.lblFilenameStockHeight.Name = "lblFilenameStockHeight"
        Me.lblFilenameStockHeight.Size = New System.Drawing.Size(51, 13)
        Me.lblFilenameStockHeight.TabIndex = 61
        Me.lblFilenameStockHeight.TabStop = True
        Me.lblFilenameStockHeight.Text = "link to file"
        '
        'txtSourceStockHeight
        '
        Me.txtSourceStockHeight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSourceStockHeight.BackColor = System.Drawing.SystemColors.Window
        Me.txtSourceStockHeight.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSourceStockHeight.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSourceStockHeight.Location = New System.Drawing.Point(20, 307)
        Me.txtSourceStockHeight.Multiline = True
        Me.txtSourceStockHeight.Name = "txtSourceStockHeight"
        Me.txtSourceStockHeight.ReadOnly = True
        Me.txtSourceStockHeight.Size = New System.Drawing.Size(680, 216)
        Me.txtSourceStockHeight.TabIndex = 60
        Me.txtSourceStockHeight.Text = "INFORMATION:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lstStockHeights
        '
        Me.lstStockHeights.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstStockHeights.FormattingEnabled = True
        Me.lstStockHeights.Location = New System.Drawing.Point(20, 41)
        Me.lstStockHeights.Name = "lstStockHeights"
        Me.lstStockHeights.Size = New System.Drawing.Size(317, 212)
        Me.lstStockHeights.TabIndex = 59
        '
        'lblSettingsStockHeights
        '
        Me.lblSettingsStockHeights.AutoSize = True
        Me.lblSettingsStockHeights.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingsStockHeights.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSettingsStockHeights.Location = New System.Drawing.Point(17, 18)
        Me.lblSettingsStockHeights.Name = "lblSettingsStockHeights"
        Me.lblSettingsStockHeights.Size = New System.Drawing.Size(103, 16)
        Me.lblSettingsStockHeights.TabIndex = 58
        Me.lblSettingsStockHeights.Text = "Stock Heights"
        '
        'tabGW
        '
        Me.tabGW.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabGW.Controls.Add(Me.lblFilenameGW)
        Me.tabGW.Controls.Add(Me.txtSourceGW)
        Me.tabGW.Controls.Add(Me.lstGeneticWorth)
        Me.tabGW.Controls.Add(Me.lblGeneticWorth)
        Me.tabGW.Location = New System.Drawing.Point(204, 4)
        Me.tabGW.Name = "tabGW"
        Me.tabGW.Size = New System.Drawing.Size(1117, 533)
        Me.tabGW.TabIndex = 11
        Me.tabGW.Text = "Genetic Worth"
        '
        'lblFilenameGW
        '
        Me.lblFilenameGW.AutoSize = True
        Me.lblFilenameGW.Location = New System.Drawing.Point(25, 269)
        Me.lblFilenameGW.Name = "lblFilenameGW"
        Me.lblFilenameGW.Size = New System.Drawing.Size(51, 13)
        Me.lblFilenameGW.TabIndex = 63
        Me.lblFilenameGW.TabStop = True
        Me.lblFilenameGW.Text = "link to file"
        '
        'txtSourceGW
        '
        Me.txtSourceGW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSourceGW.BackColor = System.Drawing.SystemColors.Window
        Me.txtSourceGW.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSourceGW.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSourceGW.Location = New System.Drawing.Point(20, 306)
        Me.txtSourceGW.Multiline = True
        Me.txtSourceGW.Name = "txtSourceGW"
        Me.txtSourceGW.ReadOnly = True
        Me.txtSourceGW.Size = New System.Drawing.Size(680, 220)
        Me.txtSourceGW.TabIndex = 62
        Me.txtSourceGW.Text = "INFORMATION:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lstGeneticWorth
        '
        Me.lstGeneticWorth.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstGeneticWorth.FormattingEnabled = True
        Me.lstGeneticWorth.Location = New System.Drawing.Point(20, 41)
        Me.lstGeneticWorth.Name = "lstGeneticWorth"
        Me.lstGeneticWorth.Size = New System.Drawing.Size(317, 212)
        Me.lstGeneticWorth.TabIndex = 57
        '
        'lblGeneticWorth
        '
        Me.lblGeneticWorth.AutoSize = True
        Me.lblGeneticWorth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGeneticWorth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGeneticWorth.Location = New System.Drawing.Point(17, 18)
        Me.lblGeneticWorth.Name = "lblGeneticWorth"
        Me.lblGeneticWorth.Size = New System.Drawing.Size(104, 16)
        Me.lblGeneticWorth.TabIndex = 56
        Me.lblGeneticWorth.Text = "Genetic Worth"
        '
        'tabFertResp
        '
        Me.tabFertResp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabFertResp.Controls.Add(Me.lnkFilenameFertResp)
        Me.tabFertResp.Controls.Add(Me.lstFertResp)
        Me.tabFertResp.Controls.Add(Me.chkFertRespZoom)
        Me.tabFertResp.Controls.Add(Me.grpFertResp)
        Me.tabFertResp.Controls.Add(Me.lblFertResponses)
        Me.tabFertResp.Controls.Add(Me.pnlGraphFert)
        Me.tabFertResp.Location = New System.Drawing.Point(204, 4)
        Me.tabFertResp.Name = "tabFertResp"
        Me.tabFertResp.Size = New System.Drawing.Size(1117, 533)
        Me.tabFertResp.TabIndex = 7
        Me.tabFertResp.Text = "Fertilization Responses"
        '
        'lnkFilenameFertResp
        '
        Me.lnkFilenameFertResp.AutoSize = True
        Me.lnkFilenameFertResp.Location = New System.Drawing.Point(17, 493)
        Me.lnkFilenameFertResp.Name = "lnkFilenameFertResp"
        Me.lnkFilenameFertResp.Size = New System.Drawing.Size(51, 13)
        Me.lnkFilenameFertResp.TabIndex = 64
        Me.lnkFilenameFertResp.TabStop = True
        Me.lnkFilenameFertResp.Text = "link to file"
        '
        'lstFertResp
        '
        Me.lstFertResp.FormattingEnabled = True
        Me.lstFertResp.Location = New System.Drawing.Point(20, 41)
        Me.lstFertResp.Name = "lstFertResp"
        Me.lstFertResp.Size = New System.Drawing.Size(317, 212)
        Me.lstFertResp.TabIndex = 55
        '
        'chkFertRespZoom
        '
        Me.chkFertRespZoom.AutoSize = True
        Me.chkFertRespZoom.Location = New System.Drawing.Point(726, 261)
        Me.chkFertRespZoom.Name = "chkFertRespZoom"
        Me.chkFertRespZoom.Size = New System.Drawing.Size(67, 17)
        Me.chkFertRespZoom.TabIndex = 54
        Me.chkFertRespZoom.Text = "Zoom x2"
        Me.chkFertRespZoom.UseVisualStyleBackColor = True
        '
        'grpFertResp
        '
        Me.grpFertResp.Controls.Add(Me.lblFertResponseCurve)
        Me.grpFertResp.Controls.Add(Me.lblFertResponseType)
        Me.grpFertResp.Controls.Add(Me.cmbFertRespType)
        Me.grpFertResp.Controls.Add(Me.lblFertSiteIndex)
        Me.grpFertResp.Controls.Add(Me.txtFertRespBEC)
        Me.grpFertResp.Controls.Add(Me.lblFertBECfilter)
        Me.grpFertResp.Controls.Add(Me.lblFertHeightCurve)
        Me.grpFertResp.Controls.Add(Me.cmdFertYearDelete)
        Me.grpFertResp.Controls.Add(Me.cmdFertYearEdit)
        Me.grpFertResp.Controls.Add(Me.cmdFertYearAdd)
        Me.grpFertResp.Controls.Add(Me.cmdFertSIdelete)
        Me.grpFertResp.Controls.Add(Me.cmdFertSIedit)
        Me.grpFertResp.Controls.Add(Me.cmdFertSIAdd)
        Me.grpFertResp.Controls.Add(Me.lstFertRespSI)
        Me.grpFertResp.Controls.Add(Me.txtFertRespCode)
        Me.grpFertResp.Controls.Add(Me.lsvFertResponseAt)
        Me.grpFertResp.Controls.Add(Me.cmbFertRespSpecies)
        Me.grpFertResp.ForeColor = System.Drawing.Color.Blue
        Me.grpFertResp.Location = New System.Drawing.Point(346, 25)
        Me.grpFertResp.Name = "grpFertResp"
        Me.grpFertResp.Size = New System.Drawing.Size(492, 230)
        Me.grpFertResp.TabIndex = 53
        Me.grpFertResp.TabStop = False
        Me.grpFertResp.Text = "Fertilization Response Details"
        Me.grpFertResp.Visible = False
        '
        'lblFertResponseCurve
        '
        Me.lblFertResponseCurve.AutoSize = True
        Me.lblFertResponseCurve.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFertResponseCurve.Location = New System.Drawing.Point(8, 24)
        Me.lblFertResponseCurve.Name = "lblFertResponseCurve"
        Me.lblFertResponseCurve.Size = New System.Drawing.Size(86, 13)
        Me.lblFertResponseCurve.TabIndex = 32
        Me.lblFertResponseCurve.Text = "Response Code:"
        '
        'lblFertResponseType
        '
        Me.lblFertResponseType.AutoSize = True
        Me.lblFertResponseType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFertResponseType.Location = New System.Drawing.Point(8, 103)
        Me.lblFertResponseType.Name = "lblFertResponseType"
        Me.lblFertResponseType.Size = New System.Drawing.Size(85, 13)
        Me.lblFertResponseType.TabIndex = 31
        Me.lblFertResponseType.Text = "Response Type:"
        '
        'cmbFertRespType
        '
        Me.cmbFertRespType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFertRespType.Enabled = False
        Me.cmbFertRespType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbFertRespType.FormattingEnabled = True
        Me.cmbFertRespType.Items.AddRange(New Object() {"Percent Volume (%)", "Absolute Volume (m" & Global.Microsoft.VisualBasic.ChrW(179) & ")"})
        Me.cmbFertRespType.Location = New System.Drawing.Point(99, 100)
        Me.cmbFertRespType.Name = "cmbFertRespType"
        Me.cmbFertRespType.Size = New System.Drawing.Size(155, 21)
        Me.cmbFertRespType.TabIndex = 30
        '
        'lblFertSiteIndex
        '
        Me.lblFertSiteIndex.AutoSize = True
        Me.lblFertSiteIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFertSiteIndex.Location = New System.Drawing.Point(8, 132)
        Me.lblFertSiteIndex.Name = "lblFertSiteIndex"
        Me.lblFertSiteIndex.Size = New System.Drawing.Size(57, 13)
        Me.lblFertSiteIndex.TabIndex = 29
        Me.lblFertSiteIndex.Text = "Site Index:"
        '
        'txtFertRespBEC
        '
        Me.txtFertRespBEC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFertRespBEC.Location = New System.Drawing.Point(99, 74)
        Me.txtFertRespBEC.Name = "txtFertRespBEC"
        Me.txtFertRespBEC.ReadOnly = True
        Me.txtFertRespBEC.Size = New System.Drawing.Size(155, 20)
        Me.txtFertRespBEC.TabIndex = 28
        '
        'lblFertBECfilter
        '
        Me.lblFertBECfilter.AutoSize = True
        Me.lblFertBECfilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFertBECfilter.Location = New System.Drawing.Point(8, 77)
        Me.lblFertBECfilter.Name = "lblFertBECfilter"
        Me.lblFertBECfilter.Size = New System.Drawing.Size(56, 13)
        Me.lblFertBECfilter.TabIndex = 27
        Me.lblFertBECfilter.Text = "BEC Filter:"
        '
        'lblFertHeightCurve
        '
        Me.lblFertHeightCurve.AutoSize = True
        Me.lblFertHeightCurve.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblFertHeightCurve.Location = New System.Drawing.Point(8, 50)
        Me.lblFertHeightCurve.Name = "lblFertHeightCurve"
        Me.lblFertHeightCurve.Size = New System.Drawing.Size(72, 13)
        Me.lblFertHeightCurve.TabIndex = 26
        Me.lblFertHeightCurve.Text = "Height Curve:"
        '
        'cmdFertYearDelete
        '
        Me.cmdFertYearDelete.Enabled = False
        Me.cmdFertYearDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFertYearDelete.Image = CType(resources.GetObject("cmdFertYearDelete.Image"), System.Drawing.Image)
        Me.cmdFertYearDelete.Location = New System.Drawing.Point(458, 73)
        Me.cmdFertYearDelete.Name = "cmdFertYearDelete"
        Me.cmdFertYearDelete.Size = New System.Drawing.Size(25, 24)
        Me.cmdFertYearDelete.TabIndex = 25
        Me.cmdFertYearDelete.UseVisualStyleBackColor = True
        '
        'cmdFertYearEdit
        '
        Me.cmdFertYearEdit.Enabled = False
        Me.cmdFertYearEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFertYearEdit.Image = CType(resources.GetObject("cmdFertYearEdit.Image"), System.Drawing.Image)
        Me.cmdFertYearEdit.Location = New System.Drawing.Point(458, 47)
        Me.cmdFertYearEdit.Name = "cmdFertYearEdit"
        Me.cmdFertYearEdit.Size = New System.Drawing.Size(25, 24)
        Me.cmdFertYearEdit.TabIndex = 24
        Me.cmdFertYearEdit.UseVisualStyleBackColor = True
        '
        'cmdFertYearAdd
        '
        Me.cmdFertYearAdd.Enabled = False
        Me.cmdFertYearAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFertYearAdd.Image = CType(resources.GetObject("cmdFertYearAdd.Image"), System.Drawing.Image)
        Me.cmdFertYearAdd.Location = New System.Drawing.Point(458, 21)
        Me.cmdFertYearAdd.Name = "cmdFertYearAdd"
        Me.cmdFertYearAdd.Size = New System.Drawing.Size(25, 24)
        Me.cmdFertYearAdd.TabIndex = 23
        Me.cmdFertYearAdd.UseVisualStyleBackColor = True
        '
        'cmdFertSIdelete
        '
        Me.cmdFertSIdelete.Enabled = False
        Me.cmdFertSIdelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFertSIdelete.Image = CType(resources.GetObject("cmdFertSIdelete.Image"), System.Drawing.Image)
        Me.cmdFertSIdelete.Location = New System.Drawing.Point(229, 178)
        Me.cmdFertSIdelete.Name = "cmdFertSIdelete"
        Me.cmdFertSIdelete.Size = New System.Drawing.Size(25, 24)
        Me.cmdFertSIdelete.TabIndex = 22
        Me.cmdFertSIdelete.UseVisualStyleBackColor = True
        '
        'cmdFertSIedit
        '
        Me.cmdFertSIedit.Enabled = False
        Me.cmdFertSIedit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFertSIedit.Image = CType(resources.GetObject("cmdFertSIedit.Image"), System.Drawing.Image)
        Me.cmdFertSIedit.Location = New System.Drawing.Point(229, 152)
        Me.cmdFertSIedit.Name = "cmdFertSIedit"
        Me.cmdFertSIedit.Size = New System.Drawing.Size(25, 24)
        Me.cmdFertSIedit.TabIndex = 21
        Me.cmdFertSIedit.UseVisualStyleBackColor = True
        '
        'cmdFertSIAdd
        '
        Me.cmdFertSIAdd.Enabled = False
        Me.cmdFertSIAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFertSIAdd.Image = CType(resources.GetObject("cmdFertSIAdd.Image"), System.Drawing.Image)
        Me.cmdFertSIAdd.Location = New System.Drawing.Point(229, 126)
        Me.cmdFertSIAdd.Name = "cmdFertSIAdd"
        Me.cmdFertSIAdd.Size = New System.Drawing.Size(25, 24)
        Me.cmdFertSIAdd.TabIndex = 20
        Me.cmdFertSIAdd.UseVisualStyleBackColor = True
        '
        'lstFertRespSI
        '
        Me.lstFertRespSI.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstFertRespSI.FormattingEnabled = True
        Me.lstFertRespSI.Location = New System.Drawing.Point(99, 127)
        Me.lstFertRespSI.Name = "lstFertRespSI"
        Me.lstFertRespSI.Size = New System.Drawing.Size(129, 95)
        Me.lstFertRespSI.TabIndex = 15
        '
        'txtFertRespCode
        '
        Me.txtFertRespCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFertRespCode.Location = New System.Drawing.Point(99, 21)
        Me.txtFertRespCode.Name = "txtFertRespCode"
        Me.txtFertRespCode.ReadOnly = True
        Me.txtFertRespCode.Size = New System.Drawing.Size(69, 20)
        Me.txtFertRespCode.TabIndex = 13
        '
        'lsvFertResponseAt
        '
        Me.lsvFertResponseAt.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colFRYear, Me.colFRvalue})
        Me.lsvFertResponseAt.GridLines = True
        Me.lsvFertResponseAt.HideSelection = False
        Me.lsvFertResponseAt.Location = New System.Drawing.Point(288, 21)
        Me.lsvFertResponseAt.Name = "lsvFertResponseAt"
        Me.lsvFertResponseAt.Size = New System.Drawing.Size(169, 201)
        Me.lsvFertResponseAt.TabIndex = 12
        Me.lsvFertResponseAt.UseCompatibleStateImageBehavior = False
        Me.lsvFertResponseAt.View = System.Windows.Forms.View.Details
        '
        'colFRYear
        '
        Me.colFRYear.Text = "Year"
        '
        'colFRvalue
        '
        Me.colFRvalue.Text = "Response"
        Me.colFRvalue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colFRvalue.Width = 71
        '
        'cmbFertRespSpecies
        '
        Me.cmbFertRespSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFertRespSpecies.Enabled = False
        Me.cmbFertRespSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbFertRespSpecies.FormattingEnabled = True
        Me.cmbFertRespSpecies.Items.AddRange(New Object() {"Volume", "Mortality"})
        Me.cmbFertRespSpecies.Location = New System.Drawing.Point(99, 47)
        Me.cmbFertRespSpecies.Name = "cmbFertRespSpecies"
        Me.cmbFertRespSpecies.Size = New System.Drawing.Size(155, 21)
        Me.cmbFertRespSpecies.TabIndex = 8
        '
        'lblFertResponses
        '
        Me.lblFertResponses.AutoSize = True
    End Sub

End Class
