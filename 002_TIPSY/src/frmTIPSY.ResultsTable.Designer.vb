Partial Class frmTIPSY
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTIPSY))
        Me.imgIcons.Images.SetKeyName(17, "iTIPSY.png")
        Me.imgIcons.Images.SetKeyName(18, "bTIPSY.png")
        Me.imgIcons.Images.SetKeyName(19, "btpicon.ico")
        Me.imgIcons.Images.SetKeyName(20, "range2.png")
        Me.imgIcons.Images.SetKeyName(21, "05 plotsy.gif")
        Me.imgIcons.Images.SetKeyName(22, "25 timber supply.gif")
        Me.imgIcons.Images.SetKeyName(23, "FLP2.png")
        Me.diaPageSetup.Document = Me.prnReport
        Me.diaPrint.AllowCurrentPage = True
        Me.diaPrint.AllowSelection = True
        Me.diaPrint.AllowSomePages = True
        Me.diaPrint.Document = Me.prnReport
        Me.diaPrint.UseEXDialog = True
        Me.diaPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.diaPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.diaPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.diaPrintPreview.Enabled = True
        Me.diaPrintPreview.Icon = CType(resources.GetObject("diaPrintPreview.Icon"), System.Drawing.Icon)
        Me.diaPrintPreview.Name = "diaPrintPreview"
        Me.diaPrintPreview.UseAntiAlias = True
        Me.diaPrintPreview.Visible = False
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(61, 4)
        '
        'tscMain
        '
        '
        'tscMain.BottomToolStripPanel
        '
        Me.tscMain.BottomToolStripPanel.Controls.Add(Me.barStatus)
        '
        'tscMain.ContentPanel
        '
        Me.tscMain.ContentPanel.Controls.Add(Me.tabsMain)
        Me.tscMain.ContentPanel.Size = New System.Drawing.Size(1361, 603)
        Me.tscMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tscMain.Location = New System.Drawing.Point(0, 0)
        Me.tscMain.Name = "tscMain"
        Me.tscMain.Size = New System.Drawing.Size(1361, 688)
        Me.tscMain.TabIndex = 45
        Me.tscMain.Text = "ToolStripContainer1"
        '
        'tscMain.TopToolStripPanel
        '
        Me.tscMain.TopToolStripPanel.Controls.Add(Me.mnsMain)
        Me.tscMain.TopToolStripPanel.Controls.Add(Me.tooMain)
        Me.tscMain.TopToolStripPanel.ForeColor = System.Drawing.SystemColors.ControlText
        '
        'barStatus
        '
        Me.barStatus.Dock = System.Windows.Forms.DockStyle.None
        Me.barStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tooStatus, Me.tooProgress})
        Me.barStatus.Location = New System.Drawing.Point(0, 0)
        Me.barStatus.Name = "barStatus"
        Me.barStatus.Size = New System.Drawing.Size(1361, 22)
        Me.barStatus.TabIndex = 0
        '
        'tooStatus
        '
        Me.tooStatus.AutoSize = False
        Me.tooStatus.Name = "tooStatus"
        Me.tooStatus.Size = New System.Drawing.Size(500, 17)
        Me.tooStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tooProgress
        '
        Me.tooProgress.Name = "tooProgress"
        Me.tooProgress.Size = New System.Drawing.Size(250, 16)
        Me.tooProgress.Visible = False
        '
        'tabsMain
        '
        Me.tabsMain.Controls.Add(Me.tabAbout)
        Me.tabsMain.Controls.Add(Me.tabInput)
        Me.tabsMain.Controls.Add(Me.tabComposer)
        Me.tabsMain.Controls.Add(Me.tabTabular)
        Me.tabsMain.Controls.Add(Me.tabStands)
        Me.tabsMain.Controls.Add(Me.tabModel)
        Me.tabsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsMain.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabsMain.ItemSize = New System.Drawing.Size(150, 30)
        Me.tabsMain.Location = New System.Drawing.Point(0, 0)
        Me.tabsMain.Name = "tabsMain"
        Me.tabsMain.Padding = New System.Drawing.Point(20, 6)
        Me.tabsMain.SelectedIndex = 0
        Me.tabsMain.Size = New System.Drawing.Size(1361, 603)
        Me.tabsMain.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabsMain.TabIndex = 43
        '
        'tabAbout
        '
        Me.tabAbout.BackColor = System.Drawing.SystemColors.Window
        Me.tabAbout.Controls.Add(Me.picBeta)
        Me.tabAbout.Controls.Add(Me.lblDescription)
        Me.tabAbout.Controls.Add(Me.lblTitle)
        Me.tabAbout.Controls.Add(Me.picMOFlogo)
        Me.tabAbout.Controls.Add(Me.picLogo)
        Me.tabAbout.Controls.Add(Me.txtAbout)
        Me.tabAbout.Location = New System.Drawing.Point(4, 34)
        Me.tabAbout.Name = "tabAbout"
        Me.tabAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAbout.Size = New System.Drawing.Size(1353, 565)
        Me.tabAbout.TabIndex = 9
        Me.tabAbout.Text = "About"
        '
        'picBeta
        '
        Me.picBeta.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picBeta.ErrorImage = Nothing
        Me.picBeta.Image = CType(resources.GetObject("picBeta.Image"), System.Drawing.Image)
        Me.picBeta.InitialImage = Nothing
        Me.picBeta.Location = New System.Drawing.Point(345, 201)
        Me.picBeta.Name = "picBeta"
        Me.picBeta.Size = New System.Drawing.Size(120, 76)
        Me.picBeta.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBeta.TabIndex = 49
        Me.picBeta.TabStop = False
        Me.picBeta.Visible = False
        '
        'lblDescription
        '
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.Location = New System.Drawing.Point(164, 50)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(464, 169)
        Me.lblDescription.TabIndex = 45
        Me.lblDescription.Text = resources.GetString("lblDescription.Text")
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(164, 31)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(165, 16)
        Me.lblTitle.TabIndex = 47
        Me.lblTitle.Text = "BatchTIPSY Composer"
        '
        'picMOFlogo
        '
        Me.picMOFlogo.Image = CType(resources.GetObject("picMOFlogo.Image"), System.Drawing.Image)
        Me.picMOFlogo.Location = New System.Drawing.Point(634, 37)
        Me.picMOFlogo.Name = "picMOFlogo"
        Me.picMOFlogo.Size = New System.Drawing.Size(111, 140)
        Me.picMOFlogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picMOFlogo.TabIndex = 46
        Me.picMOFlogo.TabStop = False
        '
        'picLogo
        '
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.InitialImage = Nothing
        Me.picLogo.Location = New System.Drawing.Point(12, 49)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(130, 130)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picLogo.TabIndex = 44
        Me.picLogo.TabStop = False
        '
        'txtAbout
        '
        Me.txtAbout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtAbout.BackColor = System.Drawing.SystemColors.Window
        Me.txtAbout.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtAbout.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAbout.Location = New System.Drawing.Point(14, 223)
        Me.txtAbout.Multiline = True
        Me.txtAbout.Name = "txtAbout"
        Me.txtAbout.ReadOnly = True
        Me.txtAbout.Size = New System.Drawing.Size(1216, 300)
        Me.txtAbout.TabIndex = 48
        Me.txtAbout.Text = "Program:" & Global.Microsoft.VisualBasic.ChrW(9) & "BatchTIPSY Composer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "VELVERO Version:" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "VELVERO" & _
            " Date:" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "SIndex: " & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DB Folder:" & Global.Microsoft.VisualBasic.ChrW(9) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Database:" & Global.Microsoft.VisualBasic.ChrW(9) & "Loading..."
        '
        'tabInput
        '
        Me.tabInput.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tabInput.Controls.Add(Me.grpImport1)
        Me.tabInput.Controls.Add(Me.grpProcess)
        Me.tabInput.Controls.Add(Me.grpImport2)
        Me.tabInput.Controls.Add(Me.grpImport3)
        Me.tabInput.Controls.Add(Me.grpColumnEdit)
        Me.tabInput.Controls.Add(Me.grpProcessing)
        Me.tabInput.Controls.Add(Me.grpImportColumns)
        Me.tabInput.Controls.Add(Me.entPreview)
        Me.tabInput.Location = New System.Drawing.Point(4, 34)
        Me.tabInput.Name = "tabInput"
        Me.tabInput.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInput.Size = New System.Drawing.Size(1354, 565)
        Me.tabInput.TabIndex = 2
        Me.tabInput.Text = "Input"
        '
        'grpImport1
        '
        Me.grpImport1.Controls.Add(Me.picInputRGM)
        Me.grpImport1.Controls.Add(Me.optInputRGM)
        Me.grpImport1.Controls.Add(Me.picInputDBF)
        Me.grpImport1.Controls.Add(Me.picInputDAT)
        Me.grpImport1.Controls.Add(Me.picInputTASS)
        Me.grpImport1.Controls.Add(Me.picInputShp)
        Me.grpImport1.Controls.Add(Me.picInputTXT)
        Me.grpImport1.Controls.Add(Me.picInputTIP)
        Me.grpImport1.Controls.Add(Me.picInputBTP)
        Me.grpImport1.Controls.Add(Me.cmbMaxPreviewRows)
        Me.grpImport1.Controls.Add(Me.lblPreviewRows)
        Me.grpImport1.Controls.Add(Me.optInputDat)
        Me.grpImport1.Controls.Add(Me.optInputShp)
        Me.grpImport1.Controls.Add(Me.optInputTIP)
        Me.grpImport1.Controls.Add(Me.optInputTxt)
        Me.grpImport1.Controls.Add(Me.optInputDBF)
        Me.grpImport1.Controls.Add(Me.optInputBTP)
        Me.grpImport1.Controls.Add(Me.optInputTASS)
        Me.grpImport1.Controls.Add(Me.cmdSelectInput)
        Me.grpImport1.ForeColor = System.Drawing.Color.Blue
        Me.grpImport1.Location = New System.Drawing.Point(8, 6)
        Me.grpImport1.Name = "grpImport1"
        Me.grpImport1.Size = New System.Drawing.Size(360, 246)
        Me.grpImport1.TabIndex = 53
        Me.grpImport1.TabStop = False
        Me.grpImport1.Text = "Step 1 - Input Type"
        '
        'picInputRGM
        '
        Me.picInputRGM.Image = CType(resources.GetObject("picInputRGM.Image"), System.Drawing.Image)
        Me.picInputRGM.Location = New System.Drawing.Point(6, 196)
        Me.picInputRGM.Name = "picInputRGM"
        Me.picInputRGM.Size = New System.Drawing.Size(17, 17)
        Me.picInputRGM.TabIndex = 41
        Me.picInputRGM.TabStop = False
        '
        'optInputRGM
        '
        Me.optInputRGM.AutoSize = True
        Me.optInputRGM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputRGM.Location = New System.Drawing.Point(30, 196)
        Me.optInputRGM.Name = "optInputRGM"
        Me.optInputRGM.Size = New System.Drawing.Size(116, 17)
        Me.optInputRGM.TabIndex = 40
        Me.optInputRGM.TabStop = True
        Me.optInputRGM.Tag = "8"
        Me.optInputRGM.Text = "Regime (.rgm / .tdt)"
        Me.optInputRGM.UseVisualStyleBackColor = True
        '
        'picInputDBF
        '
        Me.picInputDBF.Enabled = False
        Me.picInputDBF.Image = CType(resources.GetObject("picInputDBF.Image"), System.Drawing.Image)
        Me.picInputDBF.Location = New System.Drawing.Point(6, 152)
        Me.picInputDBF.Name = "picInputDBF"
        Me.picInputDBF.Size = New System.Drawing.Size(17, 17)
        Me.picInputDBF.TabIndex = 39
        Me.picInputDBF.TabStop = False
        '
        'picInputDAT
        '
        Me.picInputDAT.Enabled = False
        Me.picInputDAT.Image = CType(resources.GetObject("picInputDAT.Image"), System.Drawing.Image)
        Me.picInputDAT.Location = New System.Drawing.Point(6, 85)
        Me.picInputDAT.Name = "picInputDAT"
        Me.picInputDAT.Size = New System.Drawing.Size(17, 17)
        Me.picInputDAT.TabIndex = 38
        Me.picInputDAT.TabStop = False
        '
        'picInputTASS
        '
        Me.picInputTASS.Image = CType(resources.GetObject("picInputTASS.Image"), System.Drawing.Image)
        Me.picInputTASS.Location = New System.Drawing.Point(6, 129)
        Me.picInputTASS.Name = "picInputTASS"
        Me.picInputTASS.Size = New System.Drawing.Size(17, 17)
        Me.picInputTASS.TabIndex = 37
        Me.picInputTASS.TabStop = False
        '
        'picInputShp
        '
        Me.picInputShp.Enabled = False
        Me.picInputShp.Image = CType(resources.GetObject("picInputShp.Image"), System.Drawing.Image)
        Me.picInputShp.Location = New System.Drawing.Point(6, 173)
        Me.picInputShp.Name = "picInputShp"
        Me.picInputShp.Size = New System.Drawing.Size(17, 17)
        Me.picInputShp.TabIndex = 36
        Me.picInputShp.TabStop = False
        '
        'picInputTXT
        '
        Me.picInputTXT.Enabled = False
        Me.picInputTXT.Image = CType(resources.GetObject("picInputTXT.Image"), System.Drawing.Image)
        Me.picInputTXT.Location = New System.Drawing.Point(6, 107)
        Me.picInputTXT.Name = "picInputTXT"
        Me.picInputTXT.Size = New System.Drawing.Size(17, 17)
        Me.picInputTXT.TabIndex = 35
        Me.picInputTXT.TabStop = False
        '
        'picInputTIP
        '
        Me.picInputTIP.Image = CType(resources.GetObject("picInputTIP.Image"), System.Drawing.Image)
        Me.picInputTIP.Location = New System.Drawing.Point(6, 63)
        Me.picInputTIP.Name = "picInputTIP"
        Me.picInputTIP.Size = New System.Drawing.Size(17, 17)
        Me.picInputTIP.TabIndex = 34
        Me.picInputTIP.TabStop = False
        '
        'picInputBTP
        '
        Me.picInputBTP.Image = CType(resources.GetObject("picInputBTP.Image"), System.Drawing.Image)
        Me.picInputBTP.Location = New System.Drawing.Point(6, 40)
        Me.picInputBTP.Name = "picInputBTP"
        Me.picInputBTP.Size = New System.Drawing.Size(17, 17)
        Me.picInputBTP.TabIndex = 33
        Me.picInputBTP.TabStop = False
        '
        'cmbMaxPreviewRows
        '
        Me.cmbMaxPreviewRows.FormattingEnabled = True
        Me.cmbMaxPreviewRows.Items.AddRange(New Object() {"Unlimited", "1,000", "5,000", "10,000", "50,000", "100,000", "500,000"})
        Me.cmbMaxPreviewRows.Location = New System.Drawing.Point(223, 73)
        Me.cmbMaxPreviewRows.Name = "cmbMaxPreviewRows"
        Me.cmbMaxPreviewRows.Size = New System.Drawing.Size(131, 21)
        Me.cmbMaxPreviewRows.TabIndex = 32
        Me.cmbMaxPreviewRows.Text = "10,000"
        '
        'lblPreviewRows
        '
        Me.lblPreviewRows.AutoSize = True
        Me.lblPreviewRows.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPreviewRows.Location = New System.Drawing.Point(222, 57)
        Me.lblPreviewRows.Name = "lblPreviewRows"
        Me.lblPreviewRows.Size = New System.Drawing.Size(125, 13)
        Me.lblPreviewRows.TabIndex = 31
        Me.lblPreviewRows.Text = "Maximum Preview Rows:"
        '
        'optInputDat
        '
        Me.optInputDat.AutoSize = True
        Me.optInputDat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputDat.Location = New System.Drawing.Point(30, 85)
        Me.optInputDat.Name = "optInputDat"
        Me.optInputDat.Size = New System.Drawing.Size(149, 17)
        Me.optInputDat.TabIndex = 2
        Me.optInputDat.TabStop = True
        Me.optInputDat.Tag = "3"
        Me.optInputDat.Text = "Fixed Text (.dat / .in / etc)"
        Me.optInputDat.UseVisualStyleBackColor = True
        '
        'optInputShp
        '
        Me.optInputShp.AutoSize = True
        Me.optInputShp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputShp.Location = New System.Drawing.Point(30, 173)
        Me.optInputShp.Name = "optInputShp"
        Me.optInputShp.Size = New System.Drawing.Size(157, 17)
        Me.optInputShp.TabIndex = 6
        Me.optInputShp.TabStop = True
        Me.optInputShp.Tag = "7"
        Me.optInputShp.Text = "ArcView Shape (.shp + .dbf)"
        Me.optInputShp.UseVisualStyleBackColor = True
        '
        'optInputTIP
        '
        Me.optInputTIP.AutoSize = True
        Me.optInputTIP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputTIP.Location = New System.Drawing.Point(30, 63)
        Me.optInputTIP.Name = "optInputTIP"
        Me.optInputTIP.Size = New System.Drawing.Size(102, 17)
        Me.optInputTIP.TabIndex = 1
        Me.optInputTIP.TabStop = True
        Me.optInputTIP.Tag = "2"
        Me.optInputTIP.Text = "TIPSY v4.x (.tip)"
        Me.optInputTIP.UseVisualStyleBackColor = True
        '
        'optInputTxt
        '
        Me.optInputTxt.AutoSize = True
        Me.optInputTxt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputTxt.Location = New System.Drawing.Point(30, 107)
        Me.optInputTxt.Name = "optInputTxt"
        Me.optInputTxt.Size = New System.Drawing.Size(146, 17)
        Me.optInputTxt.TabIndex = 3
        Me.optInputTxt.TabStop = True
        Me.optInputTxt.Tag = "4"
        Me.optInputTxt.Text = "Delimited Text (.txt / .csv)"
        Me.optInputTxt.UseVisualStyleBackColor = True
        '
        'optInputDBF
        '
        Me.optInputDBF.AutoSize = True
        Me.optInputDBF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputDBF.Location = New System.Drawing.Point(30, 151)
        Me.optInputDBF.Name = "optInputDBF"
        Me.optInputDBF.Size = New System.Drawing.Size(95, 17)
        Me.optInputDBF.TabIndex = 5
        Me.optInputDBF.TabStop = True
        Me.optInputDBF.Tag = "6"
        Me.optInputDBF.Text = "dBase IV (.dbf)"
        Me.optInputDBF.UseVisualStyleBackColor = True
        '
        'optInputBTP
        '
        Me.optInputBTP.AutoSize = True
        Me.optInputBTP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputBTP.Location = New System.Drawing.Point(30, 41)
        Me.optInputBTP.Name = "optInputBTP"
        Me.optInputBTP.Size = New System.Drawing.Size(134, 17)
        Me.optInputBTP.TabIndex = 0
        Me.optInputBTP.TabStop = True
        Me.optInputBTP.Tag = "1"
        Me.optInputBTP.Text = "BatchTIPSY v4.x (.btp)"
        Me.optInputBTP.UseVisualStyleBackColor = True
        '
        'optInputTASS
        '
        Me.optInputTASS.AutoSize = True
        Me.optInputTASS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInputTASS.Location = New System.Drawing.Point(30, 129)
        Me.optInputTASS.Name = "optInputTASS"
        Me.optInputTASS.Size = New System.Drawing.Size(167, 17)
        Me.optInputTASS.TabIndex = 4
        Me.optInputTASS.TabStop = True
        Me.optInputTASS.Tag = "5"
        Me.optInputTASS.Text = "TSR MSYT input format (.csv)"
        Me.optInputTASS.UseVisualStyleBackColor = True
        '
        'cmdSelectInput
        '
        Me.cmdSelectInput.Enabled = False
        Me.cmdSelectInput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectInput.Location = New System.Drawing.Point(228, 213)
        Me.cmdSelectInput.Name = "cmdSelectInput"
        Me.cmdSelectInput.Size = New System.Drawing.Size(126, 27)
        Me.cmdSelectInput.TabIndex = 30
        Me.cmdSelectInput.Text = "Select File(s)"
        Me.cmdSelectInput.UseVisualStyleBackColor = True
        '
        'grpProcess
        '
        Me.grpProcess.Controls.Add(Me.cmdImpCancel)
        Me.grpProcess.Controls.Add(Me.tabsImport)
        Me.grpProcess.ForeColor = System.Drawing.Color.Blue
        Me.grpProcess.Location = New System.Drawing.Point(137, 253)
        Me.grpProcess.Name = "grpProcess"
        Me.grpProcess.Size = New System.Drawing.Size(413, 246)
        Me.grpProcess.TabIndex = 58
        Me.grpProcess.TabStop = False
        Me.grpProcess.Text = "Import / Batch Process"
        Me.grpProcess.Visible = False
        '
        'cmdImpCancel
        '
        Me.cmdImpCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImpCancel.Location = New System.Drawing.Point(310, 15)
        Me.cmdImpCancel.Name = "cmdImpCancel"
        Me.cmdImpCancel.Size = New System.Drawing.Size(90, 27)
        Me.cmdImpCancel.TabIndex = 45
        Me.cmdImpCancel.Text = "Cancel"
        Me.cmdImpCancel.UseVisualStyleBackColor = True
        '
        'tabsImport
        '
        Me.tabsImport.Controls.Add(Me.tabImport)
        Me.tabsImport.Controls.Add(Me.tabBatch)
        Me.tabsImport.ItemSize = New System.Drawing.Size(120, 27)
        Me.tabsImport.Location = New System.Drawing.Point(6, 19)
        Me.tabsImport.Name = "tabsImport"
        Me.tabsImport.SelectedIndex = 0
        Me.tabsImport.Size = New System.Drawing.Size(404, 221)
        Me.tabsImport.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabsImport.TabIndex = 59
        '
        'tabImport
        '
        Me.tabImport.Controls.Add(Me.chkInputOverwrite)
        Me.tabImport.Controls.Add(Me.cmdImportStands)
        Me.tabImport.Location = New System.Drawing.Point(4, 31)
        Me.tabImport.Name = "tabImport"
        Me.tabImport.Padding = New System.Windows.Forms.Padding(3)
        Me.tabImport.Size = New System.Drawing.Size(396, 186)
        Me.tabImport.TabIndex = 0
        Me.tabImport.Text = "Import Stands"
        Me.tabImport.UseVisualStyleBackColor = True
        '
        'chkInputOverwrite
        '
        Me.chkInputOverwrite.AutoSize = True
        Me.chkInputOverwrite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInputOverwrite.Location = New System.Drawing.Point(38, 43)
        Me.chkInputOverwrite.Name = "chkInputOverwrite"
        Me.chkInputOverwrite.Size = New System.Drawing.Size(141, 17)
        Me.chkInputOverwrite.TabIndex = 42
        Me.chkInputOverwrite.Text = "Remove Existing Stands"
        Me.chkInputOverwrite.UseVisualStyleBackColor = True
        '
        'cmdImportStands
        '
        Me.cmdImportStands.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImportStands.Location = New System.Drawing.Point(264, 147)
        Me.cmdImportStands.Name = "cmdImportStands"
        Me.cmdImportStands.Size = New System.Drawing.Size(126, 31)
        Me.cmdImportStands.TabIndex = 31
        Me.cmdImportStands.Text = "Start Importing"
        Me.cmdImportStands.UseVisualStyleBackColor = True
        '
        'tabBatch
        '
        Me.tabBatch.Controls.Add(Me.cmdBatchEditReport)
        Me.tabBatch.Controls.Add(Me.lblBatchFileType)
        Me.tabBatch.Controls.Add(Me.cmbBatchFileType)
        Me.tabBatch.Controls.Add(Me.cmdBatchSelectError)
        Me.tabBatch.Controls.Add(Me.optBatchAppend)
        Me.tabBatch.Controls.Add(Me.cmdBatchOuput)
        Me.tabBatch.Controls.Add(Me.txtBatchFileOutput)
        Me.tabBatch.Controls.Add(Me.optBatchCustom)
        Me.tabBatch.Controls.Add(Me.txtBatchError)
        Me.tabBatch.Controls.Add(Me.lblBatchFile)
        Me.tabBatch.Controls.Add(Me.cmdBatchSelectOutput)
        Me.tabBatch.Controls.Add(Me.lblBatchReport)
        Me.tabBatch.Controls.Add(Me.chkBatchError)
        Me.tabBatch.Controls.Add(Me.cmbBatchReports)
        Me.tabBatch.Location = New System.Drawing.Point(4, 31)
        Me.tabBatch.Name = "tabBatch"
        Me.tabBatch.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBatch.Size = New System.Drawing.Size(396, 186)
        Me.tabBatch.TabIndex = 1
        Me.tabBatch.Text = "Batch Processing"
        Me.tabBatch.UseVisualStyleBackColor = True
        '
        'cmdBatchEditReport
        '
        Me.cmdBatchEditReport.Enabled = False
        Me.cmdBatchEditReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBatchEditReport.Image = CType(resources.GetObject("cmdBatchEditReport.Image"), System.Drawing.Image)
        Me.cmdBatchEditReport.Location = New System.Drawing.Point(359, 7)
        Me.cmdBatchEditReport.Name = "cmdBatchEditReport"
        Me.cmdBatchEditReport.Size = New System.Drawing.Size(29, 30)
        Me.cmdBatchEditReport.TabIndex = 96
        Me.cmdBatchEditReport.UseVisualStyleBackColor = True
        '
        'lblBatchFileType
        '
        Me.lblBatchFileType.AutoSize = True
        Me.lblBatchFileType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBatchFileType.Location = New System.Drawing.Point(6, 123)
        Me.lblBatchFileType.Name = "lblBatchFileType"
        Me.lblBatchFileType.Size = New System.Drawing.Size(53, 13)
        Me.lblBatchFileType.TabIndex = 59
        Me.lblBatchFileType.Text = "File Type:"
        '
        'cmbBatchFileType
        '
        Me.cmbBatchFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBatchFileType.FormattingEnabled = True
        Me.cmbBatchFileType.Location = New System.Drawing.Point(99, 120)
        Me.cmbBatchFileType.Name = "cmbBatchFileType"
        Me.cmbBatchFileType.Size = New System.Drawing.Size(260, 21)
        Me.cmbBatchFileType.TabIndex = 58
        '
        'cmdBatchSelectError
        '
        Me.cmdBatchSelectError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBatchSelectError.Location = New System.Drawing.Point(360, 93)
        Me.cmdBatchSelectError.Name = "cmdBatchSelectError"
        Me.cmdBatchSelectError.Size = New System.Drawing.Size(28, 22)
        Me.cmdBatchSelectError.TabIndex = 42
        Me.cmdBatchSelectError.Text = "..."
        Me.cmdBatchSelectError.UseVisualStyleBackColor = True
        '
        'optBatchAppend
        '
        Me.optBatchAppend.AutoSize = True
        Me.optBatchAppend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBatchAppend.Location = New System.Drawing.Point(210, 43)
        Me.optBatchAppend.Name = "optBatchAppend"
        Me.optBatchAppend.Size = New System.Drawing.Size(107, 17)
        Me.optBatchAppend.TabIndex = 57
        Me.optBatchAppend.TabStop = True
        Me.optBatchAppend.Text = "Append Filename"
        Me.optBatchAppend.UseVisualStyleBackColor = True
        '
        'cmdBatchOuput
        '
        Me.cmdBatchOuput.Enabled = False
        Me.cmdBatchOuput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBatchOuput.Location = New System.Drawing.Point(264, 147)
        Me.cmdBatchOuput.Name = "cmdBatchOuput"
        Me.cmdBatchOuput.Size = New System.Drawing.Size(126, 31)
        Me.cmdBatchOuput.TabIndex = 29
        Me.cmdBatchOuput.Text = "Start Processing"
        Me.cmdBatchOuput.UseVisualStyleBackColor = True
        '
        'txtBatchFileOutput
        '
        Me.txtBatchFileOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBatchFileOutput.Location = New System.Drawing.Point(99, 68)
        Me.txtBatchFileOutput.Name = "txtBatchFileOutput"
        Me.txtBatchFileOutput.Size = New System.Drawing.Size(260, 20)
        Me.txtBatchFileOutput.TabIndex = 32
        '
        'optBatchCustom
        '
        Me.optBatchCustom.AutoSize = True
        Me.optBatchCustom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBatchCustom.Location = New System.Drawing.Point(99, 43)
        Me.optBatchCustom.Name = "optBatchCustom"
        Me.optBatchCustom.Size = New System.Drawing.Size(105, 17)
        Me.optBatchCustom.TabIndex = 55
        Me.optBatchCustom.TabStop = True
        Me.optBatchCustom.Text = "Specify Filename"
        Me.optBatchCustom.UseVisualStyleBackColor = True
        '
        'txtBatchError
        '
        Me.txtBatchError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtBatchError.Location = New System.Drawing.Point(99, 94)
        Me.txtBatchError.Name = "txtBatchError"
        Me.txtBatchError.Size = New System.Drawing.Size(260, 20)
        Me.txtBatchError.TabIndex = 39
        Me.txtBatchError.Visible = False
        '
        'lblBatchFile
        '
        Me.lblBatchFile.AutoSize = True
        Me.lblBatchFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBatchFile.Location = New System.Drawing.Point(6, 71)
        Me.lblBatchFile.Name = "lblBatchFile"
        Me.lblBatchFile.Size = New System.Drawing.Size(87, 13)
        Me.lblBatchFile.TabIndex = 54
        Me.lblBatchFile.Text = "Report Filename:"
        '
        'cmdBatchSelectOutput
        '
        Me.cmdBatchSelectOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBatchSelectOutput.Location = New System.Drawing.Point(360, 67)
        Me.cmdBatchSelectOutput.Name = "cmdBatchSelectOutput"
        Me.cmdBatchSelectOutput.Size = New System.Drawing.Size(28, 22)
        Me.cmdBatchSelectOutput.TabIndex = 41
        Me.cmdBatchSelectOutput.Text = "..."
        Me.cmdBatchSelectOutput.UseVisualStyleBackColor = True
        '
        'lblBatchReport
        '
        Me.lblBatchReport.AutoSize = True
        Me.lblBatchReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBatchReport.Location = New System.Drawing.Point(6, 11)
        Me.lblBatchReport.Name = "lblBatchReport"
        Me.lblBatchReport.Size = New System.Drawing.Size(69, 13)
        Me.lblBatchReport.TabIndex = 53
        Me.lblBatchReport.Text = "Report Type:"
        '
        'chkBatchError
        '
        Me.chkBatchError.AutoSize = True
        Me.chkBatchError.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBatchError.Location = New System.Drawing.Point(9, 96)
        Me.chkBatchError.Name = "chkBatchError"
        Me.chkBatchError.Size = New System.Drawing.Size(115, 17)
        Me.chkBatchError.TabIndex = 38
        Me.chkBatchError.Text = "Create an error file."
        Me.chkBatchError.UseVisualStyleBackColor = True
        '
        'cmbBatchReports
        '
        Me.cmbBatchReports.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbBatchReports.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBatchReports.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbBatchReports.FormattingEnabled = True
        Me.cmbBatchReports.ItemHeight = 22
        Me.cmbBatchReports.Location = New System.Drawing.Point(99, 8)
        Me.cmbBatchReports.Name = "cmbBatchReports"
        Me.cmbBatchReports.Size = New System.Drawing.Size(259, 28)
        Me.cmbBatchReports.TabIndex = 52
        '
        'grpImport2
        '
        Me.grpImport2.Controls.Add(Me.cmdInputFileRemove)
        Me.grpImport2.Controls.Add(Me.cmdInputFilesAdd)
        Me.grpImport2.Controls.Add(Me.cmdInputFilePreview)
        Me.grpImport2.Controls.Add(Me.lstInputFiles)
        Me.grpImport2.ForeColor = System.Drawing.Color.Blue
        Me.grpImport2.Location = New System.Drawing.Point(8, 6)
        Me.grpImport2.Name = "grpImport2"
        Me.grpImport2.Size = New System.Drawing.Size(360, 137)
        Me.grpImport2.TabIndex = 54
        Me.grpImport2.TabStop = False
        Me.grpImport2.Text = "Step 2 - Files"
        Me.grpImport2.Visible = False
        '
        'cmdInputFileRemove
        '
        Me.cmdInputFileRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInputFileRemove.Image = CType(resources.GetObject("cmdInputFileRemove.Image"), System.Drawing.Image)
        Me.cmdInputFileRemove.Location = New System.Drawing.Point(325, 69)
        Me.cmdInputFileRemove.Name = "cmdInputFileRemove"
        Me.cmdInputFileRemove.Size = New System.Drawing.Size(26, 24)
        Me.cmdInputFileRemove.TabIndex = 50
        Me.cmdInputFileRemove.UseVisualStyleBackColor = True
        '
        'cmdInputFilesAdd
        '
        Me.cmdInputFilesAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInputFilesAdd.Image = CType(resources.GetObject("cmdInputFilesAdd.Image"), System.Drawing.Image)
        Me.cmdInputFilesAdd.Location = New System.Drawing.Point(325, 16)
        Me.cmdInputFilesAdd.Name = "cmdInputFilesAdd"
        Me.cmdInputFilesAdd.Size = New System.Drawing.Size(26, 24)
        Me.cmdInputFilesAdd.TabIndex = 48
        Me.cmdInputFilesAdd.UseVisualStyleBackColor = True
        '
        'cmdInputFilePreview
        '
        Me.cmdInputFilePreview.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInputFilePreview.Image = CType(resources.GetObject("cmdInputFilePreview.Image"), System.Drawing.Image)
        Me.cmdInputFilePreview.Location = New System.Drawing.Point(325, 42)
        Me.cmdInputFilePreview.Name = "cmdInputFilePreview"
        Me.cmdInputFilePreview.Size = New System.Drawing.Size(26, 24)
        Me.cmdInputFilePreview.TabIndex = 49
        Me.cmdInputFilePreview.UseVisualStyleBackColor = True
        '
        'lstInputFiles
        '
        Me.lstInputFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstInputFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstInputFiles.FormattingEnabled = True
        Me.lstInputFiles.IntegralHeight = False
        Me.lstInputFiles.Location = New System.Drawing.Point(6, 17)
        Me.lstInputFiles.Name = "lstInputFiles"
        Me.lstInputFiles.Size = New System.Drawing.Size(318, 113)
        Me.lstInputFiles.TabIndex = 47
        '
        'grpImport3
        '
        Me.grpImport3.Controls.Add(Me.cmdTemplateFind)
        Me.grpImport3.Controls.Add(Me.cmdTemplateSave)
        Me.grpImport3.Controls.Add(Me.cmdTemplateLoad)
        Me.grpImport3.Controls.Add(Me.lblTemplateName)
        Me.grpImport3.Controls.Add(Me.chkFixed)
        Me.grpImport3.Controls.Add(Me.lblTemplate)
        Me.grpImport3.Controls.Add(Me.lblFirstLine)
        Me.grpImport3.Controls.Add(Me.numFirstLine)
        Me.grpImport3.ForeColor = System.Drawing.Color.Blue
        Me.grpImport3.Location = New System.Drawing.Point(8, 152)
        Me.grpImport3.Name = "grpImport3"
        Me.grpImport3.Size = New System.Drawing.Size(360, 100)
        Me.grpImport3.TabIndex = 56
        Me.grpImport3.TabStop = False
        Me.grpImport3.Text = "Step 3 - Template"
        Me.grpImport3.Visible = False
        '
        'lblTemplateName
        '
        Me.lblTemplateName.AutoSize = True
        Me.lblTemplateName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemplateName.Location = New System.Drawing.Point(66, 25)
        Me.lblTemplateName.Name = "lblTemplateName"
        Me.lblTemplateName.Size = New System.Drawing.Size(31, 13)
        Me.lblTemplateName.TabIndex = 52
        Me.lblTemplateName.Text = "none"
        '
        'chkFixed
        '
        Me.chkFixed.AutoSize = True
        Me.chkFixed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixed.Location = New System.Drawing.Point(247, 71)
        Me.chkFixed.Name = "chkFixed"
        Me.chkFixed.Size = New System.Drawing.Size(82, 17)
        Me.chkFixed.TabIndex = 51
        Me.chkFixed.Text = "Fixed Width"
        Me.chkFixed.UseVisualStyleBackColor = True
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemplate.Location = New System.Drawing.Point(6, 25)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(54, 13)
        Me.lblTemplate.TabIndex = 50
        Me.lblTemplate.Text = "Template:"
        '
        'lblFirstLine
        '
        Me.lblFirstLine.AutoSize = True
        Me.lblFirstLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstLine.Location = New System.Drawing.Point(6, 77)
        Me.lblFirstLine.Name = "lblFirstLine"
        Me.lblFirstLine.Size = New System.Drawing.Size(123, 13)
        Me.lblFirstLine.TabIndex = 27
        Me.lblFirstLine.Text = "Begin Processing at line:"
        '
        'numFirstLine
        '
        Me.numFirstLine.Location = New System.Drawing.Point(140, 75)
        Me.numFirstLine.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFirstLine.Name = "numFirstLine"
        Me.numFirstLine.Size = New System.Drawing.Size(63, 20)
        Me.numFirstLine.TabIndex = 26
        Me.numFirstLine.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'grpColumnEdit
        '
        Me.grpColumnEdit.Controls.Add(Me.cmdCloseInput)
        Me.grpColumnEdit.Controls.Add(Me.cmdColumnSetup)
        Me.grpColumnEdit.Controls.Add(Me.cmbTU)
        Me.grpColumnEdit.Controls.Add(Me.cmbSpecies)
        Me.grpColumnEdit.Controls.Add(Me.numScaler)
        Me.grpColumnEdit.Controls.Add(Me.lblScaler)
        Me.grpColumnEdit.Controls.Add(Me.numWidth)
        Me.grpColumnEdit.Controls.Add(Me.lblWidth)
        Me.grpColumnEdit.Controls.Add(Me.numFrom)
        Me.grpColumnEdit.Controls.Add(Me.lblFrom)
        Me.grpColumnEdit.Controls.Add(Me.numColumn)
        Me.grpColumnEdit.Controls.Add(Me.lblColumn)
        Me.grpColumnEdit.Controls.Add(Me.lblType)
        Me.grpColumnEdit.Controls.Add(Me.cmbType)
        Me.grpColumnEdit.Controls.Add(Me.txtName)
        Me.grpColumnEdit.Controls.Add(Me.lblName)
        Me.grpColumnEdit.Controls.Add(Me.chkProcess)
        Me.grpColumnEdit.ForeColor = System.Drawing.Color.Blue
        Me.grpColumnEdit.Location = New System.Drawing.Point(701, 6)
        Me.grpColumnEdit.Name = "grpColumnEdit"
        Me.grpColumnEdit.Size = New System.Drawing.Size(350, 246)
        Me.grpColumnEdit.TabIndex = 48
        Me.grpColumnEdit.TabStop = False
        Me.grpColumnEdit.Text = "Input Column"
        Me.grpColumnEdit.Visible = False
        '
        'cmdCloseInput
        '
        Me.cmdCloseInput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCloseInput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCloseInput.Image = CType(resources.GetObject("cmdCloseInput.Image"), System.Drawing.Image)
        Me.cmdCloseInput.Location = New System.Drawing.Point(313, 212)
        Me.cmdCloseInput.Name = "cmdCloseInput"
        Me.cmdCloseInput.Size = New System.Drawing.Size(25, 24)
        Me.cmdCloseInput.TabIndex = 99
        Me.cmdCloseInput.UseVisualStyleBackColor = True
        '
        'cmdColumnSetup
        '
        Me.cmdColumnSetup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnSetup.Location = New System.Drawing.Point(242, 160)
        Me.cmdColumnSetup.Name = "cmdColumnSetup"
        Me.cmdColumnSetup.Size = New System.Drawing.Size(95, 28)
        Me.cmdColumnSetup.TabIndex = 30
        Me.cmdColumnSetup.Text = "Column Setup"
        Me.cmdColumnSetup.UseVisualStyleBackColor = True
        '
        'cmbTU
        '
        Me.cmbTU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTU.FormattingEnabled = True
        Me.cmbTU.Location = New System.Drawing.Point(100, 37)
        Me.cmbTU.Name = "cmbTU"
        Me.cmbTU.Size = New System.Drawing.Size(116, 21)
        Me.cmbTU.TabIndex = 29
        '
        'cmbSpecies
        '
        Me.cmbSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpecies.FormattingEnabled = True
        Me.cmbSpecies.Location = New System.Drawing.Point(222, 37)
        Me.cmbSpecies.Name = "cmbSpecies"
        Me.cmbSpecies.Size = New System.Drawing.Size(116, 21)
        Me.cmbSpecies.TabIndex = 28
        '
        'numScaler
        '
        Me.numScaler.DecimalPlaces = 4
        Me.numScaler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numScaler.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.numScaler.Location = New System.Drawing.Point(100, 166)
        Me.numScaler.Maximum = New Decimal(New Integer() {100000000, 0, 0, 262144})
        Me.numScaler.Name = "numScaler"
        Me.numScaler.Size = New System.Drawing.Size(70, 20)
        Me.numScaler.TabIndex = 27
        Me.numScaler.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblScaler
        '
        Me.lblScaler.AutoSize = True
        Me.lblScaler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaler.Location = New System.Drawing.Point(6, 168)
        Me.lblScaler.Name = "lblScaler"
        Me.lblScaler.Size = New System.Drawing.Size(40, 13)
        Me.lblScaler.TabIndex = 26
        Me.lblScaler.Text = "Scaler:"
        '
        'numWidth
        '
        Me.numWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numWidth.Location = New System.Drawing.Point(100, 141)
        Me.numWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numWidth.Name = "numWidth"
        Me.numWidth.Size = New System.Drawing.Size(70, 20)
        Me.numWidth.TabIndex = 25
        Me.numWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWidth.Location = New System.Drawing.Point(50, 142)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(38, 13)
        Me.lblWidth.TabIndex = 24
        Me.lblWidth.Text = "Width:"
        '
        'numFrom
        '
        Me.numFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numFrom.Location = New System.Drawing.Point(100, 115)
        Me.numFrom.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.numFrom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFrom.Name = "numFrom"
        Me.numFrom.Size = New System.Drawing.Size(70, 20)
        Me.numFrom.TabIndex = 23
        Me.numFrom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFrom.Location = New System.Drawing.Point(6, 117)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(82, 13)
        Me.lblFrom.TabIndex = 22
        Me.lblFrom.Text = "Character From:"
        '
        'numColumn
        '
        Me.numColumn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numColumn.Location = New System.Drawing.Point(267, 115)
        Me.numColumn.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.numColumn.Name = "numColumn"
        Me.numColumn.Size = New System.Drawing.Size(70, 20)
        Me.numColumn.TabIndex = 21
        '
        'lblColumn
        '
        Me.lblColumn.AutoSize = True
        Me.lblColumn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColumn.Location = New System.Drawing.Point(216, 117)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Size = New System.Drawing.Size(45, 13)
        Me.lblColumn.TabIndex = 20
        Me.lblColumn.Text = "Column:"
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblType.Location = New System.Drawing.Point(6, 65)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(34, 13)
        Me.lblType.TabIndex = 16
        Me.lblType.Text = "Type:"
        '
        'cmbType
        '
        Me.cmbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(100, 62)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(238, 21)
        Me.cmbType.TabIndex = 17
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtName.Location = New System.Drawing.Point(100, 89)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(238, 20)
        Me.txtName.TabIndex = 19
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(6, 92)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(67, 13)
        Me.lblName.TabIndex = 18
        Me.lblName.Text = "Other Name:"
        '
        'chkProcess
        '
        Me.chkProcess.AutoSize = True
        Me.chkProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProcess.Location = New System.Drawing.Point(100, 14)
        Me.chkProcess.Name = "chkProcess"
        Me.chkProcess.Size = New System.Drawing.Size(102, 17)
        Me.chkProcess.TabIndex = 15
        Me.chkProcess.Text = "Process Column"
        Me.chkProcess.UseVisualStyleBackColor = True
        '
        'grpProcessing
        '
        Me.grpProcessing.Controls.Add(Me.lblLogFilelbl)
        Me.grpProcessing.Controls.Add(Me.lblFileLog)
        Me.grpProcessing.Controls.Add(Me.lblErrorFilelbl)
        Me.grpProcessing.Controls.Add(Me.lblOutputFilelbl)
        Me.grpProcessing.Controls.Add(Me.lblFileError)
        Me.grpProcessing.Controls.Add(Me.lblFileOutput)
        Me.grpProcessing.Controls.Add(Me.cmdProcessingIssuesClose)
        Me.grpProcessing.Controls.Add(Me.lstProcessing)
        Me.grpProcessing.ForeColor = System.Drawing.Color.Blue
        Me.grpProcessing.Location = New System.Drawing.Point(455, 2)
        Me.grpProcessing.Name = "grpProcessing"
        Me.grpProcessing.Size = New System.Drawing.Size(596, 246)
        Me.grpProcessing.TabIndex = 59
        Me.grpProcessing.TabStop = False
        Me.grpProcessing.Text = "Processing Summary"
        Me.grpProcessing.Visible = False
        '
        'lblLogFilelbl
        '
        Me.lblLogFilelbl.AutoSize = True
        Me.lblLogFilelbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogFilelbl.Location = New System.Drawing.Point(8, 21)
        Me.lblLogFilelbl.Name = "lblLogFilelbl"
        Me.lblLogFilelbl.Size = New System.Drawing.Size(47, 13)
        Me.lblLogFilelbl.TabIndex = 67
        Me.lblLogFilelbl.Text = "Log File:"
        '
        'lblFileLog
        '
        Me.lblFileLog.AutoSize = True
        Me.lblFileLog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFileLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileLog.ForeColor = System.Drawing.Color.Blue
        Me.lblFileLog.Location = New System.Drawing.Point(75, 21)
        Me.lblFileLog.Name = "lblFileLog"
        Me.lblFileLog.Size = New System.Drawing.Size(25, 13)
        Me.lblFileLog.TabIndex = 66
        Me.lblFileLog.Text = "Log"
        '
        'lblErrorFilelbl
        '
        Me.lblErrorFilelbl.AutoSize = True
        Me.lblErrorFilelbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblErrorFilelbl.Location = New System.Drawing.Point(8, 222)
        Me.lblErrorFilelbl.Name = "lblErrorFilelbl"
        Me.lblErrorFilelbl.Size = New System.Drawing.Size(51, 13)
        Me.lblErrorFilelbl.TabIndex = 65
        Me.lblErrorFilelbl.Text = "Error File:"
        '
        'lblOutputFilelbl
        '
        Me.lblOutputFilelbl.AutoSize = True
        Me.lblOutputFilelbl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOutputFilelbl.Location = New System.Drawing.Point(8, 203)
        Me.lblOutputFilelbl.Name = "lblOutputFilelbl"
        Me.lblOutputFilelbl.Size = New System.Drawing.Size(61, 13)
        Me.lblOutputFilelbl.TabIndex = 64
        Me.lblOutputFilelbl.Text = "Output File:"
        '
        'lblFileError
        '
        Me.lblFileError.AutoSize = True
        Me.lblFileError.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFileError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileError.ForeColor = System.Drawing.Color.Blue
        Me.lblFileError.Location = New System.Drawing.Point(75, 222)
        Me.lblFileError.Name = "lblFileError"
        Me.lblFileError.Size = New System.Drawing.Size(29, 13)
        Me.lblFileError.TabIndex = 63
        Me.lblFileError.Text = "Error"
        '
        'lblFileOutput
        '
        Me.lblFileOutput.AutoSize = True
        Me.lblFileOutput.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFileOutput.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileOutput.ForeColor = System.Drawing.Color.Blue
        Me.lblFileOutput.Location = New System.Drawing.Point(75, 203)
        Me.lblFileOutput.Name = "lblFileOutput"
        Me.lblFileOutput.Size = New System.Drawing.Size(39, 13)
        Me.lblFileOutput.TabIndex = 62
        Me.lblFileOutput.Text = "Output"
        '
        'cmdProcessingIssuesClose
        '
        Me.cmdProcessingIssuesClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProcessingIssuesClose.Location = New System.Drawing.Point(463, 205)
        Me.cmdProcessingIssuesClose.Name = "cmdProcessingIssuesClose"
        Me.cmdProcessingIssuesClose.Size = New System.Drawing.Size(126, 31)
        Me.cmdProcessingIssuesClose.TabIndex = 59
        Me.cmdProcessingIssuesClose.Text = "Done"
        Me.cmdProcessingIssuesClose.UseVisualStyleBackColor = True
        '
        'lstProcessing
        '
        Me.lstProcessing.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstProcessing.FormattingEnabled = True
        Me.lstProcessing.Location = New System.Drawing.Point(6, 37)
        Me.lstProcessing.Name = "lstProcessing"
        Me.lstProcessing.Size = New System.Drawing.Size(584, 160)
        Me.lstProcessing.TabIndex = 58
        '
        'grpImportColumns
        '
        Me.grpImportColumns.Controls.Add(Me.lstInputColumns)
        Me.grpImportColumns.Controls.Add(Me.cmdColInRemove)
        Me.grpImportColumns.Controls.Add(Me.cmdColInAdd)
        Me.grpImportColumns.ForeColor = System.Drawing.Color.Blue
        Me.grpImportColumns.Location = New System.Drawing.Point(374, 6)
        Me.grpImportColumns.Name = "grpImportColumns"
        Me.grpImportColumns.Size = New System.Drawing.Size(320, 246)
        Me.grpImportColumns.TabIndex = 55
        Me.grpImportColumns.TabStop = False
        Me.grpImportColumns.Text = "Step 4 - Columns"
        Me.grpImportColumns.Visible = False
        '
        'lstInputColumns
        '
        Me.lstInputColumns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstInputColumns.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstInputColumns.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstInputColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lstInputColumns.FormattingEnabled = True
        Me.lstInputColumns.IntegralHeight = False
        Me.lstInputColumns.Location = New System.Drawing.Point(6, 17)
        Me.lstInputColumns.Name = "lstInputColumns"
        Me.lstInputColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstInputColumns.Size = New System.Drawing.Size(278, 223)
        Me.lstInputColumns.TabIndex = 46
        '
        'cmdColInRemove
        '
        Me.cmdColInRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColInRemove.Enabled = False
        Me.cmdColInRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColInRemove.Image = CType(resources.GetObject("cmdColInRemove.Image"), System.Drawing.Image)
        Me.cmdColInRemove.Location = New System.Drawing.Point(285, 43)
        Me.cmdColInRemove.Name = "cmdColInRemove"
        Me.cmdColInRemove.Size = New System.Drawing.Size(26, 24)
        Me.cmdColInRemove.TabIndex = 45
        Me.cmdColInRemove.UseVisualStyleBackColor = True
        '
        'cmdColInAdd
        '
        Me.cmdColInAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColInAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColInAdd.Image = CType(resources.GetObject("cmdColInAdd.Image"), System.Drawing.Image)
        Me.cmdColInAdd.Location = New System.Drawing.Point(285, 16)
        Me.cmdColInAdd.Name = "cmdColInAdd"
        Me.cmdColInAdd.Size = New System.Drawing.Size(26, 24)
        Me.cmdColInAdd.TabIndex = 43
        Me.cmdColInAdd.UseVisualStyleBackColor = True
        '
        'entPreview
        '
        Me.entPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.entPreview.Borders = True
        Me.entPreview.CanAddColumns = False
        Me.entPreview.CanAddRows = False
        Me.entPreview.CanEditCells = False
        Me.entPreview.Delimited = True
        Me.entPreview.FixedWidth = False
        Me.entPreview.HeaderGroupHeight0 = 250
        Me.entPreview.HeaderGroupHeight1 = 250
        Me.entPreview.HeaderHeight = 1000
        Me.entPreview.Location = New System.Drawing.Point(3, 258)
        Me.entPreview.LockedColumns = 0
        Me.entPreview.Name = "entPreview"
        Me.entPreview.ReorderColumns = True
        Me.entPreview.SelectedColumnID = -1
        Me.entPreview.Size = New System.Drawing.Size(1348, 303)
        Me.entPreview.SkipRows = 1
        Me.entPreview.TabIndex = 51
        Me.entPreview.TableScale = 100
        Me.entPreview.Visible = False
        '
        'tabComposer
        '
        Me.tabComposer.Controls.Add(Me.sptComposer)
        Me.tabComposer.Location = New System.Drawing.Point(4, 34)
        Me.tabComposer.Name = "tabComposer"
        Me.tabComposer.Size = New System.Drawing.Size(1354, 565)
        Me.tabComposer.TabIndex = 7
        Me.tabComposer.Text = "Composer"
        Me.tabComposer.UseVisualStyleBackColor = True
        '
        'sptComposer
        '
        Me.sptComposer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.sptComposer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptComposer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.sptComposer.Location = New System.Drawing.Point(0, 0)
        Me.sptComposer.Name = "sptComposer"
        Me.sptComposer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sptComposer.Panel1
        '
        Me.sptComposer.Panel1.AutoScroll = True
        Me.sptComposer.Panel1.Controls.Add(Me.chkComposerAuto)
        Me.sptComposer.Panel1.Controls.Add(Me.cmdComposerGo)
        Me.sptComposer.Panel1.Controls.Add(Me.cmdComposerReset)
        Me.sptComposer.Panel1.Controls.Add(Me.cmdCompGroup)
        Me.sptComposer.Panel1.Controls.Add(Me.lblCompCols)
        Me.sptComposer.Panel1.Controls.Add(Me.lblCompStands)
        Me.sptComposer.Panel1.Controls.Add(Me.lstCompStands)
        Me.sptComposer.Panel1.Controls.Add(Me.lstCompCol)
        Me.sptComposer.Panel1.Controls.Add(Me.lblComposerInstructions)
        '
        'sptComposer.Panel2
        '
        Me.sptComposer.Panel2.Controls.Add(Me.tabsComposer)
        Me.sptComposer.Size = New System.Drawing.Size(1354, 565)
        Me.sptComposer.SplitterDistance = 271
        Me.sptComposer.TabIndex = 45
        '
        'chkComposerAuto
        '
        Me.chkComposerAuto.AutoSize = True
        Me.chkComposerAuto.Checked = True
        Me.chkComposerAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkComposerAuto.Location = New System.Drawing.Point(409, 243)
        Me.chkComposerAuto.Name = "chkComposerAuto"
        Me.chkComposerAuto.Size = New System.Drawing.Size(422, 17)
        Me.chkComposerAuto.TabIndex = 53
        Me.chkComposerAuto.Text = "Auto populate 'Composer Column Group' values with unique rows from 'Input Stands'" & _
            ""
        Me.chkComposerAuto.UseVisualStyleBackColor = True
        Me.chkComposerAuto.Visible = False
        '
        'cmdComposerGo
        '
        Me.cmdComposerGo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdComposerGo.Location = New System.Drawing.Point(214, 239)
        Me.cmdComposerGo.Name = "cmdComposerGo"
        Me.cmdComposerGo.Size = New System.Drawing.Size(180, 22)
        Me.cmdComposerGo.TabIndex = 52
        Me.cmdComposerGo.Text = "Make Stands"
        Me.cmdComposerGo.UseVisualStyleBackColor = True
        Me.cmdComposerGo.Visible = False
        '
        'cmdComposerReset
        '
        Me.cmdComposerReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdComposerReset.Location = New System.Drawing.Point(8, 239)
        Me.cmdComposerReset.Name = "cmdComposerReset"
        Me.cmdComposerReset.Size = New System.Drawing.Size(200, 22)
        Me.cmdComposerReset.TabIndex = 51
        Me.cmdComposerReset.Text = "Reset Composer"
        Me.cmdComposerReset.UseVisualStyleBackColor = True
        '
        'cmdCompGroup
        '
        Me.cmdCompGroup.Location = New System.Drawing.Point(400, 34)
        Me.cmdCompGroup.Name = "cmdCompGroup"
        Me.cmdCompGroup.Size = New System.Drawing.Size(180, 23)
        Me.cmdCompGroup.TabIndex = 50
        Me.cmdCompGroup.Text = "Create Composer Column Group"
        Me.cmdCompGroup.UseVisualStyleBackColor = True
        Me.cmdCompGroup.Visible = False
        '
        'lblCompCols
        '
        Me.lblCompCols.AutoSize = True
        Me.lblCompCols.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompCols.Location = New System.Drawing.Point(211, 18)
        Me.lblCompCols.Name = "lblCompCols"
        Me.lblCompCols.Size = New System.Drawing.Size(100, 13)
        Me.lblCompCols.TabIndex = 47
        Me.lblCompCols.Text = "Composer Columns:"
        Me.lblCompCols.Visible = False
        '
        'lblCompStands
        '
        Me.lblCompStands.AutoSize = True
        Me.lblCompStands.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompStands.Location = New System.Drawing.Point(8, 18)
        Me.lblCompStands.Name = "lblCompStands"
        Me.lblCompStands.Size = New System.Drawing.Size(70, 13)
        Me.lblCompStands.TabIndex = 46
        Me.lblCompStands.Text = "Input Stands:"
        '
        'lstCompStands
        '
        Me.lstCompStands.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstCompStands.FormattingEnabled = True
        Me.lstCompStands.Location = New System.Drawing.Point(8, 34)
        Me.lstCompStands.Name = "lstCompStands"
        Me.lstCompStands.Size = New System.Drawing.Size(200, 199)
        Me.lstCompStands.TabIndex = 45
        '
        'lstCompCol
        '
        Me.lstCompCol.AllowDrop = True
        Me.lstCompCol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstCompCol.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstCompCol.FormattingEnabled = True
        Me.lstCompCol.Location = New System.Drawing.Point(214, 34)
        Me.lstCompCol.Name = "lstCompCol"
        Me.lstCompCol.Size = New System.Drawing.Size(180, 199)
        Me.lstCompCol.Sorted = True
        Me.lstCompCol.TabIndex = 43
        Me.lstCompCol.Visible = False
        '
        'lblComposerInstructions
        '
        Me.lblComposerInstructions.AutoSize = True
        Me.lblComposerInstructions.BackColor = System.Drawing.SystemColors.Info
        Me.lblComposerInstructions.Location = New System.Drawing.Point(216, 35)
        Me.lblComposerInstructions.Name = "lblComposerInstructions"
        Me.lblComposerInstructions.Padding = New System.Windows.Forms.Padding(5)
        Me.lblComposerInstructions.Size = New System.Drawing.Size(585, 179)
        Me.lblComposerInstructions.TabIndex = 54
        Me.lblComposerInstructions.Text = resources.GetString("lblComposerInstructions.Text")
        '
        'tabsComposer
        '
        Me.tabsComposer.Controls.Add(Me.tabComposerInputStands)
        Me.tabsComposer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsComposer.Location = New System.Drawing.Point(0, 0)
        Me.tabsComposer.Name = "tabsComposer"
        Me.tabsComposer.SelectedIndex = 0
        Me.tabsComposer.Size = New System.Drawing.Size(1354, 290)
        Me.tabsComposer.TabIndex = 44
        Me.tabsComposer.Visible = False
        '
        'tabComposerInputStands
        '
        Me.tabComposerInputStands.Controls.Add(Me.txtTable)
        Me.tabComposerInputStands.Controls.Add(Me.entCompBase)
        Me.tabComposerInputStands.Location = New System.Drawing.Point(4, 22)
        Me.tabComposerInputStands.Name = "tabComposerInputStands"
        Me.tabComposerInputStands.Padding = New System.Windows.Forms.Padding(3)
        Me.tabComposerInputStands.Size = New System.Drawing.Size(1346, 264)
        Me.tabComposerInputStands.TabIndex = 0
        Me.tabComposerInputStands.Text = "Unique Input Stands"
        Me.tabComposerInputStands.UseVisualStyleBackColor = True
        '
        'txtTable
        '
        Me.txtTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTable.Location = New System.Drawing.Point(719, 3)
        Me.txtTable.Multiline = True
        Me.txtTable.Name = "txtTable"
        Me.txtTable.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtTable.Size = New System.Drawing.Size(621, 258)
        Me.txtTable.TabIndex = 53
        Me.txtTable.WordWrap = False
        '
        'entCompBase
        '
        Me.entCompBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.entCompBase.Borders = True
        Me.entCompBase.CanAddColumns = False
        Me.entCompBase.CanAddRows = False
        Me.entCompBase.CanEditCells = True
        Me.entCompBase.Delimited = True
        Me.entCompBase.FixedWidth = False
        Me.entCompBase.HeaderGroupHeight0 = 250
        Me.entCompBase.HeaderGroupHeight1 = 250
        Me.entCompBase.HeaderHeight = 1000
        Me.entCompBase.Location = New System.Drawing.Point(3, 3)
        Me.entCompBase.LockedColumns = 0
    End Sub

End Class
