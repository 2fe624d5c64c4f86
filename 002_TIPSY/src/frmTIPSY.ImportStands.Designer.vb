Partial Class frmTIPSY
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTIPSY))
        Me.lblFertResponses.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFertResponses.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFertResponses.Location = New System.Drawing.Point(17, 18)
        Me.lblFertResponses.Name = "lblFertResponses"
        Me.lblFertResponses.Size = New System.Drawing.Size(170, 16)
        Me.lblFertResponses.TabIndex = 52
        Me.lblFertResponses.Text = "Fertilization Responses"
        '
        'pnlGraphFert
        '
        Me.pnlGraphFert.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlGraphFert.Location = New System.Drawing.Point(20, 261)
        Me.pnlGraphFert.Name = "pnlGraphFert"
        Me.pnlGraphFert.Size = New System.Drawing.Size(700, 213)
        Me.pnlGraphFert.TabIndex = 51
        Me.pnlGraphFert.Tag = "0"
        '
        'tabRange
        '
        Me.tabRange.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabRange.Controls.Add(Me.lblGraphRangeInfo)
        Me.tabRange.Controls.Add(Me.lblRangeGraph)
        Me.tabRange.Controls.Add(Me.lblRangeReport)
        Me.tabRange.Controls.Add(Me.lstRangeReport)
        Me.tabRange.Controls.Add(Me.cmbTableRange)
        Me.tabRange.Controls.Add(Me.lblTableRange)
        Me.tabRange.Controls.Add(Me.lnkFilenameRange)
        Me.tabRange.Controls.Add(Me.lblTitleTableRange)
        Me.tabRange.Location = New System.Drawing.Point(204, 4)
        Me.tabRange.Name = "tabRange"
        Me.tabRange.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRange.Size = New System.Drawing.Size(1117, 533)
        Me.tabRange.TabIndex = 4
        Me.tabRange.Text = "Table Specifications"
        '
        'lblGraphRangeInfo
        '
        Me.lblGraphRangeInfo.AutoSize = True
        Me.lblGraphRangeInfo.Location = New System.Drawing.Point(115, 227)
        Me.lblGraphRangeInfo.Name = "lblGraphRangeInfo"
        Me.lblGraphRangeInfo.Size = New System.Drawing.Size(39, 13)
        Me.lblGraphRangeInfo.TabIndex = 70
        Me.lblGraphRangeInfo.Text = "Label1"
        '
        'lblRangeGraph
        '
        Me.lblRangeGraph.AutoSize = True
        Me.lblRangeGraph.Location = New System.Drawing.Point(17, 227)
        Me.lblRangeGraph.Name = "lblRangeGraph"
        Me.lblRangeGraph.Size = New System.Drawing.Size(74, 13)
        Me.lblRangeGraph.TabIndex = 69
        Me.lblRangeGraph.Text = "Graph Range:"
        '
        'lblRangeReport
        '
        Me.lblRangeReport.AutoSize = True
        Me.lblRangeReport.Location = New System.Drawing.Point(17, 81)
        Me.lblRangeReport.Name = "lblRangeReport"
        Me.lblRangeReport.Size = New System.Drawing.Size(54, 13)
        Me.lblRangeReport.TabIndex = 68
        Me.lblRangeReport.Text = "Report at:"
        '
        'lstRangeReport
        '
        Me.lstRangeReport.FormattingEnabled = True
        Me.lstRangeReport.Location = New System.Drawing.Point(118, 76)
        Me.lstRangeReport.Name = "lstRangeReport"
        Me.lstRangeReport.Size = New System.Drawing.Size(219, 134)
        Me.lstRangeReport.TabIndex = 67
        '
        'cmbTableRange
        '
        Me.cmbTableRange.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTableRange.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTableRange.FormattingEnabled = True
        Me.cmbTableRange.Location = New System.Drawing.Point(117, 45)
        Me.cmbTableRange.Name = "cmbTableRange"
        Me.cmbTableRange.Size = New System.Drawing.Size(416, 21)
        Me.cmbTableRange.TabIndex = 65
        '
        'lblTableRange
        '
        Me.lblTableRange.AutoSize = True
        Me.lblTableRange.Location = New System.Drawing.Point(17, 48)
        Me.lblTableRange.Name = "lblTableRange"
        Me.lblTableRange.Size = New System.Drawing.Size(72, 13)
        Me.lblTableRange.TabIndex = 66
        Me.lblTableRange.Text = "Table Range:"
        '
        'lnkFilenameRange
        '
        Me.lnkFilenameRange.AutoSize = True
        Me.lnkFilenameRange.Location = New System.Drawing.Point(17, 263)
        Me.lnkFilenameRange.Name = "lnkFilenameRange"
        Me.lnkFilenameRange.Size = New System.Drawing.Size(51, 13)
        Me.lnkFilenameRange.TabIndex = 64
        Me.lnkFilenameRange.TabStop = True
        Me.lnkFilenameRange.Text = "link to file"
        '
        'lblTitleTableRange
        '
        Me.lblTitleTableRange.AutoSize = True
        Me.lblTitleTableRange.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleTableRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitleTableRange.Location = New System.Drawing.Point(17, 18)
        Me.lblTitleTableRange.Name = "lblTitleTableRange"
        Me.lblTitleTableRange.Size = New System.Drawing.Size(150, 16)
        Me.lblTitleTableRange.TabIndex = 15
        Me.lblTitleTableRange.Text = "Table Specifications"
        '
        'tabOutputReport
        '
        Me.tabOutputReport.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabOutputReport.Controls.Add(Me.cmdReportSave)
        Me.tabOutputReport.Controls.Add(Me.grpReportColumnEdit)
        Me.tabOutputReport.Controls.Add(Me.lstReports)
        Me.tabOutputReport.Controls.Add(Me.cmdReportSaveAs)
        Me.tabOutputReport.Controls.Add(Me.grpReportCustom)
        Me.tabOutputReport.Controls.Add(Me.cmdReportLoad)
        Me.tabOutputReport.Controls.Add(Me.cmdReportDelete)
        Me.tabOutputReport.Controls.Add(Me.grpReportCustomColumns)
        Me.tabOutputReport.Controls.Add(Me.cmdReportCreate)
        Me.tabOutputReport.Controls.Add(Me.lblTitleOutputReports)
        Me.tabOutputReport.Location = New System.Drawing.Point(204, 4)
        Me.tabOutputReport.Name = "tabOutputReport"
        Me.tabOutputReport.Size = New System.Drawing.Size(1117, 533)
        Me.tabOutputReport.TabIndex = 8
        Me.tabOutputReport.Text = "Reports / Graphs"
        '
        'grpReportColumnEdit
        '
        Me.grpReportColumnEdit.Controls.Add(Me.cmbReportColumnOAF)
        Me.grpReportColumnEdit.Controls.Add(Me.lblReportColumnOAF)
        Me.grpReportColumnEdit.Controls.Add(Me.txtReportColumnUnits)
        Me.grpReportColumnEdit.Controls.Add(Me.lblReportColumnUnits)
        Me.grpReportColumnEdit.Controls.Add(Me.cmbReportColumnSpecies)
        Me.grpReportColumnEdit.Controls.Add(Me.lblReportColumnSpecies)
        Me.grpReportColumnEdit.Controls.Add(Me.cmbReportColumnUtil)
        Me.grpReportColumnEdit.Controls.Add(Me.lblReportColumnUtil)
        Me.grpReportColumnEdit.Controls.Add(Me.cmdReportColumnEditClose)
        Me.grpReportColumnEdit.Controls.Add(Me.cmbReportColumnType)
        Me.grpReportColumnEdit.Controls.Add(Me.lblReportColumnType)
        Me.grpReportColumnEdit.Controls.Add(Me.txtReportColumnHeader2)
        Me.grpReportColumnEdit.Controls.Add(Me.lblReportColumnHeader2)
        Me.grpReportColumnEdit.Controls.Add(Me.txtReportColumnHeader1)
        Me.grpReportColumnEdit.Controls.Add(Me.lblReportColumnHeader1)
        Me.grpReportColumnEdit.Controls.Add(Me.chkReportColumnHide)
        Me.grpReportColumnEdit.Controls.Add(Me.pnlGraphCol)
        Me.grpReportColumnEdit.Controls.Add(Me.pnlReportCol)
        Me.grpReportColumnEdit.ForeColor = System.Drawing.Color.Blue
        Me.grpReportColumnEdit.Location = New System.Drawing.Point(789, 324)
        Me.grpReportColumnEdit.Name = "grpReportColumnEdit"
        Me.grpReportColumnEdit.Size = New System.Drawing.Size(420, 330)
        Me.grpReportColumnEdit.TabIndex = 23
        Me.grpReportColumnEdit.TabStop = False
        Me.grpReportColumnEdit.Text = "Edit Report Column"
        Me.grpReportColumnEdit.Visible = False
        '
        'cmbReportColumnOAF
        '
        Me.cmbReportColumnOAF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportColumnOAF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbReportColumnOAF.FormattingEnabled = True
        Me.cmbReportColumnOAF.Location = New System.Drawing.Point(110, 114)
        Me.cmbReportColumnOAF.Name = "cmbReportColumnOAF"
        Me.cmbReportColumnOAF.Size = New System.Drawing.Size(198, 21)
        Me.cmbReportColumnOAF.TabIndex = 108
        '
        'lblReportColumnOAF
        '
        Me.lblReportColumnOAF.AutoSize = True
        Me.lblReportColumnOAF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnOAF.Location = New System.Drawing.Point(12, 117)
        Me.lblReportColumnOAF.Name = "lblReportColumnOAF"
        Me.lblReportColumnOAF.Size = New System.Drawing.Size(31, 13)
        Me.lblReportColumnOAF.TabIndex = 107
        Me.lblReportColumnOAF.Text = "OAF:"
        '
        'txtReportColumnUnits
        '
        Me.txtReportColumnUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtReportColumnUnits.Location = New System.Drawing.Point(110, 194)
        Me.txtReportColumnUnits.Name = "txtReportColumnUnits"
        Me.txtReportColumnUnits.Size = New System.Drawing.Size(66, 20)
        Me.txtReportColumnUnits.TabIndex = 27
        '
        'lblReportColumnUnits
        '
        Me.lblReportColumnUnits.AutoSize = True
        Me.lblReportColumnUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnUnits.Location = New System.Drawing.Point(12, 197)
        Me.lblReportColumnUnits.Name = "lblReportColumnUnits"
        Me.lblReportColumnUnits.Size = New System.Drawing.Size(34, 13)
        Me.lblReportColumnUnits.TabIndex = 26
        Me.lblReportColumnUnits.Text = "Units:"
        '
        'cmbReportColumnSpecies
        '
        Me.cmbReportColumnSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportColumnSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbReportColumnSpecies.FormattingEnabled = True
        Me.cmbReportColumnSpecies.Location = New System.Drawing.Point(110, 86)
        Me.cmbReportColumnSpecies.Name = "cmbReportColumnSpecies"
        Me.cmbReportColumnSpecies.Size = New System.Drawing.Size(198, 21)
        Me.cmbReportColumnSpecies.TabIndex = 106
        '
        'lblReportColumnSpecies
        '
        Me.lblReportColumnSpecies.AutoSize = True
        Me.lblReportColumnSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnSpecies.Location = New System.Drawing.Point(12, 89)
        Me.lblReportColumnSpecies.Name = "lblReportColumnSpecies"
        Me.lblReportColumnSpecies.Size = New System.Drawing.Size(48, 13)
        Me.lblReportColumnSpecies.TabIndex = 105
        Me.lblReportColumnSpecies.Text = "Species:"
        '
        'cmbReportColumnUtil
        '
        Me.cmbReportColumnUtil.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportColumnUtil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbReportColumnUtil.FormattingEnabled = True
        Me.cmbReportColumnUtil.Location = New System.Drawing.Point(110, 60)
        Me.cmbReportColumnUtil.Name = "cmbReportColumnUtil"
        Me.cmbReportColumnUtil.Size = New System.Drawing.Size(198, 21)
        Me.cmbReportColumnUtil.TabIndex = 104
        '
        'lblReportColumnUtil
        '
        Me.lblReportColumnUtil.AutoSize = True
        Me.lblReportColumnUtil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnUtil.Location = New System.Drawing.Point(12, 63)
        Me.lblReportColumnUtil.Name = "lblReportColumnUtil"
        Me.lblReportColumnUtil.Size = New System.Drawing.Size(55, 13)
        Me.lblReportColumnUtil.TabIndex = 103
        Me.lblReportColumnUtil.Text = "Utilization:"
        '
        'cmdReportColumnEditClose
        '
        Me.cmdReportColumnEditClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReportColumnEditClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReportColumnEditClose.Image = CType(resources.GetObject("cmdReportColumnEditClose.Image"), System.Drawing.Image)
        Me.cmdReportColumnEditClose.Location = New System.Drawing.Point(389, 300)
        Me.cmdReportColumnEditClose.Name = "cmdReportColumnEditClose"
        Me.cmdReportColumnEditClose.Size = New System.Drawing.Size(25, 24)
        Me.cmdReportColumnEditClose.TabIndex = 100
        Me.cmdReportColumnEditClose.UseVisualStyleBackColor = True
        '
        'cmbReportColumnType
        '
        Me.cmbReportColumnType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportColumnType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbReportColumnType.FormattingEnabled = True
        Me.cmbReportColumnType.Location = New System.Drawing.Point(110, 33)
        Me.cmbReportColumnType.Name = "cmbReportColumnType"
        Me.cmbReportColumnType.Size = New System.Drawing.Size(288, 21)
        Me.cmbReportColumnType.TabIndex = 46
        '
        'lblReportColumnType
        '
        Me.lblReportColumnType.AutoSize = True
        Me.lblReportColumnType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnType.Location = New System.Drawing.Point(12, 36)
        Me.lblReportColumnType.Name = "lblReportColumnType"
        Me.lblReportColumnType.Size = New System.Drawing.Size(34, 13)
        Me.lblReportColumnType.TabIndex = 45
        Me.lblReportColumnType.Text = "Type:"
        '
        'txtReportColumnHeader2
        '
        Me.txtReportColumnHeader2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtReportColumnHeader2.Location = New System.Drawing.Point(110, 168)
        Me.txtReportColumnHeader2.Name = "txtReportColumnHeader2"
        Me.txtReportColumnHeader2.Size = New System.Drawing.Size(288, 20)
        Me.txtReportColumnHeader2.TabIndex = 44
        '
        'lblReportColumnHeader2
        '
        Me.lblReportColumnHeader2.AutoSize = True
        Me.lblReportColumnHeader2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnHeader2.Location = New System.Drawing.Point(12, 171)
        Me.lblReportColumnHeader2.Name = "lblReportColumnHeader2"
        Me.lblReportColumnHeader2.Size = New System.Drawing.Size(54, 13)
        Me.lblReportColumnHeader2.TabIndex = 43
        Me.lblReportColumnHeader2.Text = "Header 2:"
        '
        'txtReportColumnHeader1
        '
        Me.txtReportColumnHeader1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtReportColumnHeader1.Location = New System.Drawing.Point(110, 141)
        Me.txtReportColumnHeader1.Name = "txtReportColumnHeader1"
        Me.txtReportColumnHeader1.Size = New System.Drawing.Size(288, 20)
        Me.txtReportColumnHeader1.TabIndex = 25
        '
        'lblReportColumnHeader1
        '
        Me.lblReportColumnHeader1.AutoSize = True
        Me.lblReportColumnHeader1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnHeader1.Location = New System.Drawing.Point(12, 144)
        Me.lblReportColumnHeader1.Name = "lblReportColumnHeader1"
        Me.lblReportColumnHeader1.Size = New System.Drawing.Size(54, 13)
        Me.lblReportColumnHeader1.TabIndex = 24
        Me.lblReportColumnHeader1.Text = "Header 1:"
        '
        'chkReportColumnHide
        '
        Me.chkReportColumnHide.AutoSize = True
        Me.chkReportColumnHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReportColumnHide.Location = New System.Drawing.Point(110, 12)
        Me.chkReportColumnHide.Name = "chkReportColumnHide"
        Me.chkReportColumnHide.Size = New System.Drawing.Size(86, 17)
        Me.chkReportColumnHide.TabIndex = 23
        Me.chkReportColumnHide.Text = "Hide Column"
        Me.chkReportColumnHide.UseVisualStyleBackColor = True
        '
        'pnlGraphCol
        '
        Me.pnlGraphCol.Controls.Add(Me.cmbGraphLineStyle)
        Me.pnlGraphCol.Controls.Add(Me.lblGraphLineStyle)
        Me.pnlGraphCol.Controls.Add(Me.cmbGraphLineColour)
        Me.pnlGraphCol.Controls.Add(Me.lblGraphLineColour)
        Me.pnlGraphCol.Location = New System.Drawing.Point(3, 217)
        Me.pnlGraphCol.Name = "pnlGraphCol"
        Me.pnlGraphCol.Size = New System.Drawing.Size(385, 109)
        Me.pnlGraphCol.TabIndex = 110
        Me.pnlGraphCol.Visible = False
        '
        'cmbGraphLineStyle
        '
        Me.cmbGraphLineStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGraphLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGraphLineStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbGraphLineStyle.FormattingEnabled = True
        Me.cmbGraphLineStyle.Location = New System.Drawing.Point(107, 30)
        Me.cmbGraphLineStyle.Name = "cmbGraphLineStyle"
        Me.cmbGraphLineStyle.Size = New System.Drawing.Size(198, 21)
        Me.cmbGraphLineStyle.TabIndex = 110
        '
        'lblGraphLineStyle
        '
        Me.lblGraphLineStyle.AutoSize = True
        Me.lblGraphLineStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraphLineStyle.Location = New System.Drawing.Point(9, 33)
        Me.lblGraphLineStyle.Name = "lblGraphLineStyle"
        Me.lblGraphLineStyle.Size = New System.Drawing.Size(53, 13)
        Me.lblGraphLineStyle.TabIndex = 109
        Me.lblGraphLineStyle.Text = "LineStyle:"
        '
        'cmbGraphLineColour
        '
        Me.cmbGraphLineColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGraphLineColour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGraphLineColour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbGraphLineColour.FormattingEnabled = True
        Me.cmbGraphLineColour.Location = New System.Drawing.Point(107, 4)
        Me.cmbGraphLineColour.Name = "cmbGraphLineColour"
        Me.cmbGraphLineColour.Size = New System.Drawing.Size(198, 21)
        Me.cmbGraphLineColour.TabIndex = 108
        '
        'lblGraphLineColour
        '
        Me.lblGraphLineColour.AutoSize = True
        Me.lblGraphLineColour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraphLineColour.Location = New System.Drawing.Point(9, 7)
        Me.lblGraphLineColour.Name = "lblGraphLineColour"
        Me.lblGraphLineColour.Size = New System.Drawing.Size(40, 13)
        Me.lblGraphLineColour.TabIndex = 107
        Me.lblGraphLineColour.Text = "Colour:"
        '
        'pnlReportCol
        '
        Me.pnlReportCol.Controls.Add(Me.txtReportColumnChars)
        Me.pnlReportCol.Controls.Add(Me.txtReportColumnWidth)
        Me.pnlReportCol.Controls.Add(Me.lblReportColumnNumChars)
        Me.pnlReportCol.Controls.Add(Me.cmbReportColumnFormat)
        Me.pnlReportCol.Controls.Add(Me.optReportColumnRight)
        Me.pnlReportCol.Controls.Add(Me.optReportColumnCenter)
        Me.pnlReportCol.Controls.Add(Me.optReportColumnLeft)
        Me.pnlReportCol.Controls.Add(Me.lblReportColumnAlign)
        Me.pnlReportCol.Controls.Add(Me.lblReportColumnWidthScale)
        Me.pnlReportCol.Controls.Add(Me.lblReportColumnWidth)
        Me.pnlReportCol.Controls.Add(Me.lblReportColumnFormat)
        Me.pnlReportCol.Location = New System.Drawing.Point(3, 217)
        Me.pnlReportCol.Name = "pnlReportCol"
        Me.pnlReportCol.Size = New System.Drawing.Size(385, 109)
        Me.pnlReportCol.TabIndex = 109
        '
        'txtReportColumnChars
        '
        Me.txtReportColumnChars.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtReportColumnChars.Location = New System.Drawing.Point(107, 57)
        Me.txtReportColumnChars.Name = "txtReportColumnChars"
        Me.txtReportColumnChars.Size = New System.Drawing.Size(66, 20)
        Me.txtReportColumnChars.TabIndex = 102
        Me.txtReportColumnChars.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtReportColumnWidth
        '
        Me.txtReportColumnWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtReportColumnWidth.Location = New System.Drawing.Point(107, 31)
        Me.txtReportColumnWidth.Name = "txtReportColumnWidth"
        Me.txtReportColumnWidth.Size = New System.Drawing.Size(66, 20)
        Me.txtReportColumnWidth.TabIndex = 101
        Me.txtReportColumnWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblReportColumnNumChars
        '
        Me.lblReportColumnNumChars.AutoSize = True
        Me.lblReportColumnNumChars.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnNumChars.Location = New System.Drawing.Point(179, 60)
        Me.lblReportColumnNumChars.Name = "lblReportColumnNumChars"
        Me.lblReportColumnNumChars.Size = New System.Drawing.Size(70, 13)
        Me.lblReportColumnNumChars.TabIndex = 47
        Me.lblReportColumnNumChars.Text = "# characters."
        '
        'cmbReportColumnFormat
        '
        Me.cmbReportColumnFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbReportColumnFormat.FormattingEnabled = True
        Me.cmbReportColumnFormat.Items.AddRange(New Object() {"", "#,0", "#,0.0", "0", "0.0", "0.00", "0.000", "0.0000", "0.00000", "0%", "0.0%"})
        Me.cmbReportColumnFormat.Location = New System.Drawing.Point(107, 4)
        Me.cmbReportColumnFormat.Name = "cmbReportColumnFormat"
        Me.cmbReportColumnFormat.Size = New System.Drawing.Size(91, 21)
        Me.cmbReportColumnFormat.TabIndex = 38
        '
        'optReportColumnRight
        '
        Me.optReportColumnRight.AutoSize = True
        Me.optReportColumnRight.Checked = True
        Me.optReportColumnRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportColumnRight.Location = New System.Drawing.Point(218, 89)
        Me.optReportColumnRight.Name = "optReportColumnRight"
        Me.optReportColumnRight.Size = New System.Drawing.Size(50, 17)
        Me.optReportColumnRight.TabIndex = 37
        Me.optReportColumnRight.TabStop = True
        Me.optReportColumnRight.Text = "Right"
        Me.optReportColumnRight.UseVisualStyleBackColor = True
        '
        'optReportColumnCenter
        '
        Me.optReportColumnCenter.AutoSize = True
        Me.optReportColumnCenter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportColumnCenter.Location = New System.Drawing.Point(156, 89)
        Me.optReportColumnCenter.Name = "optReportColumnCenter"
        Me.optReportColumnCenter.Size = New System.Drawing.Size(56, 17)
        Me.optReportColumnCenter.TabIndex = 36
        Me.optReportColumnCenter.Text = "Centre"
        Me.optReportColumnCenter.UseVisualStyleBackColor = True
        '
        'optReportColumnLeft
        '
        Me.optReportColumnLeft.AutoSize = True
        Me.optReportColumnLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReportColumnLeft.Location = New System.Drawing.Point(107, 89)
        Me.optReportColumnLeft.Name = "optReportColumnLeft"
        Me.optReportColumnLeft.Size = New System.Drawing.Size(43, 17)
        Me.optReportColumnLeft.TabIndex = 35
        Me.optReportColumnLeft.Text = "Left"
        Me.optReportColumnLeft.UseVisualStyleBackColor = True
        '
        'lblReportColumnAlign
        '
        Me.lblReportColumnAlign.AutoSize = True
        Me.lblReportColumnAlign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnAlign.Location = New System.Drawing.Point(9, 91)
        Me.lblReportColumnAlign.Name = "lblReportColumnAlign"
        Me.lblReportColumnAlign.Size = New System.Drawing.Size(56, 13)
        Me.lblReportColumnAlign.TabIndex = 34
        Me.lblReportColumnAlign.Text = "Alignment:"
        '
        'lblReportColumnWidthScale
        '
        Me.lblReportColumnWidthScale.AutoSize = True
        Me.lblReportColumnWidthScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnWidthScale.Location = New System.Drawing.Point(179, 33)
        Me.lblReportColumnWidthScale.Name = "lblReportColumnWidthScale"
        Me.lblReportColumnWidthScale.Size = New System.Drawing.Size(150, 13)
        Me.lblReportColumnWidthScale.TabIndex = 33
        Me.lblReportColumnWidthScale.Text = "1/1,000 inch (e.g. 500 = 1/2"")"
        '
        'lblReportColumnWidth
        '
        Me.lblReportColumnWidth.AutoSize = True
        Me.lblReportColumnWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnWidth.Location = New System.Drawing.Point(11, 49)
        Me.lblReportColumnWidth.Name = "lblReportColumnWidth"
        Me.lblReportColumnWidth.Size = New System.Drawing.Size(38, 13)
        Me.lblReportColumnWidth.TabIndex = 31
        Me.lblReportColumnWidth.Text = "Width:"
        '
        'lblReportColumnFormat
        '
        Me.lblReportColumnFormat.AutoSize = True
        Me.lblReportColumnFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportColumnFormat.Location = New System.Drawing.Point(9, 7)
        Me.lblReportColumnFormat.Name = "lblReportColumnFormat"
        Me.lblReportColumnFormat.Size = New System.Drawing.Size(42, 13)
        Me.lblReportColumnFormat.TabIndex = 28
        Me.lblReportColumnFormat.Text = "Format:"
        '
        'lstReports
        '
        Me.lstReports.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstReports.FormattingEnabled = True
        Me.lstReports.ItemHeight = 22
        Me.lstReports.Location = New System.Drawing.Point(20, 41)
        Me.lstReports.Name = "lstReports"
        Me.lstReports.Size = New System.Drawing.Size(292, 268)
        Me.lstReports.TabIndex = 44
        '
        'grpReportCustom
        '
        Me.grpReportCustom.Controls.Add(Me.txtReportNullValue)
        Me.grpReportCustom.Controls.Add(Me.lblReportNullValue)
        Me.grpReportCustom.Controls.Add(Me.txtReportOverrideRange)
        Me.grpReportCustom.Controls.Add(Me.lblReportOverrideRange)
        Me.grpReportCustom.Controls.Add(Me.chkReportStandIdentInteger)
        Me.grpReportCustom.Controls.Add(Me.cmbReportType)
        Me.grpReportCustom.Controls.Add(Me.lblReportType)
        Me.grpReportCustom.Controls.Add(Me.lblReportStandIdentifier)
        Me.grpReportCustom.Controls.Add(Me.cmdReportCustomHide)
        Me.grpReportCustom.Controls.Add(Me.txtReportName)
        Me.grpReportCustom.Controls.Add(Me.cmbReportStandIdentifier)
        Me.grpReportCustom.Controls.Add(Me.lblReportName)
        Me.grpReportCustom.ForeColor = System.Drawing.Color.Blue
        Me.grpReportCustom.Location = New System.Drawing.Point(360, 22)
        Me.grpReportCustom.Name = "grpReportCustom"
        Me.grpReportCustom.Size = New System.Drawing.Size(419, 287)
        Me.grpReportCustom.TabIndex = 21
        Me.grpReportCustom.TabStop = False
        Me.grpReportCustom.Text = "Edit Custom Report"
        Me.grpReportCustom.Visible = False
        '
        'txtReportNullValue
        '
        Me.txtReportNullValue.Location = New System.Drawing.Point(112, 125)
        Me.txtReportNullValue.Name = "txtReportNullValue"
        Me.txtReportNullValue.Size = New System.Drawing.Size(81, 20)
        Me.txtReportNullValue.TabIndex = 114
        '
        'lblReportNullValue
        '
        Me.lblReportNullValue.AutoSize = True
        Me.lblReportNullValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportNullValue.Location = New System.Drawing.Point(10, 128)
        Me.lblReportNullValue.Name = "lblReportNullValue"
        Me.lblReportNullValue.Size = New System.Drawing.Size(58, 13)
        Me.lblReportNullValue.TabIndex = 113
        Me.lblReportNullValue.Text = "Null Value:"
        '
        'txtReportOverrideRange
        '
        Me.txtReportOverrideRange.Location = New System.Drawing.Point(112, 99)
        Me.txtReportOverrideRange.Name = "txtReportOverrideRange"
        Me.txtReportOverrideRange.Size = New System.Drawing.Size(287, 20)
        Me.txtReportOverrideRange.TabIndex = 112
        '
        'lblReportOverrideRange
        '
        Me.lblReportOverrideRange.AutoSize = True
        Me.lblReportOverrideRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportOverrideRange.Location = New System.Drawing.Point(10, 102)
        Me.lblReportOverrideRange.Name = "lblReportOverrideRange"
        Me.lblReportOverrideRange.Size = New System.Drawing.Size(85, 13)
        Me.lblReportOverrideRange.TabIndex = 111
        Me.lblReportOverrideRange.Text = "Override Range:"
        '
        'cmbReportType
        '
        Me.cmbReportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportType.FormattingEnabled = True
        Me.cmbReportType.Location = New System.Drawing.Point(112, 19)
        Me.cmbReportType.Name = "cmbReportType"
        Me.cmbReportType.Size = New System.Drawing.Size(287, 21)
        Me.cmbReportType.TabIndex = 109
        '
        'lblReportType
        '
        Me.lblReportType.AutoSize = True
        Me.lblReportType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportType.Location = New System.Drawing.Point(10, 22)
        Me.lblReportType.Name = "lblReportType"
        Me.lblReportType.Size = New System.Drawing.Size(69, 13)
        Me.lblReportType.TabIndex = 108
        Me.lblReportType.Text = "Report Type:"
        '
        'lblReportStandIdentifier
        '
        Me.lblReportStandIdentifier.AutoSize = True
        Me.lblReportStandIdentifier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportStandIdentifier.Location = New System.Drawing.Point(10, 75)
        Me.lblReportStandIdentifier.Name = "lblReportStandIdentifier"
        Me.lblReportStandIdentifier.Size = New System.Drawing.Size(81, 13)
        Me.lblReportStandIdentifier.TabIndex = 105
        Me.lblReportStandIdentifier.Text = "Stand Identifier:"
        '
        'cmdReportCustomHide
        '
        Me.cmdReportCustomHide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReportCustomHide.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReportCustomHide.Image = CType(resources.GetObject("cmdReportCustomHide.Image"), System.Drawing.Image)
        Me.cmdReportCustomHide.Location = New System.Drawing.Point(387, 255)
        Me.cmdReportCustomHide.Name = "cmdReportCustomHide"
        Me.cmdReportCustomHide.Size = New System.Drawing.Size(25, 24)
        Me.cmdReportCustomHide.TabIndex = 103
        Me.cmdReportCustomHide.UseVisualStyleBackColor = True
        '
        'txtReportName
        '
        Me.txtReportName.Location = New System.Drawing.Point(112, 46)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Size = New System.Drawing.Size(287, 20)
        Me.txtReportName.TabIndex = 36
        '
        'cmbReportStandIdentifier
        '
        Me.cmbReportStandIdentifier.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReportStandIdentifier.FormattingEnabled = True
        Me.cmbReportStandIdentifier.Location = New System.Drawing.Point(112, 72)
        Me.cmbReportStandIdentifier.Name = "cmbReportStandIdentifier"
        Me.cmbReportStandIdentifier.Size = New System.Drawing.Size(215, 21)
        Me.cmbReportStandIdentifier.TabIndex = 33
        '
        'lblReportName
        '
        Me.lblReportName.AutoSize = True
        Me.lblReportName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportName.Location = New System.Drawing.Point(10, 48)
        Me.lblReportName.Name = "lblReportName"
        Me.lblReportName.Size = New System.Drawing.Size(73, 13)
        Me.lblReportName.TabIndex = 2
        Me.lblReportName.Text = "Report Name:"
        '
        'grpReportCustomColumns
        '
        Me.grpReportCustomColumns.Controls.Add(Me.cmdReportColumnRemove)
        Me.grpReportCustomColumns.Controls.Add(Me.cmdUp)
        Me.grpReportCustomColumns.Controls.Add(Me.cmdBottom)
        Me.grpReportCustomColumns.Controls.Add(Me.cmdDown)
        Me.grpReportCustomColumns.Controls.Add(Me.cmdTop)
        Me.grpReportCustomColumns.Controls.Add(Me.cmdReportColumnEdit)
        Me.grpReportCustomColumns.Controls.Add(Me.chkSort)
        Me.grpReportCustomColumns.Controls.Add(Me.cmdAdd)
        Me.grpReportCustomColumns.Controls.Add(Me.lstSelected)
        Me.grpReportCustomColumns.Controls.Add(Me.lblSelected)
        Me.grpReportCustomColumns.Controls.Add(Me.lstColumns)
        Me.grpReportCustomColumns.Controls.Add(Me.lblUnSelected)
        Me.grpReportCustomColumns.Controls.Add(Me.lblGroup)
        Me.grpReportCustomColumns.Controls.Add(Me.cmbGroup)
        Me.grpReportCustomColumns.ForeColor = System.Drawing.Color.Blue
        Me.grpReportCustomColumns.Location = New System.Drawing.Point(20, 324)
        Me.grpReportCustomColumns.Name = "grpReportCustomColumns"
        Me.grpReportCustomColumns.Size = New System.Drawing.Size(760, 330)
        Me.grpReportCustomColumns.TabIndex = 20
        Me.grpReportCustomColumns.TabStop = False
        Me.grpReportCustomColumns.Text = "Custom Output Report"
        Me.grpReportCustomColumns.Visible = False
        '
        'cmdReportColumnRemove
        '
        Me.cmdReportColumnRemove.Enabled = False
        Me.cmdReportColumnRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReportColumnRemove.Image = CType(resources.GetObject("cmdReportColumnRemove.Image"), System.Drawing.Image)
        Me.cmdReportColumnRemove.Location = New System.Drawing.Point(705, 92)
        Me.cmdReportColumnRemove.Name = "cmdReportColumnRemove"
        Me.cmdReportColumnRemove.Size = New System.Drawing.Size(25, 24)
        Me.cmdReportColumnRemove.TabIndex = 46
        Me.cmdReportColumnRemove.UseVisualStyleBackColor = True
        '
        'cmdReportColumnEdit
        '
        Me.cmdReportColumnEdit.Enabled = False
        Me.cmdReportColumnEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReportColumnEdit.Image = CType(resources.GetObject("cmdReportColumnEdit.Image"), System.Drawing.Image)
        Me.cmdReportColumnEdit.Location = New System.Drawing.Point(705, 67)
        Me.cmdReportColumnEdit.Name = "cmdReportColumnEdit"
        Me.cmdReportColumnEdit.Size = New System.Drawing.Size(25, 24)
        Me.cmdReportColumnEdit.TabIndex = 41
        Me.cmdReportColumnEdit.UseVisualStyleBackColor = True
        '
        'chkSort
        '
        Me.chkSort.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkSort.Checked = True
        Me.chkSort.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSort.Image = CType(resources.GetObject("chkSort.Image"), System.Drawing.Image)
        Me.chkSort.Location = New System.Drawing.Point(307, 68)
        Me.chkSort.Name = "chkSort"
        Me.chkSort.Size = New System.Drawing.Size(25, 24)
        Me.chkSort.TabIndex = 15
        Me.chkSort.UseVisualStyleBackColor = True
        Me.chkSort.Visible = False
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.Location = New System.Drawing.Point(307, 140)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(25, 24)
        Me.cmdAdd.TabIndex = 18
        Me.cmdAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'lstSelected
        '
        Me.lstSelected.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lstSelected.FormattingEnabled = True
        Me.lstSelected.Location = New System.Drawing.Point(404, 67)
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSelected.Size = New System.Drawing.Size(300, 251)
        Me.lstSelected.TabIndex = 23
        '
        'lblSelected
        '
        Me.lblSelected.AutoSize = True
        Me.lblSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelected.Location = New System.Drawing.Point(401, 52)
        Me.lblSelected.Name = "lblSelected"
        Me.lblSelected.Size = New System.Drawing.Size(97, 13)
        Me.lblSelected.TabIndex = 22
        Me.lblSelected.Text = "Reported Columns:"
        '
        'lstColumns
        '
        Me.lstColumns.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lstColumns.FormattingEnabled = True
        Me.lstColumns.Location = New System.Drawing.Point(6, 68)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstColumns.Size = New System.Drawing.Size(300, 251)
        Me.lstColumns.TabIndex = 17
        '
        'lblUnSelected
        '
        Me.lblUnSelected.AutoSize = True
        Me.lblUnSelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnSelected.Location = New System.Drawing.Point(3, 52)
        Me.lblUnSelected.Name = "lblUnSelected"
        Me.lblUnSelected.Size = New System.Drawing.Size(97, 13)
        Me.lblUnSelected.TabIndex = 16
        Me.lblUnSelected.Text = "Columns (in group):"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup.Location = New System.Drawing.Point(3, 24)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(77, 13)
        Me.lblGroup.TabIndex = 13
        Me.lblGroup.Text = "Column Group:"
        '
        'cmbGroup
        '
        Me.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbGroup.FormattingEnabled = True
        Me.cmbGroup.Location = New System.Drawing.Point(86, 21)
        Me.cmbGroup.Name = "cmbGroup"
        Me.cmbGroup.Size = New System.Drawing.Size(217, 21)
        Me.cmbGroup.TabIndex = 14
        '
        'lblTitleOutputReports
        '
        Me.lblTitleOutputReports.AutoSize = True
        Me.lblTitleOutputReports.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleOutputReports.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitleOutputReports.Location = New System.Drawing.Point(17, 18)
        Me.lblTitleOutputReports.Name = "lblTitleOutputReports"
        Me.lblTitleOutputReports.Size = New System.Drawing.Size(173, 16)
        Me.lblTitleOutputReports.TabIndex = 16
        Me.lblTitleOutputReports.Text = "Output Reports / Graphs"
        '
        'tabSettings
        '
        Me.tabSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabSettings.Controls.Add(Me.grpSettingDefaults)
        Me.tabSettings.Controls.Add(Me.grpSettingEdit)
        Me.tabSettings.Controls.Add(Me.cmdSettingsEdit)
        Me.tabSettings.Controls.Add(Me.lnkFilenameSettings)
        Me.tabSettings.Controls.Add(Me.lstSettings)
        Me.tabSettings.Controls.Add(Me.lblModelSettings)
        Me.tabSettings.Location = New System.Drawing.Point(204, 4)
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.Size = New System.Drawing.Size(1117, 533)
        Me.tabSettings.TabIndex = 10
        Me.tabSettings.Text = "Settings"
        '
        'grpSettingDefaults
        '
        Me.grpSettingDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpSettingDefaults.Controls.Add(Me.cmdSettingsTIPSY45)
        Me.grpSettingDefaults.Controls.Add(Me.cmdSettingsBTCdefaults)
        Me.grpSettingDefaults.ForeColor = System.Drawing.Color.Blue
        Me.grpSettingDefaults.Location = New System.Drawing.Point(432, 370)
        Me.grpSettingDefaults.Name = "grpSettingDefaults"
        Me.grpSettingDefaults.Size = New System.Drawing.Size(296, 117)
        Me.grpSettingDefaults.TabIndex = 72
        Me.grpSettingDefaults.TabStop = False
        Me.grpSettingDefaults.Text = "Default Settings"
        '
        'cmdSettingsTIPSY45
        '
        Me.cmdSettingsTIPSY45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSettingsTIPSY45.Image = CType(resources.GetObject("cmdSettingsTIPSY45.Image"), System.Drawing.Image)
        Me.cmdSettingsTIPSY45.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSettingsTIPSY45.Location = New System.Drawing.Point(18, 19)
        Me.cmdSettingsTIPSY45.Name = "cmdSettingsTIPSY45"
        Me.cmdSettingsTIPSY45.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSettingsTIPSY45.Size = New System.Drawing.Size(262, 42)
        Me.cmdSettingsTIPSY45.TabIndex = 70
        Me.cmdSettingsTIPSY45.Text = "TIPSY4.5 defaults"
        Me.cmdSettingsTIPSY45.UseVisualStyleBackColor = True
        '
        'cmdSettingsBTCdefaults
        '
        Me.cmdSettingsBTCdefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSettingsBTCdefaults.Image = CType(resources.GetObject("cmdSettingsBTCdefaults.Image"), System.Drawing.Image)
        Me.cmdSettingsBTCdefaults.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSettingsBTCdefaults.Location = New System.Drawing.Point(18, 67)
        Me.cmdSettingsBTCdefaults.Name = "cmdSettingsBTCdefaults"
        Me.cmdSettingsBTCdefaults.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSettingsBTCdefaults.Size = New System.Drawing.Size(262, 42)
        Me.cmdSettingsBTCdefaults.TabIndex = 71
        Me.cmdSettingsBTCdefaults.Text = "BatchTIPSY Composer defaults"
        Me.cmdSettingsBTCdefaults.UseVisualStyleBackColor = True
        '
        'grpSettingEdit
        '
        Me.grpSettingEdit.Controls.Add(Me.cmdSettingsDefault)
        Me.grpSettingEdit.Controls.Add(Me.cmdSettingCancel)
        Me.grpSettingEdit.Controls.Add(Me.cmbSetting)
        Me.grpSettingEdit.Controls.Add(Me.txtSetting)
        Me.grpSettingEdit.Controls.Add(Me.cmdSettingOk)
        Me.grpSettingEdit.Controls.Add(Me.chkSetting)
        Me.grpSettingEdit.Controls.Add(Me.lblSettingName)
        Me.grpSettingEdit.ForeColor = System.Drawing.Color.Blue
        Me.grpSettingEdit.Location = New System.Drawing.Point(437, 35)
        Me.grpSettingEdit.Name = "grpSettingEdit"
        Me.grpSettingEdit.Size = New System.Drawing.Size(403, 153)
        Me.grpSettingEdit.TabIndex = 69
        Me.grpSettingEdit.TabStop = False
        Me.grpSettingEdit.Text = "Edit Setting"
        Me.grpSettingEdit.Visible = False
        '
        'cmdSettingsDefault
        '
        Me.cmdSettingsDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSettingsDefault.Location = New System.Drawing.Point(92, 119)
        Me.cmdSettingsDefault.Name = "cmdSettingsDefault"
        Me.cmdSettingsDefault.Size = New System.Drawing.Size(77, 26)
        Me.cmdSettingsDefault.TabIndex = 73
        Me.cmdSettingsDefault.Text = "Default"
        Me.cmdSettingsDefault.UseVisualStyleBackColor = True
        '
        'cmdSettingCancel
        '
        Me.cmdSettingCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSettingCancel.Location = New System.Drawing.Point(9, 119)
        Me.cmdSettingCancel.Name = "cmdSettingCancel"
        Me.cmdSettingCancel.Size = New System.Drawing.Size(77, 26)
        Me.cmdSettingCancel.TabIndex = 72
        Me.cmdSettingCancel.Text = "Cancel"
        Me.cmdSettingCancel.UseVisualStyleBackColor = True
        '
        'cmbSetting
        '
        Me.cmbSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSetting.FormattingEnabled = True
        Me.cmbSetting.Location = New System.Drawing.Point(70, 56)
        Me.cmbSetting.Name = "cmbSetting"
        Me.cmbSetting.Size = New System.Drawing.Size(327, 21)
        Me.cmbSetting.TabIndex = 71
        '
        'txtSetting
        '
        Me.txtSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtSetting.Location = New System.Drawing.Point(70, 81)
        Me.txtSetting.Name = "txtSetting"
        Me.txtSetting.Size = New System.Drawing.Size(292, 20)
        Me.txtSetting.TabIndex = 69
        '
        'cmdSettingOk
        '
        Me.cmdSettingOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSettingOk.Location = New System.Drawing.Point(306, 119)
        Me.cmdSettingOk.Name = "cmdSettingOk"
        Me.cmdSettingOk.Size = New System.Drawing.Size(91, 26)
        Me.cmdSettingOk.TabIndex = 68
        Me.cmdSettingOk.Text = "OK"
        Me.cmdSettingOk.UseVisualStyleBackColor = True
        '
        'chkSetting
        '
        Me.chkSetting.AutoSize = True
        Me.chkSetting.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSetting.Location = New System.Drawing.Point(9, 58)
        Me.chkSetting.Name = "chkSetting"
        Me.chkSetting.Size = New System.Drawing.Size(77, 17)
        Me.chkSetting.TabIndex = 67
        Me.chkSetting.Text = "chkSetting"
        Me.chkSetting.UseVisualStyleBackColor = True
        '
        'lblSettingName
        '
        Me.lblSettingName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSettingName.Location = New System.Drawing.Point(6, 18)
        Me.lblSettingName.Name = "lblSettingName"
        Me.lblSettingName.Size = New System.Drawing.Size(391, 61)
        Me.lblSettingName.TabIndex = 70
        Me.lblSettingName.Text = "Label1"
        '
        'cmdSettingsEdit
        '
        Me.cmdSettingsEdit.Enabled = False
        Me.cmdSettingsEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSettingsEdit.Image = CType(resources.GetObject("cmdSettingsEdit.Image"), System.Drawing.Image)
        Me.cmdSettingsEdit.Location = New System.Drawing.Point(407, 41)
        Me.cmdSettingsEdit.Name = "cmdSettingsEdit"
        Me.cmdSettingsEdit.Size = New System.Drawing.Size(25, 24)
        Me.cmdSettingsEdit.TabIndex = 66
        Me.cmdSettingsEdit.UseVisualStyleBackColor = True
        '
        'lnkFilenameSettings
        '
        Me.lnkFilenameSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkFilenameSettings.AutoSize = True
        Me.lnkFilenameSettings.Location = New System.Drawing.Point(17, 643)
        Me.lnkFilenameSettings.Name = "lnkFilenameSettings"
        Me.lnkFilenameSettings.Size = New System.Drawing.Size(51, 13)
        Me.lnkFilenameSettings.TabIndex = 65
        Me.lnkFilenameSettings.TabStop = True
        Me.lnkFilenameSettings.Text = "link to file"
        '
        'lstSettings
        '
        Me.lstSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstSettings.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstSettings.FormattingEnabled = True
        Me.lstSettings.ItemHeight = 17
        Me.lstSettings.Location = New System.Drawing.Point(20, 41)
        Me.lstSettings.Name = "lstSettings"
        Me.lstSettings.Size = New System.Drawing.Size(382, 446)
        Me.lstSettings.TabIndex = 19
        '
        'lblModelSettings
        '
        Me.lblModelSettings.AutoSize = True
        Me.lblModelSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModelSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModelSettings.Location = New System.Drawing.Point(17, 18)
        Me.lblModelSettings.Name = "lblModelSettings"
        Me.lblModelSettings.Size = New System.Drawing.Size(63, 16)
        Me.lblModelSettings.TabIndex = 17
        Me.lblModelSettings.Text = "Settings"
        '
        'mnsMain
        '
        Me.mnsMain.Dock = System.Windows.Forms.DockStyle.None
        Me.mnsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmFile, Me.tsmEdit, Me.tsmHelp})
        Me.mnsMain.Location = New System.Drawing.Point(0, 0)
        Me.mnsMain.Name = "mnsMain"
        Me.mnsMain.Size = New System.Drawing.Size(1361, 24)
        Me.mnsMain.TabIndex = 0
        Me.mnsMain.Text = "MenuStrip1"
        '
        'tsmFile
        '
        Me.tsmFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenTSB, Me.tsmPrintReport, Me.tsmPrintPreviewReport, Me.tsmPageSetup, Me.tsmLine1, Me.tsmExit})
        Me.tsmFile.Name = "tsmFile"
        Me.tsmFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmFile.Text = "File"
        '
        'tsmOpenTSB
        '
        Me.tsmOpenTSB.Image = CType(resources.GetObject("tsmOpenTSB.Image"), System.Drawing.Image)
        Me.tsmOpenTSB.Name = "tsmOpenTSB"
        Me.tsmOpenTSB.Size = New System.Drawing.Size(181, 22)
        Me.tsmOpenTSB.Text = "Open VELVERO"
        '
        'tsmPrintReport
        '
        Me.tsmPrintReport.Image = CType(resources.GetObject("tsmPrintReport.Image"), System.Drawing.Image)
        Me.tsmPrintReport.Name = "tsmPrintReport"
        Me.tsmPrintReport.Size = New System.Drawing.Size(181, 22)
        Me.tsmPrintReport.Text = "Print Report"
        '
        'tsmPrintPreviewReport
        '
        Me.tsmPrintPreviewReport.Image = CType(resources.GetObject("tsmPrintPreviewReport.Image"), System.Drawing.Image)
        Me.tsmPrintPreviewReport.Name = "tsmPrintPreviewReport"
        Me.tsmPrintPreviewReport.Size = New System.Drawing.Size(181, 22)
        Me.tsmPrintPreviewReport.Text = "Print Preview Report"
        '
        'tsmPageSetup
        '
        Me.tsmPageSetup.Image = CType(resources.GetObject("tsmPageSetup.Image"), System.Drawing.Image)
        Me.tsmPageSetup.Name = "tsmPageSetup"
        Me.tsmPageSetup.Size = New System.Drawing.Size(181, 22)
        Me.tsmPageSetup.Text = "Page Setup"
        '
        'tsmLine1
        '
        Me.tsmLine1.Name = "tsmLine1"
        Me.tsmLine1.Size = New System.Drawing.Size(178, 6)
        '
        'tsmExit
        '
        Me.tsmExit.Image = CType(resources.GetObject("tsmExit.Image"), System.Drawing.Image)
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(181, 22)
        Me.tsmExit.Text = "Exit"
        '
        'tsmEdit
        '
        Me.tsmEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopyTable, Me.tsmExportTable, Me.tsmSendTableToExcel, Me.tsmTabularColumns, Me.tsmGlobalAxisScale, Me.tsmCompare, Me.tsmLargeGraph, Me.tsmMap})
        Me.tsmEdit.Name = "tsmEdit"
        Me.tsmEdit.Size = New System.Drawing.Size(39, 20)
        Me.tsmEdit.Text = "Edit"
        '
        'tsmCopyTable
        '
        Me.tsmCopyTable.Image = CType(resources.GetObject("tsmCopyTable.Image"), System.Drawing.Image)
        Me.tsmCopyTable.Name = "tsmCopyTable"
        Me.tsmCopyTable.Size = New System.Drawing.Size(174, 22)
        Me.tsmCopyTable.Text = "Copy Table"
        '
        'tsmExportTable
        '
        Me.tsmExportTable.Image = CType(resources.GetObject("tsmExportTable.Image"), System.Drawing.Image)
        Me.tsmExportTable.Name = "tsmExportTable"
        Me.tsmExportTable.Size = New System.Drawing.Size(174, 22)
        Me.tsmExportTable.Text = "Export Table"
        '
        'tsmSendTableToExcel
        '
        Me.tsmSendTableToExcel.Image = CType(resources.GetObject("tsmSendTableToExcel.Image"), System.Drawing.Image)
        Me.tsmSendTableToExcel.Name = "tsmSendTableToExcel"
        Me.tsmSendTableToExcel.Size = New System.Drawing.Size(174, 22)
        Me.tsmSendTableToExcel.Text = "Send Table to Excel"
        '
        'tsmTabularColumns
        '
        Me.tsmTabularColumns.Image = CType(resources.GetObject("tsmTabularColumns.Image"), System.Drawing.Image)
        Me.tsmTabularColumns.Name = "tsmTabularColumns"
        Me.tsmTabularColumns.Size = New System.Drawing.Size(174, 22)
        Me.tsmTabularColumns.Text = "Columns"
        '
        'tsmGlobalAxisScale
        '
        Me.tsmGlobalAxisScale.Checked = True
        Me.tsmGlobalAxisScale.CheckOnClick = True
        Me.tsmGlobalAxisScale.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmGlobalAxisScale.Image = CType(resources.GetObject("tsmGlobalAxisScale.Image"), System.Drawing.Image)
        Me.tsmGlobalAxisScale.Name = "tsmGlobalAxisScale"
        Me.tsmGlobalAxisScale.Size = New System.Drawing.Size(174, 22)
        Me.tsmGlobalAxisScale.Text = "Global Axis Scale"
        '
        'tsmCompare
        '
        Me.tsmCompare.CheckOnClick = True
        Me.tsmCompare.Image = CType(resources.GetObject("tsmCompare.Image"), System.Drawing.Image)
        Me.tsmCompare.Name = "tsmCompare"
        Me.tsmCompare.Size = New System.Drawing.Size(174, 22)
        Me.tsmCompare.Text = "Compare"
        '
        'tsmLargeGraph
        '
        Me.tsmLargeGraph.CheckOnClick = True
        Me.tsmLargeGraph.Image = CType(resources.GetObject("tsmLargeGraph.Image"), System.Drawing.Image)
        Me.tsmLargeGraph.Name = "tsmLargeGraph"
        Me.tsmLargeGraph.Size = New System.Drawing.Size(174, 22)
        Me.tsmLargeGraph.Text = "Large Graph"
        '
        'tsmMap
        '
        Me.tsmMap.CheckOnClick = True
        Me.tsmMap.Image = CType(resources.GetObject("tsmMap.Image"), System.Drawing.Image)
        Me.tsmMap.Name = "tsmMap"
        Me.tsmMap.Size = New System.Drawing.Size(174, 22)
        Me.tsmMap.Text = "Map"
        '
        'tsmHelp
        '
        Me.tsmHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmUserGuide, Me.tsmHelpTIPSY45chm, Me.tsmWebUserGuide, Me.tsmTSRUserGuide})
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.Size = New System.Drawing.Size(44, 20)
        Me.tsmHelp.Text = "Help"
        '
        'tsmUserGuide
        '
        Me.tsmUserGuide.Image = CType(resources.GetObject("tsmUserGuide.Image"), System.Drawing.Image)
        Me.tsmUserGuide.Name = "tsmUserGuide"
        Me.tsmUserGuide.Size = New System.Drawing.Size(160, 22)
        Me.tsmUserGuide.Text = "User Guide"
        '
        'tsmHelpTIPSY45chm
        '
        Me.tsmHelpTIPSY45chm.Image = CType(resources.GetObject("tsmHelpTIPSY45chm.Image"), System.Drawing.Image)
        Me.tsmHelpTIPSY45chm.Name = "tsmHelpTIPSY45chm"
        Me.tsmHelpTIPSY45chm.Size = New System.Drawing.Size(160, 22)
        Me.tsmHelpTIPSY45chm.Text = """TIPSY 4.5"" Help"
        Me.tsmHelpTIPSY45chm.ToolTipText = "Launch TIPSY 4.5 help"
        '
        'tsmWebUserGuide
        '
        Me.tsmWebUserGuide.Name = "tsmWebUserGuide"
        Me.tsmWebUserGuide.Size = New System.Drawing.Size(160, 22)
        Me.tsmWebUserGuide.Text = "Web User Guide"
        Me.tsmWebUserGuide.Visible = False
        '
        'tsmTSRUserGuide
        '
        Me.tsmTSRUserGuide.Image = CType(resources.GetObject("tsmTSRUserGuide.Image"), System.Drawing.Image)
        Me.tsmTSRUserGuide.Name = "tsmTSRUserGuide"
        Me.tsmTSRUserGuide.Size = New System.Drawing.Size(160, 22)
        Me.tsmTSRUserGuide.Text = "TSR User Guide"
        '
        'tooMain
        '
        Me.tooMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tooMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tooMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrintReport, Me.tsbPrintPreviewReport, Me.tsbPageSetup, Me.tssLine1, Me.tsbCopyTable, Me.tsbSaveVELVERO, Me.tssLine2, Me.tsbEditColumns, Me.tsbTSR, Me.tsbStandShowMap, Me.tssLine3, Me.tsbGraphGlobalScale, Me.tsbLargeGraph, Me.tssLine4, Me.tsbStandPlotsy, Me.tsbSaveRegime, Me.tsbStandFansier, Me.tsbStandZENREMEX, Me.tsbStandReport, Me.tssLine5, Me.tsbHelp})
        Me.tooMain.Location = New System.Drawing.Point(3, 24)
        Me.tooMain.Name = "tooMain"
        Me.tooMain.Size = New System.Drawing.Size(867, 39)
        Me.tooMain.TabIndex = 1
        '
        'tsbPrintReport
        '
        Me.tsbPrintReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrintReport.Image = CType(resources.GetObject("tsbPrintReport.Image"), System.Drawing.Image)
        Me.tsbPrintReport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPrintReport.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsbPrintReport.Margin = New System.Windows.Forms.Padding(0, 1, 0, 2)
        Me.tsbPrintReport.Name = "tsbPrintReport"
        Me.tsbPrintReport.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbPrintReport.Size = New System.Drawing.Size(52, 36)
        Me.tsbPrintReport.Text = "Print Report"
        Me.tsbPrintReport.ToolTipText = "Print Report"
        '
        'tsbPrintPreviewReport
        '
        Me.tsbPrintPreviewReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrintPreviewReport.Image = CType(resources.GetObject("tsbPrintPreviewReport.Image"), System.Drawing.Image)
        Me.tsbPrintPreviewReport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPrintPreviewReport.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsbPrintPreviewReport.Margin = New System.Windows.Forms.Padding(0, 1, 0, 2)
        Me.tsbPrintPreviewReport.Name = "tsbPrintPreviewReport"
        Me.tsbPrintPreviewReport.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbPrintPreviewReport.Size = New System.Drawing.Size(52, 36)
        Me.tsbPrintPreviewReport.Text = "Print Preview Report"
        Me.tsbPrintPreviewReport.ToolTipText = "Print Preview Report"
        '
        'tsbPageSetup
        '
        Me.tsbPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPageSetup.Image = CType(resources.GetObject("tsbPageSetup.Image"), System.Drawing.Image)
    End Sub

End Class
