Partial Class frmTIPSY
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTIPSY))
        Me.tsbPageSetup.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPageSetup.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsbPageSetup.Margin = New System.Windows.Forms.Padding(0, 1, 0, 2)
        Me.tsbPageSetup.Name = "tsbPageSetup"
        Me.tsbPageSetup.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbPageSetup.Size = New System.Drawing.Size(52, 36)
        Me.tsbPageSetup.Text = "Page Setup"
        Me.tsbPageSetup.ToolTipText = "Page Setup"
        Me.tssLine1.Name = "tssLine1"
        Me.tssLine1.Size = New System.Drawing.Size(6, 39)
        Me.tsbCopyTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopyTable.Image = CType(resources.GetObject("tsbCopyTable.Image"), System.Drawing.Image)
        Me.tsbCopyTable.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbCopyTable.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.tsbCopyTable.Name = "tsbCopyTable"
        Me.tsbCopyTable.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbCopyTable.Size = New System.Drawing.Size(52, 36)
        Me.tsbCopyTable.Text = "Copy Table"
        Me.tsbCopyTable.ToolTipText = "Copy Table to Clipboard"
        Me.tsbSaveVELVERO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSaveVELVERO.Image = CType(resources.GetObject("tsbSaveVELVERO.Image"), System.Drawing.Image)
        Me.tsbSaveVELVERO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveVELVERO.Name = "tsbSaveVELVERO"
        Me.tsbSaveVELVERO.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbSaveVELVERO.Size = New System.Drawing.Size(52, 36)
        Me.tsbSaveVELVERO.Text = "Save BatchTIPSY Composer .velvero file"
        Me.tssLine2.Name = "tssLine2"
        Me.tssLine2.Size = New System.Drawing.Size(6, 39)
        Me.tsbEditColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditColumns.Image = CType(resources.GetObject("tsbEditColumns.Image"), System.Drawing.Image)
        Me.tsbEditColumns.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbEditColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditColumns.Name = "tsbEditColumns"
        Me.tsbEditColumns.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbEditColumns.Size = New System.Drawing.Size(52, 36)
        Me.tsbEditColumns.Text = "Edit Columns"
        Me.tsbTSR.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTSR.Image = CType(resources.GetObject("tsbTSR.Image"), System.Drawing.Image)
        Me.tsbTSR.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbTSR.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTSR.Name = "tsbTSR"
        Me.tsbTSR.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbTSR.Size = New System.Drawing.Size(52, 36)
        Me.tsbTSR.Text = "Timber Supply Report mode (process a ""TSR MSYT input format"" csv file)"
        Me.tsbStandShowMap.CheckOnClick = True
        Me.tsbStandShowMap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStandShowMap.Enabled = False
        Me.tsbStandShowMap.Image = CType(resources.GetObject("tsbStandShowMap.Image"), System.Drawing.Image)
        Me.tsbStandShowMap.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbStandShowMap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStandShowMap.Name = "tsbStandShowMap"
        Me.tsbStandShowMap.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbStandShowMap.Size = New System.Drawing.Size(52, 36)
        Me.tsbStandShowMap.Text = "Display Stand Map (shp file required)"
        Me.tssLine3.Name = "tssLine3"
        Me.tssLine3.Size = New System.Drawing.Size(6, 39)
        Me.tsbGraphGlobalScale.CheckOnClick = True
        Me.tsbGraphGlobalScale.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbGraphGlobalScale.Image = CType(resources.GetObject("tsbGraphGlobalScale.Image"), System.Drawing.Image)
        Me.tsbGraphGlobalScale.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbGraphGlobalScale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbGraphGlobalScale.Name = "tsbGraphGlobalScale"
        Me.tsbGraphGlobalScale.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbGraphGlobalScale.Size = New System.Drawing.Size(52, 36)
        Me.tsbGraphGlobalScale.Text = "Lock Axis Scale"
        Me.tsbLargeGraph.CheckOnClick = True
        Me.tsbLargeGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLargeGraph.Image = CType(resources.GetObject("tsbLargeGraph.Image"), System.Drawing.Image)
        Me.tsbLargeGraph.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLargeGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLargeGraph.Name = "tsbLargeGraph"
        Me.tsbLargeGraph.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbLargeGraph.Size = New System.Drawing.Size(52, 36)
        Me.tsbLargeGraph.Text = "Large Stand Graph"
        Me.tssLine4.Name = "tssLine4"
        Me.tssLine4.Size = New System.Drawing.Size(6, 39)
        Me.tsbStandPlotsy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStandPlotsy.Image = CType(My.Resources.Resources.plotsy2_32, System.Drawing.Image)
        Me.tsbStandPlotsy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbStandPlotsy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStandPlotsy.Name = "tsbStandPlotsy"
        Me.tsbStandPlotsy.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbStandPlotsy.Size = New System.Drawing.Size(52, 36)
        Me.tsbStandPlotsy.Text = "Send Stand to Plotsy"
        Me.tsbSaveRegime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSaveRegime.Image = CType(resources.GetObject("tsbSaveRegime.Image"), System.Drawing.Image)
        Me.tsbSaveRegime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveRegime.Name = "tsbSaveRegime"
        Me.tsbSaveRegime.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbSaveRegime.Size = New System.Drawing.Size(52, 36)
        Me.tsbSaveRegime.Text = "Save Regimes"
        Me.tsbStandFansier.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStandFansier.Image = CType(resources.GetObject("tsbStandFansier.Image"), System.Drawing.Image)
        Me.tsbStandFansier.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbStandFansier.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStandFansier.Name = "tsbStandFansier"
        Me.tsbStandFansier.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbStandFansier.Size = New System.Drawing.Size(52, 36)
        Me.tsbStandFansier.Text = "Send Stand to Fansier"
        Me.tsbStandZENREMEX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStandZENREMEX.Image = CType(resources.GetObject("tsbStandZENREMEX.Image"), System.Drawing.Image)
        Me.tsbStandZENREMEX.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbStandZENREMEX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStandZENREMEX.Name = "tsbStandZENREMEX"
        Me.tsbStandZENREMEX.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbStandZENREMEX.Size = New System.Drawing.Size(52, 36)
        Me.tsbStandZENREMEX.Text = "Send Stand to the Carbon Budget Model"
        Me.tsbStandReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStandReport.Image = CType(resources.GetObject("tsbStandReport.Image"), System.Drawing.Image)
        Me.tsbStandReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStandReport.Name = "tsbStandReport"
        Me.tsbStandReport.Size = New System.Drawing.Size(36, 36)
        Me.tsbStandReport.Text = "Save Stand Report"
        Me.tssLine5.Name = "tssLine5"
        Me.tssLine5.Size = New System.Drawing.Size(6, 39)
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Enabled = False
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Padding = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.tsbHelp.Size = New System.Drawing.Size(61, 36)
        Me.tsbHelp.Text = "Help"
        ' ''frmTIPSY
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1361, 688)
        Me.Controls.Add(Me.tscMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnsMain
        Me.Name = "frmTIPSY"
        Me.Text = "BatchTIPSY Composer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.tscMain.BottomToolStripPanel.ResumeLayout(False)
        Me.tscMain.BottomToolStripPanel.PerformLayout()
        Me.tscMain.ContentPanel.ResumeLayout(False)
        Me.tscMain.TopToolStripPanel.ResumeLayout(False)
        Me.tscMain.TopToolStripPanel.PerformLayout()
        Me.tscMain.ResumeLayout(False)
        Me.tscMain.PerformLayout()
        Me.barStatus.ResumeLayout(False)
        Me.barStatus.PerformLayout()
        Me.tabsMain.ResumeLayout(False)
        Me.tabAbout.ResumeLayout(False)
        Me.tabAbout.PerformLayout()
        CType(Me.picBeta, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMOFlogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabInput.ResumeLayout(False)
        Me.grpImport1.ResumeLayout(False)
        Me.grpImport1.PerformLayout()
        CType(Me.picInputRGM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputDBF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputDAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputTASS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputShp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputTXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputTIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInputBTP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProcess.ResumeLayout(False)
        Me.tabsImport.ResumeLayout(False)
        Me.tabImport.ResumeLayout(False)
        Me.tabImport.PerformLayout()
        Me.tabBatch.ResumeLayout(False)
        Me.tabBatch.PerformLayout()
        Me.grpImport2.ResumeLayout(False)
        Me.grpImport3.ResumeLayout(False)
        Me.grpImport3.PerformLayout()
        CType(Me.numFirstLine, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpColumnEdit.ResumeLayout(False)
        Me.grpColumnEdit.PerformLayout()
        CType(Me.numScaler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numColumn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProcessing.ResumeLayout(False)
        Me.grpProcessing.PerformLayout()
        Me.grpImportColumns.ResumeLayout(False)
        Me.tabComposer.ResumeLayout(False)
        Me.sptComposer.Panel1.ResumeLayout(False)
        Me.sptComposer.Panel1.PerformLayout()
        Me.sptComposer.Panel2.ResumeLayout(False)
        CType(Me.sptComposer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sptComposer.ResumeLayout(False)
        Me.tabsComposer.ResumeLayout(False)
        Me.tabComposerInputStands.ResumeLayout(False)
        Me.tabComposerInputStands.PerformLayout()
        Me.tabTabular.ResumeLayout(False)
        Me.tabStands.ResumeLayout(False)
        Me.sptStands.Panel1.ResumeLayout(False)
        Me.sptStands.Panel2.ResumeLayout(False)
        CType(Me.sptStands, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sptStands.ResumeLayout(False)
        Me.pnlDisplay.ResumeLayout(False)
        Me.pnlDisplay.PerformLayout()
        Me.grpQuickGraph.ResumeLayout(False)
        Me.grpQuickGraph.PerformLayout()
        Me.grpEditTU.ResumeLayout(False)
        Me.grpEditTU.PerformLayout()
        Me.grpEditSpecies.ResumeLayout(False)
        Me.grpEditSpecies.PerformLayout()
        Me.grpEditSpeciesCode.ResumeLayout(False)
        Me.grpEditSpeciesCode.PerformLayout()
        Me.grpEditSpeciesSiteIndex.ResumeLayout(False)
        Me.grpEditSpeciesSiteIndex.PerformLayout()
        Me.grpEditStand.ResumeLayout(False)
        Me.grpEditStand.PerformLayout()
        Me.grpEditFert.ResumeLayout(False)
        Me.grpEditFert.PerformLayout()
        Me.grpStandsReport.ResumeLayout(False)
        Me.grpStandsReport.PerformLayout()
        Me.grpStandDesc.ResumeLayout(False)
        Me.grpStandDesc.PerformLayout()
        Me.grpErrorMsg.ResumeLayout(False)
        Me.grpErrorMsg.PerformLayout()
        Me.tabModel.ResumeLayout(False)
        Me.tabsModel.ResumeLayout(False)
        Me.tabSpecies.ResumeLayout(False)
        Me.tabSpecies.PerformLayout()
        Me.tabUtilization.ResumeLayout(False)
        Me.tabUtilization.PerformLayout()
        Me.tabOAFs.ResumeLayout(False)
        Me.tabOAFs.PerformLayout()
        Me.grpOAFfilters.ResumeLayout(False)
        Me.grpOAFfilters.PerformLayout()
        Me.grpOAF.ResumeLayout(False)
        Me.grpOAF.PerformLayout()
        Me.tabStockHeights.ResumeLayout(False)
        Me.tabStockHeights.PerformLayout()
        Me.tabGW.ResumeLayout(False)
        Me.tabGW.PerformLayout()
        Me.tabFertResp.ResumeLayout(False)
        Me.tabFertResp.PerformLayout()
        Me.grpFertResp.ResumeLayout(False)
        Me.grpFertResp.PerformLayout()
        Me.tabRange.ResumeLayout(False)
        Me.tabRange.PerformLayout()
        Me.tabOutputReport.ResumeLayout(False)
        Me.tabOutputReport.PerformLayout()
        Me.grpReportColumnEdit.ResumeLayout(False)
        Me.grpReportColumnEdit.PerformLayout()
        Me.pnlGraphCol.ResumeLayout(False)
        Me.pnlGraphCol.PerformLayout()
        Me.pnlReportCol.ResumeLayout(False)
        Me.pnlReportCol.PerformLayout()
        Me.grpReportCustom.ResumeLayout(False)
        Me.grpReportCustom.PerformLayout()
        Me.grpReportCustomColumns.ResumeLayout(False)
        Me.grpReportCustomColumns.PerformLayout()
        Me.tabSettings.ResumeLayout(False)
        Me.tabSettings.PerformLayout()
        Me.grpSettingDefaults.ResumeLayout(False)
        Me.grpSettingEdit.ResumeLayout(False)
        Me.grpSettingEdit.PerformLayout()
        Me.mnsMain.ResumeLayout(False)
        Me.mnsMain.PerformLayout()
        Me.tooMain.ResumeLayout(False)
        Me.tooMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


End Class
