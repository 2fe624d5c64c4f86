Imports TIPSY_ZENREMEX
Imports TIPSY_ZENREMEX.modCBMSIT
Imports TIPSY_ZENREMEX.modProgram
Imports TIPSY_ZENREMEX.modRegime

' The regime jobs of TIPSY-ZENREMEX run through its modules as frmZENREMEX_Load joins them: the
' defaults come from the two databases the build puts beside TIPSY-ZENREMEX.exe. The modules hold
' their state in shared fields, so the tests run in this one class, one after another.
Public Class RegimeJobs
    Private Shared ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data") & Path.DirectorySeparatorChar
    Private Shared ReadOnly Started As Boolean = Start()

    Private Shared Function Start() As Boolean
        pathCBMdb = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../007_TIPSYZENREMEX/src/bin/Debug")) & Path.DirectorySeparatorChar
        AddGlobalVars()
        LoadCBMdata()
        Return True
    End Function

    ''' <summary>The form the program starts, which the modules reach as frmZENREMEX.</summary>
    Private Shared ReadOnly Property Form As frmZENREMEX
        Get
            Return TIPSY_ZENREMEX.My.MyProject.Forms.frmZENREMEX
        End Get
    End Property

    Private Shared Function Load(file As String) As clsRegime
        Assert.True(Started)
        Dim id As Integer = LoadRegime(DataDir, file)
        Assert.True(id >= 0)
        Return cRGM(id)
    End Function

    ''' <summary>A regime file as 002 writes it: yields, species, variables and the defaults set from them.</summary>
    <Fact>
    Public Sub ReadsRegimeFile()
        Dim r As clsRegime = Load("CoastFir.rgm")
        Assert.Equal("CoastFir", r.sName)
        Assert.Equal(New String() {"FDC", "HWC"}, r.cSpecCode)
        Assert.Equal(16, r.cEconData.Length)
        Assert.Equal(41.6, r.cEconData(3).LogVolBySpec(0))
        Assert.Equal("25.5", GetUserValue(r, gidArea))
        Assert.Equal("15", GetUserValue(r, gidAgeCurrent))
        ' no HarvestAge override: the age of the highest mean annual increment
        Assert.Equal("100", GetUserValue(r, gidAgeHarvest))
        Assert.Equal("CWH", GetUserValue(r, gidBEC))
        ' region RCO is the Pacific Maritime spatial unit
        Assert.Equal("41", GetUserValue(r, gidSPU))
        Assert.Equal("Wildfire", GetUserValue(r, gidDistHistoric))
        Assert.Equal("Clearcut harvesting", GetUserValue(r, gidDistRecent))
        Assert.Equal("P", GetUserValue(r, gidRegenMeth))
    End Sub

    ''' <summary>The spatial-unit list comes from the archive index through the Jet stand-in, with the code's own SQL.</summary>
    <Fact>
    Public Sub LoadsSpatialUnitList()
        Assert.True(Started)
        Dim spus = Array.ConvertAll(GlobalVars(gidSPU).lst, Function(it) it.text & "=" & it.id)
        Assert.Equal({"British Columbia - Boreal Cordillera=40", "British Columbia - Boreal Plains=39", "British Columbia - Montane Cordillera=42",
                      "British Columbia - Pacific Maritime=41", "British Columbia - Taiga Plains=38"}, spus)
    End Sub

    ''' <summary>Overrides in *Regime win, a district picks the spatial unit, and an unknown topic is reported.</summary>
    <Fact>
    Public Sub ReadsOverridesAndReportsUnknownTopics()
        Assert.True(Started)
        Dim r As clsRegime = Nothing
        Dim lines() As String = {"*FansierVars", "DistrictCode" & vbTab & "DPC", "*Bogus", "ignored",
                                 "*Regime", "BaseYear=30", "HarvestAge=80",
                                 "*FansierData", "#Link" & vbTab & "Age" & vbTab & "Ht" & vbTab & "gVol" & vbTab & "mVol" & vbTab & "gStems" & vbTab & "mStems" & vbTab & "gVPT" & vbTab & "mVPT" & vbTab & "LRF" & vbTab & "PLI",
                                 "0" & vbTab & "50" & vbTab & "20" & vbTab & "200" & vbTab & "180" & vbTab & "900" & vbTab & "800" & vbTab & "0.2" & vbTab & "0.2" & vbTab & "1" & vbTab & "180"}
        ReDim Preserve cRGM(cRGM.GetUpperBound(0) + 1)
        r = New clsRegime()
        cRGM(cRGM.GetUpperBound(0)) = r
        SetupREG(r)
        Dim errors As String = LoadRegimeFile(r, lines)
        Assert.Contains("TOPIC not found:*Bogus", errors)
        Assert.Equal("30", GetUserValue(r, gidAgeCurrent))
        Assert.Equal("80", GetUserValue(r, gidAgeHarvest))
        Assert.Equal("39", GetUserValue(r, gidSPU))
        Assert.Equal(New String() {"PLI"}, r.cSpecCode)
        ReDim Preserve cRGM(cRGM.GetUpperBound(0) - 1)
    End Sub

    ''' <summary>Send to ZENREMEX: two regimes, one value changed, written through 005 into a new project.</summary>
    <Fact>
    Public Sub WritesRegimesToNewProject()
        cRGM = {}
        Dim fir As clsRegime = Load("CoastFir.rgm")
        Load("InteriorPine.rgm")
        addRegimeValue(fir, gidArea, "30.5")
        pathCBMout = Path.Combine(Path.GetTempPath(), "TIPSYZENREMEX.Tests" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pathCBMout)
        Try
            Form.timStatus.Enabled = False
            CreateDB()
            Dim until As Date = Now.AddSeconds(120)
            Do
                Threading.Thread.Sleep(200)
                ShowStatus()
            Loop While Form.timStatus.Enabled AndAlso Now < until
            Assert.False(Form.timStatus.Enabled)

            Dim db As New CBMSIT.Controllers.CBMDBObject(pathCBMout & "ImportedFromTIPSY.mdb")
            Dim inv As DataTable = db.GetDataTable("SELECT Area, Age FROM tblInventory ORDER BY InventoryID")
            Assert.Equal(2, inv.Rows.Count)
            Assert.Equal(30.5, Convert.ToDouble(inv.Rows(0)("Area")))
            Assert.Equal(20, Convert.ToInt32(inv.Rows(1)("Age")))
            Dim regimes As DataTable = db.GetDataTable("SELECT tblClassifierValues.Description FROM tblClassifierValues INNER JOIN tblClassifiers ON tblClassifierValues.ClassifierID = tblClassifiers.ClassifierID WHERE tblClassifiers.Name = 'Regime' AND tblClassifierValues.Name <> '?' ORDER BY tblClassifierValues.Name")
            Assert.Equal("CoastFir", regimes.Rows(0)(0))
            Assert.Equal("InteriorPine", regimes.Rows(1)(0))
            ' one growth curve per regime (beside the empty one), one species curve per species
            Assert.Equal("2", db.ReturnSQLScalar("SELECT COUNT(*) FROM tblGC WHERE GCID > 0"))
            Assert.Equal("84", db.ReturnSQLScalar("SELECT COUNT(*) FROM tblYieldLookup"))
            Dim events As DataTable = db.GetDataTable("SELECT TimeStepStart, DistArea FROM tblDisturbanceEvents ORDER BY DisturbanceEventID")
            Assert.Equal(2, events.Rows.Count)
            Assert.Equal(100, Convert.ToInt32(events.Rows(0)("TimeStepStart")))
            Assert.Equal(30.5, Convert.ToDouble(events.Rows(0)("DistArea")))
            ' the log file is written by a thread of its own, every half second
            until = Now.AddSeconds(10)
            Do While Not File.ReadAllText(pathCBMout & "ImportedFromTIPSY_SITLog.txt").Contains("Generating growth multipliers") AndAlso Now < until
                Threading.Thread.Sleep(200)
            Loop
            Assert.Contains("Generating disturbance events", File.ReadAllText(pathCBMout & "ImportedFromTIPSY_SITLog.txt"))
        Finally
            Directory.Delete(pathCBMout, True)
        End Try
    End Sub
End Class
