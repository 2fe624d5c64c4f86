' Shared state and helpers for the application's forms. It holds registry keys and folder paths,
' enums that index parallel lookup arrays, small classes for preferences, calculations, value
' ranges and interactive results, and a message log. It also has routines to paint a report into a
' bitmap, export list views as tab-separated text, save and load project files with a
' registry-backed recent-files list, and split batch input rows into a grid of cells. Many enums
' are cast to array indexes, so their member order must match the arrays declared beside them.
' Option Compare Text makes every = and <> string comparison here case-insensitive, including file
' names and group names.
Option Compare Text
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.Win32
Imports SiteTools4.modSINDEX
Imports System.Windows.Forms

Module modSiteTools
    Friend VersionDate As Date = #2/19/2025#
    Friend Const OptY2BH As Boolean = False
    Friend Const OptSmooth As Boolean = False
    Friend Const MOFname As String = "Example Agency - Research Unit"
    Friend Const AppNameFile As String = "SiteTools"
    Friend Const VersionType As String = ""
    ''' <summary>
    ''' Built from the assembly's major and minor version plus VersionType, so with an empty
    ''' VersionType the name ends in a trailing space.
    ''' </summary>
    Friend ProgName As String = $"SiteTools {My.Application.Info.Version.Major.ToString("0")}.{My.Application.Info.Version.Minor.ToString("0")} " & VersionType
    Friend SiteToolsCurUserKey As String = "Software\Ministry of Forests\SiteTools"
    ''' <summary>
    ''' Used with no Nothing check by SavePath, SaveImportPath and AddFileToRecent, so it must be
    ''' assigned before any save, load or path change.
    ''' </summary>
    Friend rgkSiteTools As RegistryKey
    ''' <summary>
    ''' Holds the recent-file list as string values named "1" through "9", newest in "1".
    ''' </summary>
    Friend rgkRecentFiles As RegistryKey
    Friend Const tab As Char = ControlChars.Tab
    Friend Const nl As String = vbCrLf
    Friend chmSitetools As String = ""
    Friend pathSave As String = ""
    Friend PathImport As String = ""
    Friend pathProg As String = ""
    Friend pathPlotsy As String = ""
    Friend pathPlotsyTemp As String = ""
    Friend pathTemp As String = ""
    Friend pathMyDocST As String = ""
    Friend pathTemplates As String = ""

    ''' <summary>
    ''' When set, AddMsg also appends each message to this window's list.
    ''' </summary>
    Friend fMsg As frmMsg = Nothing
    ''' <summary>
    ''' Casts the enum to an index into HelpTopics. For example, eHelpTopic.Batch_Batch_Mode (5)
    ''' opens "/SiteTools/Batch/Batch_Mode.htm" inside the help file. If the help file is missing,
    ''' an error box is shown instead of throwing.
    ''' </summary>
    Friend Sub Hlp(frm As Form, eTopic As eHelpTopic, Optional typ As HelpNavigator = HelpNavigator.Topic)
        If IO.File.Exists(chmSitetools) Then
            Help.ShowHelp(frm, modSiteTools.chmSitetools, typ, HelpTopics(eTopic))
        Else
            MessageBox.Show($"Help file not found: {modSiteTools.chmSitetools}", "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    ''' <summary>
    ''' Numeric format strings where index n gives n-1 decimal places, for example sFormat(3) =
    ''' "0.00". Index 0 is empty.
    ''' </summary>
    Friend sFormat() As String = {"", "0", "0.0", "0.00", "0.000", "0.0000", "0.00000"}
    ''' <summary>
    ''' Each member's value is its index into HelpTopics, so members can't be removed or reordered
    ''' without editing that array. That is why the _REMOVED members still keep their slots.
    ''' </summary>
    Enum eHelpTopic
        Background_Acknowledgements
        Background_User_Support
        Background_Whats_New
        Background_What_is_SiteTools
        Batch_Batch_Input_Data
        Batch_Batch_Mode
        Batch_Batch_Tips_and_Tricks_REMOVED
        Batch_Calculation_Settings_Batch
        Batch_Edit_Input_Column
        Batch_Edit_Output_Column
        Batch_Input_File_Template
        Batch_Multiple_files
        Batch_OnScreen_Reports_Batch
        Batch_Output_Columns_Batch
        Batch_Output_filename
        Getting_Started_Getting_Started
        Getting_Started_Graphing_with_PLOTSY
        Getting_Started_Main_Menu
        Getting_Started_Main_Screen_Overview
        Getting_Started_Preferences
        Getting_Started_Toolbar
        Interactive_Add_Row_Column
        Interactive_Calculation_Settings
        Interactive_Calculator_mode
        Interactive_Calculator_Table_Modes
        Interactive_Method
        Interactive_OnScreen_Reports_Interactive
        Interactive_Species_Selection
        Interactive_Table_Mode
        Site_Info_age_correction_SI
        SI_Info_Growth_Intercept_Models
        Site_Info_Juvenile_Height_Growth
        Site_Info_Methods_to_estimate_site_index
        SI_Info_Ministry_Recommended_Curves
        SI_Info_Q_and_A_Site_Index
        SI_Info_SIBEC_estimates
        SI_Info_sitet33How_to_establish_site_index_samp_REMOVED
        SI_Info_sitet33How_to_select_and_measure_site_t_REMOVED
        SI_Info_sitet33Methods_to_estimate_site_index_REMOVED
        SI_Info_sitet33Questions_and_Answers_about_Site_REMOVED
        SI_Info_sitet33Site_index_curve_and_growth_inte_REMOVED
        SI_Info_sitet33Web_Link_to_A_Decision_Key_for_E_REMOVED
        SI_Info_Site_Index_Models
        SI_Info_Site_Tree_Concept
        SI_Info_Species_Conversion
        SI_Info_Years_to_Breast_Height
        Species_Assignment_Select_Curves
        Species_Assignment_Species_Substitution
        ErrorMessages
    End Enum
    ''' <summary>
    ''' Topic paths inside the help file, one per eHelpTopic value in the same order. The last entry
    ''' serves ErrorMessages.
    ''' </summary>
    Friend HelpTopics() As String = {
                    "/SiteTools/Background/Acknowledgements.htm",
                    "/SiteTools/Background/User_Support.htm",
                    "/SiteTools/Background/Whats_New.htm",
                    "/SiteTools/Background/What_is_SiteTools.htm",
                    "/SiteTools/Batch/Batch_Input_Data.htm",
                    "/SiteTools/Batch/Batch_Mode.htm",
                    "/SiteTools/Batch/Batch_Tips_and_Tricks.htm",
                    "/SiteTools/Batch/Calculation_Settings_Batch.htm",
                    "/SiteTools/Batch/Edit_Input_Column.htm",
                    "/SiteTools/Batch/Edit_Output_Column.htm",
                    "/SiteTools/Batch/Input_File_Template.htm",
                    "/SiteTools/Batch/Multiple_files.htm",
                    "/SiteTools/Batch/OnScreen_Reports_Batch.htm",
                    "/SiteTools/Batch/Output_Columns_Batch.htm",
                    "/SiteTools/Batch/Output_filename.htm",
                    "/SiteTools/Getting_Started/Getting_Started.htm",
                    "/SiteTools/Getting_Started/Graphing_with_PLOTSY.htm",
                    "/SiteTools/Getting_Started/Main_Menu.htm",
                    "/SiteTools/Getting_Started/Main_Screen_Overview.htm",
                    "/SiteTools/Getting_Started/Preferences.htm",
                    "/SiteTools/Getting_Started/Toolbar.htm",
                    "/SiteTools/Interactive/Add_Row_Column.htm",
                    "/SiteTools/Interactive/Calculation_Settings.htm",
                    "/SiteTools/Interactive/Calculator_mode.htm",
                    "/SiteTools/Interactive/Calculator_Table_Modes.htm",
                    "/SiteTools/Interactive/Method.htm",
                    "/SiteTools/Interactive/OnScreen_Reports_Interactive.htm",
                    "/SiteTools/Interactive/Species_Selection.htm",
                    "/SiteTools/Interactive/Table_Mode.htm",
                    "/SiteTools/SI_Info/age_correction_SI.htm",
                    "/SiteTools/SI_Info/Growth_Intercept_Models.htm",
                    "/SiteTools/SI_Info/Juvenile_Height_Growth.htm",
                    "/SiteTools/SI_Info/Methods_to_estimate_site_index.htm",
                    "/SiteTools/SI_Info/Ministry_Recommended_Curves.htm",
                    "/SiteTools/SI_Info/Q_and_A_Site_Index.htm",
                    "/SiteTools/SI_Info/SIBEC_estimates.htm",
                    "/SiteTools/SI_Info/sitet33How_to_establish_site_index_samp.htm",
                    "/SiteTools/SI_Info/sitet33How_to_select_and_measure_site_t.htm",
                    "/SiteTools/SI_Info/sitet33Methods_to_estimate_site_index.htm",
                    "/SiteTools/SI_Info/sitet33Questions_and_Answers_about_Site.htm",
                    "/SiteTools/SI_Info/sitet33Site_index_curve_and_growth_inte.htm",
                    "/SiteTools/SI_Info/sitet33Web_Link_to_A_Decision_Key_for_E.htm",
                    "/SiteTools/SI_Info/Site_Index_Models.htm",
                    "/SiteTools/SI_Info/Site_Tree_Concept.htm",
                    "/SiteTools/SI_Info/Species_Conversion.htm",
                    "/SiteTools/SI_Info/Years_to_Breast_Height.htm",
                    "/SiteTools/Species_Assignment/Select_Curves.htm",
                    "/SiteTools/Species_Assignment/Species_Substitution.htm",
                    "/SiteTools/Getting_Started/ErrMsg.htm"}
    Enum eSpecies
        Common
        All
        Advanced
    End Enum
    ''' <summary>
    ''' Coast and Interior match the iValue of the two entries in cLocation. Both has no entry
    ''' there.
    ''' </summary>
    Enum eLocation
        Coast
        Interior
        Both
    End Enum
    ''' <summary>
    ''' The first five members index sDelim, cOutDelim and cInDelim. none (5) has no entry in those
    ''' arrays.
    ''' </summary>
    Enum eDelim
        Tab
        Comma
        Space
        Other
        Fixed
        none
    End Enum
    ''' <summary>
    ''' Height through YearsToBH (0..4) index sFields and sFieldUnits, for example YearsToBH gives
    ''' "Years to bh" in "yrs". none = -1 must not be used as an index.
    ''' </summary>
    Enum eFieldsOut
        none = -1
        Height
        Age
        SiteIndex
        GrowthIntercept
        YearsToBH
    End Enum
    ''' <summary>
    ''' none = -1 marks an unused input slot in clsCalc.
    ''' </summary>
    Enum eFieldsIn
        none = -1
        Height
        Age
        SiteIndex
        Y2BH
    End Enum
    ''' <summary>
    ''' Values 0..5 index strEICalc and strEICalcName. For example, AgeHeightSite (4) reads "Age -
    ''' by height and site index", short name "Age".
    ''' </summary>
    Enum eICalc
        none = -1
        HeightSmoothAgeSite
        HeightoldAgeSite
        SiteAgeHeightSI
        SiteAgeHeightGI
        AgeHeightSite
        YearsToBH
    End Enum

    ''' <summary>
    ''' Each clsItem displays its name and carries the numeric code. clsPref takes its defaults by
    ''' reference from these arrays.
    ''' </summary>
    Friend cLocation() As clsItem = {New clsItem("Coast", 0), New clsItem("Interior", 1)}
    Friend cRegen() As clsItem = {New clsItem("Natural", 0), New clsItem("Planted", 1)}
    Friend cAge() As clsItem = {New clsItem("Total age (from seed)", 0), New clsItem("Breast height age", 1)}
    Friend sDelim() As String = {"Tab Delimited", "Comma Delimited", "Space Delimited", "Other Delimiter", "Fixed Width"}
    ''' <summary>
    ''' Parallel to sDelim: "Other" maps to a semicolon and "Fixed Width" to ControlChars.NullChar.
    ''' </summary>
    Friend cOutDelim() As Char = {vbTab, ",", " ", ";", ControlChars.NullChar}
    Friend cInDelim() As Char = {vbTab, ",", " ", ";", ControlChars.NullChar}
    Friend sFields() As String = {"Height", "Age", "Site Index", "Growth Intercept", "Years to bh"}
    Friend sFieldUnits() As String = {"m", "yrs", "m", "m", "yrs"}
    Friend cCalc() As clsCalc = {}
    ''' <summary>
    ''' Display text per eICalc value. clsCalc.ToString reads it.
    ''' </summary>
    Friend strEICalc() As String = {"Height Smooth - by age and site index", "Height - by age and site index", "Site index - by age and height (ignore GI)", "Site index - by age and height (Growth Intercept)", "Age - by height and site index", "Years to bh - by site index"}
    Friend strEICalcName() As String = {"Height Smooth", "Height", "Site index", "Growth Intercept", "Age", "Y2BH"}
    ''' <summary>
    ''' sCalc and sCalcUnit each have 17 entries, matching eBCalc 0..16. For example,
    ''' AgeTotalHeightSite (6) gives "Total Age" in "yrs", and the species and curve entries
    ''' (10..16) have no unit.
    ''' </summary>
    Friend sCalc() As String = {"Site Conversion (SI)", "Height Smooth", "Height", "Site Index", "Site Index (GI Disabled)", "Breast Height Age", "Total Age", "Years to Breast Height", "Breast Height Age", "Total Age", "Species Name", "Curves Developed For - Species", "Curves Developed For - Code", "SI Curve", "SI Curve #", "GI Curve", "GI Curve #"}
    Friend sCalcUnit() As String = {"m", "m", "m", "m", "m", "yrs", "yrs", "yrs", "yrs", "yrs", "", "", "", "", "", "", ""}
    ''' <summary>
    ''' Member values index sCalc and sCalcUnit. The trailing numeric comments mark positions in
    ''' that order.
    ''' </summary>
    Enum eBCalc
        none = -1
        SiteConversion '0
        HeightAgeSiteSmooth
        HeightAgeSiteOld
        SiteAgeHeight
        SiteNoGIAgeHeight
        AgeBreastHeightSite
        AgeTotalHeightSite
        YearsToBH
        BHAge
        TotalAge '9
        SpeciesName
        SiteIndexSpecies
        SiteIndexSpeciesCode '12
        Curve
        CurveID
        GICurve
        GICurveID
    End Enum

    ''' <summary>
    ''' Grows by one entry on each AddMsg call. The shown code never removes entries.
    ''' </summary>
    Friend cMessages() As clsMsg = {}
    Friend CommonSpecies() As String
    ''' <summary>
    ''' When set, AddMsg shows the latest message text and its type icon here.
    ''' </summary>
    Friend lblStat As ToolStripLabel
    ''' <summary>
    ''' Name/value pair whose ToString returns the name, so combo boxes and lists display the name
    ''' while code reads iValue.
    ''' </summary>
    Class clsItem
        Friend sName As String
        Friend iValue As Integer
        Public Sub New(ByVal Name As String, ByVal Value As Integer)
            sName = Name
            iValue = Value
        End Sub ' New
        Public Overrides Function ToString() As String
            Return sName
        End Function
    End Class 'clsItem

    Enum eSect
        None
        Axis
        Batch
    End Enum
    ''' <summary>
    ''' Per-project calculation preferences with their defaults. Loc, Rgn and AgeType point at the
    ''' shared entries of cLocation, cRegen and cAge rather than at new items.
    ''' </summary>
    Class clsPref
        Friend SpeciesMode As eSpecies
        Friend SiteIndexEstMeth As eEstimate = eEstimate.Iterate
        Friend SiteIndexUseGI As Boolean = True
        Friend SurrogatesShareGI As Boolean = False
        Friend Loc As clsItem = cLocation(0)
        Friend Rgn As clsItem = cRegen(0)
        Friend SeedlingHeight As Double = -1
        Friend SeedlingAge As Double = -1
        Friend AgeType As clsItem = cAge(eAgeType.Breast)
        Friend bOverrideY2BH As Boolean = False
        Friend sFormatAge As String = "0"
        Friend sFormatHeight As String = "0.0"
        Friend sFormatSite As String = "0.0"
        Friend bSortAge As Boolean = True
        Friend bSortHeight As Boolean = True
        Friend bSortSite As Boolean = True
        Friend bSortY2BH As Boolean = True
    End Class
    ''' <summary>
    ''' Describes one interactive calculation: which field it outputs and which fields feed up to
    ''' three inputs. Unused inputs stay eFieldsIn.none.
    ''' </summary>
    Class clsCalc
        Friend eOutput As eFieldsOut = eFieldsOut.Height
        Friend eInputX As eFieldsIn = eFieldsIn.none
        Friend eInputY As eFieldsIn = eFieldsIn.none
        Friend eInputZ As eFieldsIn = eFieldsIn.none
        Friend eICalc As eICalc = eICalc.none
        Sub New(calc As eICalc, output As eFieldsOut, inputX As eFieldsIn, inputY As eFieldsIn, inputZ As eFieldsIn)
            Me.eICalc = calc
            eOutput = output
            eInputX = inputX
            eInputY = inputY
            eInputZ = inputZ
        End Sub
        ''' <summary>
        ''' Indexes strEICalc by eICalc, so it needs eICalc between 0 and 5. The default none (-1)
        ''' is outside that array.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return strEICalc(eICalc)
        End Function

    End Class
    ''' <summary>
    ''' Parses one line of range text into a list of numbers, for example "10-30:10, 45" becomes 10,
    ''' 20, 30, 45. It also classifies the line as plain values, a single range, or a mix.
    ''' </summary>
    Class clsRangeItem
        ''' <summary>
        ''' Delim splits the normalized text produced by FixText into entries. Delim2 splits one
        ''' entry into from, to and step.
        ''' </summary>
        Private Delim() As String = {", "}
        Private Delim2() As String = {"-", ":"}
        Friend numRanges As Integer = 0
        Friend numEntries As Integer = 0
        Friend eMode As eRangeMode = eRangeMode.values
        Friend checked As Boolean = True
        ''' <summary>
        ''' For a single range, "10-50:5" displays as "10 to 50 step 5". Other modes show the
        ''' normalized text unchanged.
        ''' </summary>
        Public Overrides Function ToString() As String
            If eMode = eRangeMode.singlerange Then Return sText.Replace("-", " to ").Replace(":", " step ")
            Return sText
        End Function

        ''' <summary>
        ''' Rebuilds sText from raw input, keeping only digits and '.', and puts one separator
        ''' before each number according to the last separator seen. PrevChar -1 means none, 0 a
        ''' list separator, 1 '-' and 2 ':'.
        ''' </summary>
        Private Sub FixText(text As String)
            sText = ""
            Dim c() As Char = text.ToCharArray
            Dim PrevChar As Integer = -1
            For i As Integer = 0 To c.GetUpperBound(0)
                Select Case c(i)
                    ' A space acts as a list separator only when no other separator is pending. So
                    ' "10 - 20" keeps the '-' and becomes "10-20".
                    Case " "
                        If PrevChar = -1 Then PrevChar = 0
                    ' Any other character is dropped without adding a separator, so "5a6" becomes
                    ' "56".
                    Case ",", vbTab
                        PrevChar = 0
                    Case "-"
                        PrevChar = 1
                    Case ":"
                        PrevChar = 2
                    ' A separator is emitted only when a number starts, so trailing separators
                    ' vanish. Example: "5 10-20 : 2" becomes "5, 10-20:2". A leading separator
                    ' becomes a leading ", " or "-", which the RemoveEmptyEntries splits later
                    ' discard, so "-5" yields 5.
                    Case "0" To "9", "."
                        Select Case PrevChar
                            Case 0
                                sText += ", "
                            Case 1
                                sText += "-"
                            Case 2
                                sText += ":"
                        End Select
                        sText += c(i)
                        PrevChar = -1
                End Select
            Next
            ' Values are recomputed only when the normalized text actually changed.
            If LastText <> sText Then
                LastText = sText
                UpdateValues()
            End If
        End Sub
        ''' <summary>
        ''' Fills num(0..2) with from, to and step, so num needs at least three elements. Missing or
        ''' non-numeric parts become -1. Then "to" defaults to "from" and is raised to "from" if
        ''' smaller, and a step of zero or less becomes 1. Example: "30-10" gives 30, 30, 1, a
        ''' single value 30. "1.2.3" is not numeric, so it gives -1, -1, 1, a single value -1.
        ''' </summary>
        Sub GetRange(s As String, ByRef num() As Double)
            Dim sNum() As String = s.Split(delim2, StringSplitOptions.RemoveEmptyEntries)
            For j As Integer = 0 To num.GetUpperBound(0)
                If sNum.GetUpperBound(0) >= j AndAlso IsNumeric(sNum(j)) Then
                    num(j) = CDbl(sNum(j))
                Else
                    num(j) = -1
                End If
            Next
            If num(1) = -1 Then num(1) = num(0)
            If num(0) > num(1) Then num(1) = num(0) 'Set a valid range
            If num(2) <= 0 Then num(2) = 1
        End Sub

        ''' <summary>
        ''' Expands every entry of sText into Values and counts entries and real ranges (from
        ''' differs from to). Trace: "10-30:10, 45" gives 10, 20, 30, 45, with numEntries 2 and
        ''' numRanges 1, so the mode is custom.
        ''' </summary>
        Public Sub UpdateValues()
            numEntries = 0
            numRanges = 0
            ReDim Values(-1)
            Dim s() As String = sText.Split(Delim, StringSplitOptions.RemoveEmptyEntries)
            For i As Integer = 0 To s.Length - 1
                Dim txt As String = s(i)
                Dim rngNum(2) As Double
                numEntries += 1
                GetRange(txt, rngNum)
                If rngNum(0) <> rngNum(1) Then numRanges += 1

                ' The loop counter is a Double, so a fractional step is added repeatedly. The end
                ' value is included only while the running sum has not passed it.
                For v As Double = rngNum(0) To rngNum(1) Step rngNum(2)
                    ReDim Preserve Values(Values.GetUpperBound(0) + 1)
                    Values(Values.GetUpperBound(0)) = v
                Next
            Next
            ' One entry that is a range is singlerange, no ranges at all is values, and anything
            ' else (several entries with at least one range) is custom.
            If numRanges = 1 And numEntries = 1 Then
                eMode = eRangeMode.singlerange
            ElseIf numRanges = 0 Then
                eMode = eRangeMode.values
            Else
                eMode = eRangeMode.custom
            End If
        End Sub
        Friend Sub SetValues(text As String)
            FixText(text)
        End Sub

        ''' <summary>
        ''' Field initializers run before the constructor body, so LastText is already "" when New
        ''' calls FixText. Empty input therefore normalizes to "", skips UpdateValues, and leaves
        ''' Values empty with eMode at values.
        ''' </summary>
        Friend Values() As Double = {}
        Private LastText As String = ""
        Friend sText As String = ""
        Public Sub New(text As String)
            FixText(text)
        End Sub

    End Class
    Enum eRangeMode
        values
        singlerange
        custom
    End Enum
    ''' <summary>
    ''' Holds several range lines, one clsRangeItem per line, and merges the values of the checked
    ''' lines into Values.
    ''' </summary>
    Class clsRange
        Friend cItem() As clsRangeItem = {}
        Friend bSorted As Boolean = True
        Friend Values() As Double = {}
        Friend SelectedValue As Double
        ''' <summary>
        ''' Concatenates the Values of checked items in item order. When bSorted is set, it sorts
        ''' them and removes duplicates in place. k tracks the last kept slot. Trace: {5, 5, 10}
        ''' keeps 5 at 0, skips the second 5, copies 10 into slot 1, then trims to {5, 10}. An empty
        ''' list leaves k at -1, and ReDim Preserve Values(-1) keeps it empty.
        ''' </summary>
        Friend Sub UpdateValues()
            ReDim Values(-1)

            For i As Integer = 0 To cItem.GetUpperBound(0)
                With cItem(i)
                    If .checked Then
                        For j As Integer = 0 To .Values.GetUpperBound(0)
                            ReDim Preserve Values(Values.GetUpperBound(0) + 1)
                            Values(Values.GetUpperBound(0)) = .Values(j)
                        Next
                    End If
                End With
            Next
            If bSorted Then
                Array.Sort(Values)
                Dim ilast As Integer = Values.GetUpperBound(0)

                Dim k As Integer = -1
                For i As Integer = 0 To ilast
                    If k = -1 OrElse Values(i) <> Values(k) Then k += 1
                    If k < i Then Values(k) = Values(i)
                Next

                ReDim Preserve Values(k)
            End If
        End Sub
        ''' <summary>
        ''' Splits only on CRLF. Each item computes its own Values as it is built, but the combined
        ''' Values stays empty until UpdateValues is called. A bare LF is dropped by FixText, so
        ''' digits on either side join into one number.
        ''' </summary>
        Sub New(Text As String, Optional Sorted As Boolean = True)
            bSorted = Sorted
            If Text <> "" Then
                Dim d() As String = {nl}
                Dim sRanges() As String = Text.Split(d, StringSplitOptions.RemoveEmptyEntries)
                ReDim cItem(sRanges.GetUpperBound(0))
                For i As Integer = 0 To sRanges.GetUpperBound(0)
                    cItem(i) = New clsRangeItem(sRanges(i))
                Next
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Describes one table of interactive results: titles, a two-row header of name/value pairs,
    ''' column layout, numeric data and the ranges and single-point inputs used to build it.
    ''' </summary>
    Class clsInteractiveResults
        Friend Desc As String = ""
        Friend Title1 As String = ""
        Friend Title2 As String = ""
        Friend eICalc As eICalc = eICalc.none
        ''' <summary>
        ''' Row 0 holds header names and row 1 their values. Each pair is a column because ReDim
        ''' Preserve can resize only the last dimension. It starts with zero columns.
        ''' </summary>
        Friend Header(,) As String = New String(1, -1) {}
        Friend Width As Integer = 0
        Friend Cols() As clsCol = {}
        Friend Data(,) As Double = New Double(-1, -1) {}
        ''' <summary>
        ''' Widens Header by one column and writes the pair into the new last column.
        ''' </summary>
        Friend Sub AddHeader(name As String, val As String)
            ReDim Preserve Header(1, Header.GetUpperBound(1) + 1)
            Header(0, Header.GetUpperBound(1)) = name
            Header(1, Header.GetUpperBound(1)) = val
        End Sub
        Friend SpanHeader As String = ""
        Friend PlotsyColumn As String = ""
        Friend cRange() As clsRange = {}
        Friend calcConvert As Boolean = False
        Friend calcAG() As Double = {55, 50}
        Friend calcY2BH As Double = 4.5
        Friend calcSI As Double = 25
        Friend calcHT As Double = 25
        Friend calcGI As Double = 0
        Friend ConvSpec() As String = {}
        Friend ConvSI() As Double = {}

    End Class
    ''' <summary>
    ''' AddMsg uses the integer value of the type as an index into frmSiteTools.imgMsg.Images, so
    ''' the order must match that image list.
    ''' </summary>
    Enum eMsgTyp
        info
        warn
        err
        log
    End Enum
    ''' <summary>
    ''' One logged message. AddMsg sets msg, typ and time but not blockID.
    ''' </summary>
    Class clsMsg
        Friend blockID As Integer
        Friend msg As String
        Friend time As Date
        Friend typ As eMsgTyp
        Public Overrides Function ToString() As String
            Return msg
        End Function
    End Class

    ''' <summary>
    ''' Appends a timestamped message to cMessages. If the message window is open, it adds the text
    ''' and selects it so the newest line is in view. If the status label exists, it shows the text
    ''' with its type icon, and DoEvents lets the label repaint during long work. DoEvents also runs
    ''' other pending UI events before AddMsg returns.
    ''' </summary>
    Friend Sub AddMsg(MsgText As String, MsgTyp As eMsgTyp)
        ReDim Preserve cMessages(cMessages.GetUpperBound(0) + 1)
        cMessages(cMessages.GetUpperBound(0)) = New clsMsg
        With cMessages(cMessages.GetUpperBound(0))
            .msg = MsgText
            .typ = MsgTyp
            .time = Now()
            Select Case .typ
                Case eMsgTyp.log
            End Select
        End With
        If Not fMsg Is Nothing Then
            fMsg.lstMsg.Items.Add(MsgText)
            fMsg.lstMsg.SelectedIndex = fMsg.lstMsg.Items.Count - 1
        End If
        If Not lblStat Is Nothing Then
            lblStat.Text = MsgText
            lblStat.Image = frmSiteTools.imgMsg.Images(MsgTyp)
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Values prompt..custom (0..5) index sOutputPattern, for example overwrite (1) is
    ''' "{path}{file}{ext}". none = -1 has no pattern.
    ''' </summary>
    Enum eOutputOption
        none = -1
        prompt
        overwrite
        customFilename
        [extension]
        folder
        custom
    End Enum
    Friend sOutputPattern() As String = {
        "",
        "{path}{file}{ext}",
        "{path}{user}{ext}",
        "{path}{file}{user}",
        "{user}{file}{ext}",
        "{user}"}
    ''' <summary>
    ''' Returns the index of the first pattern that matches, ignoring case, as an eOutputOption. An
    ''' unknown pattern falls back to prompt, and so does the empty pattern, which matches slot 0.
    ''' </summary>
    Friend Function SetOutputOption(curPattern As String) As eOutputOption
        For i As Integer = 0 To sOutputPattern.GetUpperBound(0)
            If String.Compare(sOutputPattern(i), curPattern, True) = 0 Then Return i
        Next
        Return eOutputOption.prompt
    End Function

    ''' <summary>
    ''' Paints the current report (repRows, repTabs, repCell) into a new bitmap shown in pic, and
    ''' records a highlight region per cell in hl. rect holds screen pixels (layout units
    ''' integer-divided by formScale). rect2 keeps unscaled layout units for the highlight regions.
    ''' With formScale 2, a row height of 40 draws as 20 pixels.
    ''' </summary>
    Sub ReportToPic(ByRef bmp As Bitmap, ByRef gph As Graphics, ByRef pic As PictureBox, ByRef BackgroundColor As Color, hl As clsHighlight)
        Dim bStoreData As modHighlight.eDelimiter = eDelimiter.Column
        CleanReport()
        Dim rect As New Rectangle(0, 0, 100, 200)
        Dim rect2 As New Rectangle(0, 0, 100, 200)
        Dim RowHgt As Integer = 0
        ' Picture height is the sum of the scaled row heights. Width is the widest tab set,
        ' summing each set's scaled column widths.
        For i As Integer = 0 To repRows.GetUpperBound(0)
            rect.Height = repRows(i).Height \ formScale
            RowHgt += rect.Height
        Next
        ' The extra pixel leaves room for rectangle borders on the last row and column, which
        ' DrawRectangle draws one pixel past the cell size.
        pic.Height = RowHgt + 1
        Dim ColWidth As Integer = 0
        For i As Integer = 0 To repTabs.GetUpperBound(0)
            Dim t As Integer = 0
            For j As Integer = 0 To repTabs(i).Width.GetUpperBound(0)
                t += repTabs(i).Width(j) \ formScale
            Next
            If t > ColWidth Then ColWidth = t
        Next
        pic.Width = ColWidth + 1
        ' The previous bitmap is disposed before a new one of the new size replaces it.
        If Not bmp Is Nothing Then bmp.Dispose()
        bmp = New Bitmap(pic.Width, pic.Height)
        gph = Graphics.FromImage(bmp)

        gph.Clear(Color.White)
        hl.ClearHighlight()
        hl.Enabled = True
        Dim borderID As Integer = GetPenID("HeaderBorder")

        rect.Y = 0
        ' First pass: for each cell, fill, text, highlight region, and every border except the
        ' header border. Cells beyond the widths defined for the row's tab set are skipped and do
        ' not advance X.
        For i As Integer = 0 To repRows.GetUpperBound(0)
            rect.Height = repRows(i).Height \ formScale
            rect2.Height = repRows(i).Height
            rect.X = 0
            rect2.X = 0
            For c As Integer = 0 To repRows(i).Text.GetUpperBound(0)
                If repTabs(repRows(i).TabsID).Width.GetUpperBound(0) >= c Then
                    rect.Width = repTabs(repRows(i).TabsID).Width(c) \ formScale
                    rect2.Width = repTabs(repRows(i).TabsID).Width(c)
                    With repCell(repRows(i).RepCellID(c))
                        If .FillBrushID <> -1 Then
                            ' A linear gradient is anchored to its own rectangle, so a shared
                            ' gradient brush is rebuilt whenever this row's Y or height differs
                            ' from the rectangle it was last built for.
                            If cBrush(.FillBrushID).Linear AndAlso ((cBrush(.FillBrushID).rect.Y <> rect.Y) Or (cBrush(.FillBrushID).rect.Height <> rect.Height)) Then
                                cBrush(.FillBrushID).rect.Height = rect.Height
                                cBrush(.FillBrushID).rect.Y = rect.Y
                                If cBrush(.FillBrushID).B IsNot Nothing Then cBrush(.FillBrushID).B.Dispose()
                                cBrush(.FillBrushID).B = New Drawing2D.LinearGradientBrush(cBrush(.FillBrushID).rect, colButtonLight, colButtonDark, Drawing2D.LinearGradientMode.Vertical)
                            End If
                            gph.FillRectangle(cBrush(.FillBrushID).B, rect)
                        End If
                        If repRows(i).Text(c) <> "" Then gph.DrawString(repRows(i).Text(c), cFont(.FontID).F, cBrush(.FontBrushID).B, rect, .HAlign)
                        ' The last cell in a row is stored with a row delimiter and the others
                        ' with a column delimiter.
                        If c = repRows(i).Text.GetUpperBound(0) Then
                            bStoreData = eDelimiter.Row
                        Else
                            bStoreData = eDelimiter.Column
                        End If
                        ' Borderless cells get a highlight fitted to the measured text. The cell
                        ' is scaled down, the text is measured in it, and the result is scaled
                        ' back up to layout units. Bordered cells highlight the whole cell.
                        If .BorderPenID = -1 Then
                            If repRows(i).Text(c) <> "" Then
                                Dim r As New Rectangle((rect2.Location), rect2.Size)
                                r.X = CInt(rect2.X / formScale)
                                r.Y = CInt(rect2.Y / formScale)
                                r.Width = CInt(rect2.Width / formScale)
                                r.Height = CInt(rect2.Height / formScale)
                                Dim r2 As RectangleF = MeasureText(repRows(i).Text(c), cFont(.FontID).F, gDefault, r, .HAlign)
                                r2.X = CInt(r2.X * formScale)
                                r2.Y = CInt(r2.Y * formScale)
                                r2.Width = CInt(r2.Width * formScale)
                                r2.Height = CInt(r2.Height * formScale)
                                hl.AddHighlight(r2, repRows(i).Text(c), bStoreData)
                            End If
                        Else
                            hl.AddHighlight(rect2, repRows(i).Text(c), bStoreData)
                        End If
                        ' Header-border cells are skipped here and drawn in the second pass, so
                        ' neighbouring fills painted later cannot cover those borders.
                        If .BorderPenID <> -1 And .BorderPenID <> borderID Then
                            gph.DrawRectangle(cPen(.BorderPenID).P, rect)
                        End If
                    End With
                    rect.X += rect.Width
                    rect2.X += rect2.Width
                End If
            Next
            rect.Y += rect.Height
            rect2.Y += rect2.Height
        Next
        ' Second pass: redraws only the header-border rectangles, on top of everything from the
        ' first pass.
        rect.Y = 0
        For i As Integer = 0 To repRows.GetUpperBound(0)
            rect.Height = repRows(i).Height \ formScale
            rect.X = 0
            For c As Integer = 0 To repRows(i).Text.GetUpperBound(0)
                If repTabs(repRows(i).TabsID).Width.GetUpperBound(0) >= c Then
                    rect.Width = repTabs(repRows(i).TabsID).Width(c) \ formScale
                    With repCell(repRows(i).RepCellID(c))
                        If .BorderPenID = borderID Then gph.DrawRectangle(cPen(.BorderPenID).P, rect)
                    End With
                    rect.X += rect.Width
                End If
            Next
            rect.Y += rect.Height
        Next
        ' Finishes the highlight list and disposes and clears any selection bitmap left from the
        ' previous report.
        hl.redimHighlight()
        If Not (hl.bSel Is Nothing) Then
            hl.bSel.Dispose()
            hl.bSel = Nothing
        End If
        pic.Image = bmp
    End Sub
    ''' <summary>
    ''' Shows a curve's name, source and notes in a message box titled with the quoted curve name
    ''' and its index.
    ''' </summary>
    Friend Sub ShowCurveNotes(c As modSINDEXspecies.clsCurve)
        Dim sMsg As String = ""
        Dim sTitle As String = "Notes for """
        With c
            sTitle = sTitle & .CurveName & """ #" & .cidx.ToString
            MessageBox.Show(sMsg & .CurveName & nl & nl & "Source:" & nl & .Source & nl & nl & "Notes:" & nl & .Notes, sTitle)
        End With
    End Sub
    ''' <summary>
    ''' Builds tab-separated text: a line of column titles, then one line per item with its
    ''' subitems. An empty GroupName takes every item. Otherwise only items whose group name matches
    ''' are taken, ignoring case, and each item then must belong to a group.
    ''' </summary>
    Friend Function lsvGroupToText(lsv As ListView, GroupName As String) As String
        Dim result As String
        Dim sLine As String = ""
        sLine = lsv.Columns(0).Text
        For i As Integer = 1 To lsv.Columns.Count - 1
            sLine = sLine & vbTab & lsv.Columns(i).Text
        Next
        result = sLine & nl
        For i As Integer = 0 To lsv.Items.Count - 1
            If GroupName = "" OrElse lsv.Items(i).Group.Name = GroupName Then
                sLine = lsv.Items(i).Text
                For j As Integer = 1 To lsv.Items(i).SubItems.Count - 1
                    sLine = sLine & vbTab & lsv.Items(i).SubItems(j).Text
                Next
                result = result & sLine & nl
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Without groups it exports the whole list once. With groups, each group whose Tag is Nothing
    ''' is written as its header line, then its own table with column titles, then a blank line.
    ''' </summary>
    Friend Function ListviewToText(lsv As ListView) As String
        Dim result As String = ""
        If lsv.Groups.Count = 0 Then
            result += lsvGroupToText(lsv, "")
        Else
            For i As Integer = 0 To lsv.Groups.Count - 1
                If lsv.Groups(i).Tag Is Nothing Then
                    result = result & lsv.Groups(i).Header & nl
                    result = result & lsvGroupToText(lsv, lsv.Groups(i).Name) & nl
                End If
            Next
        End If
        Return result
    End Function
    ''' <summary>
    ''' Asks for a save file name with the batch or interactive extension. It returns True when the
    ''' user cancels and False once cProject has a name. The save folder is created first if it is
    ''' set but missing.
    ''' </summary>
    Function SetFileNames(batch As Boolean) As Boolean
        Dim path As String = pathSave
        If path <> "" AndAlso Not IO.Directory.Exists(path) Then Directory.CreateDirectory(path)

        Dim dlg As New SaveFileDialog
        If batch Then
            dlg.DefaultExt = ".stb"
            dlg.Filter = "SiteTools Batch (*.stb)|*.stb"
        Else
            dlg.DefaultExt = ".sti"
            dlg.Filter = "SiteTools Interactive (*.sti)|*.sti"
        End If
        dlg.InitialDirectory = path
        Dim bCancel As Boolean = False
        If dlg.ShowDialog = DialogResult.OK Then
            ' Adds the extension when the user typed a name without it, for example "plots"
            ' becomes "plots.stb".
            If Not dlg.FileName.EndsWith(dlg.DefaultExt, StringComparison.CurrentCultureIgnoreCase) Then
                dlg.FileName += dlg.DefaultExt
            End If
            ' Splits at the last backslash, so cProject.Path keeps its trailing backslash and Path
            ' & SavedFilename rebuilds the full name.
            Dim i As Integer = dlg.FileName.LastIndexOf("\"c)
            cProject.SavedFilename = dlg.FileName.Substring(i + 1)
            cProject.Path = dlg.FileName.Substring(0, i + 1)
            frmSiteTools.SetMainTitle(cProject.SavedFilename)
            SavePath(cProject.Path)
        Else
            bCancel = True
        End If
        dlg.Dispose()
        Return bCancel
    End Function
    ''' <summary>
    ''' Updates the in-memory path and stores it in the registry, so it survives to the next run.
    ''' </summary>
    Sub SavePath(path As String)
        pathSave = path
        rgkSiteTools.SetValue("SavePath", pathSave)
    End Sub
    Sub SaveImportPath(path As String)
        PathImport = path
        rgkSiteTools.SetValue("ImportPath", PathImport)
    End Sub

    ''' <summary>
    ''' The selected main tab decides batch or interactive format. Returns True only when the user
    ''' cancels the Save As dialog. The recent-file list is updated only when a new name is chosen.
    ''' A successful save stamps the time and clears the change counter.
    ''' </summary>
    Friend Function SaveST(ForceSaveAs As Boolean) As Boolean
        Dim bBatch As Boolean = frmSiteTools.tabsMain.SelectedIndex = frmSiteTools.eViewMode.batch
        If cProject.SavedFilename = "" OrElse ForceSaveAs Then
            If SetFileNames(bBatch) Then Return True
            AddFileToRecent(cProject.Path & cProject.SavedFilename)
        End If
        If bBatch Then
            SaveSTB(cProject.Path & cProject.SavedFilename)
        Else
            SaveSTI(cProject.Path & cProject.SavedFilename)
        End If
        cProject.LastModified = Now
        cProject.tmpNumChanges = 0
        Return False
    End Function
    ''' <summary>
    ''' Returns False when closing must stop, either because the user pressed Cancel or cancelled
    ''' the Save As dialog. No discards the changes. In every other case a new empty project is made
    ''' and shown.
    ''' </summary>
    Public Function CloseProject() As Boolean
        If cProject.tmpNumChanges > 0 Then
            Dim msg As String
            If cProject.SavedFilename = "" Then
                msg = "Save changes to a New SiteTools File before closing?"
            Else
                msg = $"{cProject.SavedFilename} has {cProject.tmpNumChanges.ToString("0")} changes.  Save changes to SiteTools File before closing?"
            End If
            Select Case MessageBox.Show(msg, "Save changes to SiteTools", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                Case DialogResult.Cancel
                    Return False
                Case DialogResult.Yes
                    If SaveST(False) Then Return False
                Case DialogResult.No
            End Select
        End If
        frmSiteTools.NewProject()
        frmSiteTools.ToScreen()
        Return True

    End Function


    ''' <summary>
    ''' The extension decides the format: ".stb", in any case, is batch and anything else is loaded
    ''' as interactive. The matching tab is selected before loading and the screen refreshed after
    ''' it. A missing file only logs an error and leaves the current project as it was.
    ''' </summary>
    Sub LoadST(ByVal filename As String)
        Dim i As Integer = filename.LastIndexOf("\"c)
        Dim sFile As String = filename.Substring(i + 1)
        Dim sPath As String = filename.Substring(0, i + 1)
        Dim bBatch As Boolean = sFile.EndsWith(".stb", StringComparison.CurrentCultureIgnoreCase)
        If Not IO.File.Exists(sPath & sFile) Then
            AddMsg("File not found: " & sPath & sFile, eMsgTyp.err)
            Exit Sub
        End If
        If bBatch Then
            frmSiteTools.tabsMain.SelectedIndex = frmSiteTools.eViewMode.batch
            LoadSTB(sPath & sFile)
            frmSiteTools.ToScreen()
        Else
            frmSiteTools.tabsMain.SelectedIndex = frmSiteTools.eViewMode.tabular
            LoadSTI(sPath & sFile)
            frmSiteTools.ToScreen()
        End If
        frmSiteTools.SetMainTitle(sFile)
        SavePath(sPath)

        AddFileToRecent(sPath & sFile)
    End Sub

    ''' <summary>
    ''' Writes filename to slot "1" and shifts the older entries down one slot, skipping any entry
    ''' equal to filename (ignoring case). Once that entry is passed, the rest keep their slots.
    ''' Trace: A, B, C plus B gives B, A, C. A, B, C plus D gives D, A, B, C. An entry already in
    ''' slot 9 is pushed to 10 and dropped.
    ''' </summary>
    Sub AddFileToRecent(filename As String)
        Dim files(9) As String
        Dim FirstTest As Integer = 1
        Dim iScroll As Integer
        For i As Integer = 1 To 9
            files(i) = rgkRecentFiles.GetValue(i.ToString, "").ToString
        Next
        rgkRecentFiles.SetValue("1", filename)
        For i As Integer = 1 To 9
            If filename = files(i) Then
                FirstTest = 0
            Else
                iScroll = i + FirstTest
                If iScroll < 10 AndAlso files(i) <> "" Then rgkRecentFiles.SetValue(iScroll.ToString, files(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cuts each non-blank row from RowFirst on into fixed-width fields using each input column's
    ''' firstChar and numbChar, producing inputCells(column, plot). Blank rows use no plot index.
    ''' After filling, the grid is trimmed to the plots actually found, and to zero plots when every
    ''' row is blank.
    ''' </summary>
    Sub FixedToCells(FileID As Integer)
        With cBatch.cTemplate
            ReDim cBatch.cFiles(FileID).inputCells(.cColIn.GetUpperBound(0), cBatch.cFiles(FileID).DataRows.GetUpperBound(0) - .RowFirst)
            Dim iMaxCol As Integer = cBatch.cFiles(FileID).inputCells.GetUpperBound(0)
            Dim iPlot As Integer = -1
            Dim sCol As String = ""
            For i As Integer = .RowFirst To cBatch.cFiles(FileID).DataRows.GetUpperBound(0)
                If cBatch.cFiles(FileID).DataRows(i).Trim <> "" Then

                    iPlot += 1
                    Dim rowLength As Integer = cBatch.cFiles(FileID).DataRows(i).Length
                    For c As Integer = 0 To .cColIn.GetUpperBound(0)
                        With .cColIn(c)
                            ' A field is cut short at the end of the line, and a field that starts
                            ' past the end is "". Example: firstChar 5, numbChar 4 on a
                            ' 7-character line takes characters 5 and 6.
                            If .firstChar < rowLength Then
                                Dim n As Integer = rowLength - .firstChar
                                If .numbChar < n Then n = .numbChar
                                sCol = cBatch.cFiles(FileID).DataRows(i).Substring(.firstChar, n)
                                ' Numeric fields are multiplied by the column's dScaler, for
                                ' example "12.5" with dScaler 10 becomes "125". Text, and any
                                ' column with a scaler of 1, is copied unchanged.
                                If .dScaler = 1 OrElse Not IsNumeric(sCol) Then
                                    cBatch.cFiles(FileID).inputCells(c, iPlot) = sCol
                                Else
                                    cBatch.cFiles(FileID).inputCells(c, iPlot) = (CDbl(sCol) * .dScaler).ToString
                                End If
                            Else
                                cBatch.cFiles(FileID).inputCells(c, iPlot) = ""
                            End If
                        End With
                    Next
                End If
            Next
            ReDim Preserve cBatch.cFiles(FileID).inputCells(.cColIn.GetUpperBound(0), iPlot)
        End With
    End Sub
    ''' <summary>
    ''' Same grid as FixedToCells, but each row is split with SplitCSV on delim and the field is
    ''' chosen by ColumnNumber. The header row is skipped even when it falls at or after RowFirst.
    ''' Fields missing from a short row are left unassigned, not set to "".
    ''' </summary>
    Sub DelimToCells(delim As Char, FileID As Integer)

        With cBatch.cTemplate
            ReDim cBatch.cFiles(FileID).inputCells(.cColIn.GetUpperBound(0), cBatch.cFiles(FileID).DataRows.GetUpperBound(0) - .RowFirst)
            Dim iMaxCol As Integer = cBatch.cFiles(FileID).inputCells.GetUpperBound(0)

            Dim iPlot As Integer = -1
            Dim sCol As String = ""
            For i As Integer = .RowFirst To cBatch.cFiles(FileID).DataRows.GetUpperBound(0)
                If i <> .RowHeader AndAlso cBatch.cFiles(FileID).DataRows(i).Trim <> "" Then
                    Dim sSplitCSV() As String = SplitCSV(cBatch.cFiles(FileID).DataRows(i), delim)
                    If sSplitCSV.GetUpperBound(0) > iMaxCol Then iMaxCol = sSplitCSV.GetUpperBound(0)
                    iPlot += 1
                    For c As Integer = 0 To .cColIn.GetUpperBound(0)
                        If .cColIn(c).ColumnNumber <= sSplitCSV.GetUpperBound(0) Then
                            sCol = sSplitCSV(.cColIn(c).ColumnNumber)

                            If .cColIn(c).dScaler = 1 OrElse Not IsNumeric(sCol) Then
                                cBatch.cFiles(FileID).inputCells(c, iPlot) = sCol
                            Else
                                cBatch.cFiles(FileID).inputCells(c, iPlot) = (CDbl(sCol) * .cColIn(c).dScaler).ToString
                            End If
                        End If
                    Next
                End If
            Next
            ReDim Preserve cBatch.cFiles(FileID).inputCells(.cColIn.GetUpperBound(0), iPlot)
        End With
    End Sub
End Module
