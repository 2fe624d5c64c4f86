' Builds a ZENREMEX project database from the TIPSY regimes held in cRGM. LoadCBMdata fills the
' GlobalVars pick lists from the template and archive index databases. CreateDB then turns the
' regimes into a UserDataSet of classifiers, disturbance types and events, transition rules,
' inventory and yields, adds default rows and mapping options, copies the template database and
' starts a background writer thread. ShowStatus is polled by the form's timer: it moves status
' messages into the log and, once the thread has stopped, cleans up and either reports the saved
' file or launches the toolbox. The fields trd, status, writer and fileZenremexDatabaseName are
' set by CreateDB and read by ShowStatus, so CreateDB must run before the timer ticks.
Option Compare Text
Imports CBMSIT
Module modCBMSIT

    ''' <summary>
    ''' Runs writer.Write off the UI thread; ShowStatus watches its ThreadState to decide when the
    ''' build has finished.
    ''' </summary>
    Private trd As Threading.Thread
    ''' <summary>
    ''' Shared between the writer thread, which posts progress and messages, and ShowStatus, which
    ''' reads and clears them on each timer tick.
    ''' </summary>
    Private status As CBMSIT.ProjectCreation.ProjectCreationStatus
    ''' <summary>
    ''' Kept at module level so ShowStatus can call AbortWrite on it after the thread stops.
    ''' </summary>
    Private writer As CBMSIT.ProjectCreation.ZENREMEXProjectWriter
    ''' <summary>
    ''' Set in CreateDB and used by ShowStatus both in log lines and as the argument passed to
    ''' toolbox.exe.
    ''' </summary>
    Private fileZenremexDatabaseName As String = "" ' the name of the zenremex database being created

    ''' <summary>
    ''' Indexed by eClassifier values, so entry 0 is blank for none and, for example,
    ''' sClassifier(eClassifier.BEC) gives "BEC".
    ''' </summary>
    Private sClassifier() As String = New String() {"", "Species", "Regime", "BEC", "RegenMethod", "SpatialUnit"}
    ''' <summary>
    ''' These values name the classifiers and index sClassifier; they differ from the list positions
    ''' 0 to 4 that FillClassifiers uses as classifier IDs, where Species is 0 rather than 1.
    ''' </summary>
    Public Enum eClassifier As Integer
        none = 0 ' for lvl0 node
        Species = 1
        Regime = 2
        BEC = 3
        RegenMethod = 4
        SpatialUnit = 5
    End Enum

    ''' <summary>
    ''' Matches the ' - ' separator that DEFAULT_SPU_NAMES places between the admin and eco boundary
    ''' names.
    ''' </summary>
    Friend Const delim As String = " - "

    Private Const DEFAULTDISTTYPES As String = "SELECT * FROM tblDisturbanceTypeDefault "
    Private Const DEFAULTSPECIESTYPES As String = "SELECT * FROM tblSpeciesTypeDefault"
    Private Const DEFAULTNONFORESTTYPES_NAMES As String = _
        "SELECT tblAfforestationPreTypeDefault.PreTypeID, tblAfforestationPreTypeDefault.Name, tblAfforestationPreTypeDefault.Description " & _
        "FROM tblAfforestationPreTypeDefault"
    ''' <summary>
    ''' Builds each SPU name as admin boundary name, ' - ', eco boundary name, using Access bang
    ''' syntax, and sorts on that composite name; FillDefaultRows keys SPUs by this composite name,
    ''' and LoadCBMdata filters on its prefix.
    ''' </summary>
    Private Const DEFAULT_SPU_NAMES As String = _
        "SELECT tblSPUDefault.SPUID as SPUID, " & _
            "[tblAdminBoundaryDefault]![AdminBoundaryName] & ' - ' & [tblEcoBoundaryDefault]![EcoBoundaryName] AS SPUName, " & _
            "tblAdminBoundaryDefault.AdminBoundaryName, " & _
            "tblEcoBoundaryDefault.EcoBoundaryName " & _
        "FROM tblEcoBoundaryDefault " & _
        "INNER JOIN " & _
            "(tblAdminBoundaryDefault INNER JOIN tblSPUDefault " & _
                "ON tblAdminBoundaryDefault.AdminBoundaryID = " & _
                " tblSPUDefault.AdminBoundaryID) " & _
                "ON tblEcoBoundaryDefault.EcoBoundaryID = tblSPUDefault.EcoBoundaryID " & _
        "ORDER BY [tblAdminBoundaryDefault]![AdminBoundaryName] & ' - ' & [tblEcoBoundaryDefault]![EcoBoundaryName]"
    Private Const DEFAULT_ADMIN_NAMES As String = _
        "SELECT tblAdminBoundaryDefault.AdminBoundaryID, tblAdminBoundaryDefault.AdminBoundaryName " & _
        "FROM tblAdminBoundaryDefault"
    Private Const DEFAULT_ECO_NAMES As String = _
        "SELECT * " & _
        "FROM tblEcoBoundaryDefault"
    Private Const DEFAULT_UNFCCC As String = _
        "SELECT * FROM tblUNFCCCLandClass"
    ''' <summary>
    ''' Appends rows to the GlobalVars lists with ReDim Preserve, so each .lst must already be an
    ''' allocated array, for example an empty one with upper bound -1, and a second call adds the
    ''' same entries again.
    ''' </summary>
    Friend Sub LoadCBMdata()
        Dim cbmdb As New Controllers.CBMDBObject(pathCBMdb & "InputDB_Template.mdb")
        Dim archiveindex As New Controllers.CBMDBObject(pathCBMdb & "ArchiveIndex_Beta_Install.mdb")
        Dim table As DataTable

        ' UNFCCC land classes come from the template database; the list id is the class ID as
        ' text, which FillInventory later converts back to an integer.
        table = cbmdb.GetDataTable(DEFAULT_UNFCCC)
        frmZENREMEX.cmbUNFCCC.Items.Clear()
        With GlobalVars(gidUNFCCC)
            For Each row As DataRow In table.Rows
                ReDim Preserve .lst(.lst.GetUpperBound(0) + 1)
                .lst(.lst.GetUpperBound(0)) = New clsLstItm(row("name").ToString, row("UNFCCCLandClassID").ToString)
            Next
        End With

        'SPUs
        With GlobalVars(gidSPU)
            table = archiveindex.GetDataTable(DEFAULT_SPU_NAMES)
            For Each row As DataRow In table.Rows
                ' Only spatial units whose composite name starts with British Columbia are kept;
                ' the list id is the SPUID as text.
                If row("SpuName").ToString.StartsWith("British Columbia") Then
                    ReDim Preserve .lst(.lst.GetUpperBound(0) + 1)
                    .lst(.lst.GetUpperBound(0)) = New clsLstItm(row("SpuName").ToString, row("SpuID").ToString)
                End If
            Next
        End With


        ' One query feeds both disturbance lists in the same row order, so a given disturbance
        ' type sits at the same index in both lists, which FillDisturbanceTypes depends on.
        table = archiveindex.GetDataTable(DEFAULTDISTTYPES)

        ' Historic Disturbance
        With GlobalVars(gidDistHistoric)
            For Each row As DataRow In table.Rows
                ReDim Preserve .lst(.lst.GetUpperBound(0) + 1)
                ' The type name serves as both text and id, so the disturbance id stored per
                ' regime is the name itself.
                .lst(.lst.GetUpperBound(0)) = New clsLstItm(row("DistTypeName").ToString, row("DistTypeName").ToString)

            Next
        End With


        ' Last Disturbance
        With GlobalVars(gidDistRecent)
            For Each row As DataRow In table.Rows
                ReDim Preserve .lst(.lst.GetUpperBound(0) + 1)
                .lst(.lst.GetUpperBound(0)) = New clsLstItm(row("DistTypeName").ToString, row("DistTypeName").ToString)

            Next
        End With

        'Regeneration method
        With GlobalVars(gidRegenMeth)
            ' Fixes the list to exactly three entries, overwriting indices 0 to 2 and dropping
            ' anything beyond them.
            ReDim Preserve .lst(2)
            .lst(0) = New clsLstItm("Planted", "P")
            .lst(1) = New clsLstItm("Natural", "N")
            .lst(2) = New clsLstItm("Clumped", "C")
        End With
    End Sub

    ''' <summary>
    ''' Order matters here: the user data must exist before the mapping, which reads its
    ''' classifiers, and the log must exist before the status object built on it.
    ''' </summary>
    Friend Sub CreateDB()
        'This is the functoid for creating the database!

        'First a few scalars you are going to need in order to create the database
        Dim AgeMax As Integer = 200
        Dim AgeStep As Integer = 10

        ' AddLog writes to the application's own log; the SIT Log created below is a separate file
        ' handed to the writer.
        AddLog("Create Database", True)

        Dim ProjectName As String = "ImportedFromTIPSY"
        'Open archiveindex.mdb where most of the data is kept
        Dim ArchiveIndex As Controllers.CBMDBObject = _
            New Controllers.CBMDBObject(pathCBMdb & "ArchiveIndex_Beta_Install.mdb")

        'Populate a Default Rows object, which contains archiveindex data rows
        Dim DefaultData As Mapping.DefaultRows = FillDefaultRows(ArchiveIndex)

        'Create a new UserDataSet object
        Dim Data As UserData.UserDataSet = FillUserData()

        'Now create a mapping options object
        Dim MapOpt As Mapping.MappingOptions = FillMapping(DefaultData, Data)

        'Get a filename for the database you are creating, do this however seems best.
        'If you are using the common dialog for file open/save functions, be sure to update modproject.pathcbmout
        'As this should reflect where the zenremex databases typically go
        fileZenremexDatabaseName = pathCBMout & ProjectName & ".mdb"

        'Instantiate a Log 
        Dim Log As New Log
        ' The log file sits beside the output database and shares the project name, for example
        ' ImportedFromTIPSY_SITLog.txt.
        Log.Initialize(pathCBMout & ProjectName & "_SITLog.txt")

        'Instantiate a ProjectCreationStatus object
        status = New ProjectCreation.ProjectCreationStatus(Log)

        'Copy the InputDB template, which has already been created as part of building the CBMAO solution
        'This gets transformed into your ZENREMEX project
        AddLog("Copy InputDB", True)
        ' The template is copied with overwrite set to True, so an existing project with the same
        ' name is replaced before the writer fills it.
        System.IO.File.Copy(pathCBMdb & "InputDB_Template.mdb", fileZenremexDatabaseName, True)

        'Create a new ZENREMEXProjectWriter object
        AddLog("Starting ZENREMEX Project Writer: " & System.IO.Path.GetFileName(fileZenremexDatabaseName), True)
        ' The writer receives the user data, mapping, target file, archive index, default rows,
        ' log and status together; its Write method does the actual transfer.
        writer = New ProjectCreation.ZENREMEXProjectWriter(Data, MapOpt, fileZenremexDatabaseName, _
                                                      ArchiveIndex, DefaultData, Log, status)

        'Instantiate and start thread. This is not required from the standpoint of creating the database, but the idea
        'is to move the database creation along while displaying status information to the user.
        trd = New Threading.Thread(AddressOf writer.Write)
        ' A background thread does not keep the process alive if the application exits while the
        ' write is still running.
        trd.IsBackground = True
        ' CreateDB returns right after starting the thread; from here progress is reported only
        ' through the timer calling ShowStatus.
        trd.Start()

        'Turn on status update system
        frmZENREMEX.timStatus.Enabled = True
    End Sub

    ''' <summary>
    ''' Called on every tick of timStatus. The timer is switched off first when the thread has
    ''' stopped, so the last tick still drains the remaining messages before the cleanup at the end.
    ''' </summary>
    Friend Sub ShowStatus()
        Dim s As String

        'If process complete then disable timer
        If trd.ThreadState = Threading.ThreadState.Stopped Then frmZENREMEX.timStatus.Enabled = False

        If Not frmZENREMEX.timStatus.Enabled Then
            ' Resets the bar on the final tick; on other ticks PercentComplete is added to the
            ' bar's current value rather than assigned.
            frmZENREMEX.perStatus.Value = 0
        Else
            frmZENREMEX.perStatus.Value += status.PercentComplete
        End If

        'Get Status messages
        s = status.Status

        'Remove the messages from the status messages
        status.ClearStatus()

        'If the messages are empty then take a tick for the log
        If s.Trim = "" Then
            ' A lone dot acts as a heartbeat when the writer posted nothing since the last tick.
            AddLog(".", True)
        Else
            'If there are messages then add them to the log.
            For Each item As String In System.Text.RegularExpressions.Regex.Split(s, Environment.NewLine)
                If item <> "" Then AddLog(item, True)
            Next
        End If

        'If the process was completed then finish
        If frmZENREMEX.timStatus.Enabled = False Then
            'Clean house
            writer.AbortWrite()
            'Get rid of that memory!
            GC.WaitForPendingFinalizers()
            ' Collection runs after WaitForPendingFinalizers so that objects released by the
            ' writer can be reclaimed once the build is over.
            GC.Collect()
            ' An empty root path means the toolbox is not launched and the database is only
            ' reported as saved.
            If pathCBMroot = "" Then ' dont launch the zenremex project
                AddLog("ZENREMEX Project Saved: " & System.IO.Path.GetFileName(fileZenremexDatabaseName), True)
            Else
                'Launch the ZENREMEX Tool with the populated database passed as an argument
                AddLog("Launching ZENREMEX Project: " & System.IO.Path.GetFileName(fileZenremexDatabaseName), True)
                ' Chr(34) wraps the path in double quotes so that a path with spaces reaches
                ' toolbox.exe as one argument.
                Process.Start(pathCBMroot & "toolbox.exe", Chr(34) & fileZenremexDatabaseName & Chr(34))
            End If
        End If

    End Sub

    ''' <summary>
    ''' FillClassifiers must run before events, rules, inventory and yields, because each of these
    ''' indexes Data.Classifiers(0) to (4) by ID. Disturbance types rely on the GlobalVars lists
    ''' already loaded by LoadCBMdata.
    ''' </summary>
    Private Function FillUserData() As UserData.UserDataSet
        Dim rval As New UserData.UserDataSet

        AddLog("Fill Age Classes", True)
        FillAgeClasses(rval, 200, 10)

        AddLog("Fill Classifiers", True)
        FillClassifiers(rval)

        AddLog("Fill Disturbance Types", True)
        FillDisturbanceTypes(rval)

        AddLog("Fill Disturbance Events", True)
        FillDisturbanceEvents(rval)

        AddLog("Fill Transition Rules", True)
        FillTransitionRules(rval)

        AddLog("Fill Inventory", True)
        FillInventory(rval)

        AddLog("Fill Yields", True)
        FillYields(rval, 200, 10)

        Return rval
    End Function

    ''' <summary>
    ''' Disturbance and species types are mapped name to the same name for every default row, and
    ''' each used spatial unit value maps its description to itself, so user values are expected to
    ''' match the archive index names exactly.
    ''' </summary>
    Private Function FillMapping(ByVal DefaultRows As Mapping.DefaultRows, ByVal Data As UserData.UserDataSet) As Mapping.MappingOptions
        AddLog("Fill Mapping", True)

        Dim rval As New Mapping.MappingOptions

        rval.DisturbanceTypeOptions = New Mapping.DisturbanceTypeMapping
        ' we're not using a disturbance type classifier, no need for a default value
        For Each key As String In DefaultRows.DefaultDisturbanceTypeRowsByName.Keys
            rval.DisturbanceTypeOptions.Mapping.Add(key, key)
        Next
        rval.NonForestOptions = New Mapping.NonForestOptions
        rval.SpatialUnitOptions = New Mapping.SpatialUnitOptions
        rval.SpatialUnitOptions.ClassifierMode = Mapping.SpatialUnitClassifierMode.UpdateUserValues

        ' Index 4 is the spatial unit classifier and index 0 the species classifier, because
        ' FillClassifiers adds them in that fixed order.
        rval.SpatialUnitOptions.SPUClassifier = Data.Classifiers(4)

        ' Add default values here.
        For Each V As UserData.ClassifierValue In Data.Classifiers(4).ClassifierValues
            Dim key As String = V.Description
            Dim value As String = V.Description
            rval.SpatialUnitOptions.SPUClassifierMapping.Add(key, value)
        Next

        rval.SpeciesOptions = New Mapping.SpeciesOptions
        rval.SpeciesOptions.SpeciesClassifier = Data.Classifiers(0)
        For Each key As String In DefaultRows.DefaultSpeciesTypeRowsByName.Keys
            rval.SpeciesOptions.SpeciesTypeMappings.Add(key, key)
        Next

        Return rval
    End Function

    ''' <summary>
    ''' Adds a zero class AgeID0 first and then one class per step, passing AgeStep and 1 + age -
    ''' AgeStep. With 200 and 10 this gives AgeID1 to AgeID20 with starts 1, 11, and so on up to
    ''' 191, 21 entries in all. AgeStep must be positive.
    ''' </summary>
    Private Sub FillAgeClasses(ByRef Data As UserData.UserDataSet, Optional ByVal AgeMax As Integer = 200, Optional ByVal AgeStep As Integer = 10)
        Data.AgeClasses = New List(Of UserData.AgeClass)

        ' Default value for error checking
        Data.AgeClasses.Add(New UserData.AgeClass("AgeID0", 0, 0))

        Dim counter As Integer = 0
        For age As Integer = AgeStep To AgeMax Step AgeStep
            counter += 1
            Data.AgeClasses.Add(New UserData.AgeClass("AgeID" & counter.ToString("0"), AgeStep, 1 + age - AgeStep))
        Next age
    End Sub

    ''' <summary>
    ''' Classifiers get IDs 0 to 4 in the order they are added, and value IDs are list positions
    ''' plus one. Before building, the SPU list's inuse counters are reset and then counted once per
    ''' regime, so only spatial units used by at least one regime become values.
    ''' </summary>
    Private Sub FillClassifiers(ByRef Data As UserData.UserDataSet)
        Data.Classifiers = New List(Of UserData.Classifier)

        Dim targ As Integer = gidSPU
        Dim x As Integer
        For x = 0 To GlobalVars(targ).lst.GetUpperBound(0)
            GlobalVars(targ).lst(x).inuse = 0
        Next
        For x = 0 To cRGM.GetUpperBound(0)
            ' GetUserValueID returns the position within the SPU list of the value a regime uses,
            ' and that entry's counter is incremented.
            GlobalVars(targ).lst(GetUserValueID(cRGM(x), targ)).inuse += 1
        Next

        'Add a species classifier 
        Dim C As UserData.Classifier = New UserData.Classifier(0, eClassifier.Species, sClassifier(eClassifier.Species))
        C.ClassifierValues = New List(Of UserData.ClassifierValue)
        For x = 0 To SpecCBMname.GetUpperBound(0)
            ' SpecCode and SpecCBMname are parallel arrays, so index x gives the code and name of
            ' the same species.
            C.ClassifierValues.Add(New UserData.ClassifierValue(x + 1, SpecCode(x), SpecCBMname(x)))
        Next
        Data.Classifiers.Add(C)

        ' Add a simulation classifier
        C = New UserData.Classifier(1, eClassifier.Regime, sClassifier(eClassifier.Regime))
        C.ClassifierValues = New List(Of UserData.ClassifierValue)
        For x = 0 To cRGM.GetUpperBound(0)
            ' Regime values are keyed by the regime's index as text, "0", "1" and so on, which is
            ' the same string the event, rule, inventory and yield records use.
            C.ClassifierValues.Add(New UserData.ClassifierValue(x + 1, x.ToString("0"), cRGM(x).sName))
        Next
        Data.Classifiers.Add(C)

        ' Add a BEC classifier
        C = New UserData.Classifier(2, eClassifier.BEC, sClassifier(eClassifier.BEC))
        C.ClassifierValues = New List(Of UserData.ClassifierValue)
        For x = 0 To BECcode.GetUpperBound(0)
            C.ClassifierValues.Add(New UserData.ClassifierValue(x + 1, BECcode(x), BECname(x)))
        Next
        Data.Classifiers.Add(C)

        C = New UserData.Classifier(3, eClassifier.RegenMethod, sClassifier(eClassifier.RegenMethod))
        C.ClassifierValues = New List(Of UserData.ClassifierValue)
        With GlobalVars(gidRegenMeth)
            For x = 0 To .lst.GetUpperBound(0)
                C.ClassifierValues.Add(New UserData.ClassifierValue(x + 1, .lst(x).id, .lst(x).text))
            Next
        End With
        Data.Classifiers.Add(C)

        C = New UserData.Classifier(4, eClassifier.SpatialUnit, sClassifier(eClassifier.SpatialUnit))
        C.ClassifierValues = New List(Of UserData.ClassifierValue)
        With GlobalVars(gidSPU)
            For x = 0 To .lst.GetUpperBound(0)
                If .lst(x).inuse > 0 Then
                    ' Value IDs keep the full-list position plus one, so they can have gaps; if
                    ' only positions 2 and 5 are used, the values get IDs 3 and 6.
                    C.ClassifierValues.Add(New UserData.ClassifierValue(x + 1, .lst(x).id, .lst(x).text))
                End If
            Next
        End With
        Data.Classifiers.Add(C)

    End Sub

    ''' <summary>
    ''' Counts the historic and most recent disturbance of each regime in the historic list, then
    ''' adds one DisturbanceType for each type used, with its name as both of the first two
    ''' arguments and a blank third.
    ''' </summary>
    Private Sub FillDisturbanceTypes(ByRef Data As UserData.UserDataSet)

        Dim targ As Integer
        Dim x As Integer
        targ = gidDistHistoric
        For x = 0 To GlobalVars(targ).lst.GetUpperBound(0)
            GlobalVars(gidDistHistoric).lst(x).inuse = 0
        Next
        For x = 0 To cRGM.GetUpperBound(0)
            GlobalVars(gidDistHistoric).lst(GetUserValueID(cRGM(x), gidDistHistoric)).inuse += 1
            ' The index is looked up in the recent list but counted in the historic list; this
            ' works because LoadCBMdata fills both lists from the same rows in the same order.
            GlobalVars(gidDistHistoric).lst(GetUserValueID(cRGM(x), gidDistRecent)).inuse += 1
        Next
        Data.DisturbanceTypes = New List(Of UserData.DisturbanceType)
        For x = 0 To GlobalVars(gidDistHistoric).lst.GetUpperBound(0)
            If GlobalVars(gidDistHistoric).lst(x).inuse > 0 Then
                Data.DisturbanceTypes.Add(New UserData.DisturbanceType(GlobalVars(gidDistHistoric).lst(x).id, GlobalVars(gidDistHistoric).lst(x).id, ""))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one disturbance event per regime with the same classifier values that FillInventory
    ''' and FillTransitionRules assign, so each event matches that regime's stand. The harvest age
    ''' becomes the disturbance year, and the regime's area is the target.
    ''' </summary>
    Private Sub FillDisturbanceEvents(ByRef Data As UserData.UserDataSet)
        Data.DisturbanceEvents = New List(Of UserData.DisturbanceEvent)
        For x As Integer = 0 To cRGM.GetUpperBound(0)
            Dim distEvent As UserData.DisturbanceEvent = New UserData.DisturbanceEvent
            ' must update this piece if the number of age classes change
            distEvent.AgeClasses(0) = -1
            distEvent.AgeClasses(1) = -1
            distEvent.AgeClasses(2) = -1
            distEvent.AgeClasses(3) = -1

            ' The species classifier takes only the regime's first species code.
            distEvent.ClassifierValues(Data.Classifiers(0).ID) = cRGM(x).cSpecCode(0)
            distEvent.ClassifierValues(Data.Classifiers(1).ID) = x.ToString("0")
            distEvent.ClassifierValues(Data.Classifiers(2).ID) = GetUserValue(cRGM(x), gidBEC)
            distEvent.ClassifierValues(Data.Classifiers(3).ID) = GetUserValue(cRGM(x), gidRegenMeth)
            distEvent.ClassifierValues(Data.Classifiers(4).ID) = GetUserValue(cRGM(x), gidSPU)
            distEvent.DisturbanceType = GetUserValue(cRGM(x), gidDistRecent)
            ' Convert.ToInt32 throws if the stored harvest age is not numeric text.
            distEvent.DisturbanceYear = Convert.ToInt32(GetUserValue(cRGM(x), gidAgeHarvest))
            distEvent.Efficiency = 1.0#

            ' eligibility parameters do not apply
            For y As Integer = 0 To 20
                ' Sets all 21 eligibility entries, 0 to 20, to -1.
                distEvent.EligibilityParameters(y) = -1.0#
            Next
            distEvent.Sort = UserData.SortType.GHGOnly

            ' THESE NOT USED TO DEFINE DISTURBANCE AREA

            ' no spatial data, so cant spatially reference
            distEvent.SpatialReference = -1
            distEvent.target = UserData.TargetType.Area
            distEvent.TargetSum = Convert.ToDouble(GetUserValue(cRGM(x), gidArea))

            Data.DisturbanceEvents.Add(distEvent)
        Next
    End Sub

    ''' <summary>
    ''' Creates one rule per regime with source and target classifier values identical, so a stand
    ''' keeps its classification after its recent disturbance type, with all of its area
    ''' transitioned and no regeneration delay.
    ''' </summary>
    Private Sub FillTransitionRules(ByRef Data As UserData.UserDataSet)
        Data.TransitionRules = New List(Of UserData.TransitionRule)

        For x As Integer = 0 To cRGM.GetUpperBound(0)
            Dim rule As New UserData.TransitionRule()

            rule.AgeClasses(0) = -1
            rule.AgeClasses(1) = -1
            rule.AgeClasses(2) = -1
            rule.AgeClasses(3) = -1

            rule.DisturbanceType = GetUserValue(cRGM(x), gidDistRecent)

            rule.SourceClassifierValues(Data.Classifiers(0).ID) = cRGM(x).cSpecCode(0)
            rule.SourceClassifierValues(Data.Classifiers(1).ID) = x.ToString("0")
            rule.SourceClassifierValues(Data.Classifiers(2).ID) = GetUserValue(cRGM(x), gidBEC)
            rule.SourceClassifierValues(Data.Classifiers(3).ID) = GetUserValue(cRGM(x), gidRegenMeth)
            rule.SourceClassifierValues(Data.Classifiers(4).ID) = GetUserValue(cRGM(x), gidSPU)

            rule.TargetClassifierValues(Data.Classifiers(0).ID) = cRGM(x).cSpecCode(0)
            rule.TargetClassifierValues(Data.Classifiers(1).ID) = x.ToString("0")
            rule.TargetClassifierValues(Data.Classifiers(2).ID) = GetUserValue(cRGM(x), gidBEC)
            rule.TargetClassifierValues(Data.Classifiers(3).ID) = GetUserValue(cRGM(x), gidRegenMeth)
            rule.TargetClassifierValues(Data.Classifiers(4).ID) = GetUserValue(cRGM(x), gidSPU)

            rule.ResetAge = -1
            rule.RegenDelay = 0
            rule.Percent = 100.0#

            rule.SpatialReference = -1
            Data.TransitionRules.Add(rule)
        Next

    End Sub

    ''' <summary>
    ''' Adds one inventory record per regime, with the current age and area converted from their
    ''' stored text and the same five classifier values that its event and rule use.
    ''' </summary>
    Private Sub FillInventory(ByRef Data As UserData.UserDataSet)
        Data.Inventories = New List(Of UserData.Inventory)
        For x As Integer = 0 To cRGM.GetUpperBound(0)
            Dim i As New UserData.Inventory
            i.Age = Convert.ToInt32(GetUserValue(cRGM(x), gidAgeCurrent))
            i.Area = Convert.ToDouble(GetUserValue(cRGM(x), gidArea))
            i.ClassifierValues(Data.Classifiers(0).ID) = cRGM(x).cSpecCode(0)
            i.ClassifierValues(Data.Classifiers(1).ID) = x.ToString("0")
            i.ClassifierValues(Data.Classifiers(2).ID) = GetUserValue(cRGM(x), gidBEC)
            i.ClassifierValues(Data.Classifiers(3).ID) = GetUserValue(cRGM(x), gidRegenMeth)
            i.ClassifierValues(Data.Classifiers(4).ID) = GetUserValue(cRGM(x), gidSPU)

            i.Delay = 0

            i.HistoricDisturbance = GetUserValue(cRGM(x), gidDistHistoric)

            i.MostRecentDisturbance = GetUserValue(cRGM(x), gidDistRecent)

            i.SpatialReference = -1

            'here we are using the id of UNFCCCLAND
            '  TIPSY sets to "land use type id".
            '  id to code works as its analogous to the UNFCCC as defined in IPCC 2006 volume 4 chapter 3
            '     the imported codes in TIPSY are always the default unfccc codes
            'there is no guarantee that in ZENREMEX the user has left these unchanged. this should not be an issue in beta
            i.UNFCCCLandClass = Convert.ToInt32(GetUserValue(cRGM(x), gidUNFCCC))
            Data.Inventories.Add(i)
        Next
    End Sub

    ''' <summary>
    ''' Builds one yield per species of each regime. Each yield carries the regime's classifier set,
    ''' with the leading species, and names its own species separately. Each curve starts with 0 for
    ''' age 0 and adds one volume per step, so 200 and 10 give 21 values, one per age class from
    ''' FillAgeClasses.
    ''' </summary>
    Private Sub FillYields(ByRef Data As UserData.UserDataSet, Optional ByVal AgeMax As Integer = 200, Optional ByVal AgeStep As Integer = 10)
        Data.Yields = New List(Of UserData.Yield)
        ' Starts as an empty two-dimensional array; the reads below expect GetVolumes to have
        ' provided one row per age step and one column per species of the current regime.
        Dim yld(,) As Double = New Double(-1, -1) {}
        Dim a, s As Integer, y As UserData.Yield
        For a = 0 To cRGM.GetUpperBound(0) ' regime
            GetVolumes(cRGM(a), yld, AgeMax, AgeStep)

            For s = 0 To cRGM(a).cSpecCode.GetUpperBound(0)
                y = New UserData.Yield
                y.Classifiers(Data.Classifiers(0).ID) = cRGM(a).cSpecCode(0)
                y.Classifiers(Data.Classifiers(1).ID) = a.ToString("0")
                y.Classifiers(Data.Classifiers(2).ID) = GetUserValue(cRGM(a), gidBEC)
                y.Classifiers(Data.Classifiers(3).ID) = GetUserValue(cRGM(a), gidRegenMeth)
                y.Classifiers(Data.Classifiers(4).ID) = GetUserValue(cRGM(a), gidSPU)
                y.SpeciesClassifier = cRGM(a).cSpecCode(s)

                Dim tmp As Integer = -1
                y.YieldCurve.Add(0.0)

                For j As Integer = AgeStep To AgeMax Step AgeStep
                    tmp += 1
                    ' Row tmp runs from 0 to AgeMax / AgeStep - 1, for example 0 to 19, and column
                    ' s selects the species of this yield.
                    y.YieldCurve.Add(yld(tmp, s))
                Next

                Data.Yields.Add(y)
            Next

        Next
    End Sub

    ''' <summary>
    ''' Loads archive index rows into lookups keyed by name, plus eco boundaries by ID. It uses the
    ''' same disturbance and SPU queries as LoadCBMdata, so the names stored per regime match these
    ''' keys; FillMapping iterates the disturbance and species keys.
    ''' </summary>
    Private Function FillDefaultRows(ByVal DBObj As Controllers.CBMDBObject) As Mapping.DefaultRows
        Dim DefaultData As New Mapping.DefaultRows

        AddLog("Default Disturbance Types", True)
        Dim table As DataTable
        table = DBObj.GetDataTable(DEFAULTDISTTYPES)
        For Each r As DataRow In table.Rows
            DefaultData.DefaultDisturbanceTypeRowsByName.Add(r("DistTypeName").ToString, r)
        Next

        AddLog("Default Non-Forest Types", True)
        Dim nfTable As DataTable = DBObj.GetDataTable(DEFAULTNONFORESTTYPES_NAMES)
        For Each r As DataRow In nfTable.Rows
            DefaultData.DefaultNonForestTypeRowsByName.Add(r("Name").ToString, r)
        Next

        AddLog("Default Admin Boundaries", True)
        Dim adminTable As DataTable = DBObj.GetDataTable(DEFAULT_ADMIN_NAMES)
        For Each r As DataRow In adminTable.Rows
            DefaultData.DefaultAdminBoundaryRowsByName.Add(r("AdminBoundaryName").ToString, r)
        Next

        AddLog("Default Eco Boundaries", True)
        Dim ecoTable As DataTable = DBObj.GetDataTable(DEFAULT_ECO_NAMES)
        For Each r As DataRow In ecoTable.Rows
            DefaultData.DefaultEcoBoundaryRowsByName.Add(r("EcoBoundaryName").ToString, r)
            DefaultData.DefaultEcoBoundaryRowsByDefaultEcoBoundaryID.Add( _
                Convert.ToInt32(r("EcoBoundaryID")), r)
        Next

        AddLog("Default SPUs", True)
        Dim spuTable As DataTable = DBObj.GetDataTable(DEFAULT_SPU_NAMES)
        For Each r As DataRow In spuTable.Rows
            DefaultData.DefaultSPUsByName.Add(r("SPUName").ToString, r)
        Next

        AddLog("Default Species", True)
        Dim speciesTable As DataTable = DBObj.GetDataTable(DEFAULTSPECIESTYPES)
        For Each r As DataRow In speciesTable.Rows
            DefaultData.DefaultSpeciesTypeRowsByName.Add(r("SpeciesTypeName").ToString, r)
        Next


        Return DefaultData
    End Function

End Module
