Option Compare Text

Imports System.Xml
Imports System.IO
Imports Microsoft.Win32
Imports DbXmlUtilities
Imports StringUtilities

#Region "Option Config Instructions"
'When adding a new option, insert a const in the Options.OptionNodes class, below, whose value, type and name
'match the definition of the corresponding XML option node in the toolbox xml file. 
'eg. If the XML option node is: 
'                                <Options>
'                                    <XYZ value ="c:\output.xml">
'then declare it in OptionNodes as follows:
'
'               Public Const XYZ as String = "XYZ"
'
#End Region

''' <summary>
''' Public class (named Options) which contains data access methods and properties designed to gain access to the selected
''' project's options xml file. Also, contains the options concerning the toolbox and the tools that it authorizes 
''' ie. makelist, post.etc.. The toolbox options are currently saved in an xml file. 
''' </summary>
''' <remarks>
''' When an option has a "reasonable" default value, it is invoked from the GetOptionOrUseDefault method. When it doesn't 
''' have a reasonable default value and when a project may properly lack such an option, or when access to the option value 
''' must account for project-specific and toolbox-specific default values, then the method "getOption" should be used. 
''' Otherwise error logic is required to handle the possibility that the option may not exist in the methods using it. 
''' </remarks>
<System.Serializable()> _
Public NotInheritable Class Options
#Region "Namespace Constants and properties"
    ''' <summary>
    ''' Fallback values used when an option is absent. Relative paths here are combined with
    ''' StartupPath by the getters.
    ''' </summary>
    Public Class Defaults
#Region "Constants"
        'this class contains a compilation of all the option default values and default project settings.
        Enum Numeric
            ''' <summary>
            ''' Several members share the value 1, so a value cannot be turned back into a
            ''' unique member name; use these only as numbers.
            ''' </summary>
            INPUT_SIMULATION_ID = 1
            INPUT_PERM_ARCH_ID = 1
            STATUS = 2
            CLIENT_ID = 0
            INPUT_ZENREMEX_RUN_ID = 1
            ZENREMEX_VERSION_ID = 1
            INPUT_STAND_INITIALIZATION_ID = 1
            MAKELIST_VERSION_ID = 1
            RESULTS_PERM_ARCH_ID = 1
            RULES_VERSION_ID = 4
            YEARS_IN_TIMESTEP = 1
            MIN_VIEW_NUM = 1
            DEFAULT_VIEW_NUM = 5
            MAX_VIEW_NUM = 10
            DME_LIST_VIEW = 1
            DME_GRID_VIEW = 2
        End Enum

        Public Const allSPUsProcessed As Boolean = False
        Public Const isArchived As Boolean = False
        Public Const isInCombinedArchive As Boolean = False
        Public Const ReportType As Integer = 0
        Public Const ProjectType As Integer = 1
        Public Const preserveTempFiles As Boolean = False
        Public Const startupLanguage As String = "english"
        Public Const OperationalScaleDirectory As String = "Operational-Scale ZENREMEX-CFS3"
        Public Const standardImportAuthorName As String = "N/A"
        ''' <summary>
        ''' Ends with DBQ= so that a database file path can be appended directly.
        ''' </summary>
        Public Const connectionString As String = "Driver={Microsoft Access Driver (*.mdb)};DBQ="
        Public Const workingDirectory As String = "Temp\"
        ''' <summary>
        ''' Written for options that have no matching property, and initializeOptionNodes warns
        ''' when it sees it. Being relative and containing a backslash, it reads back as
        ''' StartupPath\Undefined\.
        ''' </summary>
        Public Const dummyOptionValue As String = ".\Undefined\"
        Public Const adminDbsPath As String = "Admin\DBs\"
        Public Const ZENREMEXExecutable As String = "Admin\Executables\ZENREMEX.exe"
        Public Const MakelistExecutable As String = "Admin\Executables\Makelist.exe"
        Public Const projectsDirectory As String = "Projects\"
        Public Const exampleInputDbPath As String = "Projects\Single Stand Example\"
        Public Const outputDbPath As String = "Temp\"
        Public Const exampleResultsDb As String = "Projects\Single Stand Example\Results\"
        Public Const preMadeViewsPath As String = "Views\"
        Public Const genOutputPath As String = "C:\output\"
        Public Const svlWildcardFileName As String = "svl*.ini"

#End Region

        '["Input DBs"]
        Public Const inputDbSubDirectory As String = "Input DBs"
        '["Run Results DBs"]
        Public Const outputDbSubDirectory As String = "Run Results DBs"
        '["Results"]
        Public Const projectResultsDirectory As String = "Results"
        Public Const preMadeViewsName As String = "iview.dat"
        Public Const inputDbFileName As String = "Single Stand Example.mdb"
        Public Const inputDbTemplateFileName As String = "InputDB_template.mdb"
        Public Const runResultsDbFileName As String = "Effects of Clearcut Harvesting.mdb"
        Public Const bveRulesFileName As String = "BVERules.mdb"
        Public Const archiveIndexFileName As String = "ArchiveIndex_Beta_Install.mdb"
        Public Const archiveIndexFileNameFR As String = "ArchiveIndex_Beta_Install_fr.mdb"
        Public Const archiveIndexFileNameRU As String = "ArchiveIndex_Beta_Install_ru.mdb"
        Public Const archiveIndexFileNameES As String = "ArchiveIndex_Beta_Install_es.mdb"
        Public Const runResultsTemplateDbFileName As String = "RRDB_TemplateV4.mdb"
        Public Const loaderTemplateDbFileName As String = "RRDB_TemplateV4.mdb"
        Public Shared tutorialsDirectory As String = "Tutorials\"
    End Class
#End Region

#Region "Options"
    ''' <summary>
    ''' Each constant's value is used three ways: as the element name under /ZENREMEX/Options, as the
    ''' name getOption looks up, and as the Options property name that initializeOptionNodes
    ''' reads by reflection to get the initial value. Reflection matches names case-sensitively.
    ''' A value that matches no property is written as .\Undefined\ and a warning is shown.
    ''' Options read only through their own properties, such as UseCUDAMakelist or GPUChunkSize,
    ''' are not listed here, so they are not written into new files and fall back to their
    ''' defaults.
    ''' </summary>
    Private Class OptionNodes
        Public Const INPUT_DB_NAME As String = "InputDbFileName"
        Public Const INPUT_DB_PATH As String = "InputDbPath"
        Public Const INPUT_DB_TEMPLATE_NAME As String = "InputDbTemplateFileName"
        Public Const INPUT_DB_TEMPLATE_PATH As String = "InputDbTemplatePath"
        Public Const RUN_RESULTS_DB_NAME As String = "RunResultsDbFileName"
        Public Const RUN_RESULTS_DB_PATH As String = "RunResultsDbPath"
        Public Const ARCHIVE_INDEX_NAME As String = "ArchiveIndexDbFileName"
        Public Const ARCHIVE_INDEX_PATH As String = "ArchiveIndexDbPath"
        Public Const LOADER_TEMPLATE_NAME_AND_PATH As String = "LoaderTemplateDbPath"
        Public Const RUN_RESULTS_TEMPLATE_NAME_AND_PATH As String = "RunResultsTemplateDbPath"
        Public Const BVE_RULES_NAME_AND_PATH As String = "BVERulesDbPath"
        Public Const PRE_MADE_VIEWS_NAME_AND_PATH As String = "PreMadeViewsNameAndPath"
        Public Const SIMULATION_SCHEDULER_WORKING_DIRECTORY As String = "SimulationSchedulerWorkingDirectory"
        Public Const SHOW_LANGUAGE_SELECTION_AT_STARTUP As String = "ShowLanguageSelectionAtStartup"
        Public Const SHOW_DISCLAIMER_AT_STARTUP As String = "ShowDisclaimerAtStartup"
        Public Const STARTUP_LANGUAGE As String = "StartupLanguage"
        Public Const LOG_AUTO As String = "LogAuto"
        Public Const PROJECT_ID As String = "ProjectID"
        Public Const CONNECTION_STRING_WITHOUT_PATH As String = "ConnectionStringWithoutPath"
        Public Const MAX_VIEW_NUM As String = "MaxViewNum"
        Public Const MAX_VIEW_STYLE_LAYOUT As String = "MaxViewStyleLayout"
        Public Const DEFAULT_VIEW_STYLE As String = "DefaultViewStyle"
        Public Const GEN_OUTPUT_DIR As String = "GenOutputDir"
        Public Const DME_DEFAULT_VIEW As String = "DMEdefaultView"
        Public Const RUN_TYPE As String = "RunType"
        Public Const DME_ZEROS_SUPPRESSED As String = "DMEzerosSuppressed"
        Public Const REPORT_TYPE As String = "ReportType"
        Public Const PROJECT_TYPE As String = "ProjectType"
        Public Const PRESERVE_TEMP_FILES As String = "PreserveTempFiles"
    End Class
#End Region

#Region "Private vars, consts and properties"
    ''' <summary>
    ''' Created once and reused; SetupOptions reloads or clears its content rather than
    ''' replacing the object.
    ''' </summary>
    Private projectXmlDoc As New XmlDocument
    Private projectOptions As XmlNode
    Private toolboxXmlDoc As New XmlDocument
    Private toolboxOptions As XmlNode
    ''' <summary>
    ''' Empty until a project is set up, and save() skips the project file while it is empty.
    ''' </summary>
    Private _projectFilePath As String = ""
    Private _toolboxFilePath As String = ""
    ''' <summary>
    ''' Keeps tables read by GetNodeRows across calls; addSimRunStandEntry looks names up here.
    ''' </summary>
    Private currentDataSet As New DataSet
    ''' <summary>
    ''' Opened by fillAssumptions and fillSimRunStandScection and closed at the end of each.
    ''' </summary>
    Private currentDbConnection As Object ' from DBUtil.connectDb: its OleDb type name is ambiguous here beside the Jet stand-in (stubs/OleDb)

#Region "Input and Output Db Path and Filename"
    Private _nodeInputDBFileName As XmlNode
    Private _nodeInputDBPath As XmlNode
#End Region

#Region "Import"
    ''' <summary>
    ''' Set by initBuild for whichever document it last built. The add and delete methods below
    ''' look their section up again in projectXmlDoc before using it.
    ''' </summary>
    Private parDef As XmlNode
    Private parSim As XmlNode
    Private parStand As XmlNode
    Private parRun As XmlNode
    ''' <summary>
    ''' Text of the Item elements placed under Definitions/Inventories in a new project file.
    ''' </summary>
    Private invDefs() As String = {"Administrative Boundaries", _
                                    "AgeClasses", _
                                    "Classifiers", _
                                    "Disturbance Types", _
                                    "Ecological Boundaries", _
                                    "Forest Types", _
                                    "Spatial Unit Groups", _
                                    "Spatial Units", _
                                    "Species Types"}
    ''' <summary>
    ''' Order matters. fillAssumptions and addAsummptionValue address these categories by
    ''' position, 0 being Biomass Conversion Parameters and 6 Growth and Yield.
    ''' </summary>
    Private asmpDefs() As String = {"Biomass Conversion Parameters", _
                                    "Biomass Turnover Parameters", _
                                    "Climate", _
                                    "Disturbance and Management Activities", _
                                    "Disturbance Matrices", _
                                    "DOM Turnover Parameters", _
                                    "Growth and Yield"}
#End Region
#End Region

#Region " Singeleton properties "
    Private Shared _instance As Options = Nothing
    Public Shared ReadOnly Property TempSubDirectory() As String
        Get
            Return _kTempSubDirectory
        End Get
    End Property
    Public Shared ReadOnly Property MakelistSubDirectory() As String
        Get
            Return _kMakelistSubDirectory
        End Get
    End Property

    Public Shared ReadOnly Property ZenremexRunSubDirectory() As String
        Get
            Return _kZenremexRunSubDirectory
        End Get
    End Property

    Public Shared ReadOnly Property InputSubDirectory() As String
        Get
            Return _kInputSubDirectory
        End Get
    End Property

    Public Shared ReadOnly Property OutputSubDirectory() As String
        Get
            Return _kOutputSubDirectory
        End Get
    End Property

    Public Shared ReadOnly Property InputDbSubDirectory() As String
        Get
            Return _kInputDbSubDirectory
        End Get
    End Property

    Public Shared ReadOnly Property OutputDbSubDirectory() As String
        Get
            Return _kOutputDbSubDirectory
        End Get
    End Property

    Public Shared ReadOnly Property ProjectResultsDirectory() As String
        Get
            Return _kProjectResultsDirectory
        End Get
    End Property

    Public Shared ReadOnly Property SVLWildcardFileName() As String
        Get
            Return _kSVLWildcardFileName
        End Get
    End Property

    Public Shared ReadOnly Property MonteCarloSummaryResultsWildcardFileName() As String
        Get
            Return _kMonteCarloSummaryResultsWildcardFileName
        End Get
    End Property
#End Region

#Region "Constant and default values "

    Private Const _kMakelistSubDirectory As String = "Makelist"
    Private Const _kZenremexRunSubDirectory As String = "ZENREMEXRun"
    Private Const _kInputSubDirectory As String = "input"
    Private Const _kTempSubDirectory As String = "temp"
    Private Const _kOutputSubDirectory As String = "output"
    Private Const _kInputDbSubDirectory As String = "Input DBs"
    Private Const _kOutputDbSubDirectory As String = "Run Results DBs"
    Private Const _kProjectResultsDirectory As String = "Results"
    Private Const _kSVLWildcardFileName As String = "svl*.ini"
    Private Const _kMonteCarloSummaryResultsWildcardFileName As String = "summary*.out"
    Private Const _defaultZenremexProjectFileName As String = "Global"
    Public Const _defaultZenremexProjectFileExtension As String = ".cbmproj"
    Private Const _defaultToolboxSettingsFileName As String = "ZENREMEXToolbox"
    Private Const _defaultToolboxSettingsFileExtension As String = ".xml"
    Private Const _cvsRoot As String = "c:\VS2008Branch"
    Private Const _defaultReleasePath As String = "."
    Private Const _defaultBuildTempPath As String = "C:\BuildTemp\"
    Private Shared _defaultDevelopmentPath As String = System.IO.Path.Combine(_cvsRoot, "dev\Unified\")
    Private Shared _defaultDbPath As String = System.IO.Path.Combine(_defaultDevelopmentPath, "DB\")
    Private Const _defaultPathOfViewsInRegistry As String = "Software\ZENREMEX\Post\Views\"
    Private Shared cvsInstallDirectory As String = System.IO.Path.Combine(_defaultDevelopmentPath, "Install Directory\")
    Private Shared _defaultPathAndFileContainingPreMadeViews As String = System.IO.Path.Combine(_defaultDevelopmentPath, "Post\Visualization.2\Views\ViewManager\QuickView\iview.dat")
    Private Shared _defaultZenremexProjectFilePath As String = System.IO.Path.Combine(_defaultDevelopmentPath, "Toolbox\")
    Private Shared _defaultToolboxSettingsFilePath As String = _defaultZenremexProjectFilePath

    ''' <summary>
    ''' These read-only values come straight from Defaults and are never stored in option files.
    ''' </summary>
    Public ReadOnly Property dummyWorkingDirectory() As String
        Get
            Return Defaults.dummyOptionValue
        End Get
    End Property

    Public ReadOnly Property standardImportAuthorName() As String
        Get
            Return Defaults.standardImportAuthorName
        End Get
    End Property
    Public ReadOnly Property allSPUsProcessed() As Boolean
        Get
            Return Defaults.allSPUsProcessed
        End Get
    End Property
    Public ReadOnly Property isArchived() As Boolean
        Get
            Return Defaults.isArchived
        End Get
    End Property
    Public ReadOnly Property isInCombinedArchive() As Boolean
        Get
            Return Defaults.isInCombinedArchive
        End Get
    End Property
    Public ReadOnly Property inputSimulationId() As Integer
        Get
            Return Defaults.Numeric.INPUT_SIMULATION_ID
        End Get
    End Property
    Public ReadOnly Property inputPermArchId() As Integer
        Get
            Return Defaults.Numeric.INPUT_PERM_ARCH_ID
        End Get
    End Property
    Public ReadOnly Property status() As Integer
        Get
            Return Defaults.Numeric.STATUS
        End Get
    End Property
    Public ReadOnly Property clientId() As Integer
        Get
            Return Defaults.Numeric.CLIENT_ID
        End Get

    End Property
    Public ReadOnly Property inputZenremexRunId() As Integer
        Get
            Return Defaults.Numeric.INPUT_ZENREMEX_RUN_ID
        End Get
    End Property
    Public ReadOnly Property zenremexVersionId() As Integer
        Get
            Return Defaults.Numeric.ZENREMEX_VERSION_ID
        End Get
    End Property
    Public ReadOnly Property inputStandInitializationId() As Integer
        Get
            Return Defaults.Numeric.INPUT_STAND_INITIALIZATION_ID
        End Get
    End Property
    Public ReadOnly Property makelistVersionId() As Integer
        Get
            Return Defaults.Numeric.MAKELIST_VERSION_ID
        End Get
    End Property
    Public ReadOnly Property resultsPermArchId() As Integer
        Get
            Return Defaults.Numeric.RESULTS_PERM_ARCH_ID
        End Get
    End Property
    Public ReadOnly Property rulesVersionId() As Integer
        Get

            Return Defaults.Numeric.RULES_VERSION_ID
        End Get
    End Property
    Public ReadOnly Property yearsInTimestep() As Integer
        Get
            Return Defaults.Numeric.YEARS_IN_TIMESTEP
        End Get
    End Property

    ''' <summary>
    ''' Saved as 1 to 3 in option files; the ProjectType setter accepts only this range.
    ''' </summary>
    Public Enum ProjectTypeValues As Integer
        FOREST_ONLY = 1
        NON_FOREST_ONLY = 2
        BOTH_FOREST_AND_NONFOREST = 3
    End Enum

    ''' <summary>
    ''' These values are saved in option files as integers: the first four are 0 to 3, then 6
    ''' and 7 are set explicitly. Renumbering a member changes the meaning of saved files.
    ''' </summary>
    Public Enum ReportTypeValues As Integer
        NORMAL
        NORMAL_AND_ECOCHECK
        MONTE_CARLO_SUMMARY_ONLY
        MONTE_CARLO_SUMMARY_AND_ECOCHECK
        NORMAL_AND_MONTE_CARLO_SUMMARY = 6
        NORMAL_MONTE_CARLO_AND_ECOCHECK
    End Enum

#End Region

#Region " Shared/Static methods "
    ''' <summary>
    ''' Only the first call's arguments construct the instance. Later calls switch projects only
    ''' when a non-empty path is given and loadProjectOptions is True; an empty path keeps the
    ''' current project. The public parameterless New builds a separate instance that
    ''' getInstance never returns.
    ''' </summary>
    Public Shared Function getInstance( _
        Optional ByVal pathToProjectFile As String = "", _
        Optional ByVal loadProjectOptions As Boolean = True _
    ) As Options
        ' If the instance has not yet been created, initialize a new instance.
        If _instance Is Nothing Then
            _instance = New Options(pathToProjectFile, loadProjectOptions)

            ' The instance has already been created so set up the
            ' project options if instructed to and if necessary.
        ElseIf _
                (Not pathToProjectFile Is Nothing AndAlso pathToProjectFile.Length > 0) AndAlso loadProjectOptions Then

            ' Returns early when the path equals the project file already loaded.
            _instance.SetupProjectOptions(pathToProjectFile)

        End If

        Return _instance

    End Function

    ' Returns the default project file path.
    Public Shared Function GetDefaultProjectFilePath() As String

        ' Example: a DefaultProjectFilePath of C:\App gives C:\App\Global.cbmproj.
        Return Path.Combine(DefaultProjectFilePath, _defaultZenremexProjectFileName & Options._defaultZenremexProjectFileExtension)

    End Function

#End Region

#Region " Lifetime "

    ' Sets up the singeleton instance of the Options class. 
    Private Sub New( _
        ByVal pathToProjectFile As String, _
        Optional ByVal loadProjectOptions As Boolean = True _
        )
        SetupToolboxOptions()

        'load the project options as well as the toolbox options unless instructed not to..
        If loadProjectOptions Then
            ' The toolbox is set up before the project. When a project file is created,
            ' initializeOptionNodes reads each option through getOption, which falls back to
            ' the toolbox. So a new project file takes its initial values from the toolbox
            ' file wherever that file holds them.
            SetupProjectOptions(pathToProjectFile)
        End If
    End Sub

    Public Sub New()
        Me.New("", True)
    End Sub

    ' Sets up the project XML file by loading the file and its options if found or by
    ' constructing the file based on defaults if not found.
    Private Sub SetupProjectOptions( _
        ByVal xmlFilePath As String _
    )
        If xmlFilePath Is Nothing OrElse xmlFilePath.Length = 0 Then
            ' An empty path falls back to Global.cbmproj in DefaultProjectFilePath.
            xmlFilePath = GetDefaultProjectFilePath()
        End If
        ' This check runs before the extension is forced, and Option Compare Text makes it
        ' case-insensitive. Passing C:\P\a.xml while C:\P\a.cbmproj is loaded does not match
        ' here, so the file is loaded again.
        If ProjectFile = xmlFilePath Then
            ' The option file has already been set up for the specified project file so
            ' there is no need to set it up again.
            Return
        End If

        ' Force the project file to have the default project file extension.
        Dim pathedFileExtension As String = Path.GetExtension(xmlFilePath)
        ' Case-insensitive under Option Compare Text, so ".CBMPROJ" is kept as it is. Example:
        ' C:\P\my.xml and C:\P\my both become C:\P\my.cbmproj.
        If Not pathedFileExtension = _defaultZenremexProjectFileExtension Then
            xmlFilePath = Path.Combine( _
                                        Path.GetDirectoryName(xmlFilePath), _
                                        Path.GetFileNameWithoutExtension(xmlFilePath) & _defaultZenremexProjectFileExtension _
                                        )
        End If

        ' Must be set before SetupOptions, because a missing file is created and written
        ' through save(), which writes to ProjectFile.
        _projectFilePath = xmlFilePath
        Trace.WriteLine("project file path: " & _projectFilePath)
        SetupOptions(xmlFilePath, projectXmlDoc, projectOptions)
    End Sub
    Private Sub SetupToolboxOptions()
        '  initialize toolbox options containing recent project file names
        _toolboxFilePath = Path.Combine(DefaultProjectFilePath, _defaultToolboxSettingsFileName & _defaultToolboxSettingsFileExtension)
        Dim fileInfo As New System.IO.FileInfo(_toolboxFilePath)
        If fileInfo.Exists Then
            toolboxXmlDoc.Load(fileInfo.FullName)
            toolboxXmlDoc.SelectSingleNode("ZENREMEX")
        End If

        SetupOptions(_toolboxFilePath, toolboxXmlDoc, toolboxOptions)

        ' Makes sure the registry key that Views and QuickViews read exists.
        SetupViewOptions()
    End Sub

    ''' <summary>
    ''' The toolbox file is reloaded from disk over the in-memory toolbox document, so unsaved
    ''' toolbox changes such as writerecent entries are lost unless save() is called first. The
    ''' project document keeps its content, but getOption no longer consults it and save() skips
    ''' it because ProjectFile is empty.
    ''' </summary>
    Public Sub DumpProjectOptionsAndReloadToolboxOptions()
        projectOptions = Nothing
        '  initialize toolbox options containing recent project file names
        _projectFilePath = ""

        SetupToolboxOptions()
    End Sub

    ' Sets up the XML file by loading the file and its options if found or by
    ' constructing the file based on defaults if not found.
    Private Sub SetupOptions( _
        ByVal xmlFilePath As String, _
        ByRef xmlDoc As XmlDocument, _
        ByRef optionsNode As XmlNode _
    )
        Dim fileInfo As New System.IO.FileInfo(xmlFilePath)

        ' If the options XML file exists load its options root.
        If fileInfo.Exists Then
            ' If the file exists but has no /ZENREMEX/Options, optionsNode becomes Nothing.
            ' getOption then falls back to the other document, and new options are not
            ' attached.
            xmlDoc.Load(xmlFilePath)
            optionsNode = xmlDoc.SelectSingleNode("/ZENREMEX/Options")

            ' The options XML file doesn't exist so construct it.
        Else
            ' DO NOT warn the user if the zenremexProject file does not exist. Create a new file automatically.
            Trace.WriteLine("Project File: " & xmlFilePath & " does not exist and will now be created.")
            ' The XmlDocument object is reused across projects, so its previous content is
            ' cleared before the new tree is built.
            xmlDoc.RemoveAll()
            ' Add an XML Declaration.
            XmlUtil.AddXmlDeclaration(xmlDoc, "1.0", "", "")
            ' Add the ZENREMEX node
            Dim zenremexNode As XmlNode = xmlDoc.AppendChild(xmlDoc.CreateNode(XmlNodeType.Element, "ZENREMEX", ""))
            ' Add the Options node
            optionsNode = xmlDoc.CreateNode(XmlNodeType.Element, "Options", "")
            zenremexNode.AppendChild(optionsNode)
            optionsNode = xmlDoc.SelectSingleNode("/ZENREMEX/Options")
            ' The Options element must already be in the document: setOption finds existing
            ' options through the absolute path and attaches new ones to this node.
            initializeOptionNodes(xmlDoc, optionsNode)
            ' initBuild also runs when a new toolbox file is built. That file gets the same
            ' Definitions, Simulations, Stands and Runs sections. parDef, parSim, parStand and
            ' parRun then point into whichever document was built last.
            initBuild(xmlDoc, zenremexNode)

            ' save() writes both files. During construction the toolbox is set up while
            ' _projectFilePath is still empty, so at that point only the toolbox file is
            ' written.
            save()
        End If
    End Sub

    ' Sets up the view options registry entries for the Post application which are stored in
    ' the registry for the user.
    Private Sub SetupViewOptions()
        ' initialize view options containing views and quick views
        Dim viewRegkey As RegistryKey = Registry.CurrentUser.OpenSubKey(_defaultPathOfViewsInRegistry, False)
        ' Only makes sure the key exists; no values are written here, so Views and QuickViews
        ' return Nothing until they are set.
        If Not viewRegkey Is Nothing Then
            viewRegkey.Close()
        Else
            Registry.CurrentUser.CreateSubKey(_defaultPathOfViewsInRegistry)
        End If
    End Sub
#End Region

#Region "IMPORT Options Code"

    Public ReadOnly Property standinits() As XmlNode
        Get
            Return getNode("standinit")
        End Get
    End Property

    Public ReadOnly Property runs() As XmlNode
        Get
            Return getNode("runs")
        End Get
    End Property

    ''' <summary>
    ''' Finds the option by the absolute path /ZENREMEX/Options/name in xmlDoc, not under
    ''' optionsNode, so an existing element is found even when optionsNode is Nothing. A new
    ''' element gets a single value attribute and is attached only when optionsNode is given;
    ''' otherwise the value is built and dropped. With overWrite False an existing value is
    ''' kept. The value is stored in its string form, so True becomes "True" and 5 becomes "5".
    ''' </summary>
    Public Shared Sub setOption(ByRef xmlDoc As XmlDocument, ByRef optionsNode As XmlNode, ByVal optionName As String, ByVal optionValue As Object, Optional ByVal overWrite As Boolean = True)
        If Not xmlDoc Is Nothing Then

            'locate the option node
            Dim tempnode As XmlNode = xmlDoc.SelectSingleNode("/ZENREMEX/Options/" & optionName)

            'create the node and set it's value if it doesn't exists
            If tempnode Is Nothing Then

                'initialize the node and add it to the menu
                tempnode = xmlDoc.CreateNode(XmlNodeType.Element, optionName, "")

                'add the required attributes
                Dim valAttr = xmlDoc.CreateAttribute("value")
                tempnode.Attributes.Append(valAttr)
                valAttr.Value = optionValue
                If Not optionsNode Is Nothing Then

                    optionsNode.AppendChild(tempnode)
                End If
                tempnode.Attributes(0).Value = optionValue


                'if exists, check if the calling process has permission to overwrite
            ElseIf overWrite Then
                ' Attributes(0) is taken to be the value attribute, so option elements must
                ' carry value as their first attribute.
                tempnode.Attributes(0).Value = optionValue

            End If

        Else
            ' Raised only when no document is passed. The instance overload passes
            ' projectXmlDoc and toolboxXmlDoc, which are created with the object and never set
            ' to Nothing here.
            Throw New ApplicationException(StringUtilities.GetStringResource("Options_NG_NG_noXml") & optionName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the option into both the project and the toolbox documents. The lookup goes by
    ''' document path, so after DumpProjectOptionsAndReloadToolboxOptions an option already in
    ''' the old project document is still updated there. A missing option is created but not
    ''' attached, because projectOptions is then Nothing. Nothing reaches disk until save().
    ''' </summary>
    Public Sub setOption(ByVal optionName As String, ByVal optionValue As Object, Optional ByVal overWrite As Boolean = True)

        setOption(projectXmlDoc, projectOptions, optionName, optionValue, overWrite)
        setOption(toolboxXmlDoc, toolboxOptions, optionName, optionValue, overWrite)

    End Sub

    ' Returns the value of the option from the project options or, failing that, from the
    ' toolbox options. Returns Nothing if the option is found in neither.
    Public Function getOption(ByVal optionName As String) As Object
        ' The result is the value attribute's text, or Nothing plus a trace warning. The name
        ' is evaluated relative to each Options node.
        Dim optionNode As XmlNode = Nothing
        If Not projectOptions Is Nothing Then
            optionNode = projectOptions.SelectSingleNode(optionName)
        End If
        If optionNode Is Nothing AndAlso Not toolboxOptions Is Nothing Then
            optionNode = toolboxOptions.SelectSingleNode(optionName)
        End If
        If optionNode Is Nothing Then
            Trace.WriteLine(GetBadOptionsFileWarning(optionName))
            Return Nothing
        End If
        ' Option elements need at least one attribute, and the first must be value.
        Return optionNode.Attributes(0).Value
    End Function

    Public Function GetBadOptionsFileWarning(ByVal optionName As String) As String
        ' {0} is the option name, {1} the toolbox file and {2} the project file. {2} is empty
        ' when no project is loaded.
        Dim warning As String = "Warning, the option: {0:G} has not been set. Please verify that your toolbox and project settings files are valid " & vbCrLf & "(in files {1:G} and {2:G}, respectively)."
        warning = String.Format(warning, optionName, _toolboxFilePath, ProjectFile)
        Return warning
    End Function

    ' Returns the recently opened project files stored in the toolbox options.
    Public Function getRecent() As String()
        ' Returns six slots, and unused slots are Nothing. With no Recent node, a one-element
        ' array holding Nothing is returned rather than an empty one. The six slots rely on
        ' writerecent keeping at most six proj entries.
        Dim index As Short
        Dim recentNode As XmlNode = toolboxXmlDoc.SelectSingleNode("/ZENREMEX/Recent")
        Dim recentProjects() As String
        Dim projNode As XmlNode
        If recentNode Is Nothing Then
            Return New String(0) {}
        End If
        recentProjects = New String(5) {}
        index = 0
        For Each projNode In recentNode
            recentProjects(index) = projNode.InnerText
            index += 1S
        Next
        Return recentProjects
    End Function

    ' Adds the project file to the top of the recently opened project files.
    Public Function writerecent(ByVal cbmproj As String) As Boolean
        Dim projNode As XmlNode
        Dim recentNode As XmlNode = toolboxXmlDoc.SelectSingleNode("/ZENREMEX/Recent")
        If recentNode Is Nothing Then
            ' Needs a ZENREMEX root in the toolbox document, which SetupOptions builds when the
            ' file is missing.
            toolboxXmlDoc.SelectSingleNode("ZENREMEX").AppendChild(toolboxXmlDoc.CreateNode(XmlNodeType.Element, "Recent", ""))
        End If
        recentNode = toolboxXmlDoc.SelectSingleNode("/ZENREMEX/Recent")
        For Each projNode In recentNode
            ' Option Compare Text makes this comparison case-insensitive, so C:\A.cbmproj and
            ' c:\a.cbmproj count as the same project.
            If projNode.InnerText = cbmproj Then
                recentNode.RemoveChild(projNode)
            End If
        Next
        ' Dropping the last entry when there are six leaves five; prepending then brings the
        ' list back to six at most. getRecent's array depends on that limit.
        If recentNode.ChildNodes.Count > 5 Then
            recentNode.RemoveChild(recentNode.LastChild)
        End If
        ' The newest project goes first. The change stays in memory until save().
        recentNode.PrependChild(toolboxXmlDoc.CreateNode(XmlNodeType.Element, "proj", "")).InnerText = cbmproj
        Return True
    End Function

    ' Writes the project and toolbox options to their files.
    Public Sub save()
        Dim writer As XmlTextWriter
        ' The project file is written only when a project path is set and its folder exists;
        ' otherwise it is skipped without error. The toolbox file below follows the same rule.
        If Not ProjectFile Is Nothing AndAlso ProjectFile.Length > 0 AndAlso Directory.Exists(Path.GetDirectoryName(ProjectFile)) Then
            writer = New XmlTextWriter(ProjectFile, Nothing)
            writer.Formatting = System.Xml.Formatting.Indented
            ' Project files are indented by XmlUtil.INDENT; the toolbox file keeps the
            ' writer's default indentation.
            writer.Indentation = XmlUtil.INDENT
            ' Whatever is in memory is written as it is, including options that were rewritten
            ' to absolute paths when read.
            projectXmlDoc.WriteContentTo(writer)
            writer.Close()
        End If
        If Not _toolboxFilePath Is Nothing AndAlso _toolboxFilePath.Length > 0 AndAlso Directory.Exists(Path.GetDirectoryName(_toolboxFilePath)) Then
            writer = New XmlTextWriter(_toolboxFilePath, Nothing)
            writer.Formatting = System.Xml.Formatting.Indented
            toolboxXmlDoc.WriteContentTo(writer)
            writer.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds one option element per OptionNodes constant. The matching property's current
    ''' value becomes the stored text, for example "True" or "5".
    ''' </summary>
    Private Sub initializeOptionNodes(ByRef xmlDoc As XmlDocument, ByVal parentnode As XmlNode)
        Dim optionInfoType As Type = GetType(OptionNodes)
        Dim optionsName As System.Reflection.FieldInfo
        Dim optionFields() As System.Reflection.FieldInfo = optionInfoType.GetFields
        Dim optionsType As Type = GetType(Options)
        Dim currentOption As String = ""

        For Each optionsName In optionFields
            ' GetValue(Nothing) works because the fields are Const and so shared.
            currentOption = optionsName.GetValue(Nothing)
            Dim myProperty As System.Reflection.PropertyInfo = optionsType.GetProperty(currentOption)
            Dim value As String = ""
            If Not myProperty Is Nothing Then
                ' Reading the property runs its getter. A value already present in either
                ' document is used instead of the default, and a path value may be converted
                ' to absolute form on the way.
                value = myProperty.GetValue(Me, Nothing)
            Else
                value = Defaults.dummyOptionValue
            End If
            If value = Defaults.dummyOptionValue Then
                StringUtilities.getInstance().showMessage(GetBadOptionsFileWarning(currentOption))
            End If
            setOption(xmlDoc, parentnode, currentOption, value)

        Next

    End Sub

    Private Sub setOptionAttribute(ByRef tempnode As XmlNode, ByRef attributeValue As String)
        Dim valueAttr As XmlAttribute = projectXmlDoc.CreateAttribute("value")
        tempnode.Attributes.Append(valueAttr)
        valueAttr.Value = attributeValue

    End Sub

    Private Sub initBuild(ByRef xmlDoc As XmlDocument, ByRef zenremexNode As XmlNode)

        ' add definitions node
        parDef = XmlUtil.AddXmlElement(xmlDoc, zenremexNode, "Definitions")
        ' add assumption definitions
        XmlUtil.AddXmlElement(xmlDoc, parDef, "Assumptions")
        addAssumptionDefs(xmlDoc)
        ' add inventory definitions
        XmlUtil.AddXmlElement(xmlDoc, parDef, "Inventories")
        addInventoryDefs(xmlDoc)

        ' add simulations node
        parSim = XmlUtil.AddXmlElement(xmlDoc, zenremexNode, "Simulations")

        ' add stands node
        parStand = XmlUtil.AddXmlElement(xmlDoc, zenremexNode, "Stands")

        ' add runs node
        parRun = XmlUtil.AddXmlElement(xmlDoc, zenremexNode, "Runs")

    End Sub

    Private Sub addInventoryDefs(ByRef xmlDoc As XmlDocument)
        Dim parInv As XmlNode = XmlUtil.findNode(parDef, "Inventories")
        If parInv Is Nothing Then
            parInv = XmlUtil.AddXmlElement(xmlDoc, parDef, "Inventories")
        End If

        Dim value As String
        For Each value In invDefs
            Dim par As XmlElement
            par = XmlUtil.AddXmlElement(xmlDoc, parInv, "Item")
            XmlUtil.AddXmlText(xmlDoc, par, value)
        Next

    End Sub

    Private Sub addAssumptionDefs(ByRef xmlDoc As XmlDocument)
        Dim parAsm As XmlNode = XmlUtil.findNode(parDef, "Assumptions")
        If parAsm Is Nothing Then
            parAsm = XmlUtil.AddXmlElement(xmlDoc, parDef, "Assumptions")
        End If
        Dim value As String
        For Each value In asmpDefs
            Dim par As XmlElement
            par = XmlUtil.AddXmlElement(xmlDoc, parAsm, "Assumption")
            XmlUtil.AddXmlText(xmlDoc, par, value)
        Next

    End Sub

    ''' <summary>
    ''' Keeps the category label, which is the first child's text. It then rebuilds the element
    ''' as that label followed by one Value element per row, keyed by the first column with the
    ''' second column as text. The element must start with a text node, as addAssumptionDefs
    ''' creates it. RemoveAll also drops any attributes.
    ''' </summary>
    Private Sub fillDefinitions(ByVal parNode As XmlNode, ByVal rows As DataRowCollection)

        Dim par As XmlNode = Nothing
        Dim attrID As XmlAttribute = Nothing
        Dim ID As Integer = 0
        Dim val As String = Nothing
        Dim row As DataRow = Nothing
        Dim txt As String = parNode.FirstChild.Value.Trim
        parNode.RemoveAll()
        XmlUtil.AddXmlText(projectXmlDoc, parNode, txt)

        For Each row In rows
            ' Columns are read by position, matching the "Select id, Name" queries in
            ' fillAssumptions. Both columns must be non-null.
            ID = CInt(row(0))
            val = CStr(row(1))
            XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 4 * XmlUtil.INDENT)
            par = XmlUtil.AddXmlElement(projectXmlDoc, parNode, "Value")
            XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", ID)
            par.InnerText = val
        Next
        XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 3 * XmlUtil.INDENT)

    End Sub

    Private Sub fillRunDefs(ByVal parNode As XmlNode, ByVal elementName As String, ByVal rows As DataRowCollection)

        Dim par As XmlNode = Nothing
        Dim attrID As XmlAttribute = Nothing
        Dim ID As Integer = 0
        Dim val As String = Nothing
        Dim row As DataRow = Nothing

        parNode.RemoveAll()
        For Each row In rows
            ID = CInt(row(0))
            val = CStr(row(1))
            XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 2 * XmlUtil.INDENT)
            par = XmlUtil.AddXmlElement(projectXmlDoc, parNode, elementName)
            XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", ID)
            par.InnerText = val

            ' Scenario keys are read by column name, so every run row needs all seven
            ' Run...ScenarioID columns. The id and name come from the first two columns of
            ' "Select *".
            Dim disturbanceID As Integer = CInt(row("RunDisturbanceScenarioID"))
            addSimRunStandEntry(par, disturbanceID, DBName.TBL_RUN_DIST_MAN_SCENARIO, "Disturbance")

            Dim growthID As Integer = CInt(row("RunGrowthScenarioID"))
            addSimRunStandEntry(par, growthID, DBName.TBL_RUN_GROWTH_SCENARIO, "Growth")

            Dim climateID As Integer = CInt(row("RunClimateScenarioID"))
            addSimRunStandEntry(par, climateID, DBName.TBL_RUN_CLIMATE_SCENARIO, "Climate")

            Dim bioConvID As Integer = CInt(row("RunBiomassConversionScenarioID"))
            addSimRunStandEntry(par, bioConvID, DBName.TBL_RUN_BIO_CONV_SCENARIO, "Biomass_Conversion")

            Dim biomT As Integer = CInt(row("RunBiomassTurnoverScenarioID"))
            addSimRunStandEntry(par, biomT, DBName.TBL_RUN_BIO_TURN_SCENARIO, "Biomass_Turnover")

            Dim doT As Integer = CInt(row("RunDOMTurnoverScenarioID"))
            addSimRunStandEntry(par, doT, DBName.TBL_RUN_DOM_TURN_SCENARIO, "DOM_Turnover")

            Dim mat As Integer = CInt(row("RunDMScenarioID"))
            addSimRunStandEntry(par, mat, DBName.TBL_RUN_DM_SCENARIO, "Disturbance_Matrix")

        Next
        XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 1 * XmlUtil.INDENT)

    End Sub


    Private Sub fillStdDefs(ByVal parNode As XmlNode, ByVal elementName As String, ByVal rows As DataRowCollection)

        Dim par As XmlNode = Nothing
        Dim attrID As XmlAttribute = Nothing
        Dim ID As Integer = 0
        Dim val As String = Nothing
        Dim row As DataRow = Nothing

        parNode.RemoveAll()
        For Each row In rows
            ID = CInt(row(0))
            val = CStr(row(1))
            XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 2 * XmlUtil.INDENT)
            par = XmlUtil.AddXmlElement(projectXmlDoc, parNode, elementName)
            XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", ID)
            par.InnerText = val

            ' Stand rows are read for the same scenario columns as runs except disturbance, so
            ' the stand table must carry these Run...ScenarioID columns.
            Dim growthID As Integer = CInt(row("RunGrowthScenarioID"))
            addSimRunStandEntry(par, growthID, DBName.TBL_RUN_GROWTH_SCENARIO, "Growth")

            Dim climateID As Integer = CInt(row("RunClimateScenarioID"))
            addSimRunStandEntry(par, climateID, DBName.TBL_RUN_CLIMATE_SCENARIO, "Climate")

            Dim bioConvID As Integer = CInt(row("RunBiomassConversionScenarioID"))
            addSimRunStandEntry(par, bioConvID, DBName.TBL_RUN_BIO_CONV_SCENARIO, "Biomass_Conversion")

            Dim biomT As Integer = CInt(row("RunBiomassTurnoverScenarioID"))
            addSimRunStandEntry(par, biomT, DBName.TBL_RUN_BIO_TURN_SCENARIO, "Biomass_Turnover")

            Dim doT As Integer = CInt(row("RunDOMTurnoverScenarioID"))
            addSimRunStandEntry(par, doT, DBName.TBL_RUN_DOM_TURN_SCENARIO, "DOM_Turnover")

            Dim mat As Integer = CInt(row("RunDMScenarioID"))
            addSimRunStandEntry(par, mat, DBName.TBL_RUN_DM_SCENARIO, "Disturbance_Matrix")

        Next
        XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 1 * XmlUtil.INDENT)

    End Sub

    'added for Simulation Object.
    Private Sub fillSimDefs(ByVal parNode As XmlNode, ByVal elementName As String, ByVal rows As DataRowCollection)

        Dim par As XmlNode = Nothing
        Dim attrID As XmlAttribute = Nothing
        Dim ID As Integer = 0
        Dim val As String = Nothing
        Dim row As DataRow = Nothing

        parNode.RemoveAll()
        For Each row In rows
            ID = CInt(row(0))
            val = CStr(row(1))
            XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 2 * XmlUtil.INDENT)
            par = XmlUtil.AddXmlElement(projectXmlDoc, parNode, elementName)
            XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", ID)
            par.InnerText = val

            ' The stand and run keys come from the fourth and fifth columns by position, so
            ' the simulation table's column order must stay fixed.
            Dim standid As Integer = CInt(row(3))
            addSimRunStandEntry(par, standid, DBName.TBL_STAND_INPUT, "Stand_Initialization_Assumption")

            Dim runid As Integer = CInt(row(4))
            addSimRunStandEntry(par, runid, DBName.TBL_RUN_INPUT, "Run_Assumption")

        Next
        XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 1 * XmlUtil.INDENT)

    End Sub

    ''' <summary>
    ''' The name comes from currentDataSet, not from the database, so tblName must already be
    ''' loaded there.
    ''' </summary>
    Private Sub addSimRunStandEntry(ByVal parNode As XmlNode, ByVal keyId As Integer, ByVal tblName As String, ByVal eleName As String)

        Dim pName As String = DBUtil.getRecordFieldByKeyId(currentDataSet, tblName, keyId, "Name")
        XmlUtil.AddXmlNewLine(projectXmlDoc, parNode, 3 * XmlUtil.INDENT)
        Dim par As XmlNode
        par = XmlUtil.AddXmlElement(projectXmlDoc, parNode, eleName)
        XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", keyId)
        par.InnerText = pName

    End Sub

    ''' <summary>
    ''' Besides rebuilding the assumption definitions, these queries load the seven scenario
    ''' tables into currentDataSet. addSimRunStandEntry later reads scenario names from there.
    ''' </summary>
    Public Sub fillAssumptions()

        Dim parAsmp As XmlNode = Nothing
        Dim nodeAsmp As XmlNodeList
        ' Indexes 0 to 6 below assume the Assumption elements come in asmpDefs order: biomass
        ' conversion, biomass turnover, climate, disturbance, disturbance matrices, DOM
        ' turnover, growth. Reordering asmpDefs without reordering these calls files rows
        ' under the wrong category.
        nodeAsmp = XmlUtil.getNodesByTagName(projectXmlDoc, "Assumption")
        parAsmp = Nothing

        Dim dbPath As String = Path.Combine(InputDbPath, InputDbFileName)
        Dim sql As String = Nothing
        Dim tableName As String = Nothing
        Dim rows As DataRowCollection = Nothing
        ' Example: InputDbPath ...\Single Stand Example\ with the default file name gives
        ' ...\Single Stand Example\Single Stand Example.mdb.
        currentDbConnection = DBUtil.connectDb(dbPath)
        ' If the input database cannot be opened, the method returns and the definitions stay
        ' as they were.
        If currentDbConnection Is Nothing Then Return
        '======define the value for the categories==============================================================================================
        fillDefinitions(nodeAsmp(XmlUtil.BIOMASS_CONVERSION), GetNodeRows(DBName.TBL_RUN_BIO_CONV_SCENARIO, "Select RunBiomassConversionScenarioID, Name from "))
        fillDefinitions(nodeAsmp(XmlUtil.BIOMASS_TURNOVER), GetNodeRows(DBName.TBL_RUN_BIO_TURN_SCENARIO, "Select RunBiomassTurnoverScenarioID, Name from "))
        fillDefinitions(nodeAsmp(XmlUtil.CLIMATE), GetNodeRows(DBName.TBL_RUN_CLIMATE_SCENARIO, "Select RunClimateScenarioID, Name from "))
        fillDefinitions(nodeAsmp(XmlUtil.DISTURBANCE), GetNodeRows(DBName.TBL_RUN_DIST_MAN_SCENARIO, "Select RunDisturbanceScenarioID, Name from "))
        fillDefinitions(nodeAsmp(XmlUtil.DIST_MATRIX), GetNodeRows(DBName.TBL_RUN_DM_SCENARIO, "Select RunDMScenarioID, Name from "))
        fillDefinitions(nodeAsmp(XmlUtil.DOM_TURNOVER), GetNodeRows(DBName.TBL_RUN_DOM_TURN_SCENARIO, "Select RunDOMTurnoverScenarioID, Name from "))
        fillDefinitions(nodeAsmp(XmlUtil.GROWTH), GetNodeRows(DBName.TBL_RUN_GROWTH_SCENARIO, "Select RunGrowthScenarioID, Name from "))
        '======================================================================================================================================
        currentDbConnection.Close()

    End Sub

    ''' <summary>
    ''' Appends the table name to the query, for example "Select RunClimateScenarioID, Name from
    ''' " followed by the table. Rows are filled into currentDataSet by table name and returned
    ''' from there. currentDbConnection must already be open.
    ''' </summary>
    Private Function GetNodeRows(ByVal tableName As String, Optional ByVal queryString As String = "Select * from ") As DataRowCollection

        queryString &= tableName
        DBUtil.qryToFillDs(currentDataSet, currentDbConnection, tableName, queryString)
        Return DBUtil.getRecordRows(currentDataSet, tableName)

    End Function

    ''' <summary>
    ''' Order matters. Stands and runs are read into currentDataSet before simulations, because
    ''' each simulation looks up its stand and run names in those two tables. Scenario names are
    ''' also looked up in currentDataSet, so the scenario tables must already be loaded there,
    ''' as fillAssumptions does.
    ''' </summary>
    Public Sub fillSimRunStandScection()

        Dim dbPath As String = Path.Combine(InputDbPath, InputDbFileName)
        Dim sql As String = Nothing
        Dim tableName As String = Nothing
        Dim rows As DataRowCollection = Nothing
        currentDbConnection = DBUtil.connectDb(dbPath)
        If currentDbConnection Is Nothing Then Return

        '======define the value for the categories==============================================================================================
        fillStdDefs(projectXmlDoc.SelectSingleNode("/ZENREMEX/Stands"), "Stand_Initialization_Assumption", _
            GetNodeRows(DBName.TBL_STAND_INPUT))

        fillRunDefs(projectXmlDoc.SelectSingleNode("/ZENREMEX/Runs"), "Run_Assumption", _
            GetNodeRows(DBName.TBL_RUN_INPUT))

        'added for Simulation object.
        fillSimDefs(projectXmlDoc.SelectSingleNode("/ZENREMEX/Simulations"), "Simulation_Assumption", _
           GetNodeRows(DBName.TBL_SIMULATION_INPUT))

        '======================================================================================================================================
        currentDbConnection.Close()

    End Sub


    ''' <summary>
    ''' keys(0) and keyNames(0) are the stand's id and name. keys(1) to keys(6) map in order to
    ''' Growth, Climate, Biomass_Conversion, Biomass_Turnover, DOM_Turnover and
    ''' Disturbance_Matrix, so keys may hold at most seven entries. keyNames needs at least as
    ''' many entries as keys, and optValus as many as optNames. Only the in-memory document
    ''' changes until save().
    ''' </summary>
    Public Sub addStandAssumption(ByVal keys() As Integer, ByVal keyNames() As String, ByVal optNames() As String, ByVal optValus() As String)
        parStand = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Stands")

        Dim i As Integer
        Dim id As Integer = keys(0)
        Dim pName As String = keyNames(0)
        Dim par As XmlElement
        par = XmlUtil.getNodeByTypeAndKey(parStand, id)
        ' An existing stand with the same key is removed and rebuilt at the end of Stands, so
        ' replacing a stand moves it last. Its earlier newline stays, which is why a newline
        ' is added only for new stands.
        If Not par Is Nothing Then
            parStand.RemoveChild(par)
        Else
            XmlUtil.AddXmlNewLine(projectXmlDoc, parStand, 2 * XmlUtil.INDENT)
        End If
        par = XmlUtil.AddXmlElement(projectXmlDoc, parStand, "Stand_Initialization_Assumption")
        XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", id)
        par.InnerText = pName


        ' grp(0) is a placeholder so that grp(i) lines up with keys(i).
        Dim grp() As String = {" ", "Growth", "Climate", "Biomass_Conversion", "Biomass_Turnover", "DOM_Turnover", "Disturbance_Matrix"}
        For i = 1 To keys.Length - 1
            XmlUtil.AddXmlNewLine(projectXmlDoc, par, 3 * XmlUtil.INDENT)
            Dim node As XmlElement = XmlUtil.AddXmlElement(projectXmlDoc, par, grp(i))
            XmlUtil.AddXmlAttribute(projectXmlDoc, node, "key", keys(i))
            node.InnerText = keyNames(i).Trim
        Next

        XmlUtil.AddXmlNewLine(projectXmlDoc, par, 3 * XmlUtil.INDENT)
        Dim optPar As XmlNode = XmlUtil.AddXmlElement(projectXmlDoc, par, "Stand_Options")
        For i = 0 To optNames.Length - 1
            Dim optN As String = optNames(i)
            Dim optV As String = optValus(i)
            XmlUtil.AddXmlNewLine(projectXmlDoc, optPar, 4 * XmlUtil.INDENT)
            Dim p As XmlElement = XmlUtil.AddXmlElement(projectXmlDoc, optPar, optN)
            ' Stand options are stored as element text, while run options use a value
            ' attribute.
            p.InnerText = optV
        Next

    End Sub

    Public Sub deleteStandInXmlFile(ByVal key As Integer)
        parStand = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Stands")
        Dim par As XmlNode = XmlUtil.getNodeByTypeAndKey(parStand, key)
        If Not par Is Nothing Then
            parStand.RemoveChild(par)
        End If
    End Sub

    ''' <summary>
    ''' Same layout as addStandAssumption, with Disturbance as keys(1), so keys may hold at most
    ''' eight entries.
    ''' </summary>
    Public Sub addRunAssumption(ByVal keys() As Integer, ByVal keyNames() As String, ByVal optNames() As String, ByVal optValus() As String)
        parRun = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Runs")

        Dim i As Integer
        Dim id As Integer = keys(0)
        Dim pName As String = keyNames(0)
        Dim par As XmlElement
        par = XmlUtil.getNodeByTypeAndKey(parRun, id)
        If Not par Is Nothing Then
            parRun.RemoveChild(par)

        Else
            XmlUtil.AddXmlNewLine(projectXmlDoc, parRun, 2 * XmlUtil.INDENT)
        End If

        par = XmlUtil.AddXmlElement(projectXmlDoc, parRun, "Run_Assumption")
        XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", id)
        par.InnerText = pName

        Dim grp() As String = {" ", "Disturbance", "Growth", "Climate", "Biomass_Conversion", "Biomass_Turnover", "DOM_Turnover", "Disturbance_Matrix"}
        For i = 1 To keys.Length - 1
            XmlUtil.AddXmlNewLine(projectXmlDoc, par, 3 * XmlUtil.INDENT)
            Dim node As XmlElement = XmlUtil.AddXmlElement(projectXmlDoc, par, grp(i))
            'keys(1) is the runDisturbance
            XmlUtil.AddXmlAttribute(projectXmlDoc, node, "key", keys(i))
            node.InnerText = keyNames(i).Trim
        Next

        XmlUtil.AddXmlNewLine(projectXmlDoc, par, 3 * XmlUtil.INDENT)
        Dim optPar As XmlNode = XmlUtil.AddXmlElement(projectXmlDoc, par, "Run_Options")
        For i = 0 To optNames.Length - 1
            Dim optN As String = optNames(i)
            Dim optV As String = optValus(i)
            XmlUtil.AddXmlNewLine(projectXmlDoc, optPar, 4 * XmlUtil.INDENT)
            Dim p As XmlElement = XmlUtil.AddXmlElement(projectXmlDoc, optPar, optN)
            ' Run options are kept in a value attribute, not in element text as stand options
            ' are, so readers must look in the attribute.
            XmlUtil.AddXmlAttribute(projectXmlDoc, p, "value", optV)
        Next


    End Sub

    'remove run in the xml file
    Public Sub deleteRunInXmlFile(ByVal key As Integer)
        parRun = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Runs")
        Dim par As XmlNode = XmlUtil.getNodeByTypeAndKey(parRun, key)
        If Not par Is Nothing Then
            parRun.RemoveChild(par)
        End If
    End Sub

    'create the section for simulation in the xml file
    Public Sub addSimulationAssumption(ByVal keys() As Integer, ByVal keyNames() As String, ByVal optNames() As String, ByVal optValus() As String)

        Dim i As Integer = 0
        Dim id As Integer = 0
        Dim pName As String = Nothing
        ' keys(1) is the stand initialization key and keys(2) the run key, so keys may hold at
        ' most three entries.
        parSim = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Simulations")

        id = keys(0)
        pName = keyNames(0)

        Dim par As XmlNode
        par = XmlUtil.getNodeByTypeAndKey(parSim, id)
        If Not par Is Nothing Then
            parSim.RemoveChild(par)

        Else
            XmlUtil.AddXmlNewLine(projectXmlDoc, parSim, 2 * XmlUtil.INDENT)
        End If

        par = XmlUtil.AddXmlElement(projectXmlDoc, parSim, "Simulation_Assumption")
        XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", id)
        par.InnerText = pName.Trim
        i = 0
        Dim subpar As XmlElement = Nothing
        Dim subname() As String = {" ", "Stand_Initialization_Assumption", "Run_Assumption"}

        For i = 1 To keys.Length - 1
            XmlUtil.AddXmlNewLine(projectXmlDoc, par, 3 * XmlUtil.INDENT)
            subpar = XmlUtil.AddXmlElement(projectXmlDoc, par, subname(i))
            XmlUtil.AddXmlAttribute(projectXmlDoc, subpar, "key", keys(i))
            subpar.InnerText = keyNames(i).Trim
        Next
        XmlUtil.AddXmlNewLine(projectXmlDoc, par, 3 * XmlUtil.INDENT)
        ' Readers find this element under the name Simulaiton_Options, exactly as written
        ' here.
        XmlUtil.AddXmlElement(projectXmlDoc, par, "Simulaiton_Options")

    End Sub

    ' remove simulation from the xml file
    Public Sub deleteSimulaitonInXmlFile(ByVal key As Integer)
        parSim = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Simulations")
        Dim par As XmlNode = XmlUtil.getNodeByTypeAndKey(parSim, key)
        If Not par Is Nothing Then
            parSim.RemoveChild(par)
        End If
    End Sub

    Public Sub addAsummptionValue(ByVal assumptionCategroyIndex As Integer, ByVal key As Integer, ByVal name As String)
        Dim parAsmpVal As XmlNode

        Dim parAsmpCat As XmlNode = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Definitions/Assumptions")
        ' The index is a position among the child nodes of /ZENREMEX/Definitions/Assumptions,
        ' expected to follow asmpDefs order: 0 for biomass conversion up to 6 for growth.
        parAsmpVal = parAsmpCat.ChildNodes(assumptionCategroyIndex)

        Dim node As XmlNode = XmlUtil.getNodeByTypeAndKey(parAsmpVal, key)
        ' A value with the same key is replaced and moves to the end of its category.
        If Not node Is Nothing Then
            parAsmpVal.RemoveChild(node)
        Else
            XmlUtil.AddXmlNewLine(projectXmlDoc, parAsmpVal, 4 * XmlUtil.INDENT)
        End If

        Dim par As XmlNode = Nothing

        par = XmlUtil.AddXmlElement(projectXmlDoc, parAsmpVal, "Value")
        XmlUtil.AddXmlAttribute(projectXmlDoc, par, "key", key)
        par.InnerText = name

    End Sub

    Public Sub delAssumptionValue(ByVal assumptionCategroyIndex As Integer, ByVal key As Integer)
        Dim parAsmpVal As XmlNode

        Dim parAsmpCat As XmlNode = XmlUtil.findNode(projectXmlDoc, "/ZENREMEX/Definitions/Assumptions")
        parAsmpVal = parAsmpCat.ChildNodes(assumptionCategroyIndex)

        Dim node As XmlNode = XmlUtil.getNodeByTypeAndKey(parAsmpVal, key)
        If Not node Is Nothing Then
            parAsmpVal.RemoveChild(node)
        End If

    End Sub

    ''' <summary>
    ''' Reads an XML file containing project options and updates the current project XML file to reflect new or changed values set in the PostForm.
    ''' </summary>
    ''' <remarks>This allows the housekeeping of project files to be more closely managed in post than in tbx, as post is driven by data and reports.
    ''' </remarks>
    Public Sub onProjectFileOpened(ByVal projFilePath As String)
        ' Only InputDbPath and InputDbFileName are taken from the opened file; all other
        ' options stay as they are. The file must contain /ZENREMEX/Options. The setters write into
        ' both option documents without saving.
        Dim xmlOpenDoc As XmlDocument = New XmlDocument()
        xmlOpenDoc.Load(projFilePath)
        Dim optionsNode As XmlNode = xmlOpenDoc.SelectSingleNode("/ZENREMEX/Options")
        Dim nodeToRead As XmlNode
        For Each nodeToRead In optionsNode.ChildNodes
            ' Skips whitespace and comment nodes between option elements. The name comparisons
            ' below are case-insensitive under Option Compare Text.
            If TypeOf nodeToRead Is XmlElement Then
                'verify it's the value we want
                Dim nodeName As String = nodeToRead.Name
                Dim nodeValue As String = nodeToRead.Attributes(0).Value
                If nodeName = OptionNodes.INPUT_DB_PATH Then
                    'set the InputDbPath
                    Me.InputDbPath = nodeValue
                ElseIf nodeName = OptionNodes.INPUT_DB_NAME Then
                    'set the InputDbFileName
                    Me.InputDbFileName = nodeValue
                End If
            End If
        Next
    End Sub

#End Region

#Region " Retrieval of Options from XML "

    ' Returns the option node having the specified option name from the project option file.
    ' When there is none, a newly created node with that name is added to the options root.
    Private Function getNode( _
        ByVal name As String _
    ) As XmlNode
        Try
            ' If the project options are loaded, return the node from the project xml file.
            If Not projectOptions Is Nothing Then
                Return projectOptions.SelectSingleNode(name)
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Create the node and add it to the options root when it was not found.
            If getNode Is Nothing Then
                getNode = projectXmlDoc.CreateNode(System.Xml.XmlNodeType.Element, name, "")
                If Not projectOptions Is Nothing Then
                    projectOptions.AppendChild(getNode)
                End If
            End If
        End Try
    End Function

    ' Returns the startup path for the application, or the cvs install directory
    ' when running from the build temp path.
    Public Shared ReadOnly Property StartupPath() As String
        Get
            Dim appStartupPath As String = System.Windows.Forms.Application.StartupPath
            If EqualsBuildTempPath(appStartupPath) Then
                'if we're temporarily running from our designated build directory, ignore it
                appStartupPath = cvsInstallDirectory
            End If
            Return appStartupPath
        End Get
    End Property

    ' Returns true if the specified path matches the build temp path by
    ' comparing their directory portions.
    '
    ' Files in the build temp path itself are considered to be the same
    ' so that any file in the directory qualifies the path to match the
    ' build temp path. This is to avoid the problem of having to specify
    ' a specific bogus file name when actually the path is of chief
    ' importance.
    Private Shared Function EqualsBuildTempPath(ByVal pathToCompare As String)
        ' If there is a file name at the end of the path force the path
        ' to have a trailing backward slash to avoid treating it as 
        ' though it specified a directory.
        If Path.GetFileName(pathToCompare).Length > 0 Then
            ' Example: C:\BuildTemp becomes C:\BuildTemp\, whose directory part C:\BuildTemp
            ' matches that of _defaultBuildTempPath. C:\BuildTemp\bin becomes
            ' C:\BuildTemp\bin\ and does not match. The comparison is case-insensitive under
            ' Option Compare Text.
            pathToCompare &= "\"
        End If

        ' Compare the directory portion of the build temp path with
        ' the directory portion of the specified path and return the result.
        Return (Path.GetDirectoryName(pathToCompare) = Path.GetDirectoryName(_defaultBuildTempPath))
    End Function

    Public Shared ReadOnly Property ProjectsPath() As String
        Get
            Return Path.Combine(StartupPath, Defaults.projectsDirectory)
        End Get
    End Property

    Public Shared ReadOnly Property TutorialsPath() As String
        Get
            Return Path.Combine(StartupPath, Defaults.tutorialsDirectory)
        End Get
    End Property

    ' Returns the default project file path.
    Public Shared ReadOnly Property DefaultProjectFilePath() As String
        Get
            ' This is the path to the projects directories.
            Dim appStartupPath As String = StartupPath
            If EqualsBuildTempPath(appStartupPath) Then
                'if we're temporarily running from our designated build directory, ignore it
                Return _defaultZenremexProjectFilePath
            Else
                ' ZENREMEXToolbox.xml and the default Global.cbmproj both live in this directory.
                Return appStartupPath
            End If

        End Get
    End Property

    ' Returns an option value from the project or toolbox option file if found and the
    ' file path is set or return the specified default value otherwise.
    Private Function GetOptionOrUseDefault(ByVal optionName As String, ByVal defaultValue As Object) As Object
        'must have a valid option name (it could also be in an array type structure later..)
        If optionName <> Nothing And optionName.Length <> 0 Then

            'the option value that matches this name  
            Dim optionValue As Object = getOption(optionName)

            'if valid, add other bells and whistles
            If (Not optionValue Is Nothing) Then

                ' A value found in either file goes through path conversion, which may rewrite
                ' the stored option. A default is only returned and never stored. Found values
                ' are strings, which the callers' CType turns into Boolean or Integer.
                optionValue = ConvertRelativePathToAbsolute(optionName, optionValue)
                Return optionValue
            End If

        End If

        ' The GetOptionOrUseDefault method may be an alternative to methods of the form GetOption...()
        ' However, maintaining the current form of those methods is problematic because it would 
        ' require maintenance by currently undetermined individuals. It would not be possible to maintain
        ' the current system for setting default project settings in such a fashion. The method 
        ' form is the safest from a maintenance perspective.
        Return defaultValue

    End Function

    ''' <summary>
    ''' Edits the value passed in if it is a relative path, to be an absolute path that is in reference to the starting directory of 
    ''' a ZENREMEX installation. Then sets the converted absolute path to the options file. Only works on options that are true paths.
    ''' </summary>
    ''' <param name="name">the name of the option</param>
    ''' <param name="value">the value of the option to manipulate</param>
    ''' <returns>the corrected path as an object (possibly modified if the path was relative)</returns>
    Private Function ConvertRelativePathToAbsolute(ByVal name As String, ByVal value As Object) As Object

        ' Every option value found by GetOptionOrUseDefault comes through here, not only
        ' paths. Only a value that contains a backslash and is not rooted gets rewritten.
        ' Values such as "True", "5" or "english" pass through unchanged.
        Dim pathValue As Object = value
        'initial variable to hold the modifed string
        Dim modifiedPath As String

        'verify that the path passed in is a relative path, not a full path. If it contains the full root
        'directory it will return true.
        If pathValue.IndexOf("\") <> -1 And Not Path.IsPathRooted(value) And Not value Like "?:\*" Then

            'this implies the path starts with something other than '.C:\mydirect \ '
            'strip all the slashes and periods and begin path correction.  
            modifiedPath = value
            ' Leading dots and then leading backslashes are stripped. Example: ".\Undefined\"
            ' becomes "Undefined\". "..\Data" becomes "Data" and then "Data\", so it ends up
            ' under StartupPath rather than above it.
            modifiedPath = modifiedPath.TrimStart(CType(".", Char))
            modifiedPath = modifiedPath.TrimStart(CType("\", Char))
            'if the path is now just a filename, make it a directory path by the fileNameWithoutEXT works and second condition stops it from adding a slash to a file name
            If (Path.GetFileName(modifiedPath) = Path.GetFileNameWithoutExtension(modifiedPath)) And Not (modifiedPath.Chars(modifiedPath.Length - 1) = "\") Then
                ' A last segment with no extension is treated as a directory. "Projects\Foo"
                ' becomes "Projects\Foo\", while "Admin\DBs\x.mdb" is left as a file. A folder
                ' name containing a dot, such as "Run.1", is treated as a file and gets no
                ' slash.
                modifiedPath &= "\"
            End If

            'pre-pend the zenremex startup directory
            value = Path.Combine(StartupPath, modifiedPath)

            'set the option without modifying the original string
            setOption(name, value)
            'reassign the options value to the newly stored value.
            value = getOption(name)

            Trace.Indent()
            Trace.Unindent()

        End If

        ' The absolute form was written back through setOption into both option documents, so
        ' reading a path option changes in-memory state. Example: a stored "Projects\X" is
        ' returned as StartupPath\Projects\X\, and the next save() writes that absolute path
        ' to disk.
        Return value

    End Function

    'Option names and descriptions are to follow, segregated by information
    ' type into logical groups of variables that share a theme. If you add an
    ' option, please follow that association and add it with its brethren.

#Region "Single Variables"

#Region "Project Settings Objects"

    ''' <summary>
    ''' Get or Set the report type for the given project.
    ''' </summary>
    Public Overloads Property ReportType() As Integer
        Get
            Return CType(GetOptionOrUseDefault("ReportType", Defaults.ReportType), Integer)
        End Get
        Set(ByVal value As Integer)
            ' An out-of-range value is traced and ignored rather than thrown.
            If value >= CInt(ReportTypeValues.NORMAL) And value <= CInt(ReportTypeValues.NORMAL_MONTE_CARLO_AND_ECOCHECK) Then
                setOption("ReportType", value)
            Else
                Trace.WriteLine("Invalid report type specified: " & value)
                Trace.WriteLine("Current report type preserved: " & CInt(GetOptionOrUseDefault("ReportType", Defaults.ReportType)))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or Set the project type which defines what kind of model runs will be done, 
    ''' forest-only, non-forest only or forest and non-forest.
    ''' </summary>
    Public Overloads Property ProjectType() As Integer
        Get
            Return CType(GetOptionOrUseDefault("ProjectType", Defaults.ProjectType), Integer)
        End Get
        Set(ByVal value As Integer)
            If value >= CInt(ProjectTypeValues.FOREST_ONLY) And value <= CInt(ProjectTypeValues.BOTH_FOREST_AND_NONFOREST) Then
                setOption("ProjectType", value)
            Else
                Trace.WriteLine("Invalid project type specified: " & value)
                Trace.WriteLine("Current project type preserved: " & CInt(GetOptionOrUseDefault("ProjectType", Defaults.ProjectType)))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or Set whether or not the temporary files are to be preserved.
    ''' </summary>
    Public Overloads Property PreserveTempFiles() As Boolean
        Get
            Return CType(GetOptionOrUseDefault("PreserveTempFiles", Options.Defaults.preserveTempFiles), Boolean)
        End Get
        Set(ByVal value As Boolean)
            setOption("PreserveTempFiles", value)
        End Set
    End Property

    ''' <summary> 
    ''' Returns true if the current project type is set to non-forest only.
    ''' </summary>
    Public ReadOnly Property IsNonForestOnlyProject() As Boolean
        Get
            Return ProjectType = CInt(ProjectTypeValues.NON_FOREST_ONLY)
        End Get
    End Property

    ''' <summary> 
    ''' Returns true if the current project type is set to forest-only.
    ''' </summary>
    Public ReadOnly Property IsForestOnlyProject() As Boolean
        Get
            Return ProjectType = CInt(ProjectTypeValues.FOREST_ONLY)
        End Get
    End Property

    ''' <summary> 
    ''' Returns true if the current project type is set to forest and non-forest.
    ''' </summary>
    Public ReadOnly Property IsForestAndNonForestProject() As Boolean
        Get
            Return ProjectType = CInt(ProjectTypeValues.BOTH_FOREST_AND_NONFOREST)
        End Get
    End Property

    ''' <summary>
    ''' Returns the current project ID.
    ''' </summary>
    Public Property ProjectID() As Integer
        Get
            ' getOption returns a string or Nothing, and Nothing or "0" both convert to 0,
            ' which is reported as -1. Example: "7" gives 7, and a missing option gives -1.
            Dim projectIdValue As Long = CType(getOption(OptionNodes.PROJECT_ID), Integer)
            Return CInt(If(projectIdValue = 0, -1, projectIdValue))
        End Get
        Set(ByVal Value As Integer)
            setOption(OptionNodes.PROJECT_ID, Value)
        End Set
    End Property

    Public Property LogAuto() As Boolean
        Get
            ' A missing option converts to False.
            Return CType(getOption(OptionNodes.LOG_AUTO), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            setOption(OptionNodes.LOG_AUTO, Value)
        End Set
    End Property


    ''' <summary>
    ''' Returns the path of the current project file.
    ''' </summary>
    Public ReadOnly Property ProjectFile() As String
        Get
            ' Every read is traced, including the reads inside save() and SetupProjectOptions.
            Trace.WriteLine("project file path: " & _projectFilePath)
            Return _projectFilePath
        End Get
    End Property

    ''' <summary>
    ''' Get or Set the default database connection string without path.
    ''' </summary>
    Public Property ConnectionStringWithoutPath() As String
        Get
            Return CType( _
                GetOptionOrUseDefault("ConnectionStringWithoutPath", Defaults.connectionString), _
                String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("ConnectionStringWithoutPath", Value)
        End Set
    End Property

#Region "Working Directory and Reference Path definitions"

    ''' <summary>
    ''' Get or Set the path used as the working directory used by the zenremex, makelist, etc scheduler.
    ''' </summary>
    Public Property SimulationSchedulerWorkingDirectory() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                    "SimulationSchedulerWorkingDirectory", _
                    Path.Combine(StartupPath, Defaults.workingDirectory) _
                ), _
                String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("SimulationSchedulerWorkingDirectory", Value)
        End Set
    End Property

    ''' <summary>
    ''' Get or Set path and directory name containing the Project Input Database. 
    ''' </summary>
    Public Property InputDbPath() As String
        Get
            ' The default is StartupPath\Projects\Single Stand Example\. A stored relative
            ' value is returned, and written back, in absolute form.
            Return CType( _
                GetOptionOrUseDefault( _
                    "InputDbPath", _
                    Path.Combine(StartupPath, Options.Defaults.exampleInputDbPath) _
                ), _
                String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("InputDbPath", Value)
        End Set
    End Property

    ''' <summary>
    ''' Read/Write accessed for the template path name.
    ''' </summary>
    Public Property InputDbTemplatePath() As String
        Get
            ' Path.Combine keeps the second part relative, giving StartupPath\Admin\DBs\.
            Return CType( _
                GetOptionOrUseDefault("InputDbTemplatePath", System.IO.Path.Combine(StartupPath & "\", Defaults.adminDbsPath)), _
                String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("InputDbTemplatePath", Value)
        End Set
    End Property

    Public Property RunResultsTemplateDbPath() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                    "RunResultsTemplateDbPath", _
                    System.IO.Path.Combine(System.IO.Path.Combine(StartupPath, Defaults.adminDbsPath), Defaults.runResultsTemplateDbFileName) _
                ), String _
            )
        End Get
        Set(ByVal value As String)
            setOption("RunResultsTemplateDbPath", value)
        End Set
    End Property

    Public Property LoaderTemplateDbPath() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                    "LoaderTemplateDbPath", _
                    System.IO.Path.Combine(System.IO.Path.Combine(StartupPath, Defaults.adminDbsPath), Defaults.runResultsTemplateDbFileName) _
                ), String _
            )
        End Get
        Set(ByVal value As String)
            setOption("LoaderTemplateDbPath", value)
        End Set
    End Property

    Public Property RunResultsDbPath() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                    "RunResultsDbPath", _
                    Path.Combine(StartupPath, Options.Defaults.exampleResultsDb) _
                ), String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("RunResultsDbPath", Value)
        End Set
    End Property
#End Region

#Region "DB File Name"

    ''' <Example>Effects of Clearcut Harvesting.mdb</Example>
    Public Property RunResultsDbFileName() As String
        Get
            Return CType( _
                GetOptionOrUseDefault("RunResultsDbFileName", Defaults.runResultsDbFileName), _
                String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("RunResultsDbFileName", Value)
        End Set
    End Property

    ''' <Example>Single Stand Example.mdb</Example>
    Public Property InputDbFileName() As String
        Get
            Return CType( _
                GetOptionOrUseDefault("InputDbFileName", Defaults.inputDbFileName), _
                String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("InputDbFileName", Value)
        End Set
    End Property

    Public Property InputDbTemplateFileName() As String
        Get
            Return CType( _
                GetOptionOrUseDefault("InputDbTemplateFileName", Defaults.inputDbTemplateFileName), _
                String _
            )
        End Get
        Set(ByVal value As String)
            setOption("InputDbTemplateFileName", value)
        End Set
    End Property

#End Region

#Region "Archive Index Database Name and Path"

    Public Overloads Property ArchiveIndexDbPath() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                    "ArchiveIndexDbPath", _
                     System.IO.Path.Combine(StartupPath, Options.Defaults.adminDbsPath) _
                ), String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("ArchiveIndexDbPath", Value)
        End Set
    End Property
    Public Property AiDbPath() As String
        Get
            ' Alias of ArchiveIndexDbPath; both read and write the same option.
            Return ArchiveIndexDbPath
        End Get
        Set(ByVal value As String)
            ArchiveIndexDbPath = value
        End Set
    End Property

    ''' <Example>ArchiveIndex_Beta_Install.mdb</Example>
    Public Property ArchiveIndexDbFileName() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                "ArchiveIndexDbFileName", Defaults.archiveIndexFileName), String _
                 )
        End Get
        Set(ByVal Value As String)
            setOption("ArchiveIndexDbFileName", Value)
        End Set
    End Property

    Public Property AiDbFileName() As String
        Get
            Return ArchiveIndexDbFileName
        End Get
        Set(ByVal value As String)
            ArchiveIndexDbFileName = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Stored as a binary registry value named Views under the current user's views key.
    ''' Returns Nothing when the key or value is missing, and a missing key is created as a side
    ''' effect of reading.
    ''' </summary>
    Public Overloads Property Views() As Byte()
        Get

            Dim viewRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(_defaultPathOfViewsInRegistry, False)
            If Not viewRegKey Is Nothing Then
                ' The cast requires the stored value to be a byte array, as the setter writes
                ' it.
                Dim defaultViews() As Byte = CType(viewRegKey.GetValue("Views"), Byte())
                viewRegKey.Close()

                Return defaultViews
            Else
                Registry.CurrentUser.CreateSubKey(_defaultPathOfViewsInRegistry)
            End If

            Return Nothing
        End Get
        Set(ByVal value As Byte())
            ' Opened writable. If the key is missing, it is created and the value is set
            ' through the new handle.
            Dim viewRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(_defaultPathOfViewsInRegistry, True)
            If Not viewRegKey Is Nothing Then
                viewRegKey.SetValue("Views", value)
                viewRegKey.Close()
            Else
                'create the view's space in the registeration and it's value
                Dim viewRegistHandler As RegistryKey = Registry.CurrentUser.CreateSubKey(_defaultPathOfViewsInRegistry)
                viewRegistHandler.SetValue("Views", value)
            End If
        End Set
    End Property


    Public Overloads Property QuickViews() As Byte()
        Get

            Dim viewRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(_defaultPathOfViewsInRegistry, False)
            If Not viewRegKey Is Nothing Then
                Dim defaultViews() As Byte = CType(viewRegKey.GetValue("QuickViews"), Byte())
                viewRegKey.Close()

                Return defaultViews
            Else
                Registry.CurrentUser.CreateSubKey(_defaultPathOfViewsInRegistry)
            End If

            ' Exit Property leaves the result Nothing, matching what Views returns for a
            ' missing key.
            Exit Property
        End Get
        Set(ByVal value As Byte())
            Dim viewRegKey As RegistryKey = Registry.CurrentUser.OpenSubKey(_defaultPathOfViewsInRegistry, True)
            If Not viewRegKey Is Nothing Then
                viewRegKey.SetValue("QuickViews", value)
                viewRegKey.Close()

            Else
                'create the view's space in the registeration and it's value
                Dim viewRegistHandler As RegistryKey = Registry.CurrentUser.CreateSubKey(_defaultPathOfViewsInRegistry)
                viewRegistHandler.SetValue("QuickViews", value)
            End If
        End Set
    End Property

    Public ReadOnly Property GetDefaultViewsPathandFileName() As String

        Get
            Return PreMadeViewsNameAndPath
        End Get

    End Property

    Public ReadOnly Property GetViewsRegistryPath() As String
        Get
            Return _defaultPathOfViewsInRegistry
        End Get
    End Property

    Public Property PreMadeViewsNameAndPath() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                    "PreMadeViewsNameAndPath", System.IO.Path.Combine( _
                    StartupPath, System.IO.Path.Combine(Options.Defaults.preMadeViewsPath, Defaults.preMadeViewsName)) _
                ), String)
        End Get
        Set(ByVal Value As String)
            setOption("PreMadeViewsNameAndPath", Value)
        End Set
    End Property

    Public Property PreMadeViewsFileName() As String
        Get
            ' Derived from the full-path option; there is no separate file-name option.
            Return Path.GetFileName(PreMadeViewsNameAndPath)
        End Get
        Set(ByVal Value As String)
            ' Any directory in the current path is dropped. Example: "my.dat" becomes
            ' StartupPath\Views\my.dat.
            PreMadeViewsNameAndPath = System.IO.Path.Combine(StartupPath, System.IO.Path.Combine(Options.Defaults.preMadeViewsPath, Value))
        End Set
    End Property

    Public Property MaxViewNum() As Integer
        Get
            ' The default is 5. Values read from the file are not range-checked; only the
            ' setter enforces 1 to 10.
            Return CInt(GetOptionOrUseDefault("MaxViewNum", Options.Defaults.Numeric.DEFAULT_VIEW_NUM))
        End Get
        Set(ByVal Value As Integer)
            ' An invalid value throws, unlike ReportType and ProjectType, which trace it and
            ' keep the old value.
            If Value < Options.Defaults.Numeric.MIN_VIEW_NUM OrElse Value > Options.Defaults.Numeric.MAX_VIEW_NUM Then
                Throw New ArgumentOutOfRangeException(String.Format(StringUtilities.GetStringResource("Options_NG_NG_MaxViewNum"), Options.Defaults.Numeric.MIN_VIEW_NUM, Options.Defaults.Numeric.MAX_VIEW_NUM))
            End If
            setOption("MaxViewNum", Value)
        End Set
    End Property

    Public Property MaxViewStyleLayout() As Integer
        Get
            ' Stored as the integer value of the MdiLayout member.
            Return CType(GetOptionOrUseDefault("MaxViewStyleLayout", System.Windows.Forms.MdiLayout.ArrangeIcons), Integer)
        End Get
        Set(ByVal Value As Integer)
            setOption("MaxViewStyleLayout", Value)
        End Set
    End Property

    Public Property StartupLanguage() As String
        Get
            Return CType(GetOptionOrUseDefault("StartupLanguage", Options.Defaults.startupLanguage), String)
        End Get
        Set(ByVal Value As String)
            setOption("StartupLanguage", Value)
        End Set
    End Property
    Public Property ShowLanguageSelectionAtStartup() As Boolean
        Get
            Return CType(GetOptionOrUseDefault("ShowLanguageSelectionAtStartup", True), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            setOption("ShowLanguageSelectionAtStartup", Value)
        End Set
    End Property

    Public Property ShowDisclaimerAtStartup() As Boolean
        Get
            Return CType(GetOptionOrUseDefault("ShowDisclaimerAtStartup", True), Boolean)
        End Get
        Set(ByVal value As Boolean)
            setOption("ShowDisclaimerAtStartup", value)
        End Set
    End Property

    Public Property DefaultViewStyle() As Boolean
        Get
            Return CType(GetOptionOrUseDefault("DefaultViewStyle", False), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            setOption("DefaultViewStyle", Value)
        End Set
    End Property

    Public Property GridDefault() As Boolean
        Get
            ' GridDefault and GraphDefault are both aliases of DefaultViewStyle, so setting
            ' one changes the other.
            Return DefaultViewStyle
        End Get
        Set(ByVal value As Boolean)
            DefaultViewStyle = value
        End Set
    End Property

    Public Property GraphDefault() As Boolean
        Get
            Return DefaultViewStyle
        End Get
        Set(ByVal value As Boolean)
            DefaultViewStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Get or Set the path and file name of the BVE rules database.
    ''' </summary>
    Public Property BVERulesDbPath() As String
        Get
            Return CType( _
                GetOptionOrUseDefault( _
                    "BVERulesDbPath", System.IO.Path.Combine( _
                    StartupPath, System.IO.Path.Combine(Options.Defaults.adminDbsPath, Defaults.bveRulesFileName)) _
                ), String _
            )
        End Get
        Set(ByVal Value As String)
            setOption("BVERulesDbPath", Value)
        End Set
    End Property


#Region "Operational-Scale Options"

    Public Property UseCUDAMakelist() As Boolean
        Get
            Return CType(GetOptionOrUseDefault("UseCUDAMakelist", False), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            setOption("UseCUDAMakelist", Value)
        End Set
    End Property

    Public Property GPUChunkSize() As Integer
        Get
            Return CType(GetOptionOrUseDefault("GPUChunkSize", 0), Integer)
        End Get
        Set(ByVal Value As Integer)
            setOption("GPUChunkSize", Value)
        End Set

    End Property

    ''' <summary>
    ''' This path is needed again to fulfill the requirement of the Interface Control Description, (BVERulesDbPath, BVERulesPath).
    ''' Spaceholder only.
    ''' </summary>
    ''' <returns>BVERulesDb Path name and file</returns>
    Public Property BVERulesPath() As String
        Get
            ' Alias of BVERulesDbPath; both read and write the same option.
            Return BVERulesDbPath
        End Get
        Set(ByVal value As String)
            BVERulesDbPath = value
        End Set
    End Property

    ''' <summary>
    ''' Default location and name for output generated by operational-scale runs. 
    ''' </summary>
    ''' <returns>Pathname of destination directory</returns>
    Public Property GenOutputDir() As String

        Get
            Return CType(GetOptionOrUseDefault("GenOutputDir", "C:\output\"), String)
        End Get
        Set(ByVal Value As String)

            setOption("GenOutputDir", Value)

        End Set
    End Property

    Public Property RunType() As Boolean
        Get
            Return CType(GetOptionOrUseDefault("RunType", True), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            setOption("RunType", Value)
        End Set
    End Property

    Public Property DMEdefaultView() As Integer
        Get
            Return CType(GetOptionOrUseDefault("DMEdefaultView", Options.Defaults.Numeric.DME_LIST_VIEW), Integer)
        End Get
        Set(ByVal Value As Integer)
            ' Anything other than 1 (list) or 2 (grid) is turned into 1 instead of being
            ' rejected.
            If Value <> Options.Defaults.Numeric.DME_LIST_VIEW And Value <> Options.Defaults.Numeric.DME_GRID_VIEW Then Value = Options.Defaults.Numeric.DME_LIST_VIEW
            setOption("DMEdefaultView", Value)
        End Set
    End Property

#End Region

    Public Property DMEzerosSuppressed() As Boolean
        Get
            Return CType(GetOptionOrUseDefault("DMEzerosSuppressed", True), Boolean)
        End Get
        Set(ByVal Value As Boolean)
            setOption("DMEzerosSuppressed", Value)
        End Set

    End Property

#End Region

#End Region

#End Region

End Class
