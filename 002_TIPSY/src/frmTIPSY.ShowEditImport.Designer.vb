Partial Class frmTIPSY
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTIPSY))
        '
        'entCompBase
        '
        Me.entCompBase.Name = "entCompBase"
        Me.entCompBase.ReorderColumns = True
        Me.entCompBase.SelectedColumnID = -1
        Me.entCompBase.Size = New System.Drawing.Size(710, 258)
        Me.entCompBase.SkipRows = 1
        Me.entCompBase.TabIndex = 51
        Me.entCompBase.TableScale = 100
        '
        'tabTabular
        '
        Me.tabTabular.Controls.Add(Me.entTabular)
        Me.tabTabular.Location = New System.Drawing.Point(4, 34)
        Me.tabTabular.Name = "tabTabular"
        Me.tabTabular.Size = New System.Drawing.Size(1354, 565)
        Me.tabTabular.TabIndex = 8
        Me.tabTabular.Text = "Tabular"
        Me.tabTabular.UseVisualStyleBackColor = True
        '
        'entTabular
        '
        Me.entTabular.Borders = True
        Me.entTabular.CanAddColumns = False
        Me.entTabular.CanAddRows = False
        Me.entTabular.CanEditCells = True
        Me.entTabular.Delimited = True
        Me.entTabular.Dock = System.Windows.Forms.DockStyle.Fill
        Me.entTabular.FixedWidth = False
        Me.entTabular.HeaderGroupHeight0 = 250
        Me.entTabular.HeaderGroupHeight1 = 250
        Me.entTabular.HeaderHeight = 1000
        Me.entTabular.Location = New System.Drawing.Point(0, 0)
        Me.entTabular.LockedColumns = 0
        Me.entTabular.Name = "entTabular"
        Me.entTabular.ReorderColumns = True
        Me.entTabular.SelectedColumnID = -1
        Me.entTabular.Size = New System.Drawing.Size(1354, 565)
        Me.entTabular.SkipRows = 1
        Me.entTabular.TabIndex = 50
        Me.entTabular.TableScale = 100
        '
        'tabStands
        '
        Me.tabStands.Controls.Add(Me.sptStands)
        Me.tabStands.Location = New System.Drawing.Point(4, 34)
        Me.tabStands.Name = "tabStands"
        Me.tabStands.Size = New System.Drawing.Size(1354, 565)
        Me.tabStands.TabIndex = 5
        Me.tabStands.Text = "Stands"
        Me.tabStands.UseVisualStyleBackColor = True
        '
        'sptStands
        '
        Me.sptStands.BackColor = System.Drawing.Color.WhiteSmoke
        Me.sptStands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptStands.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.sptStands.Location = New System.Drawing.Point(0, 0)
        Me.sptStands.Name = "sptStands"
        '
        'sptStands.Panel1
        '
        Me.sptStands.Panel1.Controls.Add(Me.lstStands)
        Me.sptStands.Panel1.Controls.Add(Me.pnlMap)
        Me.sptStands.Panel1.Controls.Add(Me.pnlDisplay)
        '
        'sptStands.Panel2
        '
        Me.sptStands.Panel2.Controls.Add(Me.grpQuickGraph)
        Me.sptStands.Panel2.Controls.Add(Me.grpEditTU)
        Me.sptStands.Panel2.Controls.Add(Me.grpEditSpecies)
        Me.sptStands.Panel2.Controls.Add(Me.grpEditStand)
        Me.sptStands.Panel2.Controls.Add(Me.grpEditFert)
        Me.sptStands.Panel2.Controls.Add(Me.grpStandsReport)
        Me.sptStands.Panel2.Controls.Add(Me.lstStand)
        Me.sptStands.Panel2.Controls.Add(Me.grpStandDesc)
        Me.sptStands.Panel2.Controls.Add(Me.entStand)
        Me.sptStands.Panel2.Controls.Add(Me.grpCompare)
        Me.sptStands.Panel2.Controls.Add(Me.pnlStandGraph)
        Me.sptStands.Panel2.Controls.Add(Me.grpErrorMsg)
        Me.sptStands.Size = New System.Drawing.Size(1354, 565)
        Me.sptStands.SplitterDistance = 200
        Me.sptStands.TabIndex = 25
        '
        'lstStands
        '
        Me.lstStands.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstStands.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstStands.Location = New System.Drawing.Point(0, 364)
        Me.lstStands.Name = "lstStands"
        Me.lstStands.Size = New System.Drawing.Size(199, 193)
        Me.lstStands.TabIndex = 24
        '
        'pnlMap
        '
        Me.pnlMap.Location = New System.Drawing.Point(8, 7)
        Me.pnlMap.Name = "pnlMap"
        Me.pnlMap.Size = New System.Drawing.Size(184, 184)
        Me.pnlMap.TabIndex = 100
        Me.pnlMap.Visible = False
        '
        'pnlDisplay
        '
        Me.pnlDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDisplay.Controls.Add(Me.lblStandDisplay)
        Me.pnlDisplay.Controls.Add(Me.chkAdvanced)
        Me.pnlDisplay.Controls.Add(Me.lblStandFilter)
        Me.pnlDisplay.Controls.Add(Me.cmdStandAdd)
        Me.pnlDisplay.Controls.Add(Me.cmbStandFilter)
        Me.pnlDisplay.Controls.Add(Me.cmdStandClone)
        Me.pnlDisplay.Controls.Add(Me.lblStandSort)
        Me.pnlDisplay.Controls.Add(Me.cmdStandDelete)
        Me.pnlDisplay.Controls.Add(Me.cmbStandSort)
        Me.pnlDisplay.Controls.Add(Me.cmbStandDisplay)
        Me.pnlDisplay.Location = New System.Drawing.Point(0, 200)
        Me.pnlDisplay.Name = "pnlDisplay"
        Me.pnlDisplay.Size = New System.Drawing.Size(200, 114)
        Me.pnlDisplay.TabIndex = 117
        '
        'lblStandDisplay
        '
        Me.lblStandDisplay.AutoSize = True
        Me.lblStandDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandDisplay.ForeColor = System.Drawing.Color.Blue
        Me.lblStandDisplay.Location = New System.Drawing.Point(2, 11)
        Me.lblStandDisplay.Name = "lblStandDisplay"
        Me.lblStandDisplay.Size = New System.Drawing.Size(44, 13)
        Me.lblStandDisplay.TabIndex = 112
        Me.lblStandDisplay.Text = "Display:"
        '
        'chkAdvanced
        '
        Me.chkAdvanced.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkAdvanced.AutoSize = True
        Me.chkAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdvanced.Location = New System.Drawing.Point(5, 86)
        Me.chkAdvanced.Name = "chkAdvanced"
        Me.chkAdvanced.Size = New System.Drawing.Size(66, 23)
        Me.chkAdvanced.TabIndex = 110
        Me.chkAdvanced.Text = "Advanced"
        Me.chkAdvanced.UseVisualStyleBackColor = True
        '
        'lblStandFilter
        '
        Me.lblStandFilter.AutoSize = True
        Me.lblStandFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandFilter.ForeColor = System.Drawing.Color.Blue
        Me.lblStandFilter.Location = New System.Drawing.Point(2, 62)
        Me.lblStandFilter.Name = "lblStandFilter"
        Me.lblStandFilter.Size = New System.Drawing.Size(32, 13)
        Me.lblStandFilter.TabIndex = 116
        Me.lblStandFilter.Text = "Filter:"
        '
        'cmbStandFilter
        '
        Me.cmbStandFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStandFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandFilter.FormattingEnabled = True
        Me.cmbStandFilter.Location = New System.Drawing.Point(52, 59)
        Me.cmbStandFilter.Name = "cmbStandFilter"
        Me.cmbStandFilter.Size = New System.Drawing.Size(144, 21)
        Me.cmbStandFilter.TabIndex = 115
        '
        'cmdStandClone
        '
        Me.cmdStandClone.Enabled = False
        Me.cmdStandClone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStandClone.Image = CType(resources.GetObject("cmdStandClone.Image"), System.Drawing.Image)
        Me.cmdStandClone.Location = New System.Drawing.Point(140, 85)
        Me.cmdStandClone.Name = "cmdStandClone"
        Me.cmdStandClone.Size = New System.Drawing.Size(25, 24)
        Me.cmdStandClone.TabIndex = 27
        Me.cmdStandClone.UseVisualStyleBackColor = True
        '
        'lblStandSort
        '
        Me.lblStandSort.AutoSize = True
        Me.lblStandSort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandSort.ForeColor = System.Drawing.Color.Blue
        Me.lblStandSort.Location = New System.Drawing.Point(2, 36)
        Me.lblStandSort.Name = "lblStandSort"
        Me.lblStandSort.Size = New System.Drawing.Size(29, 13)
        Me.lblStandSort.TabIndex = 114
        Me.lblStandSort.Text = "Sort:"
        '
        'cmdStandDelete
        '
        Me.cmdStandDelete.Enabled = False
        Me.cmdStandDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStandDelete.Image = CType(resources.GetObject("cmdStandDelete.Image"), System.Drawing.Image)
        Me.cmdStandDelete.Location = New System.Drawing.Point(171, 85)
        Me.cmdStandDelete.Name = "cmdStandDelete"
        Me.cmdStandDelete.Size = New System.Drawing.Size(25, 24)
        Me.cmdStandDelete.TabIndex = 28
        Me.cmdStandDelete.UseVisualStyleBackColor = True
        '
        'cmbStandSort
        '
        Me.cmbStandSort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStandSort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandSort.FormattingEnabled = True
        Me.cmbStandSort.Location = New System.Drawing.Point(52, 33)
        Me.cmbStandSort.Name = "cmbStandSort"
        Me.cmbStandSort.Size = New System.Drawing.Size(144, 21)
        Me.cmbStandSort.TabIndex = 113
        '
        'cmbStandDisplay
        '
        Me.cmbStandDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStandDisplay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandDisplay.FormattingEnabled = True
        Me.cmbStandDisplay.Location = New System.Drawing.Point(52, 8)
        Me.cmbStandDisplay.Name = "cmbStandDisplay"
        Me.cmbStandDisplay.Size = New System.Drawing.Size(144, 21)
        Me.cmbStandDisplay.TabIndex = 111
        '
        'grpQuickGraph
        '
        Me.grpQuickGraph.Controls.Add(Me.cmdEditQuickGraphDone)
        Me.grpQuickGraph.Controls.Add(Me.cmdQuickGraphDelCol)
        Me.grpQuickGraph.Controls.Add(Me.cmdQuickGraphColUp)
        Me.grpQuickGraph.Controls.Add(Me.cmdQuickGraphColBot)
        Me.grpQuickGraph.Controls.Add(Me.cmdQuickGraphColDown)
        Me.grpQuickGraph.Controls.Add(Me.cmdQuickGraphColTop)
        Me.grpQuickGraph.Controls.Add(Me.cmdQuickGraphEditCol)
        Me.grpQuickGraph.Controls.Add(Me.cmdQuickGraphAddCol)
        Me.grpQuickGraph.Controls.Add(Me.lblGraphColumns)
        Me.grpQuickGraph.Controls.Add(Me.lstQuickGraphColumns)
        Me.grpQuickGraph.Controls.Add(Me.lblReportColumns)
        Me.grpQuickGraph.Controls.Add(Me.lstQuickReportColumns)
        Me.grpQuickGraph.ForeColor = System.Drawing.Color.Blue
        Me.grpQuickGraph.Location = New System.Drawing.Point(411, 132)
        Me.grpQuickGraph.Name = "grpQuickGraph"
        Me.grpQuickGraph.Size = New System.Drawing.Size(555, 360)
        Me.grpQuickGraph.TabIndex = 34
        Me.grpQuickGraph.TabStop = False
        Me.grpQuickGraph.Text = "Quick Graph"
        Me.grpQuickGraph.Visible = False
        '
        'cmdEditQuickGraphDone
        '
        Me.cmdEditQuickGraphDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditQuickGraphDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditQuickGraphDone.Image = CType(resources.GetObject("cmdEditQuickGraphDone.Image"), System.Drawing.Image)
        Me.cmdEditQuickGraphDone.Location = New System.Drawing.Point(225, 212)
        Me.cmdEditQuickGraphDone.Name = "cmdEditQuickGraphDone"
        Me.cmdEditQuickGraphDone.Size = New System.Drawing.Size(25, 24)
        Me.cmdEditQuickGraphDone.TabIndex = 5
        Me.cmdEditQuickGraphDone.UseVisualStyleBackColor = True
        '
        'cmdQuickGraphDelCol
        '
        Me.cmdQuickGraphDelCol.Enabled = False
        Me.cmdQuickGraphDelCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuickGraphDelCol.Image = CType(resources.GetObject("cmdQuickGraphDelCol.Image"), System.Drawing.Image)
        Me.cmdQuickGraphDelCol.Location = New System.Drawing.Point(522, 74)
        Me.cmdQuickGraphDelCol.Name = "cmdQuickGraphDelCol"
        Me.cmdQuickGraphDelCol.Size = New System.Drawing.Size(25, 24)
        Me.cmdQuickGraphDelCol.TabIndex = 7
        Me.cmdQuickGraphDelCol.UseVisualStyleBackColor = True
        '
        'cmdQuickGraphEditCol
        '
        Me.cmdQuickGraphEditCol.Enabled = False
        Me.cmdQuickGraphEditCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuickGraphEditCol.Image = CType(resources.GetObject("cmdQuickGraphEditCol.Image"), System.Drawing.Image)
        Me.cmdQuickGraphEditCol.Location = New System.Drawing.Point(522, 49)
        Me.cmdQuickGraphEditCol.Name = "cmdQuickGraphEditCol"
        Me.cmdQuickGraphEditCol.Size = New System.Drawing.Size(25, 24)
        Me.cmdQuickGraphEditCol.TabIndex = 6
        Me.cmdQuickGraphEditCol.UseVisualStyleBackColor = True
        '
        'cmdQuickGraphAddCol
        '
        Me.cmdQuickGraphAddCol.Enabled = False
        Me.cmdQuickGraphAddCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuickGraphAddCol.Image = CType(resources.GetObject("cmdQuickGraphAddCol.Image"), System.Drawing.Image)
        Me.cmdQuickGraphAddCol.Location = New System.Drawing.Point(225, 50)
        Me.cmdQuickGraphAddCol.Name = "cmdQuickGraphAddCol"
        Me.cmdQuickGraphAddCol.Size = New System.Drawing.Size(25, 24)
        Me.cmdQuickGraphAddCol.TabIndex = 2
        Me.cmdQuickGraphAddCol.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdQuickGraphAddCol.UseVisualStyleBackColor = True
        '
        'lblGraphColumns
        '
        Me.lblGraphColumns.AutoSize = True
        Me.lblGraphColumns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblGraphColumns.Location = New System.Drawing.Point(283, 33)
        Me.lblGraphColumns.Name = "lblGraphColumns"
        Me.lblGraphColumns.Size = New System.Drawing.Size(82, 13)
        Me.lblGraphColumns.TabIndex = 3
        Me.lblGraphColumns.Text = "Graph Columns:"
        '
        'lstQuickGraphColumns
        '
        Me.lstQuickGraphColumns.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstQuickGraphColumns.FormattingEnabled = True
        Me.lstQuickGraphColumns.Location = New System.Drawing.Point(283, 49)
        Me.lstQuickGraphColumns.Name = "lstQuickGraphColumns"
        Me.lstQuickGraphColumns.Size = New System.Drawing.Size(237, 186)
        Me.lstQuickGraphColumns.TabIndex = 4
        '
        'lblReportColumns
        '
        Me.lblReportColumns.AutoSize = True
        Me.lblReportColumns.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblReportColumns.Location = New System.Drawing.Point(6, 34)
        Me.lblReportColumns.Name = "lblReportColumns"
        Me.lblReportColumns.Size = New System.Drawing.Size(85, 13)
        Me.lblReportColumns.TabIndex = 0
        Me.lblReportColumns.Text = "Report Columns:"
        '
        'lstQuickReportColumns
        '
        Me.lstQuickReportColumns.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstQuickReportColumns.FormattingEnabled = True
        Me.lstQuickReportColumns.Location = New System.Drawing.Point(6, 50)
        Me.lstQuickReportColumns.Name = "lstQuickReportColumns"
        Me.lstQuickReportColumns.Size = New System.Drawing.Size(216, 186)
        Me.lstQuickReportColumns.TabIndex = 1
        '
        'grpEditTU
        '
        Me.grpEditTU.Controls.Add(Me.cmdStandTUdelete)
        Me.grpEditTU.Controls.Add(Me.lblStandTUproportion)
        Me.grpEditTU.Controls.Add(Me.lblStandTUarea)
        Me.grpEditTU.Controls.Add(Me.lblStandCTStems)
        Me.grpEditTU.Controls.Add(Me.lblStandPCTstems)
        Me.grpEditTU.Controls.Add(Me.lblStandReferenceDen)
        Me.grpEditTU.Controls.Add(Me.lblStandReferenceAge)
        Me.grpEditTU.Controls.Add(Me.chkTUExclude)
        Me.grpEditTU.Controls.Add(Me.cmdEditTUDone)
        Me.grpEditTU.Controls.Add(Me.txtStandTUproportion)
        Me.grpEditTU.Controls.Add(Me.txtStandReferenceAge)
        Me.grpEditTU.Controls.Add(Me.txtStandTUarea)
        Me.grpEditTU.Controls.Add(Me.chkStandReferenceAge)
        Me.grpEditTU.Controls.Add(Me.txtStandCTStems)
        Me.grpEditTU.Controls.Add(Me.chkStandCT)
        Me.grpEditTU.Controls.Add(Me.txtStandPCT)
        Me.grpEditTU.Controls.Add(Me.chkStandPCT)
        Me.grpEditTU.Controls.Add(Me.lblStandInitialDens)
        Me.grpEditTU.Controls.Add(Me.txtStandDensity)
        Me.grpEditTU.Controls.Add(Me.cmbStandPNC)
        Me.grpEditTU.Controls.Add(Me.lblStandPNC)
        Me.grpEditTU.Controls.Add(Me.txtStandDelay)
        Me.grpEditTU.Controls.Add(Me.lblStandDelay)
        Me.grpEditTU.Controls.Add(Me.lblStandCalcSPH)
        Me.grpEditTU.ForeColor = System.Drawing.Color.Blue
        Me.grpEditTU.Location = New System.Drawing.Point(378, 34)
        Me.grpEditTU.Name = "grpEditTU"
        Me.grpEditTU.Size = New System.Drawing.Size(555, 360)
        Me.grpEditTU.TabIndex = 90
        Me.grpEditTU.TabStop = False
        Me.grpEditTU.Text = "Edit Treatment Unit"
        Me.grpEditTU.Visible = False
        '
        'lblStandTUproportion
        '
        Me.lblStandTUproportion.AutoSize = True
        Me.lblStandTUproportion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandTUproportion.Location = New System.Drawing.Point(360, 51)
        Me.lblStandTUproportion.Name = "lblStandTUproportion"
        Me.lblStandTUproportion.Size = New System.Drawing.Size(84, 13)
        Me.lblStandTUproportion.TabIndex = 7
        Me.lblStandTUproportion.Text = "Composition (%):"
        '
        'lblStandTUarea
        '
        Me.lblStandTUarea.AutoSize = True
        Me.lblStandTUarea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandTUarea.Location = New System.Drawing.Point(360, 77)
        Me.lblStandTUarea.Name = "lblStandTUarea"
        Me.lblStandTUarea.Size = New System.Drawing.Size(53, 13)
        Me.lblStandTUarea.TabIndex = 9
        Me.lblStandTUarea.Text = "Area (ha):"
        '
        'lblStandCTStems
        '
        Me.lblStandCTStems.AutoSize = True
        Me.lblStandCTStems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandCTStems.Location = New System.Drawing.Point(69, 242)
        Me.lblStandCTStems.Name = "lblStandCTStems"
        Me.lblStandCTStems.Size = New System.Drawing.Size(100, 13)
        Me.lblStandCTStems.TabIndex = 20
        Me.lblStandCTStems.Text = "Thin To (stems/ha):"
        Me.lblStandCTStems.Visible = False
        '
        'lblStandPCTstems
        '
        Me.lblStandPCTstems.AutoSize = True
        Me.lblStandPCTstems.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandPCTstems.Location = New System.Drawing.Point(69, 200)
        Me.lblStandPCTstems.Name = "lblStandPCTstems"
        Me.lblStandPCTstems.Size = New System.Drawing.Size(100, 13)
        Me.lblStandPCTstems.TabIndex = 17
        Me.lblStandPCTstems.Text = "Thin To (stems/ha):"
        Me.lblStandPCTstems.Visible = False
        '
        'lblStandReferenceDen
        '
        Me.lblStandReferenceDen.AutoSize = True
        Me.lblStandReferenceDen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandReferenceDen.Location = New System.Drawing.Point(69, 158)
        Me.lblStandReferenceDen.Name = "lblStandReferenceDen"
        Me.lblStandReferenceDen.Size = New System.Drawing.Size(98, 13)
        Me.lblStandReferenceDen.TabIndex = 12
        Me.lblStandReferenceDen.Text = "Density (stems/ha):"
        Me.lblStandReferenceDen.Visible = False
        '
        'lblStandReferenceAge
        '
        Me.lblStandReferenceAge.AutoSize = True
        Me.lblStandReferenceAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandReferenceAge.Location = New System.Drawing.Point(246, 158)
        Me.lblStandReferenceAge.Name = "lblStandReferenceAge"
        Me.lblStandReferenceAge.Size = New System.Drawing.Size(116, 13)
        Me.lblStandReferenceAge.TabIndex = 14
        Me.lblStandReferenceAge.Text = "at Reference Age (yrs):"
        Me.lblStandReferenceAge.Visible = False
        '
        'chkTUExclude
        '
        Me.chkTUExclude.AutoSize = True
        Me.chkTUExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTUExclude.Location = New System.Drawing.Point(17, 23)
        Me.chkTUExclude.Name = "chkTUExclude"
        Me.chkTUExclude.Size = New System.Drawing.Size(137, 17)
        Me.chkTUExclude.TabIndex = 0
        Me.chkTUExclude.Text = "Exclude Treatment Unit"
        Me.chkTUExclude.UseVisualStyleBackColor = True
        '
        'cmdEditTUDone
        '
        Me.cmdEditTUDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditTUDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditTUDone.Image = CType(resources.GetObject("cmdEditTUDone.Image"), System.Drawing.Image)
        Me.cmdEditTUDone.Location = New System.Drawing.Point(524, 330)
        Me.cmdEditTUDone.Name = "cmdEditTUDone"
        Me.cmdEditTUDone.Size = New System.Drawing.Size(25, 24)
        Me.cmdEditTUDone.TabIndex = 23
        Me.cmdEditTUDone.UseVisualStyleBackColor = True
        '
        'txtStandTUproportion
        '
        Me.txtStandTUproportion.Location = New System.Drawing.Point(456, 47)
        Me.txtStandTUproportion.Name = "txtStandTUproportion"
        Me.txtStandTUproportion.Size = New System.Drawing.Size(61, 20)
        Me.txtStandTUproportion.TabIndex = 8
        Me.txtStandTUproportion.Text = "[]"
        Me.txtStandTUproportion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtStandReferenceAge
        '
        Me.txtStandReferenceAge.Location = New System.Drawing.Point(363, 155)
        Me.txtStandReferenceAge.Name = "txtStandReferenceAge"
        Me.txtStandReferenceAge.Size = New System.Drawing.Size(61, 20)
        Me.txtStandReferenceAge.TabIndex = 15
        Me.txtStandReferenceAge.Text = "30"
        Me.txtStandReferenceAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandReferenceAge.Visible = False
        '
        'txtStandTUarea
        '
        Me.txtStandTUarea.Location = New System.Drawing.Point(456, 73)
        Me.txtStandTUarea.Name = "txtStandTUarea"
        Me.txtStandTUarea.Size = New System.Drawing.Size(61, 20)
        Me.txtStandTUarea.TabIndex = 10
        Me.txtStandTUarea.Text = "[]"
        Me.txtStandTUarea.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chkStandReferenceAge
        '
        Me.chkStandReferenceAge.AutoSize = True
        Me.chkStandReferenceAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStandReferenceAge.Location = New System.Drawing.Point(18, 139)
        Me.chkStandReferenceAge.Name = "chkStandReferenceAge"
        Me.chkStandReferenceAge.Size = New System.Drawing.Size(111, 17)
        Me.chkStandReferenceAge.TabIndex = 11
        Me.chkStandReferenceAge.Text = "Stand Initialization"
        Me.chkStandReferenceAge.UseVisualStyleBackColor = True
        '
        'txtStandCTStems
        '
        Me.txtStandCTStems.Location = New System.Drawing.Point(179, 239)
        Me.txtStandCTStems.Name = "txtStandCTStems"
        Me.txtStandCTStems.Size = New System.Drawing.Size(61, 20)
        Me.txtStandCTStems.TabIndex = 21
        Me.txtStandCTStems.Text = "750"
        Me.txtStandCTStems.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandCTStems.Visible = False
        '
        'chkStandCT
        '
        Me.chkStandCT.AutoSize = True
        Me.chkStandCT.Enabled = False
        Me.chkStandCT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStandCT.Location = New System.Drawing.Point(17, 223)
        Me.chkStandCT.Name = "chkStandCT"
        Me.chkStandCT.Size = New System.Drawing.Size(104, 17)
        Me.chkStandCT.TabIndex = 19
        Me.chkStandCT.Text = "Commercial Thin"
        Me.chkStandCT.UseVisualStyleBackColor = True
        '
        'txtStandPCT
        '
        Me.txtStandPCT.Location = New System.Drawing.Point(179, 197)
        Me.txtStandPCT.Name = "txtStandPCT"
        Me.txtStandPCT.Size = New System.Drawing.Size(61, 20)
        Me.txtStandPCT.TabIndex = 18
        Me.txtStandPCT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandPCT.Visible = False
        '
        'chkStandPCT
        '
        Me.chkStandPCT.AutoSize = True
        Me.chkStandPCT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStandPCT.Location = New System.Drawing.Point(18, 181)
        Me.chkStandPCT.Name = "chkStandPCT"
        Me.chkStandPCT.Size = New System.Drawing.Size(123, 17)
        Me.chkStandPCT.TabIndex = 16
        Me.chkStandPCT.Text = "Pre Commercial Thin"
        Me.chkStandPCT.UseVisualStyleBackColor = True
        '
        'lblStandInitialDens
        '
        Me.lblStandInitialDens.AutoSize = True
        Me.lblStandInitialDens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandInitialDens.Location = New System.Drawing.Point(14, 103)
        Me.lblStandInitialDens.Name = "lblStandInitialDens"
        Me.lblStandInitialDens.Size = New System.Drawing.Size(125, 13)
        Me.lblStandInitialDens.TabIndex = 5
        Me.lblStandInitialDens.Text = "Initial Density (stems/ha):"
        '
        'txtStandDensity
        '
        Me.txtStandDensity.Location = New System.Drawing.Point(179, 100)
        Me.txtStandDensity.Name = "txtStandDensity"
        Me.txtStandDensity.Size = New System.Drawing.Size(61, 20)
        Me.txtStandDensity.TabIndex = 6
        Me.txtStandDensity.Text = "1600"
        Me.txtStandDensity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbStandPNC
        '
        Me.cmbStandPNC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandPNC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbStandPNC.FormattingEnabled = True
        Me.cmbStandPNC.Location = New System.Drawing.Point(179, 47)
        Me.cmbStandPNC.Name = "cmbStandPNC"
        Me.cmbStandPNC.Size = New System.Drawing.Size(108, 21)
        Me.cmbStandPNC.TabIndex = 2
        '
        'lblStandPNC
        '
        Me.lblStandPNC.AutoSize = True
        Me.lblStandPNC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandPNC.Location = New System.Drawing.Point(14, 54)
        Me.lblStandPNC.Name = "lblStandPNC"
        Me.lblStandPNC.Size = New System.Drawing.Size(81, 13)
        Me.lblStandPNC.TabIndex = 1
        Me.lblStandPNC.Text = "Regen Method:"
        '
        'txtStandDelay
        '
        Me.txtStandDelay.Location = New System.Drawing.Point(179, 74)
        Me.txtStandDelay.Name = "txtStandDelay"
        Me.txtStandDelay.Size = New System.Drawing.Size(61, 20)
        Me.txtStandDelay.TabIndex = 4
        Me.txtStandDelay.Text = "2.0"
        Me.txtStandDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandDelay
        '
        Me.lblStandDelay.AutoSize = True
        Me.lblStandDelay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandDelay.Location = New System.Drawing.Point(14, 77)
        Me.lblStandDelay.Name = "lblStandDelay"
        Me.lblStandDelay.Size = New System.Drawing.Size(59, 13)
        Me.lblStandDelay.TabIndex = 3
        Me.lblStandDelay.Text = "Delay (yrs):"
        '
        'lblStandCalcSPH
        '
        Me.lblStandCalcSPH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandCalcSPH.Location = New System.Drawing.Point(179, 100)
        Me.lblStandCalcSPH.Name = "lblStandCalcSPH"
        Me.lblStandCalcSPH.Size = New System.Drawing.Size(61, 20)
        Me.lblStandCalcSPH.TabIndex = 24
        Me.lblStandCalcSPH.Text = "1,600"
        Me.lblStandCalcSPH.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblStandCalcSPH.Visible = False
        '
        'grpEditSpecies
        '
        Me.grpEditSpecies.BackColor = System.Drawing.Color.Transparent
        Me.grpEditSpecies.Controls.Add(Me.lblStandSpeciesFertRespType)
        Me.grpEditSpecies.Controls.Add(Me.txtStandSpeciesFertRespType)
        Me.grpEditSpecies.Controls.Add(Me.lblStandSpeciesFertRespCode)
        Me.grpEditSpecies.Controls.Add(Me.txtStandSpeciesFertRespCode)
        Me.grpEditSpecies.Controls.Add(Me.lblStandSpeciesFertResp)
        Me.grpEditSpecies.Controls.Add(Me.grpEditSpeciesCode)
        Me.grpEditSpecies.Controls.Add(Me.grpEditSpeciesSiteIndex)
        Me.grpEditSpecies.Controls.Add(Me.cmdStandSpeciesDelete)
        Me.grpEditSpecies.Controls.Add(Me.cmdEditSpeciesDone)
        Me.grpEditSpecies.Controls.Add(Me.chkStandSpeciesUseSPH)
        Me.grpEditSpecies.Controls.Add(Me.lblStandComposition)
        Me.grpEditSpecies.Controls.Add(Me.txtStandGWrotAge)
        Me.grpEditSpecies.Controls.Add(Me.lblStandGWrotAge)
        Me.grpEditSpecies.Controls.Add(Me.txtStandGWSelAge)
        Me.grpEditSpecies.Controls.Add(Me.txtSpeciesStemsHa)
        Me.grpEditSpecies.Controls.Add(Me.lblStandGWselAge)
        Me.grpEditSpecies.Controls.Add(Me.txtStandSpeciesComp)
        Me.grpEditSpecies.Controls.Add(Me.txtStandGWgain)
        Me.grpEditSpecies.Controls.Add(Me.lblStandGWgain)
        Me.grpEditSpecies.Controls.Add(Me.txtStandSpeciesStockHt)
        Me.grpEditSpecies.Controls.Add(Me.lblStandStockHt)
        Me.grpEditSpecies.Controls.Add(Me.chkStandGW)
        Me.grpEditSpecies.ForeColor = System.Drawing.Color.Blue
        Me.grpEditSpecies.Location = New System.Drawing.Point(437, 11)
        Me.grpEditSpecies.Name = "grpEditSpecies"
        Me.grpEditSpecies.Size = New System.Drawing.Size(555, 360)
        Me.grpEditSpecies.TabIndex = 0
        Me.grpEditSpecies.TabStop = False
        Me.grpEditSpecies.Text = "Edit Species"
        Me.grpEditSpecies.Visible = False
        '
        'lblStandSpeciesFertRespType
        '
        Me.lblStandSpeciesFertRespType.AutoSize = True
        Me.lblStandSpeciesFertRespType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSpeciesFertRespType.Location = New System.Drawing.Point(227, 333)
        Me.lblStandSpeciesFertRespType.Name = "lblStandSpeciesFertRespType"
        Me.lblStandSpeciesFertRespType.Size = New System.Drawing.Size(34, 13)
        Me.lblStandSpeciesFertRespType.TabIndex = 19
        Me.lblStandSpeciesFertRespType.Text = "Type:"
        Me.lblStandSpeciesFertRespType.Visible = False
        '
        'txtStandSpeciesFertRespType
        '
        Me.txtStandSpeciesFertRespType.Location = New System.Drawing.Point(267, 330)
        Me.txtStandSpeciesFertRespType.Name = "txtStandSpeciesFertRespType"
        Me.txtStandSpeciesFertRespType.Size = New System.Drawing.Size(44, 20)
        Me.txtStandSpeciesFertRespType.TabIndex = 20
        Me.txtStandSpeciesFertRespType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandSpeciesFertRespType.Visible = False
        '
        'lblStandSpeciesFertRespCode
        '
        Me.lblStandSpeciesFertRespCode.AutoSize = True
        Me.lblStandSpeciesFertRespCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSpeciesFertRespCode.Location = New System.Drawing.Point(110, 333)
        Me.lblStandSpeciesFertRespCode.Name = "lblStandSpeciesFertRespCode"
        Me.lblStandSpeciesFertRespCode.Size = New System.Drawing.Size(35, 13)
        Me.lblStandSpeciesFertRespCode.TabIndex = 17
        Me.lblStandSpeciesFertRespCode.Text = "Code:"
        Me.lblStandSpeciesFertRespCode.Visible = False
        '
        'txtStandSpeciesFertRespCode
        '
        Me.txtStandSpeciesFertRespCode.Location = New System.Drawing.Point(151, 330)
        Me.txtStandSpeciesFertRespCode.Name = "txtStandSpeciesFertRespCode"
        Me.txtStandSpeciesFertRespCode.Size = New System.Drawing.Size(61, 20)
        Me.txtStandSpeciesFertRespCode.TabIndex = 18
        Me.txtStandSpeciesFertRespCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandSpeciesFertRespCode.Visible = False
        '
        'lblStandSpeciesFertResp
        '
        Me.lblStandSpeciesFertResp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSpeciesFertResp.Location = New System.Drawing.Point(14, 327)
        Me.lblStandSpeciesFertResp.Name = "lblStandSpeciesFertResp"
        Me.lblStandSpeciesFertResp.Size = New System.Drawing.Size(74, 27)
        Me.lblStandSpeciesFertResp.TabIndex = 15
        Me.lblStandSpeciesFertResp.Text = "Fertilization Response"
        Me.lblStandSpeciesFertResp.Visible = False
        '
        'grpEditSpeciesCode
        '
        Me.grpEditSpeciesCode.Controls.Add(Me.cmdStandSINDEXcurveNotes)
        Me.grpEditSpeciesCode.Controls.Add(Me.lblStandTASS)
        Me.grpEditSpeciesCode.Controls.Add(Me.cmbStandTASS)
        Me.grpEditSpeciesCode.Controls.Add(Me.lblStandSINDEX)
        Me.grpEditSpeciesCode.Controls.Add(Me.cmbStandSINDEXcurve)
        Me.grpEditSpeciesCode.Controls.Add(Me.chkSpeciesExclude)
        Me.grpEditSpeciesCode.Controls.Add(Me.cmbStandSINDEX)
        Me.grpEditSpeciesCode.Controls.Add(Me.cmbStandVRIspecies)
        Me.grpEditSpeciesCode.Controls.Add(Me.lblStandSpeciesVRI)
        Me.grpEditSpeciesCode.Location = New System.Drawing.Point(12, 15)
        Me.grpEditSpeciesCode.Name = "grpEditSpeciesCode"
        Me.grpEditSpeciesCode.Size = New System.Drawing.Size(532, 96)
        Me.grpEditSpeciesCode.TabIndex = 0
        Me.grpEditSpeciesCode.TabStop = False
        '
        'lblStandTASS
        '
        Me.lblStandTASS.AutoSize = True
        Me.lblStandTASS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandTASS.Location = New System.Drawing.Point(3, 70)
        Me.lblStandTASS.Name = "lblStandTASS"
        Me.lblStandTASS.Size = New System.Drawing.Size(79, 13)
        Me.lblStandTASS.TabIndex = 6
        Me.lblStandTASS.Text = "TASS Species:"
        '
        'cmbStandTASS
        '
        Me.cmbStandTASS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandTASS.FormattingEnabled = True
        Me.cmbStandTASS.Location = New System.Drawing.Point(139, 67)
        Me.cmbStandTASS.Name = "cmbStandTASS"
        Me.cmbStandTASS.Size = New System.Drawing.Size(190, 21)
        Me.cmbStandTASS.TabIndex = 7
        '
        'lblStandSINDEX
        '
        Me.lblStandSINDEX.AutoSize = True
        Me.lblStandSINDEX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSINDEX.Location = New System.Drawing.Point(3, 43)
        Me.lblStandSINDEX.Name = "lblStandSINDEX"
        Me.lblStandSINDEX.Size = New System.Drawing.Size(130, 13)
        Me.lblStandSINDEX.TabIndex = 3
        Me.lblStandSINDEX.Text = "SINDEX Species / Curve:"
        '
        'cmbStandSINDEXcurve
        '
        Me.cmbStandSINDEXcurve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandSINDEXcurve.FormattingEnabled = True
        Me.cmbStandSINDEXcurve.Location = New System.Drawing.Point(335, 40)
        Me.cmbStandSINDEXcurve.Name = "cmbStandSINDEXcurve"
        Me.cmbStandSINDEXcurve.Size = New System.Drawing.Size(190, 21)
        Me.cmbStandSINDEXcurve.TabIndex = 5
        '
        'chkSpeciesExclude
        '
        Me.chkSpeciesExclude.AutoSize = True
        Me.chkSpeciesExclude.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpeciesExclude.Location = New System.Drawing.Point(341, 15)
        Me.chkSpeciesExclude.Name = "chkSpeciesExclude"
        Me.chkSpeciesExclude.Size = New System.Drawing.Size(105, 17)
        Me.chkSpeciesExclude.TabIndex = 2
        Me.chkSpeciesExclude.Text = "Exclude Species"
        Me.chkSpeciesExclude.UseVisualStyleBackColor = True
        '
        'cmbStandSINDEX
        '
        Me.cmbStandSINDEX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandSINDEX.FormattingEnabled = True
        Me.cmbStandSINDEX.Location = New System.Drawing.Point(139, 40)
        Me.cmbStandSINDEX.Name = "cmbStandSINDEX"
        Me.cmbStandSINDEX.Size = New System.Drawing.Size(190, 21)
        Me.cmbStandSINDEX.TabIndex = 4
        '
        'cmbStandVRIspecies
        '
        Me.cmbStandVRIspecies.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbStandVRIspecies.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbStandVRIspecies.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbStandVRIspecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandVRIspecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbStandVRIspecies.FormattingEnabled = True
        Me.cmbStandVRIspecies.Location = New System.Drawing.Point(139, 13)
        Me.cmbStandVRIspecies.Name = "cmbStandVRIspecies"
        Me.cmbStandVRIspecies.Size = New System.Drawing.Size(190, 21)
        Me.cmbStandVRIspecies.Sorted = True
        Me.cmbStandVRIspecies.TabIndex = 1
        '
        'lblStandSpeciesVRI
        '
        Me.lblStandSpeciesVRI.AutoSize = True
        Me.lblStandSpeciesVRI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSpeciesVRI.Location = New System.Drawing.Point(3, 16)
        Me.lblStandSpeciesVRI.Name = "lblStandSpeciesVRI"
        Me.lblStandSpeciesVRI.Size = New System.Drawing.Size(75, 13)
        Me.lblStandSpeciesVRI.TabIndex = 0
        Me.lblStandSpeciesVRI.Text = "Species (VRI):"
        '
        'grpEditSpeciesSiteIndex
        '
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.txtStandCalcSiteIndex)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.cmdStandReferenceSpecies)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.lblStandSpeciesAge)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.cmbStandSpecSImethod)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.lblSpeciesSIMethod)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.lblStandSiteIndex2)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.txtStandSpeciesHeight)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.txtStandSpeciesAge)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.lblStandSpeciesHeight)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.lblSIinfo)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.txtStandSpeciesSI)
        Me.grpEditSpeciesSiteIndex.Controls.Add(Me.lblStandSiteIndex)
        Me.grpEditSpeciesSiteIndex.Location = New System.Drawing.Point(12, 142)
        Me.grpEditSpeciesSiteIndex.Name = "grpEditSpeciesSiteIndex"
        Me.grpEditSpeciesSiteIndex.Size = New System.Drawing.Size(532, 117)
        Me.grpEditSpeciesSiteIndex.TabIndex = 5
        Me.grpEditSpeciesSiteIndex.TabStop = False
        '
        'txtStandCalcSiteIndex
        '
        Me.txtStandCalcSiteIndex.Location = New System.Drawing.Point(138, 12)
        Me.txtStandCalcSiteIndex.Name = "txtStandCalcSiteIndex"
        Me.txtStandCalcSiteIndex.ReadOnly = True
        Me.txtStandCalcSiteIndex.Size = New System.Drawing.Size(61, 20)
        Me.txtStandCalcSiteIndex.TabIndex = 1
        Me.txtStandCalcSiteIndex.Text = "100"
        Me.txtStandCalcSiteIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdStandReferenceSpecies
        '
        Me.cmdStandReferenceSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStandReferenceSpecies.Location = New System.Drawing.Point(287, 89)
        Me.cmdStandReferenceSpecies.Name = "cmdStandReferenceSpecies"
        Me.cmdStandReferenceSpecies.Size = New System.Drawing.Size(178, 22)
        Me.cmdStandReferenceSpecies.TabIndex = 11
        Me.cmdStandReferenceSpecies.Text = "Make Reference Species"
        Me.cmdStandReferenceSpecies.UseVisualStyleBackColor = True
        '
        'lblStandSpeciesAge
        '
        Me.lblStandSpeciesAge.AutoSize = True
        Me.lblStandSpeciesAge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandSpeciesAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSpeciesAge.Location = New System.Drawing.Point(135, 63)
        Me.lblStandSpeciesAge.Name = "lblStandSpeciesAge"
        Me.lblStandSpeciesAge.Size = New System.Drawing.Size(78, 13)
        Me.lblStandSpeciesAge.TabIndex = 5
        Me.lblStandSpeciesAge.Text = "Total Age (yrs):"
        '
        'cmbStandSpecSImethod
        '
        Me.cmbStandSpecSImethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandSpecSImethod.FormattingEnabled = True
        Me.cmbStandSpecSImethod.Items.AddRange(New Object() {"Automatic", "User Age / Height", "User Site Index", "Site Index by Species (Stand)", "Conversion from Reference Species", "Site Class (Stand)", "'Poor' Site Class"})
        Me.cmbStandSpecSImethod.Location = New System.Drawing.Point(223, 36)
        Me.cmbStandSpecSImethod.Name = "cmbStandSpecSImethod"
        Me.cmbStandSpecSImethod.Size = New System.Drawing.Size(242, 21)
        Me.cmbStandSpecSImethod.TabIndex = 4
        '
        'lblSpeciesSIMethod
        '
        Me.lblSpeciesSIMethod.AutoSize = True
        Me.lblSpeciesSIMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeciesSIMethod.Location = New System.Drawing.Point(135, 39)
        Me.lblSpeciesSIMethod.Name = "lblSpeciesSIMethod"
        Me.lblSpeciesSIMethod.Size = New System.Drawing.Size(46, 13)
        Me.lblSpeciesSIMethod.TabIndex = 3
        Me.lblSpeciesSIMethod.Text = "Method:"
        '
        'lblStandSiteIndex2
        '
        Me.lblStandSiteIndex2.AutoSize = True
        Me.lblStandSiteIndex2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSiteIndex2.Location = New System.Drawing.Point(134, 86)
        Me.lblStandSiteIndex2.Name = "lblStandSiteIndex2"
        Me.lblStandSiteIndex2.Size = New System.Drawing.Size(74, 13)
        Me.lblStandSiteIndex2.TabIndex = 9
        Me.lblStandSiteIndex2.Text = "Site Index (m):"
        '
        'txtStandSpeciesHeight
        '
        Me.txtStandSpeciesHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtStandSpeciesHeight.Location = New System.Drawing.Point(421, 60)
        Me.txtStandSpeciesHeight.Name = "txtStandSpeciesHeight"
        Me.txtStandSpeciesHeight.Size = New System.Drawing.Size(44, 20)
        Me.txtStandSpeciesHeight.TabIndex = 8
        Me.txtStandSpeciesHeight.Text = "25"
        Me.txtStandSpeciesHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtStandSpeciesAge
        '
        Me.txtStandSpeciesAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtStandSpeciesAge.Location = New System.Drawing.Point(223, 60)
        Me.txtStandSpeciesAge.Name = "txtStandSpeciesAge"
        Me.txtStandSpeciesAge.Size = New System.Drawing.Size(44, 20)
        Me.txtStandSpeciesAge.TabIndex = 6
        Me.txtStandSpeciesAge.Text = "50"
        Me.txtStandSpeciesAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandSpeciesHeight
        '
        Me.lblStandSpeciesHeight.AutoSize = True
        Me.lblStandSpeciesHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandSpeciesHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSpeciesHeight.Location = New System.Drawing.Point(338, 63)
        Me.lblStandSpeciesHeight.Name = "lblStandSpeciesHeight"
        Me.lblStandSpeciesHeight.Size = New System.Drawing.Size(58, 13)
        Me.lblStandSpeciesHeight.TabIndex = 7
        Me.lblStandSpeciesHeight.Text = "Height (m):"
        '
        'lblSIinfo
        '
        Me.lblSIinfo.AutoSize = True
        Me.lblSIinfo.BackColor = System.Drawing.SystemColors.Info
        Me.lblSIinfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSIinfo.Location = New System.Drawing.Point(220, 15)
        Me.lblSIinfo.Name = "lblSIinfo"
        Me.lblSIinfo.Size = New System.Drawing.Size(181, 13)
        Me.lblSIinfo.TabIndex = 2
        Me.lblSIinfo.Text = "Site Conversion from FDI 31.0 = 32.3"
        '
        'txtStandSpeciesSI
        '
        Me.txtStandSpeciesSI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtStandSpeciesSI.Location = New System.Drawing.Point(223, 83)
        Me.txtStandSpeciesSI.Name = "txtStandSpeciesSI"
        Me.txtStandSpeciesSI.Size = New System.Drawing.Size(44, 20)
        Me.txtStandSpeciesSI.TabIndex = 10
        Me.txtStandSpeciesSI.Text = "25"
        Me.txtStandSpeciesSI.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandSiteIndex
        '
        Me.lblStandSiteIndex.AutoSize = True
        Me.lblStandSiteIndex.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSiteIndex.Location = New System.Drawing.Point(2, 17)
        Me.lblStandSiteIndex.Name = "lblStandSiteIndex"
        Me.lblStandSiteIndex.Size = New System.Drawing.Size(74, 13)
        Me.lblStandSiteIndex.TabIndex = 0
        Me.lblStandSiteIndex.Text = "Site Index (m):"
        '
        'cmdEditSpeciesDone
        '
        Me.cmdEditSpeciesDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditSpeciesDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditSpeciesDone.Image = CType(resources.GetObject("cmdEditSpeciesDone.Image"), System.Drawing.Image)
        Me.cmdEditSpeciesDone.Location = New System.Drawing.Point(524, 330)
        Me.cmdEditSpeciesDone.Name = "cmdEditSpeciesDone"
        Me.cmdEditSpeciesDone.Size = New System.Drawing.Size(25, 24)
        Me.cmdEditSpeciesDone.TabIndex = 0
        Me.cmdEditSpeciesDone.UseVisualStyleBackColor = True
        '
        'chkStandSpeciesUseSPH
        '
        Me.chkStandSpeciesUseSPH.AutoSize = True
        Me.chkStandSpeciesUseSPH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStandSpeciesUseSPH.Location = New System.Drawing.Point(235, 121)
        Me.chkStandSpeciesUseSPH.Name = "chkStandSpeciesUseSPH"
        Me.chkStandSpeciesUseSPH.Size = New System.Drawing.Size(121, 17)
        Me.chkStandSpeciesUseSPH.TabIndex = 3
        Me.chkStandSpeciesUseSPH.Text = "Calculate from SPH:"
        Me.chkStandSpeciesUseSPH.UseVisualStyleBackColor = True
        '
        'lblStandComposition
        '
        Me.lblStandComposition.AutoSize = True
        Me.lblStandComposition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStandComposition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandComposition.Location = New System.Drawing.Point(14, 122)
        Me.lblStandComposition.Name = "lblStandComposition"
        Me.lblStandComposition.Size = New System.Drawing.Size(124, 13)
        Me.lblStandComposition.TabIndex = 1
        Me.lblStandComposition.Text = "Composition Percent (%):"
        '
        'txtStandGWrotAge
        '
        Me.txtStandGWrotAge.Location = New System.Drawing.Point(477, 295)
        Me.txtStandGWrotAge.Name = "txtStandGWrotAge"
        Me.txtStandGWrotAge.Size = New System.Drawing.Size(44, 20)
        Me.txtStandGWrotAge.TabIndex = 14
        Me.txtStandGWrotAge.Text = "60"
        Me.txtStandGWrotAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandGWrotAge.Visible = False
        '
        'lblStandGWrotAge
        '
        Me.lblStandGWrotAge.AutoSize = True
        Me.lblStandGWrotAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandGWrotAge.Location = New System.Drawing.Point(383, 297)
        Me.lblStandGWrotAge.Name = "lblStandGWrotAge"
        Me.lblStandGWrotAge.Size = New System.Drawing.Size(94, 13)
        Me.lblStandGWrotAge.TabIndex = 13
        Me.lblStandGWrotAge.Text = "Rotation Age (yrs):"
        Me.lblStandGWrotAge.Visible = False
        '
        'txtStandGWSelAge
        '
        Me.txtStandGWSelAge.Location = New System.Drawing.Point(331, 295)
        Me.txtStandGWSelAge.Name = "txtStandGWSelAge"
        Me.txtStandGWSelAge.Size = New System.Drawing.Size(44, 20)
        Me.txtStandGWSelAge.TabIndex = 12
        Me.txtStandGWSelAge.Text = "12"
        Me.txtStandGWSelAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandGWSelAge.Visible = False
        '
        'txtSpeciesStemsHa
        '
        Me.txtSpeciesStemsHa.Location = New System.Drawing.Point(362, 118)
        Me.txtSpeciesStemsHa.Name = "txtSpeciesStemsHa"
        Me.txtSpeciesStemsHa.Size = New System.Drawing.Size(61, 20)
        Me.txtSpeciesStemsHa.TabIndex = 4
        Me.txtSpeciesStemsHa.Text = "1600"
        Me.txtSpeciesStemsHa.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandGWselAge
        '
        Me.lblStandGWselAge.AutoSize = True
        Me.lblStandGWselAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandGWselAge.Location = New System.Drawing.Point(227, 297)
        Me.lblStandGWselAge.Name = "lblStandGWselAge"
        Me.lblStandGWselAge.Size = New System.Drawing.Size(98, 13)
        Me.lblStandGWselAge.TabIndex = 11
        Me.lblStandGWselAge.Text = "Selection Age (yrs):"
        Me.lblStandGWselAge.Visible = False
        '
        'txtStandSpeciesComp
        '
        Me.txtStandSpeciesComp.Location = New System.Drawing.Point(150, 119)
        Me.txtStandSpeciesComp.Name = "txtStandSpeciesComp"
        Me.txtStandSpeciesComp.Size = New System.Drawing.Size(61, 20)
        Me.txtStandSpeciesComp.TabIndex = 2
        Me.txtStandSpeciesComp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtStandGWgain
        '
        Me.txtStandGWgain.Location = New System.Drawing.Point(150, 295)
        Me.txtStandGWgain.Name = "txtStandGWgain"
        Me.txtStandGWgain.Size = New System.Drawing.Size(62, 20)
        Me.txtStandGWgain.TabIndex = 10
        Me.txtStandGWgain.Text = "15"
        Me.txtStandGWgain.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStandGWgain.Visible = False
        '
        'lblStandGWgain
        '
        Me.lblStandGWgain.AutoSize = True
        Me.lblStandGWgain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandGWgain.Location = New System.Drawing.Point(95, 299)
        Me.lblStandGWgain.Name = "lblStandGWgain"
        Me.lblStandGWgain.Size = New System.Drawing.Size(49, 13)
        Me.lblStandGWgain.TabIndex = 9
        Me.lblStandGWgain.Text = "Gain (%):"
        Me.lblStandGWgain.Visible = False
        '
        'txtStandSpeciesStockHt
        '
        Me.txtStandSpeciesStockHt.Location = New System.Drawing.Point(150, 265)
        Me.txtStandSpeciesStockHt.Name = "txtStandSpeciesStockHt"
        Me.txtStandSpeciesStockHt.Size = New System.Drawing.Size(61, 20)
        Me.txtStandSpeciesStockHt.TabIndex = 7
        Me.txtStandSpeciesStockHt.Text = "21"
        Me.txtStandSpeciesStockHt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandStockHt
        '
        Me.lblStandStockHt.AutoSize = True
        Me.lblStandStockHt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandStockHt.Location = New System.Drawing.Point(14, 268)
        Me.lblStandStockHt.Name = "lblStandStockHt"
        Me.lblStandStockHt.Size = New System.Drawing.Size(95, 13)
        Me.lblStandStockHt.TabIndex = 6
        Me.lblStandStockHt.Text = "Stock Height (cm):"
        '
        'chkStandGW
        '
        Me.chkStandGW.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStandGW.Location = New System.Drawing.Point(17, 291)
        Me.chkStandGW.Name = "chkStandGW"
        Me.chkStandGW.Size = New System.Drawing.Size(71, 30)
        Me.chkStandGW.TabIndex = 8
        Me.chkStandGW.Text = "Genetic Worth"
        Me.chkStandGW.UseVisualStyleBackColor = True
        '
        'grpEditStand
        '
        Me.grpEditStand.Controls.Add(Me.txtStandARM)
        Me.grpEditStand.Controls.Add(Me.lblStandARM)
        Me.grpEditStand.Controls.Add(Me.lblStandEstablished)
        Me.grpEditStand.Controls.Add(Me.txtStandEstablished)
        Me.grpEditStand.Controls.Add(Me.cmdStandStanddelete)
        Me.grpEditStand.Controls.Add(Me.cmbStandLocation)
        Me.grpEditStand.Controls.Add(Me.lblStandSlope)
        Me.grpEditStand.Controls.Add(Me.txtStandSlope)
        Me.grpEditStand.Controls.Add(Me.txtStandRowNumber)
        Me.grpEditStand.Controls.Add(Me.lblStandRowNumb)
        Me.grpEditStand.Controls.Add(Me.txtStandFilename)
        Me.grpEditStand.Controls.Add(Me.lblStandFilename)
        Me.grpEditStand.Controls.Add(Me.lblStandSiteProdLayer)
        Me.grpEditStand.Controls.Add(Me.lstStandSiteProdLayer)
        Me.grpEditStand.Controls.Add(Me.txtstandBECphase)
        Me.grpEditStand.Controls.Add(Me.txtstandBECvariant)
        Me.grpEditStand.Controls.Add(Me.txtstandBECsubzone)
        Me.grpEditStand.Controls.Add(Me.txtStandDSG)
        Me.grpEditStand.Controls.Add(Me.lblStandDSC)
        Me.grpEditStand.Controls.Add(Me.lblStandDSG)
        Me.grpEditStand.Controls.Add(Me.txtStandDSC)
        Me.grpEditStand.Controls.Add(Me.lblStandOAF1)
        Me.grpEditStand.Controls.Add(Me.txtStandOAF2)
        Me.grpEditStand.Controls.Add(Me.txtStandOAF1)
        Me.grpEditStand.Controls.Add(Me.lblStandOAF2)
        Me.grpEditStand.Controls.Add(Me.cmbStandSiteClass)
        Me.grpEditStand.Controls.Add(Me.lblSpeciesSiteClass)
        Me.grpEditStand.Controls.Add(Me.cmdEditStandDone)
        Me.grpEditStand.Controls.Add(Me.txtStandPolygon)
        Me.grpEditStand.Controls.Add(Me.lblStandPolygon)
        Me.grpEditStand.Controls.Add(Me.txtStandMapsheet)
        Me.grpEditStand.Controls.Add(Me.lblStandMapSheet)
        Me.grpEditStand.Controls.Add(Me.txtStandFeatureID)
        Me.grpEditStand.Controls.Add(Me.lblStandFeatureID)
        Me.grpEditStand.Controls.Add(Me.txtStandOpeningID)
        Me.grpEditStand.Controls.Add(Me.lblStandOpeningID)
        Me.grpEditStand.Controls.Add(Me.lblStandArea)
        Me.grpEditStand.Controls.Add(Me.txtStandArea)
        Me.grpEditStand.Controls.Add(Me.cmbStandBEC)
        Me.grpEditStand.Controls.Add(Me.lblStandLocation)
        Me.grpEditStand.Controls.Add(Me.lblStandBEC)
        Me.grpEditStand.ForeColor = System.Drawing.Color.Blue
        Me.grpEditStand.Location = New System.Drawing.Point(390, 113)
        Me.grpEditStand.Name = "grpEditStand"
        Me.grpEditStand.Size = New System.Drawing.Size(555, 360)
        Me.grpEditStand.TabIndex = 0
        Me.grpEditStand.TabStop = False
        Me.grpEditStand.Text = "Edit Stand"
        Me.grpEditStand.Visible = False
        '
        'lblStandARM
        '
        Me.lblStandARM.AutoSize = True
        Me.lblStandARM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandARM.Location = New System.Drawing.Point(367, 187)
        Me.lblStandARM.Name = "lblStandARM"
        Me.lblStandARM.Size = New System.Drawing.Size(51, 13)
        Me.lblStandARM.TabIndex = 38
        Me.lblStandARM.Text = "Armillaria:"
        '
        'lblStandEstablished
        '
        Me.lblStandEstablished.AutoSize = True
        Me.lblStandEstablished.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandEstablished.Location = New System.Drawing.Point(367, 107)
        Me.lblStandEstablished.Name = "lblStandEstablished"
        Me.lblStandEstablished.Size = New System.Drawing.Size(89, 13)
        Me.lblStandEstablished.TabIndex = 27
        Me.lblStandEstablished.Text = "Year Established:"
        '
        'txtStandEstablished
        '
        Me.txtStandEstablished.Location = New System.Drawing.Point(463, 104)
        Me.txtStandEstablished.Name = "txtStandEstablished"
        Me.txtStandEstablished.Size = New System.Drawing.Size(73, 20)
        Me.txtStandEstablished.TabIndex = 28
        Me.txtStandEstablished.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandSlope
        '
        Me.lblStandSlope.AutoSize = True
        Me.lblStandSlope.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSlope.Location = New System.Drawing.Point(367, 55)
        Me.lblStandSlope.Name = "lblStandSlope"
        Me.lblStandSlope.Size = New System.Drawing.Size(54, 13)
        Me.lblStandSlope.TabIndex = 23
        Me.lblStandSlope.Text = "Slope (%):"
        '
        'txtStandSlope
        '
        Me.txtStandSlope.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtStandSlope.Location = New System.Drawing.Point(463, 52)
        Me.txtStandSlope.Name = "txtStandSlope"
        Me.txtStandSlope.Size = New System.Drawing.Size(73, 20)
        Me.txtStandSlope.TabIndex = 24
        Me.txtStandSlope.Text = "[]"
        Me.txtStandSlope.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandRowNumb
        '
        Me.lblStandRowNumb.AutoSize = True
        Me.lblStandRowNumb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandRowNumb.Location = New System.Drawing.Point(19, 234)
        Me.lblStandRowNumb.Name = "lblStandRowNumb"
        Me.lblStandRowNumb.Size = New System.Drawing.Size(42, 13)
        Me.lblStandRowNumb.TabIndex = 17
        Me.lblStandRowNumb.Text = "Row #:"
        '
        'lblStandFilename
        '
        Me.lblStandFilename.AutoSize = True
        Me.lblStandFilename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandFilename.Location = New System.Drawing.Point(17, 208)
        Me.lblStandFilename.Name = "lblStandFilename"
        Me.lblStandFilename.Size = New System.Drawing.Size(52, 13)
        Me.lblStandFilename.TabIndex = 15
        Me.lblStandFilename.Text = "Filename:"
        '
        'lblStandSiteProdLayer
        '
        Me.lblStandSiteProdLayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandSiteProdLayer.Location = New System.Drawing.Point(18, 259)
        Me.lblStandSiteProdLayer.Name = "lblStandSiteProdLayer"
        Me.lblStandSiteProdLayer.Size = New System.Drawing.Size(83, 48)
        Me.lblStandSiteProdLayer.TabIndex = 19
        Me.lblStandSiteProdLayer.Text = "Site Index by Species:"
        '
        'lblStandDSC
        '
        Me.lblStandDSC.AutoSize = True
        Me.lblStandDSC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandDSC.Location = New System.Drawing.Point(367, 214)
        Me.lblStandDSC.Name = "lblStandDSC"
        Me.lblStandDSC.Size = New System.Drawing.Size(32, 13)
        Me.lblStandDSC.TabIndex = 33
        Me.lblStandDSC.Text = "DSC:"
        '
        'lblStandDSG
        '
        Me.lblStandDSG.AutoSize = True
        Me.lblStandDSG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandDSG.Location = New System.Drawing.Point(367, 239)
        Me.lblStandDSG.Name = "lblStandDSG"
        Me.lblStandDSG.Size = New System.Drawing.Size(33, 13)
        Me.lblStandDSG.TabIndex = 35
        Me.lblStandDSG.Text = "DSG:"
        '
        'lblStandOAF1
        '
        Me.lblStandOAF1.AutoSize = True
        Me.lblStandOAF1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandOAF1.Location = New System.Drawing.Point(367, 135)
        Me.lblStandOAF1.Name = "lblStandOAF1"
        Me.lblStandOAF1.Size = New System.Drawing.Size(37, 13)
        Me.lblStandOAF1.TabIndex = 29
        Me.lblStandOAF1.Text = "OAF1:"
        '
        'txtStandOAF2
        '
        Me.txtStandOAF2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtStandOAF2.Location = New System.Drawing.Point(475, 160)
        Me.txtStandOAF2.Name = "txtStandOAF2"
        Me.txtStandOAF2.Size = New System.Drawing.Size(61, 20)
        Me.txtStandOAF2.TabIndex = 32
        Me.txtStandOAF2.Text = "[]"
        Me.txtStandOAF2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtStandOAF1
        '
        Me.txtStandOAF1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtStandOAF1.Location = New System.Drawing.Point(475, 133)
        Me.txtStandOAF1.Name = "txtStandOAF1"
        Me.txtStandOAF1.Size = New System.Drawing.Size(61, 20)
        Me.txtStandOAF1.TabIndex = 30
        Me.txtStandOAF1.Text = "[]"
        Me.txtStandOAF1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandOAF2
        '
        Me.lblStandOAF2.AutoSize = True
        Me.lblStandOAF2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStandOAF2.Location = New System.Drawing.Point(367, 161)
        Me.lblStandOAF2.Name = "lblStandOAF2"
        Me.lblStandOAF2.Size = New System.Drawing.Size(37, 13)
        Me.lblStandOAF2.TabIndex = 31
        Me.lblStandOAF2.Text = "OAF2:"
        '
        'cmbStandSiteClass
        '
        Me.cmbStandSiteClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandSiteClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbStandSiteClass.FormattingEnabled = True
        Me.cmbStandSiteClass.Location = New System.Drawing.Point(463, 24)
        Me.cmbStandSiteClass.Name = "cmbStandSiteClass"
        Me.cmbStandSiteClass.Size = New System.Drawing.Size(73, 21)
        Me.cmbStandSiteClass.TabIndex = 22
        '
        'lblSpeciesSiteClass
        '
        Me.lblSpeciesSiteClass.AutoSize = True
        Me.lblSpeciesSiteClass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeciesSiteClass.Location = New System.Drawing.Point(367, 26)
    End Sub

End Class
