Imports System.IO
Imports System.Xml
Imports Mono.Data.Sqlite
Imports Xunit
Imports Opts = [Global].Options

''' <summary>
''' Options writes ZENREMEXToolbox.xml beside the running program, here the test host: the file
''' that was there before the tests is put back afterwards.
''' </summary>
Public Class ToolboxFileGuard
    Implements IDisposable

    ''' <summary>
    ''' The path is fixed when the fixture is built, and before keeps the file's bytes, or Nothing
    ''' when there was no file.
    ''' </summary>
    Private ReadOnly toolboxFile As String = Path.Combine(Opts.DefaultProjectFilePath, "ZENREMEXToolbox.xml")
    Private ReadOnly before As Byte() = If(File.Exists(toolboxFile), File.ReadAllBytes(toolboxFile), Nothing)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the class fixture once, after all OptionsTests. It deletes a file the
        ' tests created, or writes the old bytes back.
        If before Is Nothing Then File.Delete(toolboxFile) Else File.WriteAllBytes(toolboxFile, before)
    End Sub
End Class

' Options is a singleton: its tests share one class, so they never run at the same time.
Public Class OptionsTests
    Implements IClassFixture(Of ToolboxFileGuard)

    ''' <summary>
    ''' Each test gets its own new folder, so the project files of different tests never collide.
    ''' </summary>
    Private Shared Function NewDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "options_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub RoundTripThroughSaveAndGetInstance()
        Dim dir As String = NewDir()
        Dim projFile As String = Path.Combine(dir, "Round.cbmproj")
        ' Given a ".xml" name, getInstance uses a ".cbmproj" file with the same base name in the
        ' same folder, and creates that file.
        Dim o As Opts = Opts.getInstance(Path.Combine(dir, "Round.xml"))
        Assert.Equal(projFile, o.ProjectFile)
        Assert.True(File.Exists(projFile))

        o.MaxViewNum = 7
        o.ProjectType = Opts.ProjectTypeValues.BOTH_FOREST_AND_NONFOREST
        ' 42 is not a defined report type; after the reload it reads back as NORMAL.
        o.ReportType = 42
        o.InputDbPath = "Projects\Mine\"
        o.writerecent(projFile)
        ' The run assumption is stored under key 3, the first key given. Its Years value of 100 is
        ' checked in the saved XML below.
        o.addRunAssumption(New Integer() {3, 1}, New String() {"Run C", "Dist A"}, New String() {"Years"}, New String() {"100"})
        o.save()
        ' After the dump, getInstance with the project file reloads it from disk into the same
        ' singleton object.
        o.DumpProjectOptionsAndReloadToolboxOptions()
        Assert.Same(o, Opts.getInstance(projFile))

        Assert.Equal(projFile, o.ProjectFile)
        Assert.Equal(7, o.MaxViewNum)
        Assert.True(o.IsForestAndNonForestProject)
        Assert.Equal(Opts.ReportTypeValues.NORMAL, CType(o.ReportType, Opts.ReportTypeValues))
        ' A stored relative path is read under the install directory, a Windows rooted one as it is.
        Assert.Equal(Path.Combine(Opts.StartupPath, "Projects\Mine\"), o.InputDbPath)
        ' GenOutputDir is not set in this test; the expected rooted Windows path comes back
        ' unchanged, with no install directory put in front.
        Assert.Equal("C:\output\", o.GenOutputDir)
        ' writerecent put the project file first in the recent list.
        Assert.Equal(projFile, o.getRecent()(0))
        ' 7 was accepted, but 11 is out of range and throws.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() o.MaxViewNum = 11)

        Dim doc As New XmlDocument
        doc.Load(projFile)
        Assert.Equal("100", doc.SelectSingleNode("/ZENREMEX/Runs/Run_Assumption[@key='3']/Run_Options/Years/@value").Value)
        ' Option values are saved in a "value" attribute of an element named after the option.
        Assert.Equal("7", doc.SelectSingleNode("/ZENREMEX/Options/MaxViewNum/@value").Value)
    End Sub

    <Fact>
    Public Sub StandInitsAndRunsAreOneNodeEach_ThroughSaveAndReload()
        Dim projFile As String = Path.Combine(NewDir(), "Nodes.cbmproj")
        Dim o As Opts = Opts.getInstance(projFile)
        ' standinits and runs are XML nodes, so setting their value attribute changes the option
        ' directly.
        CType(o.standinits, XmlElement).SetAttribute("value", "5")
        CType(o.runs, XmlElement).SetAttribute("value", "2")
        ' Reading these properties twice gives the same node, which matches the single node per
        ' option found in the saved file below.
        Assert.Same(o.standinits, o.standinits)
        Assert.Same(o.runs, o.runs)
        o.save()
        o.DumpProjectOptionsAndReloadToolboxOptions()
        Opts.getInstance(projFile)

        ' After the reload, getOption returns the value attributes set before the save.
        Assert.Equal("5", o.getOption("standinit"))
        Assert.Equal("2", o.getOption("runs"))
        Assert.Equal("5", o.standinits.Attributes("value").Value)
        Dim doc As New XmlDocument
        doc.Load(projFile)
        Assert.Equal(1, doc.SelectNodes("/ZENREMEX/Options/standinit").Count)
        Assert.Equal(1, doc.SelectNodes("/ZENREMEX/Options/runs").Count)
    End Sub

    <Fact>
    Public Sub FillSectionsFromTheProjectDatabase()
        Dim dir As String = NewDir()
        ' Input.mdb is a SQLite file with one table per scenario. The DM table is named
        ' tblRunDmScenario, while its key column is RunDMScenarioID.
        Using cnn As New SqliteConnection("Data Source=" & Path.Combine(dir, "Input.mdb"))
            cnn.Open()
            Dim sql As New System.Text.StringBuilder
            For Each scenario As String In New String() {"BiomassConversion", "BiomassTurnover", "Climate", "Disturbance", "DM", "DOMTurnover", "Growth"}
                Dim table As String = If(scenario = "DM", "Dm", scenario)
                sql.AppendFormat("CREATE TABLE tblRun{0}Scenario (Run{1}ScenarioID INTEGER PRIMARY KEY, Name TEXT); INSERT INTO tblRun{0}Scenario VALUES (1, '{1} A');", table, scenario)
            Next
            ' Climate gets a second row, Climate B. Stand 1 points at climate 2, and run 4 uses
            ' key 1 for every scenario.
            sql.Append("INSERT INTO tblRunClimateScenario VALUES (2, 'Climate B');" & _
                "CREATE TABLE tblStandInitialization (StandInitializationID INTEGER PRIMARY KEY, Name TEXT, RunGrowthScenarioID INT, RunClimateScenarioID INT, RunBiomassConversionScenarioID INT, RunBiomassTurnoverScenarioID INT, RunDOMTurnoverScenarioID INT, RunDMScenarioID INT);" & _
                "INSERT INTO tblStandInitialization VALUES (1, 'Stand A', 1, 2, 1, 1, 1, 1);" & _
                "CREATE TABLE tblRunTable (RunID INTEGER PRIMARY KEY, Name TEXT, RunDisturbanceScenarioID INT, RunGrowthScenarioID INT, RunClimateScenarioID INT, RunBiomassConversionScenarioID INT, RunBiomassTurnoverScenarioID INT, RunDOMTurnoverScenarioID INT, RunDMScenarioID INT);" & _
                "INSERT INTO tblRunTable VALUES (4, 'Run A', 1, 1, 1, 1, 1, 1, 1);" & _
                "CREATE TABLE tblSimulation (SimulationID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, StandInitializationID INT, RunID INT);" & _
                "INSERT INTO tblSimulation VALUES (1, 'Sim A', '', 1, 4);")
            Using cmd As New SqliteCommand(sql.ToString(), cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using

        Dim projFile As String = Path.Combine(dir, "Fill.cbmproj")
        Dim o As Opts = Opts.getInstance(projFile)
        ' InputDbPath and InputDbFileName together locate the database the fill methods read.
        o.InputDbPath = dir
        o.InputDbFileName = "Input.mdb"
        o.fillAssumptions()
        o.fillSimRunStandScection()
        o.save()

        Dim doc As New XmlDocument
        doc.Load(projFile)
        ' Index 2 is the third Assumption, which the test expects to be Climate. That follows the
        ' order of the scenario list: BiomassConversion, BiomassTurnover, Climate.
        Dim climate As XmlNode = doc.SelectNodes("/ZENREMEX/Definitions/Assumptions/Assumption")(2)
        Assert.Equal("Climate", climate.FirstChild.Value.Trim())
        Assert.Equal("Climate B", climate.SelectSingleNode("Value[@key='2']").InnerText)
        ' The stand's Climate element holds the name looked up from its ID (2), not the ID itself.
        Assert.Equal("Climate B", doc.SelectSingleNode("/ZENREMEX/Stands/Stand_Initialization_Assumption[@key='1']/Climate").InnerText)
        Assert.Equal("Disturbance A", doc.SelectSingleNode("/ZENREMEX/Runs/Run_Assumption[@key='4']/Disturbance").InnerText)
        ' The simulation node nests the run by its key (4), with the run's name as text.
        Assert.Equal("Run A", doc.SelectSingleNode("/ZENREMEX/Simulations/Simulation_Assumption[@key='1']/Run_Assumption[@key='4']").InnerText)
    End Sub

End Class
