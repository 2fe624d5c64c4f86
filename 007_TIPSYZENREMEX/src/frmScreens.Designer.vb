<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScreens
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Year = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Effect = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.grpSpecies = New System.Windows.Forms.GroupBox()
        Me.grdSpecies = New System.Windows.Forms.DataGridView()
        Me.Species = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Comp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SiteIndex = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SIref = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Ht = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FertResp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OAFs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpGeography = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.grpStand = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.optNatural = New System.Windows.Forms.RadioButton()
        Me.optPlant = New System.Windows.Forms.RadioButton()
        Me.grpOAF = New System.Windows.Forms.GroupBox()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.numOAF2 = New System.Windows.Forms.NumericUpDown()
        Me.numOAF1 = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSpecies.SuspendLayout()
        CType(Me.grdSpecies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGeography.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpStand.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOAF.SuspendLayout()
        CType(Me.numOAF2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numOAF1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DataGridView1)
        Me.GroupBox2.Controls.Add(Me.ComboBox6)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown9)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown7)
        Me.GroupBox2.Controls.Add(Me.NumericUpDown8)
        Me.GroupBox2.Controls.Add(Me.CheckBox6)
        Me.GroupBox2.Controls.Add(Me.CheckBox5)
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Location = New System.Drawing.Point(11, 624)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(671, 225)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Treatments"
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Year, Me.Effect})
        Me.DataGridView1.Location = New System.Drawing.Point(218, 70)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(273, 148)
        Me.DataGridView1.TabIndex = 26
        '
        'Year
        '
        Me.Year.HeaderText = "Years Since Planting"
        Me.Year.Name = "Year"
        '
        'Effect
        '
        Me.Effect.HeaderText = "Effectiveness"
        Me.Effect.Name = "Effect"
        '
        'ComboBox6
        '
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {"16m", "18m", "22m"})
        Me.ComboBox6.Location = New System.Drawing.Point(303, 43)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(54, 21)
        Me.ComboBox6.TabIndex = 25
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.Location = New System.Drawing.Point(218, 44)
        Me.NumericUpDown9.Maximum = New Decimal(New Integer() {816, 0, 0, 0})
        Me.NumericUpDown9.Minimum = New Decimal(New Integer() {331, 0, 0, 0})
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Size = New System.Drawing.Size(53, 20)
        Me.NumericUpDown9.TabIndex = 24
        Me.NumericUpDown9.Value = New Decimal(New Integer() {331, 0, 0, 0})
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.DecimalPlaces = 2
        Me.NumericUpDown7.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericUpDown7.Location = New System.Drawing.Point(304, 17)
        Me.NumericUpDown7.Maximum = New Decimal(New Integer() {550, 0, 0, 131072})
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Size = New System.Drawing.Size(53, 20)
        Me.NumericUpDown7.TabIndex = 23
        Me.NumericUpDown7.Value = New Decimal(New Integer() {330, 0, 0, 131072})
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.Location = New System.Drawing.Point(218, 17)
        Me.NumericUpDown8.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDown8.Minimum = New Decimal(New Integer() {331, 0, 0, 0})
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Size = New System.Drawing.Size(53, 20)
        Me.NumericUpDown8.TabIndex = 22
        Me.NumericUpDown8.Value = New Decimal(New Integer() {921, 0, 0, 0})
        '
        'CheckBox6
        '
        Me.CheckBox6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox6.Location = New System.Drawing.Point(10, 68)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(142, 18)
        Me.CheckBox6.TabIndex = 21
        Me.CheckBox6.Text = "Fertilization:"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox5.Location = New System.Drawing.Point(10, 19)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(142, 18)
        Me.CheckBox5.TabIndex = 20
        Me.CheckBox5.Text = "Pre Commercial Thin:"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox4.Location = New System.Drawing.Point(10, 44)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(142, 18)
        Me.CheckBox4.TabIndex = 18
        Me.CheckBox4.Text = "Commercial Thin:"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'grpSpecies
        '
        Me.grpSpecies.Controls.Add(Me.grdSpecies)
        Me.grpSpecies.Location = New System.Drawing.Point(11, 172)
        Me.grpSpecies.Name = "grpSpecies"
        Me.grpSpecies.Size = New System.Drawing.Size(671, 174)
        Me.grpSpecies.TabIndex = 29
        Me.grpSpecies.TabStop = False
        Me.grpSpecies.Text = "Species"
        '
        'grdSpecies
        '
        Me.grdSpecies.AllowUserToResizeRows = False
        Me.grdSpecies.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdSpecies.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSpecies.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Species, Me.Comp, Me.SiteIndex, Me.SIref, Me.Ht, Me.GW, Me.FertResp, Me.OAFs})
        Me.grdSpecies.Location = New System.Drawing.Point(10, 19)
        Me.grdSpecies.Name = "grdSpecies"
        Me.grdSpecies.Size = New System.Drawing.Size(655, 144)
        Me.grdSpecies.TabIndex = 10
        '
        'Species
        '
        Me.Species.HeaderText = "Species"
        Me.Species.Items.AddRange(New Object() {"FDC " & vbTab & "Coastal Douglas Fir", "PLI " & vbTab & "Lodgepole Pine", "HWC " & vbTab & "Coastal Western Hemlock", "HWI " & vbTab & "Interior Western Hemlock", "SS  " & vbTab & "Sitka Spruce", "CWC " & vbTab & "Western Redcedar", "SW  " & vbTab & "White Spruce", "DR  " & vbTab & "Red Alder", "AT  " & vbTab & "Trembling Aspen", "EP  " & vbTab & "Paper Birch", "FDI " & vbTab & "Interior Douglas Fir", "PW  " & vbTab & "Western White Pine", "PY  " & vbTab & "Ponderosa Pine", "LW  " & vbTab & "Western Larch", "BA  " & vbTab & "Amabilis fir", "HM  " & vbTab & "Mountain Hemlock", "SE  " & vbTab & "Engelmann spruce", "BL  " & vbTab & "Subalpine fir", "CWI " & vbTab & "Western Redcedar Interior"})
        Me.Species.Name = "Species"
        Me.Species.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Species.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Species.Width = 200
        '
        'Comp
        '
        Me.Comp.HeaderText = "Comp (%)"
        Me.Comp.Name = "Comp"
        Me.Comp.Width = 50
        '
        'SiteIndex
        '
        Me.SiteIndex.HeaderText = "Site Index"
        Me.SiteIndex.Name = "SiteIndex"
        Me.SiteIndex.Width = 50
        '
        'SIref
        '
        Me.SIref.HeaderText = "Site Index Reference Status"
        Me.SIref.Name = "SIref"
        '
        'Ht
        '
        Me.Ht.HeaderText = "Stock Height (cm)"
        Me.Ht.Name = "Ht"
        Me.Ht.Width = 50
        '
        'GW
        '
        Me.GW.HeaderText = "Genetic Worth"
        Me.GW.Name = "GW"
        Me.GW.Width = 50
        '
        'FertResp
        '
        Me.FertResp.HeaderText = "Fertilization Response"
        Me.FertResp.Name = "FertResp"
        Me.FertResp.Width = 50
        '
        'OAFs
        '
        Me.OAFs.HeaderText = "OAFs"
        Me.OAFs.Name = "OAFs"
        Me.OAFs.Width = 50
        '
        'grpGeography
        '
        Me.grpGeography.Controls.Add(Me.Label5)
        Me.grpGeography.Controls.Add(Me.NumericUpDown1)
        Me.grpGeography.Controls.Add(Me.Label4)
        Me.grpGeography.Controls.Add(Me.ComboBox3)
        Me.grpGeography.Controls.Add(Me.Label3)
        Me.grpGeography.Controls.Add(Me.ComboBox2)
        Me.grpGeography.Controls.Add(Me.Label2)
        Me.grpGeography.Controls.Add(Me.ComboBox1)
        Me.grpGeography.Controls.Add(Me.Label1)
        Me.grpGeography.Controls.Add(Me.TextBox1)
        Me.grpGeography.Location = New System.Drawing.Point(12, 11)
        Me.grpGeography.Name = "grpGeography"
        Me.grpGeography.Size = New System.Drawing.Size(670, 155)
        Me.grpGeography.TabIndex = 28
        Me.grpGeography.TabStop = False
        Me.grpGeography.Text = "Geography"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Average Slope (%):"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(137, 126)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(53, 20)
        Me.NumericUpDown1.TabIndex = 8
        Me.NumericUpDown1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "BEC:"
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"AT" & vbTab & "Alpine Tundra Interior", "BG" & vbTab & "Bunchgrass", "BWBS" & vbTab & "Boreal White and Black Spruce", "CDF" & vbTab & "Coastal Douglas_fir", "CWH" & vbTab & "Coastal Western Hemlock", "ESSF" & vbTab & "Engelmann Spruce - Subalpine Fir", "ICH" & vbTab & "Interior Cedar - Hemlock", "IDF" & vbTab & "Interior Douglas-fir", "MH" & vbTab & "Mountain Hemlock", "MS" & vbTab & "Montane Spruce", "PP" & vbTab & "Ponderosa Pine", "SBPS" & vbTab & "Sub_Boreal Pine - Spruce", "SBS" & vbTab & "Sub_Boreal Spruce", "SWB" & vbTab & "Spruce - Willow - Birch"})
        Me.ComboBox3.Location = New System.Drawing.Point(137, 99)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(241, 21)
        Me.ComboBox3.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "District:"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"DCC" & vbTab & "Central Cariboo", "DCH" & vbTab & "Chilcotin", "DMH" & vbTab & "100 Mile House", "DQU" & vbTab & "Quesnel", "DCS" & vbTab & "Cascades", "DHW" & vbTab & "Headwaters", "DKA" & vbTab & "Kamloops", "DOS" & vbTab & "Okanagan Shuswap", "DAB" & vbTab & "Arrow Boundary", "DCO" & vbTab & "Columbia", "DKL" & vbTab & "Kootenay Lake", "DRM" & vbTab & "Rocky Mountain", "DFN" & vbTab & "Fort Nelson", "DJA" & vbTab & "Fort St. James", "DMK" & vbTab & "Mackenzie", "DPC" & vbTab & "Peace", "DPG" & vbTab & "Prince George", "DVA" & vbTab & "Vanderhoof", "DKM" & vbTab & "Kalum", "DND" & vbTab & "Nadina", "DSS" & vbTab & "Skeena Stikine", "DCK" & vbTab & "Chilliwack", "DCR" & vbTab & "Campbell River", "DNC" & vbTab & "North Coast", "DNI" & vbTab & "North Island - Central Coast", "DQC" & vbTab & "Haida Gwaii", "DSC" & vbTab & "Sunshine Coast", "DSI" & vbTab & "South Island", "DSQ" & vbTab & "Squamish"})
        Me.ComboBox2.Location = New System.Drawing.Point(137, 72)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(241, 21)
        Me.ComboBox2.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Region:"
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"RSI" & vbTab & "Southern Interior Forest Region", "RNI" & vbTab & "Northern Interior Forest Region", "RCO" & vbTab & "Coast Forest Region"})
        Me.ComboBox1.Location = New System.Drawing.Point(137, 45)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(241, 21)
        Me.ComboBox1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(137, 19)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(241, 20)
        Me.TextBox1.TabIndex = 0
        '
        'grpStand
        '
        Me.grpStand.Controls.Add(Me.Button1)
        Me.grpStand.Controls.Add(Me.NumericUpDown3)
        Me.grpStand.Controls.Add(Me.Label9)
        Me.grpStand.Controls.Add(Me.NumericUpDown2)
        Me.grpStand.Controls.Add(Me.Label8)
        Me.grpStand.Controls.Add(Me.Label7)
        Me.grpStand.Controls.Add(Me.optNatural)
        Me.grpStand.Controls.Add(Me.optPlant)
        Me.grpStand.Location = New System.Drawing.Point(11, 352)
        Me.grpStand.Name = "grpStand"
        Me.grpStand.Size = New System.Drawing.Size(670, 114)
        Me.grpStand.TabIndex = 27
        Me.grpStand.TabStop = False
        Me.grpStand.Text = "Stand Regeneration"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(240, 55)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(138, 32)
        Me.Button1.TabIndex = 19
        Me.Button1.Text = "Plot Initial Stem Map"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(137, 77)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(53, 20)
        Me.NumericUpDown3.TabIndex = 18
        Me.NumericUpDown3.Value = New Decimal(New Integer() {1600, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 79)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 13)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Density (stems/ha):"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(137, 51)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(53, 20)
        Me.NumericUpDown2.TabIndex = 16
        Me.NumericUpDown2.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Regen. Delay (yrs):"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Method:"
        '
        'optNatural
        '
        Me.optNatural.AutoSize = True
        Me.optNatural.Location = New System.Drawing.Point(223, 23)
        Me.optNatural.Name = "optNatural"
        Me.optNatural.Size = New System.Drawing.Size(59, 17)
        Me.optNatural.TabIndex = 13
        Me.optNatural.Text = "Natural"
        Me.optNatural.UseVisualStyleBackColor = True
        '
        'optPlant
        '
        Me.optPlant.AutoSize = True
        Me.optPlant.Checked = True
        Me.optPlant.Location = New System.Drawing.Point(137, 23)
        Me.optPlant.Name = "optPlant"
        Me.optPlant.Size = New System.Drawing.Size(61, 17)
        Me.optPlant.TabIndex = 12
        Me.optPlant.TabStop = True
        Me.optPlant.Text = "Planted"
        Me.optPlant.UseVisualStyleBackColor = True
        '
        'grpOAF
        '
        Me.grpOAF.Controls.Add(Me.CheckedListBox1)
        Me.grpOAF.Controls.Add(Me.Label15)
        Me.grpOAF.Controls.Add(Me.numOAF2)
        Me.grpOAF.Controls.Add(Me.numOAF1)
        Me.grpOAF.Controls.Add(Me.Label14)
        Me.grpOAF.Controls.Add(Me.Label13)
        Me.grpOAF.Controls.Add(Me.CheckBox3)
        Me.grpOAF.Controls.Add(Me.CheckBox2)
        Me.grpOAF.Controls.Add(Me.CheckBox1)
        Me.grpOAF.Location = New System.Drawing.Point(11, 466)
        Me.grpOAF.Name = "grpOAF"
        Me.grpOAF.Size = New System.Drawing.Size(671, 152)
        Me.grpOAF.TabIndex = 26
        Me.grpOAF.TabStop = False
        Me.grpOAF.Text = "OAFs"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(136, 49)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(271, 64)
        Me.CheckedListBox1.TabIndex = 21
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Custom OAFs:"
        '
        'numOAF2
        '
        Me.numOAF2.Location = New System.Drawing.Point(218, 19)
        Me.numOAF2.Name = "numOAF2"
        Me.numOAF2.Size = New System.Drawing.Size(53, 20)
        Me.numOAF2.TabIndex = 19
        Me.numOAF2.Value = New Decimal(New Integer() {95, 0, 0, 0})
        '
        'numOAF1
        '
        Me.numOAF1.Location = New System.Drawing.Point(137, 19)
        Me.numOAF1.Name = "numOAF1"
        Me.numOAF1.Size = New System.Drawing.Size(53, 20)
        Me.numOAF1.TabIndex = 18
        Me.numOAF1.Value = New Decimal(New Integer() {85, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(75, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "OAF 1 && 2 (%):"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 124)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(36, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "DWB:"
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(303, 123)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(72, 17)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Breakage"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(218, 123)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(57, 17)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Waste"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(136, 123)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(57, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Decay"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'frmScreens
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 770)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.grpSpecies)
        Me.Controls.Add(Me.grpGeography)
        Me.Controls.Add(Me.grpStand)
        Me.Controls.Add(Me.grpOAF)
        Me.Name = "frmScreens"
        Me.Text = "frmScreens"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSpecies.ResumeLayout(False)
        CType(Me.grdSpecies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGeography.ResumeLayout(False)
        Me.grpGeography.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpStand.ResumeLayout(False)
        Me.grpStand.PerformLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOAF.ResumeLayout(False)
        Me.grpOAF.PerformLayout()
        CType(Me.numOAF2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numOAF1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Year As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Effect As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents grpSpecies As System.Windows.Forms.GroupBox
    Friend WithEvents grdSpecies As System.Windows.Forms.DataGridView
    Friend WithEvents Species As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Comp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SiteIndex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SIref As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ht As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GW As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents FertResp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OAFs As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grpGeography As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents grpStand As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents optNatural As System.Windows.Forms.RadioButton
    Friend WithEvents optPlant As System.Windows.Forms.RadioButton
    Friend WithEvents grpOAF As System.Windows.Forms.GroupBox
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents numOAF2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents numOAF1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
