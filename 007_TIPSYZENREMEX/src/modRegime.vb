' Reads regime text files into clsRegime objects appended to the shared cRGM array, and keeps a
' registry of named global variables whose values each regime stores in its own cUserField list.
' LoadRegime and LoadRegimeFromTemp read the lines, add a regime through CreateNewRegime and
' SetupREG, then pass the lines to LoadRegimeFile. LoadRegimeFile routes each line by its current
' '*' section, tags cut rows and writes derived variables. All value writes go through the
' addRegimeValue overloads, which reach a slot through iFieldIndex; AddGlobalVar widens
' iFieldIndex in every loaded regime so global IDs stay valid indexes. Option Compare Text makes
' '=' and Select Case string tests case-insensitive.
Option Compare Text
Partial Module modRegime

    ''' <summary>
    ''' Section tags for the text file formats, of which LoadRegimeFile assigns only some; an
    ''' explicit value restarts numbering for its family, so members after it count up from there
    ''' (colHeader = 10, colColumn = 11).
    ''' </summary>
    Public Enum eFileTopic
        None            '0
        datAppType      '1
        datHeader       '2
        datInfo         '3
        datColID        '4
        datData         '5
        datViewInfo     '6
        datXAxisColID   '7
        colHeader = 10      '10
        colColumn       '11
        colGroup        '12
        styColor = 20       '20
        styFont         '21
        styLineType     '22
        layBorder = 30      '30
        layHeader       '31
        layFooter       '32
        layGraph        '33
        layLegend       '34
        layTable        '35
        grpGraph = 40       '40
        grpSeries       '41
        grpHeadFoot     '42
        grpAxis         '43
        grpNotes        '44
        regProduct = 50     '50
        regData         '51
        regVars         '52
        regActivities   '53
        regShortHeader  '54
        regJobs         '55
        Plotsy = 60  '60
        'ZENREMEX-CFS3 Specific
        ecoFileInfo = 70
        ecoUserFields '71
        ecoProductOverrides '72
        ecoProductAdjustments '73
        ecoRegimeOverrides '74
        'FansierPrj Specific
        prjDiscountAssumptions = 80
        prjCompare '81
        prjProject '82
    End Enum
    ''' <summary>
    ''' ActivityForm = 3 shares HeaderForm's value and HelpForm follows as 4; these values index
    ''' ExtFileName, so Regime maps to '.rgm', Economics to '.eco' and the form types to '.txt'.
    ''' </summary>
    Public Enum eFileType
        none
        Regime
        Economics
        HeaderForm
        ActivityForm = 3
        HelpForm
    End Enum
    Public ExtFileName() As String = {"", ".rgm", ".eco", ".txt", ".txt", ".txt"}

    ''' <summary>
    ''' One registered global variable: its name plus an optional item list, where addRegimeValue
    ''' treats an item's id as the stored value and its text as the description.
    ''' </summary>
    Public Class clsVar
        Friend Name As String
        Friend lst() As clsLstItm = {}
    End Class

    ''' <summary>
    ''' Registry of global variables; a position in this array is the global ID used everywhere
    ''' else, and it starts empty (upper bound -1).
    ''' </summary>
    Public GlobalVars(-1) As clsVar

    ''' <summary>
    ''' Cached global IDs of the fixed variables, -1 until AddGlobalVars runs; GetUserValue returns
    ''' empty and the addRegimeValue overloads do nothing for -1.
    ''' </summary>
    Friend gidGYModel As Integer = -1
    Friend gidRegionCode As Integer = -1
    Friend gidDistrictCode As Integer = -1
    Friend gidBEC As Integer = -1
    Friend gidSlope As Integer = -1
    Friend gidArea As Integer = -1
    Friend gidAgeCurrent As Integer = -1
    Friend gidAgeHarvest As Integer = -1
    Friend gidUNFCCC As Integer = -1
    Friend gidDistHistoric As Integer = -1
    Friend gidDistRecent As Integer = -1
    Friend gidPrescription As Integer = -1
    Friend gidSPU As Integer = -1
    Friend gidRegenMeth As Integer = -1
    ''' <summary>
    ''' Registers the fixed variables and caches their IDs; on an empty registry they receive IDs 0
    ''' to 13 in this order. AddGlobalVar does not look for an existing name, so a second call would
    ''' register the names again under new IDs.
    ''' </summary>
    Friend Sub AddGlobalVars()
        gidGYModel = AddGlobalVar("GYModel")
        gidRegionCode = AddGlobalVar("RegionCode")
        gidDistrictCode = AddGlobalVar("DistrictCode")
        gidBEC = AddGlobalVar("BEC")
        gidSlope = AddGlobalVar("Slope")
        gidArea = AddGlobalVar("Area")
        gidAgeCurrent = AddGlobalVar("AgeCurrent")
        gidAgeHarvest = AddGlobalVar("AgeHarvest")
        gidUNFCCC = AddGlobalVar("UNFCCC")
        gidDistHistoric = AddGlobalVar("DistHistoric")
        gidDistRecent = AddGlobalVar("DistRecent")
        gidPrescription = AddGlobalVar("Prescription")
        gidSPU = AddGlobalVar("SPU")
        gidRegenMeth = AddGlobalVar("RegenMethod")
    End Sub

    ''' <summary>
    ''' Filename must end in '.rgm' (String.EndsWith here is case-sensitive, unlike the '=' tests),
    ''' and path is concatenated directly, so it must carry its own trailing separator. Returns the
    ''' new regime's index in cRGM, or -1 for a wrong extension or an unreadable file; the error
    ''' text from LoadRegimeFile is not shown here.
    ''' </summary>
    Friend Function LoadRegime(path As String, Filename As String) As Integer
        If Filename.EndsWith(".rgm") Then
            Filename = Filename.Substring(0, Filename.Length - 4)
        Else
            Return -1
        End If
        Dim Lnes() As String
        Try
            ' Decodes as UTF-7, the same as LoadRegimeFromTemp, so both loaders read a file
            ' identically.
            Lnes = System.IO.File.ReadAllLines(path & Filename & ".rgm", System.Text.Encoding.UTF7)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return -1
        End Try
        Dim rgm As clsRegime = Nothing
        ' The regime is added to cRGM before it is filled, so it stays loaded even when parsing
        ' reports errors.
        LoadRegime = CreateNewRegime(rgm)
        rgm.sFilename = Filename & ".rgm"
        rgm.sName = Filename
        rgm.path = path
        LoadRegimeFile(rgm, Lnes)
    End Function

    ''' <summary>
    ''' Takes the file name as given and retries the read on any exception until it succeeds or more
    ''' than 10 seconds pass. sName is the file name minus its last four characters, which assumes
    ''' an extension such as '.rgm'. Returns the new index or -1.
    ''' </summary>
    Friend Function LoadRegimeFromTemp(ByVal path As String, Filename As String) As Integer
        Dim ArrayOfLine() As String
        Dim dtStart As Date = Now
        Do
            Try
                ArrayOfLine = System.IO.File.ReadAllLines(path & Filename, System.Text.Encoding.UTF7)
                Exit Do
            Catch ex As Exception
                ' Failures within the first 10 seconds are retried at once with no pause; after
                ' that the last exception message is shown and -1 returned.
                If (Now - dtStart).TotalSeconds > 10.0 Then
                    MessageBox.Show("File was not readable after 10 seconds" & vbCrLf & ex.Message)
                    Return -1
                End If
            End Try
        Loop
        Dim rgm As clsRegime = Nothing
        LoadRegimeFromTemp = CreateNewRegime(rgm)
        rgm.sFilename = Filename

        rgm.sName = rgm.sFilename.Substring(0, rgm.sFilename.Length - 4)
        rgm.path = path
        Dim errors As String = LoadRegimeFile(rgm, ArrayOfLine)
        ' Errors are only reported: the regime remains in cRGM and its index is still returned.
        If errors <> "" Then MessageBox.Show("The following errors occured opening the Data Source: " & vbCrLf & path & Filename & vbCrLf & vbCrLf & errors _
                                             , "Error Opening Data Source", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Function


    ''' <summary>
    ''' Grows cRGM by one, creates the regime, initializes it through SetupREG, hands it back
    ''' through the ByRef argument and returns its index; with three regimes loaded, the new one
    ''' gets index 3.
    ''' </summary>
    Private Function CreateNewRegime(ByRef rgm As clsRegime) As Integer
        ReDim Preserve cRGM(cRGM.GetUpperBound(0) + 1)
        cRGM(cRGM.GetUpperBound(0)) = New clsRegime()
        rgm = cRGM(cRGM.GetUpperBound(0))
        SetupREG(rgm)
        CreateNewRegime = cRGM.GetUpperBound(0)
    End Function

    ''' <summary>
    ''' Returns the accumulated error text, which is empty when every '*' tag was recognized. Lines
    ''' starting with ' are comments, lines starting with * switch the section, and other lines go
    ''' to the current section's handler. After the loop it tags cut rows and writes derived
    ''' variables. cEconData, cSpecCode, cUserField and Header are not cleared here, so it expects a
    ''' regime fresh from SetupREG.
    ''' </summary>
    Friend Function LoadRegimeFile(ByRef rgm As clsRegime, ByRef Lnes() As String) As String
        Dim errors As String = ""
        Dim eSection As eFileTopic
        ' Best mean annual merchantable increment (VolMerch / YearSinceDisturbance) over all data
        ' rows, and the age where it occurs; that age becomes the default harvest age.
        Dim bestYield As Double = 0.0
        Dim ageMaxYield As Integer = 0
        rgm.cProductGroups = {}
        rgm.Data = {}
        rgm.RunInfo = {}
        rgm.PlotsyNone = {}
        rgm.CurrentAge = -1
        rgm.HarvestAge = -1
        rgm.ShortHeader = ""
        ' eSection starts as None, so lines before the first tag are ignored.
        For n As Integer = 0 To Lnes.GetUpperBound(0)
            Dim ln As String = Lnes(n).Trim
            ' In the header section, blank lines are kept as line breaks and only trailing space
            ' is trimmed, so indentation survives. A tag inside the header must therefore start in
            ' the first column to be recognized.
            If eSection = eFileTopic.datHeader Then
                If ln = "" Then
                    rgm.Header &= vbCrLf
                    Continue For
                Else
                    ln = Lnes(n).TrimEnd
                End If
            End If
            If ln <> "" Then
                Select Case ln.Substring(0, 1)
                    Case "'"
                    Case "*"
                        ' Tags are matched whole and regardless of case; an unknown tag is added
                        ' to errors and its following lines are skipped until the next tag.
                        Select Case ln
                            Case "*AppType"
                                eSection = eFileTopic.None
                            Case "*XAxisColID"
                                eSection = eFileTopic.datXAxisColID
                            Case "*Run"
                                eSection = eFileTopic.datInfo
                            Case "*Header"
                                eSection = eFileTopic.datHeader
                            Case "*ShortHeader"
                                eSection = eFileTopic.regShortHeader
                            Case "*Data"
                                eSection = eFileTopic.datData
                            Case "*ColID"
                                eSection = eFileTopic.datColID

                            Case "*View"
                                eSection = eFileTopic.None

                            ' Layout and display sections are not interpreted, only kept verbatim
                            ' in PlotsyNone.
                            Case "*Graph", "*Series", "*HeadFoot", "*Notes", "*Axis", "*Columns"
                                eSection = eFileTopic.Plotsy
                            Case "*colours", "*fonts", "*linetypes"
                                eSection = eFileTopic.Plotsy

                            Case "*Product"
                                eSection = eFileTopic.None
                            Case "*FansierData", "*EconomistData"
                                eSection = eFileTopic.regData
                            Case "*FansierVars", "*EconomistVars"
                                eSection = eFileTopic.regVars
                            Case "*Activities"
                                eSection = eFileTopic.None
                            Case "*JobsData"
                                eSection = eFileTopic.None

                            Case "*Regime" 'Used in .eco file to identify important values in the .rgm file
                                eSection = eFileTopic.ecoRegimeOverrides
                            Case Else
                                errors &= "TOPIC not found:" & ln & vbCrLf
                                eSection = eFileTopic.None
                        End Select

                        ' The tag line itself is saved for column-ID, x-axis and display sections,
                        ' so PlotsyNone holds each block with its tag, in file order.
                        Select Case eSection
                            Case eFileTopic.datColID, eFileTopic.datXAxisColID, eFileTopic.Plotsy
                                ReDim Preserve rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0) + 1)
                                rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0)) = ln
                        End Select
                    Case Else
                        Select Case eSection
                            Case eFileTopic.datViewInfo
                            Case eFileTopic.regProduct
                            Case eFileTopic.regActivities
                            Case eFileTopic.datColID, eFileTopic.datXAxisColID, eFileTopic.Plotsy
                                ReDim Preserve rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0) + 1)
                                rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0)) = ln
                            ' Data lines are stored raw, one trimmed string per line.
                            Case eFileTopic.datData
                                ReDim Preserve rgm.Data(rgm.Data.GetUpperBound(0) + 1)
                                rgm.Data(rgm.Data.GetUpperBound(0)) = ln
                            Case eFileTopic.regShortHeader
                                ' Each short-header line is trimmed and followed by CRLF.
                                rgm.ShortHeader &= ln & vbCrLf
                            Case eFileTopic.regJobs
                                Dim ar() As String = ln.Split(vbTab)
                                Dim jobSec As Integer

                                If ar(0).StartsWith("#") Then
                                    ReDim rgm.JobSections(ar.GetUpperBound(0) - 1)
                                    ReDim rgm.JobData(rgm.JobSections.GetUpperBound(0), -1)
                                    For i As Integer = 0 To rgm.JobSections.GetUpperBound(0)
                                        rgm.JobSections(i) = ar(i + 1)
                                    Next
                                End If

                                If IsNumeric(ar(0)) Then 'need to add an element to jobs
                                    ReDim Preserve rgm.JobData(rgm.JobData.GetUpperBound(0), rgm.JobData.GetUpperBound(1) + 1)
                                    For jobSec = 0 To rgm.JobSections.GetUpperBound(0)
                                        rgm.JobData(jobSec, rgm.JobData.GetUpperBound(1)) = CDbl(ar(jobSec + 1))
                                    Next
                                End If
                            ' Lines with fewer than ten tab-separated fields are dropped silently.
                            ' A first field starting with '#' marks the column header: fields from
                            ' index 10 on become the species codes, trimmed and upper-cased,
                            ' replacing any earlier list. A header with 12 fields gives two codes,
                            ' and one with exactly 10 gives none.
                            Case eFileTopic.regData
                                Dim Ar() As String = ln.Split(vbTab)
                                If Ar.GetUpperBound(0) >= 9 Then
                                    If Ar(0).StartsWith("#") Then
                                        ReDim rgm.cSpecCode(Ar.GetUpperBound(0) - 10)
                                        For i As Integer = 0 To rgm.cSpecCode.GetUpperBound(0)
                                            rgm.cSpecCode(i) = Ar(10 + i).Trim.ToUpper
                                        Next
                                    End If
                                    ' A numeric first field marks a data row; fields 0 to 9 are
                                    ' converted implicitly to Double, so non-numeric text in them
                                    ' throws.
                                    If IsNumeric(Ar(0)) Then
                                        ReDim Preserve rgm.cEconData(rgm.cEconData.GetUpperBound(0) + 1)
                                        rgm.cEconData(rgm.cEconData.GetUpperBound(0)) = New clsEconData()
                                        With rgm.cEconData(rgm.cEconData.GetUpperBound(0))
                                            .eCT = eCTType.none
                                            .ID = Ar(0)
                                            .YearSinceDisturbance = Ar(1)
                                            .Height = Ar(2)
                                            .VolGross = Ar(3)
                                            .VolMerch = Ar(4)
                                            .StemsGross = Ar(5)
                                            .StemsMerch = Ar(6)
                                            .VptGross = Ar(7)
                                            .VptMerch = Ar(8)
                                            .LRF = Ar(9)

                                            ' A row at age 80 with VolMerch 400 gives 5.0. It
                                            ' replaces bestYield only if strictly larger, so a tie
                                            ' keeps the earlier row, and age 0 rows are skipped so
                                            ' there is no division by zero.
                                            If .YearSinceDisturbance > 0 AndAlso bestYield < .VolMerch / .YearSinceDisturbance Then
                                                bestYield = .VolMerch / .YearSinceDisturbance
                                                ageMaxYield = .YearSinceDisturbance
                                            End If
                                        End With

                                        ' Sizes the per-species array to the current species list;
                                        ' species whose cell is missing or not numeric get 0.
                                        ReDim Preserve rgm.cEconData(rgm.cEconData.GetUpperBound(0)).LogVolBySpec(rgm.cSpecCode.GetUpperBound(0))
                                        For s As Integer = 0 To rgm.cSpecCode.GetUpperBound(0)
                                            rgm.cEconData(rgm.cEconData.GetUpperBound(0)).LogVolBySpec(s) = 0
                                            If Ar.GetUpperBound(0) >= 10 + s Then
                                                If IsNumeric(Ar(10 + s)) Then
                                                    rgm.cEconData(rgm.cEconData.GetUpperBound(0)).LogVolBySpec(s) = Ar(10 + s)
                                                End If
                                            End If
                                        Next
                                    End If
                                End If
                            ' Only two-field lines (name, value) are used. 'area' is stored as
                            ' '1.0' when its value is not a number. 'age' goes to CurrentAge (0 if
                            ' it does not parse) and not to a user field. Any other name becomes a
                            ' user field, registering a new global variable if needed.
                            Case eFileTopic.regVars
                                Dim Ar() As String = ln.Split(vbTab)
                                If Ar.GetUpperBound(0) <> 1 Then Continue For
                                Dim area As Double
                                Select Case Ar(0)
                                    Case "area"
                                        area = 1.0
                                        If Double.TryParse(Ar(1), area) Then
                                            addRegimeValue(rgm, Ar(0), Ar(1), "")
                                        Else
                                            addRegimeValue(rgm, Ar(0), "1.0", "")
                                        End If
                                    Case "age"
                                        rgm.CurrentAge = 0
                                        Integer.TryParse(Ar(1), rgm.CurrentAge)
                                    Case Else
                                        addRegimeValue(rgm, Ar(0), Ar(1), "")
                                End Select
                            ' Each run line becomes one RunInfo entry whose ':'-separated parts
                            ' are trimmed and joined with '|'; 'Site : 12 : x' becomes
                            ' 'Site|12|x'.
                            Case eFileTopic.datInfo
                                ReDim Preserve rgm.RunInfo(rgm.RunInfo.GetUpperBound(0) + 1)
                                Dim runParts() As String = ln.Split(":")
                                rgm.RunInfo(rgm.RunInfo.GetUpperBound(0)) = runParts(0).Trim
                                For t As Integer = 1 To runParts.GetUpperBound(0)
                                    rgm.RunInfo(rgm.RunInfo.GetUpperBound(0)) &= "|" & runParts(t).Trim
                                Next
                            ' Only BaseYear and HarvestAge lines have an effect; they set
                            ' CurrentAge and HarvestAge, which the code after the loop turns into
                            ' user fields.
                            Case eFileTopic.ecoRegimeOverrides
                                Call LoadEcoRgmOverrides(rgm, ln)
                            Case eFileTopic.datHeader
                                rgm.Header &= ln & vbCrLf
                        End Select
                End Select
            End If
        Next
        'get the costs taken into account (before or after the CT or the CT). CT are more easy to distinguish
        For cnt As Integer = 1 To rgm.cEconData.GetUpperBound(0)
            ' A row whose age does not exceed the previous row's by 0.0001 or more marks a cut.
            ' The previous row becomes PreCT and this row PostCT. The last later row with the same
            ' age becomes CT, with its index stored in CTid. For ages 40, 40, 40 at rows 3, 4 and
            ' 5, row 3 becomes PreCT, row 4 PostCT with CTid 5, and row 5 CT. Row 5 is then
            ' already tagged, so it is skipped. With only two equal rows, CTid stays -1.
            If rgm.cEconData(cnt).eCT = eCTType.none Then
                If rgm.cEconData(cnt).YearSinceDisturbance - rgm.cEconData(cnt - 1).YearSinceDisturbance < 0.0001 Then
                    rgm.cEconData(cnt).eCT = eCTType.PostCT
                    rgm.cEconData(cnt).CTid = -1
                    rgm.cEconData(cnt - 1).eCT = eCTType.PreCT
                    For cntB = rgm.cEconData.GetUpperBound(0) To cnt + 1 Step -1
                        If Math.Abs(rgm.cEconData(cnt).YearSinceDisturbance - rgm.cEconData(cntB).YearSinceDisturbance) < 0.0001 Then
                            rgm.cEconData(cntB).eCT = eCTType.CT
                            rgm.cEconData(cnt).CTid = cntB
                            Exit For
                        End If
                    Next
                End If
            End If
        Next
        ' CurrentAge is set by an 'age' var or a BaseYear override; when neither appeared the
        ' current age is stored as 0.
        If rgm.CurrentAge <> -1 Then
            addRegimeValue(rgm, gidAgeCurrent, rgm.CurrentAge.ToString, rgm.CurrentAge.ToString)
        Else
            addRegimeValue(rgm, gidAgeCurrent, "0", "0")
        End If
        ' Without a HarvestAge override, the harvest age is the age of the best mean annual
        ' increment, or 0 when no row had a positive age.
        If rgm.HarvestAge <> -1 Then
            addRegimeValue(rgm, gidAgeHarvest, rgm.HarvestAge.ToString, rgm.HarvestAge.ToString)
        Else
            addRegimeValue(rgm, gidAgeHarvest, ageMaxYield.ToString, ageMaxYield.ToString)
        End If

        ' This Integer overload looks up list item 0 of the variable, so that variable's item list
        ' must already be filled; the same applies to the 0, 1 and 4 used below.
        addRegimeValue(rgm, gidRegenMeth, 0) 'Intialize Regeneration method to none (0)

        ' A region code of RCO gives SPU 41; otherwise district DSS gives 40, DFN 38, DPC 39, and
        ' any other or unset district gives 42.
        Dim regProv As String
        If GetUserValue(rgm, gidRegionCode) = "RCO" Then
            regProv = "41"
        Else
            Select Case GetUserValue(rgm, gidDistrictCode)
                Case "DSS" : regProv = "40"
                Case "DFN" : regProv = "38"
                Case "DPC" : regProv = "39"
                Case Else : regProv = "42"
            End Select
        End If
        ' Stored with an empty description, unless the code matches an item of the SPU list, which
        ' then supplies the text.
        addRegimeValue(rgm, gidSPU, regProv, "")

        addRegimeValue(rgm, gidUNFCCC, 0) 'Initialize UNFCCC year to none (0)

        'Initialize disturbance going back to now -40 years
        addRegimeValue(rgm, gidDistHistoric, 1)
        addRegimeValue(rgm, gidDistRecent, 4)   'Initialize disturbance for the year before to clearcut

        Return errors
    End Function

    ''' <summary>
    ''' Clears names and path and sizes iFieldIndex to the current registry with every slot set to
    ''' -1 (no value), so any existing global ID can be looked up. Variables registered later are
    ''' covered because AddGlobalVar extends the same array in each loaded regime.
    ''' </summary>
    Friend Sub SetupREG(ByRef rgm As clsRegime)
        With rgm
            .sName = ""
            .sFilename = ""
            .path = ""
            ReDim rgm.iFieldIndex(GlobalVars.GetUpperBound(0))
            For n As Integer = 0 To rgm.iFieldIndex.GetUpperBound(0)
                rgm.iFieldIndex(n) = -1
            Next
            ReDim rgm.cSpecCode(-1)
            ReDim rgm.cEconData(-1)
        End With
    End Sub

    ''' <summary>
    ''' Runs a case-insensitive linear search on the trimmed name. An unknown name is registered
    ''' only when CreateGlobalVal is True; otherwise it returns -1.
    ''' </summary>
    Friend Function GetGlobalID(VarName As String, CreateGlobalVal As Boolean) As Integer
        VarName = VarName.Trim
        For N As Integer = 0 To GlobalVars.GetUpperBound(0)
            If String.Compare(GlobalVars(N).Name, VarName, True) = 0 Then Return N
        Next
        If CreateGlobalVal Then Return AddGlobalVar(VarName)
        Return -1
    End Function

    ''' <summary>
    ''' Returns the regime's current value for the variable, or empty when the ID is -1 or no value
    ''' was ever set; iFieldIndex points at the latest cUserField entry.
    ''' </summary>
    Friend Function GetUserValue(ByRef Rgm As clsRegime, GlobalID As Integer) As String
        If GlobalID = -1 Then Return ""
        If Rgm.iFieldIndex(GlobalID) = -1 Then
            Return ""
        Else
            Return Rgm.cUserField(Rgm.iFieldIndex(GlobalID)).Value
        End If
    End Function

    ''' <summary>
    ''' Returns the position of the current value in the variable's item list, or -1 when unset or
    ''' when the value matched no item.
    ''' </summary>
    Friend Function GetUserValueID(ByRef Rgm As clsRegime, GlobalID As Integer) As Integer
        If GlobalID = -1 Then Return -1 'GlobalVal wasn't found and we don't want to create it
        If Rgm.iFieldIndex(GlobalID) = -1 Then Return -1
        Return Rgm.cUserField(Rgm.iFieldIndex(GlobalID)).ID
    End Function

    ''' <summary>
    ''' Appends the name without checking for duplicates (GetGlobalID does that) and returns the new
    ''' ID. It also extends iFieldIndex of every loaded regime with -1, so the new ID is a valid
    ''' index in each of them.
    ''' </summary>
    Friend Function AddGlobalVar(VarName As String) As Integer
        AddGlobalVar = GlobalVars.GetUpperBound(0) + 1
        ReDim Preserve GlobalVars(AddGlobalVar)
        GlobalVars(AddGlobalVar) = New clsVar
        GlobalVars(AddGlobalVar).Name = VarName.Trim
        ReDim GlobalVars(AddGlobalVar).lst(-1)
        For q As Integer = 0 To cRGM.GetUpperBound(0)
            ReDim Preserve cRGM(q).iFieldIndex(AddGlobalVar)
            cRGM(q).iFieldIndex(AddGlobalVar) = -1
        Next
    End Function

    ''' <summary>
    ''' Name-based entry point: an unknown name is registered first, then the value is stored.
    ''' </summary>
    Friend Sub addRegimeValue(ByRef Rgm As clsRegime, VarName As String, strVal As String, strDesc As String)
        If Rgm Is Nothing Then Exit Sub
        Dim GlobalID As Integer = GetGlobalID(VarName, True)
        If GlobalID = -1 Then Exit Sub
        addRegimeValue(Rgm, GlobalID, strVal, strDesc)
    End Sub

    ''' <summary>
    ''' Stores list item intID, using its id as value and its text as description; -1 stores an
    ''' empty value. intID must lie within the variable's item list.
    ''' </summary>
    Friend Sub addRegimeValue(ByRef Rgm As clsRegime, GlobalID As Integer, intID As Integer)
        If Rgm Is Nothing OrElse GlobalID = -1 Then Exit Sub
        If intID = -1 Then
            addRegimeValue(Rgm, GlobalID, "", "")
        Else
            addRegimeValue(Rgm, GlobalID, GlobalVars(GlobalID).lst(intID).id, GlobalVars(GlobalID).lst(intID).text)
        End If
    End Sub

    ''' <summary>
    ''' The value doubles as the description unless a list item matches it.
    ''' </summary>
    Friend Sub addRegimeValue(ByRef Rgm As clsRegime, GlobalID As Integer, strVal As String)
        If Rgm Is Nothing OrElse GlobalID = -1 Then Exit Sub
        addRegimeValue(Rgm, GlobalID, strVal, strVal)
    End Sub

    ''' <summary>
    ''' Core writer. Writing the current value again does nothing. Otherwise a new cUserField entry
    ''' is appended and iFieldIndex re-pointed to it, so older entries stay in the array and it only
    ''' grows. A case-insensitive match on a list item id replaces value and description with the
    ''' item's and records its position in ID. Without a match, ID stays -1 and strDesc is kept.
    ''' </summary>
    Friend Sub addRegimeValue(ByRef Rgm As clsRegime, GlobalID As Integer, strVal As String, strDesc As String)
        If Rgm Is Nothing OrElse GlobalID = -1 Then Exit Sub
        ' Under Option Compare Text this equality ignores case, so writing 'abc' over 'ABC' counts
        ' as unchanged.
        If Rgm.iFieldIndex(GlobalID) <> -1 AndAlso Rgm.cUserField(Rgm.iFieldIndex(GlobalID)).Value = strVal Then
            'the value is already at that value
        Else
            ReDim Preserve Rgm.cUserField(Rgm.cUserField.GetUpperBound(0) + 1)
            Rgm.cUserField(Rgm.cUserField.GetUpperBound(0)) = New clsUserField()
            Rgm.iFieldIndex(GlobalID) = Rgm.cUserField.GetUpperBound(0)

            With Rgm.cUserField(Rgm.cUserField.GetUpperBound(0))
                .CreatedOn = Now
                .GlobalID = GlobalID
                .nxtFieldID = -1
                .InputName = GlobalVars(GlobalID).Name
                .prvFieldID = -1
                .ID = -1

                .Value = strVal
                .Desc = strDesc
                For i As Integer = 0 To GlobalVars(GlobalID).lst.GetUpperBound(0)
                    If String.Compare(strVal, GlobalVars(GlobalID).lst(i).id, True) = 0 Then
                        .ID = i
                        .Value = GlobalVars(GlobalID).lst(i).id
                        .Desc = GlobalVars(GlobalID).lst(i).text
                        'if it's not in the list don't change the descriptor
                        Exit For
                    End If
                Next
                ' Every stored change is logged with the regime name.
                AddLog(Rgm.sName & "  " & .InputName & " = " & .Value, False)

            End With
        End If

    End Sub

    ''' <summary>
    ''' Fills vols with per-species log volumes at ages AgeStep, 2*AgeStep, ... up to AgeMax, one
    ''' row per age and one column per species code. Values between econ rows are interpolated
    ''' linearly. Rows are scanned in order, so cEconData needs ascending ages for the bracketing to
    ''' work.
    ''' </summary>
    Friend Sub GetVolumes(rgm As clsRegime, ByRef vols(,) As Double, Optional AgeMax As Integer = 200, Optional AgeStep As Integer = 10)
        Dim ageProp As Double = 1.0
        ' Counts the ages to size the result; AgeMax 200 and AgeStep 10 leave cntR at 19, giving
        ' 20 rows.
        Dim cntR As Integer = -1
        For age As Integer = AgeStep To AgeMax Step AgeStep
            cntR += 1
        Next
        ReDim vols(cntR, rgm.cSpecCode.GetUpperBound(0))

        cntR = -1
        For age As Integer = AgeStep To AgeMax Step AgeStep
            cntR += 1
            ' If every row is younger than the age, the last row is used as is, with no
            ' extrapolation.
            Dim rIndex As Integer = rgm.cEconData.GetUpperBound(0)
            ageProp = 1.0
            For cE As Integer = 0 To rgm.cEconData.GetUpperBound(0)
                ' An exact age match uses that row. The first older row instead brackets the age
                ' with the row before it. With rows at ages 30 and 50 holding 100 and 180, age 40
                ' gives ageProp 0.5 and a volume of 100 + (180 - 100) * 0.5 = 140.
                If rgm.cEconData(cE).YearSinceDisturbance = age Then
                    rIndex = cE
                    Exit For
                ElseIf rgm.cEconData(cE).YearSinceDisturbance > age Then
                    rIndex = cE - 1
                    ' Before the first row, rIndex is -1 and the start value stays 0, so volume
                    ' rises from 0 at age 0; with the first row at age 20 holding 60, age 10 gives
                    ' 30.
                    If cE = 0 Then
                        ageProp = age / rgm.cEconData(cE).YearSinceDisturbance
                    Else
                        ageProp = (age - rgm.cEconData(cE - 1).YearSinceDisturbance) / (rgm.cEconData(cE).YearSinceDisturbance - rgm.cEconData(cE - 1).YearSinceDisturbance)
                    End If
                    Exit For
                End If
            Next
            For spcCnt As Integer = 0 To rgm.cSpecCode.GetUpperBound(0)
                vols(cntR, spcCnt) = 0.0
                If rIndex >= 0 Then
                    vols(cntR, spcCnt) = rgm.cEconData(rIndex).LogVolBySpec(spcCnt)
                End If
                If ageProp < 1.0 Then
                    vols(cntR, spcCnt) += (rgm.cEconData(rIndex + 1).LogVolBySpec(spcCnt) - vols(cntR, spcCnt)) * ageProp
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Handles one '*Regime' line of the form 'Name = value'. ConvertInput upper-cases the name,
    ''' and the matches below still succeed because Option Compare Text ignores case. The first '|'
    ''' part is converted implicitly to Integer, and other names are ignored.
    ''' </summary>
    Friend Sub LoadEcoRgmOverrides(ByRef rgm As clsRegime, ln As String)
        Dim var As String = ""
        Dim val() As String = {}
        ConvertInput(ln, var, val)
        Select Case var
            Case "BaseYear"
                rgm.CurrentAge = val(0)
            Case "HarvestAge"
                rgm.HarvestAge = val(0)
        End Select

    End Sub

    ''' <summary>
    ''' Splits 'name = a | b' into the trimmed, upper-cased name 'NAME' and the trimmed values {'a',
    ''' 'b'}. Only the first '=' splits, so later ones stay inside the values. Without '=', the
    ''' whole trimmed text becomes the name and no values are returned.
    ''' </summary>
    Friend Sub ConvertInput(txt As String, ByRef var As String, ByRef val() As String)
        Dim equalSign As Integer
        equalSign = txt.IndexOf("="c)
        If equalSign = -1 Then
            var = txt.Trim.ToUpper
            ReDim val(-1)
        Else
            var = txt.Substring(0, equalSign).Trim.ToUpper
            val = txt.Substring(equalSign + 1).Split("|")
        End If
        For i As Integer = 0 To val.GetUpperBound(0)
            val(i) = val(i).Trim
        Next
    End Sub


End Module
