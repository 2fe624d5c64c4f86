<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class enTable
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                If Not (fAlign(1) Is Nothing) Then fAlign(1).Dispose()
                If Not (fAlign(0) Is Nothing) Then fAlign(0).Dispose()
                If Not (fAlign(2) Is Nothing) Then fAlign(2).Dispose()

                If Not (gHeader Is Nothing) Then gHeader.Dispose()
                For Each cln In gRow
                    If Not (cln Is Nothing) Then cln.Dispose()
                Next
                For Each cln In bRow
                    If Not (cln Is Nothing) Then cln.Dispose()
                Next
                If Not (bHeader Is Nothing) Then bHeader.Dispose()

                If Not (brsFontCell Is Nothing) Then brsFontCell.Dispose()
                If Not (brsFontCellGray Is Nothing) Then brsFontCellGray.Dispose()
                If Not (brsFontCellIssue Is Nothing) Then brsFontCellIssue.Dispose()
                If Not (brsFontHeader Is Nothing) Then brsFontHeader.Dispose()
                If Not (brsFontHeaderGray Is Nothing) Then brsFontHeaderGray.Dispose()
                If Not (brsFontWarn Is Nothing) Then brsFontWarn.Dispose()
                If Not (brsFillWarn Is Nothing) Then brsFillWarn.Dispose()
                If Not (brsHeaderHigh Is Nothing) Then brsHeaderHigh.Dispose()
                If Not (brsRowNumber Is Nothing) Then brsRowNumber.Dispose()
                If Not (brsSelection Is Nothing) Then brsSelection.Dispose()
                If Not (brsIssue Is Nothing) Then brsIssue.Dispose()
                If Not (brsOver Is Nothing) Then brsOver.Dispose()


                If Not (bTable Is Nothing) Then bTable.Dispose()


                If Not (fntCell Is Nothing) Then fntCell.Dispose()
                If Not (fntHeader Is Nothing) Then fntHeader.Dispose()

                If Not (GradientHeaderBrush Is Nothing) Then GradientHeaderBrush.Dispose()
                If Not (GradientRowBrush Is Nothing) Then GradientRowBrush.Dispose()


                If Not (penBorderHeader Is Nothing) Then penBorderHeader.Dispose()
                If Not (penBorderTable Is Nothing) Then penBorderTable.Dispose()
                If Not (penBorderChar Is Nothing) Then penBorderChar.Dispose()
                If Not (penBorderTableHigh Is Nothing) Then penBorderTableHigh.Dispose()
                If Not (penSelection Is Nothing) Then penSelection.Dispose()
                If Not (penWhite Is Nothing) Then penWhite.Dispose()
                If Not (penEdit Is Nothing) Then penEdit.Dispose()

                If Not (components Is Nothing) Then components.Dispose()


            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtEdit = New System.Windows.Forms.TextBox
        Me.scrVert = New System.Windows.Forms.VScrollBar
        Me.scrHorz = New System.Windows.Forms.HScrollBar
        Me.timScroll = New System.Windows.Forms.Timer(Me.components)
        Me.mnuSelection = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmFillDown = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmAddRow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtEdit
        '
        Me.txtEdit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtEdit.Location = New System.Drawing.Point(127, 231)
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(191, 13)
        Me.txtEdit.TabIndex = 7
        Me.txtEdit.Visible = False
        '
        'scrVert
        '
        Me.scrVert.Location = New System.Drawing.Point(599, 41)
        Me.scrVert.Name = "scrVert"
        Me.scrVert.Size = New System.Drawing.Size(24, 307)
        Me.scrVert.TabIndex = 6
        '
        'scrHorz
        '
        Me.scrHorz.LargeChange = 101
        Me.scrHorz.Location = New System.Drawing.Point(92, 165)
        Me.scrHorz.Name = "scrHorz"
        Me.scrHorz.Size = New System.Drawing.Size(318, 20)
        Me.scrHorz.SmallChange = 25
        Me.scrHorz.TabIndex = 5
        '
        'timScroll
        '
        Me.timScroll.Enabled = True
        '
        'mnuSelection
        '
        Me.mnuSelection.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopy, Me.tsmPaste, Me.tsmFillDown, Me.tsmAddRow})
        Me.mnuSelection.Name = "mnuSelection"
        Me.mnuSelection.Size = New System.Drawing.Size(166, 92)
        '
        'tsmCopy
        '
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmCopy.Size = New System.Drawing.Size(165, 22)
        Me.tsmCopy.Text = "Copy"
        '
        'tsmPaste
        '
        Me.tsmPaste.Name = "tsmPaste"
        Me.tsmPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.tsmPaste.Size = New System.Drawing.Size(165, 22)
        Me.tsmPaste.Text = "Paste"
        '
        'tsmFillDown
        '
        Me.tsmFillDown.Name = "tsmFillDown"
        Me.tsmFillDown.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.tsmFillDown.Size = New System.Drawing.Size(165, 22)
        Me.tsmFillDown.Text = "Fill Down"
        '
        'tsmAddRow
        '
        Me.tsmAddRow.Name = "tsmAddRow"
        Me.tsmAddRow.Size = New System.Drawing.Size(165, 22)
        Me.tsmAddRow.Text = "Add Row"
        '
        'enTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.scrVert)
        Me.Controls.Add(Me.scrHorz)
        Me.Name = "enTable"
        Me.Size = New System.Drawing.Size(714, 388)
        Me.mnuSelection.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEdit As System.Windows.Forms.TextBox
    Friend WithEvents scrVert As System.Windows.Forms.VScrollBar
    Friend WithEvents scrHorz As System.Windows.Forms.HScrollBar
    Friend WithEvents timScroll As System.Windows.Forms.Timer
    Friend WithEvents mnuSelection As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmFillDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAddRow As System.Windows.Forms.ToolStripMenuItem

End Class
