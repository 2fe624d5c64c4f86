' Parses the lines of a regime file into a clsRegime. LoadRegimeFile walks the lines and keeps a
' section state that changes only on lines starting with '*'. It hands each content line to the
' loader for the current section; LoadRegData, LoadRegVars, LoadRegJobs and LoadRegActivities fill
' the regime's arrays and settings. After the walk, UpdateCTrows uses the activity lines and the
' data rows to tag thinning rows, and can add rows for missing commercial thin (CT) data. Product
' groups whose volume arrays no longer match the data row count are then removed. Option Compare
' Text makes string '=' and Select Case on strings ignore case, so "*eof" matches "*EOF".
Option Compare Text

Imports TIPSY.modDatabase
Imports TIPSY.modOutput
Imports TIPSY.modTCL
Imports TIPSY.modPlotsy2
Imports TIPSY.modRegionDistrict

Module modCompareRGM

''' <summary>
''' Positions line up with eFileType values, so Regime (1) gives ".rgm" and DiscountAssumptions (6)
''' gives ".dis"; index 0 is for none.
''' </summary>
Friend ExtFileName() As String = {"", ".rgm", ".eco", ".txt", ".txt", ".txt", ".dis", ".fns"}
''' <summary>
''' Built once by makeStandardAppInfo and shared by every regime whose AppType line reads STANDARD.
''' </summary>
Friend cStandardAppInfo As clsAppInfo = Nothing

    ''' <summary>
    ''' Maps a column name from a file to an enumAllColumns value. It trims and lower-cases the
    ''' name, rewrites four short prefixes to the full column names, then does a case-insensitive
    ''' search of cAllColumns by sName. The first match wins; no match returns enumAllColumns.none.
    ''' Example: " SPH " becomes "sph", then "stemcount", which is then looked up.
    ''' </summary>
    Function linkSTANDARDnameToAllCol(code As String) As enumAllColumns

        Dim Code2 = code.Trim.ToLower

        ' Replace swaps every occurrence of the prefix text in the string, not only the leading
        ' one; each check runs on the already rewritten string.
        If Code2.StartsWith("sph") Then Code2 = Code2.Replace("sph", "stemcount")
        If Code2.StartsWith("cc") Then Code2 = Code2.Replace("cc", "crowncover")
        If Code2.StartsWith("dbhg") Then Code2 = Code2.Replace("dbhg", "meandbhg")
        If Code2.StartsWith("heighttass") Then Code2 = Code2.Replace("heighttass", "height")

        For i = 0 To cAllColumns.GetUpperBound(0)
            With cAllColumns(i)
                If String.Compare(.sName, Code2, True) = 0 Then Return .eID
            End With
        Next
        Return enumAllColumns.none
    End Function

    ''' <summary>
    ''' Creates the shared STANDARD app info on the first call only and appends it to the global
    ''' cAppInfo array, so it gets an index there. The Nothing guard stops repeated calls from
    ''' adding duplicates. cAppInfo must already be an array, since its upper bound is read.
    ''' </summary>
    Friend Sub makeStandardAppInfo()

        If cStandardAppInfo Is Nothing Then

            cStandardAppInfo = New clsAppInfo
            With cStandardAppInfo
                .AppType = "STANDARD"
            End With
            ' Grows the global array by one slot and puts the new object in the last slot.
            ReDim Preserve cAppInfo(cAppInfo.GetUpperBound(0) + 1)
            cAppInfo(cAppInfo.GetUpperBound(0)) = cStandardAppInfo

        End If

    End Sub

    ''' <summary>
    ''' One thinning event read from the activity lines: its year and whether it is commercial (a CT
    ''' line) or not (a PCT line).
    ''' </summary>
    Class clsCTPCT
        Friend Year As Double
        Friend Commercial As Boolean = False
    End Class

    ''' <summary>
    ''' Role of a data row around a thinning. UpdateCTrows uses these values as indexes into a
    ''' six-slot count array, so they must stay within 0 to 5.
    ''' </summary>
    Enum eCTType
        none = 0
        PreCT = 1
        PostCT = 2
        CT = 3
        PrePCT = 4
        PostPCT = 5
    End Enum

    ''' <summary>
    ''' Order must match ExtFileName, which is indexed by these values.
    ''' </summary>
    Enum eFileType
        none = 0
        Regime = 1
        Economics = 2
        HeaderForm = 3
        ActivityForm = 4
        HelpForm = 5
        DiscountAssumptions = 6
        FansierProject = 7
    End Enum

    Class clsUserField
        Friend InputName As String
        Friend GlobalID As Integer
        Friend Value As String
        Friend Desc As String
        Friend CreatedOn As Date
        Friend ColID As Integer = -1
        Friend RowID As Integer = -1
        Friend nxtFieldID As Integer
        Friend prvFieldID As Integer
        Friend GYLocked As Boolean
        Friend Ident As String
    End Class

#Region "Old data classes"

    ''' <summary>
    ''' Holds one loaded regime. LoadRegimeFile fills the raw sections, the data rows
    ''' (cEconDataPreOAF), the products, the jobs and the settings.
    ''' </summary>
    Class clsRegime
        Friend GYModelTitle As String = ""
        Friend GYModelPath As String = ""
        Friend GYModelName As String = ""
        Friend GYModelIcon As System.Drawing.Icon = Nothing
        ''' <summary>
        ''' Filled as a pair from a VELVERO block: entry k of eBTCfields is the numeric ID for name
        ''' k in sBTCraw.
        ''' </summary>
        Friend eBTCfields() As Integer = {}
        Friend sBTCraw() As String = {}

        Friend cInfo As New clsRgmInfo
        Friend cLocation As New clsRgmLocation

        Friend filename As String
        Friend path As String

        Friend curProductID As Integer = -1
        Friend curEconDataID As Integer = -1

        Friend cProductGroups() As clsProductGroup = {}
        Friend cEconData() As clsEconData = {}

        'these two variables exist parrell to one and other
        Friend cSpecCode() As String = {}
        ''' <summary>
        ''' Each data row's LogVolBySpec has one entry per cSpecCode entry, in the same order. The
        ''' codes come from the '#' header line of the data section.
        ''' </summary>
        Friend cEconDataPreOAF() As clsEconData = {}

        Friend dCurOAF1 As Double = 0
        Friend dCurOAF2 As Double = 0

        Friend bPostCT As Boolean = False

        ''' <summary>
        ''' The first index is the job section and the second is the data row. Rows are added on the
        ''' second dimension because ReDim Preserve can only resize the last dimension.
        ''' </summary>
        Friend JobData(,) As Double = New Double(-1, -1) {}
        Friend JobSections() As String = {}

        Friend iFieldIndex() As Integer = {}
        Friend cUserField() As clsUserField = {}


        ''' <summary>
        ''' Either the shared STANDARD object or whatever LoadTCL returns for the named app type.
        ''' </summary>
        Friend cAppInfo As clsAppInfo

        ''' <summary>
        ''' ColOrder comes from the line after *ColID; eSTANDARDcol has one mapped column per tab
        ''' field of the *ColName line.
        ''' </summary>
        Friend ColOrder() As Integer = {}
        Friend eSTANDARDcol() As enumAllColumns = {}

        ''' <summary>
        ''' Header gathers *Header lines with line breaks, and keeps blank lines. A note about
        ''' removed product groups can be appended to it after loading.
        ''' </summary>
        Friend Header As String
        Friend ShortHeader As String = ""
        Friend Data() As String = {}
        Friend RunInfo() As String = {}
        ''' <summary>
        ''' PlotsyNone keeps plot section marker lines and their content verbatim, in file order.
        ''' </summary>
        Friend PlotsyNone() As String = {}
        Friend rgmActivities() As String = {}

        ''' <summary>
        ''' Lets lists and combo boxes show the regime by its file name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return filename
        End Function

    End Class
    ''' <summary>
    ''' A value of -1 for Slope, OAF1 or OAF2 means the file gave no numeric value for it.
    ''' </summary>
    Class clsRgmLocation

        Friend Slope As Integer = -1
        Friend BecCode As String = ""
        Friend DistCode As String = ""
        Friend RegCode As String = ""
        Friend OAF1 As Double = -1
        Friend OAF2 As Double = -1

    End Class
    ''' <summary>
    ''' MerchLimit keeps 12.5 unless a numeric MERCHLIMIT variable is read.
    ''' </summary>
    Class clsRgmInfo

        Friend BaseYear As Integer = 0
        Friend Description As String = ""
        Friend MerchLimit As Double = 12.5
        Friend Area As Double = 0

        ''' <summary>
        ''' Every field is a number or a string, so the memberwise copy shares nothing that can be
        ''' changed in place.
        ''' </summary>
        Function ShallowCopy() As clsRgmInfo
            Return CType(Me.MemberwiseClone, clsRgmInfo)
        End Function
    End Class
    Class clsRgmHeader
        Friend Name As String
        Friend Path As String
        Friend Type As eFileType
        Friend ProgramName As String
        Friend ProgramVersion As String
        Friend CreatedOn As Date
        Friend ModifiedOn As Date
        Friend CreatedBy As String
        Friend ModifiedBy As String
    End Class
    ''' <summary>
    ''' The product tree runs from group to species to sub-type. Each sub-type holds one volume per
    ''' data row.
    ''' </summary>
    Class clsProductGroup
        Friend Name As String
        Friend LinkName As String
        Friend LinkUnit As String
        Friend cProdSpec() As clsProdSpec = {}
    End Class

    Class clsProdSpec
        Friend Species As String
        Friend SpeciesID As Integer
        Friend cSubType() As clsSubType = {}
    End Class

    Class clsSubType
        Friend ProductType As String
        Friend ProductTypeID As Integer

        Friend SubType As String
        Friend SubTypeID As Integer

        Friend ProductCategory As clsProductCategory

        ''' <summary>
        ''' Indexed like rgm.cEconDataPreOAF. LoadRegimeFile removes a whole group if any of its
        ''' sub-types has a different length.
        ''' </summary>
        Friend dVolumePreOAF() As Double = {}
        Friend dVolume() As Double = {}

    End Class


    Class clsProductCategory

        Friend Name As String = ""
        Friend Units As String = ""
        Friend fmtString As String = ""
        Friend isMBF As Boolean = False
        Friend isTemp As Boolean = False

    End Class

    ''' <summary>
    ''' One row of regime data. CT rows added by UpdateCTrows are also of this type.
    ''' </summary>
    <Serializable()> _
    Class clsEconData
        Implements ICloneable

        Friend eCT As eCTType = eCTType.none
        ''' <summary>
        ''' Index of the matching CT row in cEconDataPreOAF, or -1 when there is none.
        ''' </summary>
        Friend CTid As Integer = -1
        Friend ID As Double

        Friend YearSinceDisturbance As Double
        Friend Height As Double
        Friend VolGross As Double
        Friend VolMerch As Double
        Friend StemsGross As Double
        Friend StemsMerch As Double
        Friend VptGross As Double
        Friend VptMerch As Double
        Friend LRF As Double

        Friend LogVolBySpec() As Double = {}

        Function Clone() As Object Implements ICloneable.Clone

            'Deep clone: copy all values, then give the copy its own array

            Dim copy = CType(Me.MemberwiseClone, clsEconData)
            ' An array that is Nothing stays Nothing in the copy.
            If LogVolBySpec IsNot Nothing Then
                copy.LogVolBySpec = CType(LogVolBySpec.Clone, Double())
            End If
            Return copy

        End Function

    End Class

    Class clsNote
        Friend Text As String
        Friend Visible As Integer
    End Class


#End Region


    ''' <summary>
    ''' Parses Lnes from StartLine into rgm and returns the index of the *EOF line, or the last
    ''' index if there is none. StartECO and StartTCL are set to the first ECO or TCL section marker
    ''' only while they are still -1, so the caller passes -1 to have them found. iFixRegimeCTrow
    ''' carries the user's CT-fix answer in and out, so one answer can serve several files. The
    ''' product groups and the raw line arrays are reset first, so a reused regime does not keep
    ''' them.
    ''' </summary>
    Friend Function LoadRegimeFile(StartLine As Integer, ByRef rgm As clsRegime, ByRef Lnes As String(),
                            ByRef StartECO As Integer, ByRef StartTCL As Integer,
                            ByRef iFixRegimeCTrow As Integer) As Integer

        ' Section state. It changes only on a '*' line and applies to every content line until the
        ' next marker.
        Dim Topic As eFileTopic
        Dim iEOF As Integer = -1

        rgm.cProductGroups = {}
        rgm.Data = {}
        rgm.RunInfo = {}
        rgm.PlotsyNone = {}
        rgm.rgmActivities = {}
        rgm.ShortHeader = ""

        For I = StartLine To Lnes.GetUpperBound(0)

            Dim ln = Lnes(I).Trim

            ' Inside *Header, blank lines become line breaks, and only trailing space is trimmed
            ' so leading indentation survives.
            If Topic = eFileTopic.datHeader Then
                If ln = "" Then
                    rgm.Header &= vbCrLf : Continue For
                Else
                    ln = Lnes(I).TrimEnd
                End If
            End If

            ' Outside *Header, blank lines are skipped.
            If ln = "" Then Continue For

            ' The first character decides the line type: "'" is a comment, '*' is a section
            ' marker, and anything else is content for the current section.
            Select Case ln.Substring(0, 1)
                Case "'"
                Case "*"
                    Select Case ln
                        ' Stops reading; the caller can go on parsing from the returned index.
                        Case "*EOF"
                            iEOF = I
                            Exit For

                        Case "*AppType"
                            Topic = eFileTopic.datAppType
                        Case "*XAxisColID"
                            Topic = eFileTopic.datXAxisColID
                        Case "*Run"
                            Topic = eFileTopic.datInfo
                        Case "*Header"
                            Topic = eFileTopic.datHeader
                        Case "*ShortHeader"
                            Topic = eFileTopic.regShortHeader
                        Case "*Data"
                            Topic = eFileTopic.datData
                        Case "*VELVERO"
                            Topic = eFileTopic.datVELVERO
                        Case "*ColID"
                            Topic = eFileTopic.datColID
                        Case "*ColName"
                            Topic = eFileTopic.datColName
                        Case "*View"
                            Topic = eFileTopic.None
                        Case "*Graph", "*Series", "*HeadFoot", "*Notes", "*Axis", "*Columns"
                            Topic = eFileTopic.Plotsy
                        Case "*colours", "*fonts", "*linetypes"
                            Topic = eFileTopic.Plotsy

                        Case "*Product"
                            Topic = eFileTopic.regProduct

                        Case "*FansierData", "*EconomistData"
                            Topic = eFileTopic.regData

                        Case "*FansierVars", "*EconomistVars"
                            Topic = eFileTopic.regVars

                        Case "*Activities"
                            Topic = eFileTopic.regActivities
                        Case "*JobsData"
                            Topic = eFileTopic.regJobs

                        ' ECO sections are parsed elsewhere. Only the first marker's index is
                        ' kept, and their lines are ignored here.
                        Case "*FileInfo", "*UserFields", _
                             "*Regime", "*ProductOverrides", "*ProductAdjustments"

                            If StartECO = -1 Then StartECO = I
                            Topic = eFileTopic.None

                        ' TCL sections work the same way: their start is kept for the caller and
                        ' their lines are skipped here.
                        Case "*HEADERS", "*COLUMNS", "*GROUPS"

                            If StartTCL = -1 Then StartTCL = I
                            Topic = eFileTopic.None

                        ' An unknown marker logs a warning, and its lines are ignored until the
                        ' next marker.
                        Case Else
                            AddMsg("TOPIC not found:" & ln, eMsgTyp.warn)
                            Topic = eFileTopic.None

                    End Select

                    ' Two sections act on the marker line itself. For *ColID the IDs are read from
                    ' the next line, and Plotsy markers are stored so the plot block keeps its
                    ' headings.
                    Select Case Topic
                        Case eFileTopic.datColID
                            ' Moves past the ID line, and the loop's own step then goes on after
                            ' it. The marker must not be the last line.
                            I += 1
                            ln = Lnes(I).Trim
                            Dim data = ln.Split(vbTab)
                            ReDim rgm.ColOrder(data.GetUpperBound(0))
                            For j = 0 To data.GetUpperBound(0)
                                ' A non-numeric entry leaves its slot at the ReDim default of 0,
                                ' and a negative one becomes -1. Example: "3<TAB>-2<TAB>x" gives
                                ' {3, -1, 0}.
                                If IsNumeric(data(j)) Then
                                    Dim newindex As Integer = CInt(data(j))
                                    If newindex >= 0 Then
                                        rgm.ColOrder(j) = newindex
                                    Else
                                        rgm.ColOrder(j) = -1
                                    End If
                                End If
                            Next

                        Case eFileTopic.Plotsy

                            ReDim Preserve rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0) + 1)
                            rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0)) = ln

                    End Select

                Case Else
                    Select Case Topic
                        ' These sections take their content lines but store nothing here.
                        Case eFileTopic.datViewInfo
                        Case eFileTopic.datXAxisColID
                        Case eFileTopic.regProduct
                        Case eFileTopic.FileInfo
                        Case eFileTopic.UserFields
                        Case eFileTopic.regime
                        Case eFileTopic.ProductOverrides
                        Case eFileTopic.datAppType

                            ' A STANDARD app type reuses the shared object; any other name is
                            ' loaded through LoadTCL from the regime's path.
                            If String.Compare(ln, "STANDARD", True) = 0 Then
                                If cStandardAppInfo Is Nothing Then
                                    makeStandardAppInfo()
                                End If
                                rgm.cAppInfo = cStandardAppInfo
                            Else
                                rgm.cAppInfo = LoadTCL(rgm.path, ln)
                            End If

                        ' Each tab field is mapped to a known column; a name with no match maps to
                        ' enumAllColumns.none.
                        Case eFileTopic.datColName

                            Dim data = ln.Split(vbTab)
                            ReDim rgm.eSTANDARDcol(data.GetUpperBound(0))
                            For j = 0 To data.GetUpperBound(0)
                                rgm.eSTANDARDcol(j) = linkSTANDARDnameToAllCol(data(j)) 'sample the col names to find out the colID.

                            Next

                        ' Same parsing as at the marker: it reads the line after the current one
                        ' and skips it.
                        Case eFileTopic.datColID
                            I += 1
                            ln = Lnes(I).Trim
                            Dim data = ln.Split(vbTab)
                            ReDim rgm.ColOrder(data.GetUpperBound(0))
                            For j = 0 To data.GetUpperBound(0)
                                If IsNumeric(data(j)) Then
                                    Dim newindex As Integer = CInt(data(j))
                                    If newindex >= 0 Then
                                        rgm.ColOrder(j) = newindex
                                    Else
                                        rgm.ColOrder(j) = -1
                                    End If
                                End If
                            Next
                        Case eFileTopic.Plotsy
                            ReDim Preserve rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0) + 1)
                            rgm.PlotsyNone(rgm.PlotsyNone.GetUpperBound(0)) = ln

                        ' Data lines are kept as raw text.
                        Case eFileTopic.datData

                            ReDim Preserve rgm.Data(rgm.Data.GetUpperBound(0) + 1)
                            rgm.Data(rgm.Data.GetUpperBound(0)) = ln

                        Case eFileTopic.datVELVERO

                            ' A VELVERO block is two lines, field names on this line and numeric IDs
                            ' on the next. Only columns whose ID parses as an integer are kept,
                            ' packed to the front. For example, names "A B C" with IDs "3 x 5"
                            ' give eBTCfields {3, 5} and sBTCraw {"A", "C"}.
                            Dim data = Lnes(I + 1).Trim.Split(vbTab) 'read in data from next line.
                            Dim Fields = Lnes(I).Trim.Split(vbTab)

                            ' j1 is the index of the last kept column, so -1 means none have been
                            ' kept yet.
                            Dim j1 As Integer = -1
                            ReDim rgm.eBTCfields(data.GetUpperBound(0))
                            ReDim rgm.sBTCraw(data.GetUpperBound(0))
                            Dim j2 As Integer
                            For j = 0 To data.GetUpperBound(0)
                                rgm.eBTCfields(j) = -1
                                If Integer.TryParse(data(j), j2) Then
                                    If j > Fields.GetUpperBound(0) Then
                                        rgm.sBTCraw(j) = ""
                                    Else
                                        j1 += 1
                                        rgm.eBTCfields(j1) = j2
                                        rgm.sBTCraw(j1) = Fields(j).Trim
                                    End If
                                End If
                            Next
                            ' Cuts both arrays to the kept columns. If none were kept, j1 stays -1
                            ' and both become empty.
                            ReDim Preserve rgm.eBTCfields(j1)
                            ReDim Preserve rgm.sBTCraw(j1)
                            ' Skips the ID line, and clearing the topic ignores any further lines
                            ' until the next marker.
                            I += 1
                            Topic = eFileTopic.None

                        Case eFileTopic.regActivities
                            LoadRegActivities(rgm, ln)
                        Case eFileTopic.regShortHeader
                            ' ShortHeader lines are trimmed, and blank lines are dropped before
                            ' they get here.
                            rgm.ShortHeader &= ln & vbCrLf
                        Case eFileTopic.regJobs
                            LoadRegJobs(rgm, ln)
                        Case eFileTopic.regData
                            LoadRegData(rgm, ln)
                        Case eFileTopic.regVars
                            LoadRegVars(rgm, ln)
                        ' Splits on ':' and joins the trimmed pieces with '|'. Example: "Model : A
                        ' : B" is stored as "Model|A|B".
                        Case eFileTopic.datInfo

                            ReDim Preserve rgm.RunInfo(rgm.RunInfo.GetUpperBound(0) + 1)
                            Dim data = ln.Split(CChar(":"))
                            rgm.RunInfo(rgm.RunInfo.GetUpperBound(0)) = data(0).Trim

                            For j = 1 To data.GetUpperBound(0)
                                rgm.RunInfo(rgm.RunInfo.GetUpperBound(0)) &= "|" & data(j).Trim
                            Next
                        Case eFileTopic.datHeader
                            rgm.Header &= ln & vbCrLf
                        Case Else
                    End Select
            End Select
        Next

        ' Runs after the walk, so both the activity lines and every data row are loaded.
        UpdateCTrows(rgm, iFixRegimeCTrow)

        'Delete all Product Groups that are missing rows.
        'If the number of product rows in one of the sub-types doesnt equal the number of econ rows, then the group is missing rows.
        Dim EndECON = rgm.cEconDataPreOAF.GetUpperBound(0)
        ' Counts mismatched sub-types, not groups; any count above zero triggers the removal
        ' below.
        Dim MissingRowsCount As Integer = 0
        Dim MissingRowsTF(rgm.cProductGroups.GetUpperBound(0)) As Boolean  'the first index is the product group index.
        For g = 0 To rgm.cProductGroups.GetUpperBound(0)
            MissingRowsTF(g) = False
            For sp = 0 To rgm.cProductGroups(g).cProdSpec.GetUpperBound(0)
                For st = 0 To rgm.cProductGroups(g).cProdSpec(sp).cSubType.GetUpperBound(0)
                    ' EndECON already includes any CT rows that UpdateCTrows added. A sub-type
                    ' whose volume count differs is resized to match, and its whole group is
                    ' marked for removal. Example: with 20 data rows (EndECON 19), a sub-type with
                    ' 18 volumes flags its group.
                    If EndECON <> rgm.cProductGroups(g).cProdSpec(sp).cSubType(st).dVolumePreOAF.GetUpperBound(0) Then
                        ReDim Preserve rgm.cProductGroups(g).cProdSpec(sp).cSubType(st).dVolumePreOAF(EndECON)
                        MissingRowsCount = MissingRowsCount + 1 : MissingRowsTF(g) = True
                    End If
                Next
            Next
        Next


        If MissingRowsCount > 0 Then
            Dim strGroupsRemoved = ""

            Dim RowsRemoved As Integer = 0
            ' Compacts the groups in place by moving each kept group left by the number removed so
            ' far. Example: with flags {F,T,F,T,F}, group 2 moves to slot 1 and group 4 moves to
            ' slot 2, leaving an upper bound of 4 - 2 = 2.
            For i = 0 To rgm.cProductGroups.GetUpperBound(0)
                If MissingRowsTF(i) = True Then RowsRemoved += 1 : strGroupsRemoved &= vbCrLf & "   " & RowsRemoved.ToString("0") & ". " & rgm.cProductGroups(i).Name
                If Not MissingRowsTF(i) AndAlso RowsRemoved > 0 Then
                    rgm.cProductGroups(i - RowsRemoved) = rgm.cProductGroups(i)
                End If
            Next
            ReDim Preserve rgm.cProductGroups(rgm.cProductGroups.GetUpperBound(0) - RowsRemoved)

            ' The removal is written into the Header text and also shown to the user.
            rgm.Header &= "Some Product Groups in this regime file didn't contain the correct number of rows and were deleted:" & strGroupsRemoved
            MessageBox.Show("Some Product Groups in the regime file '" & rgm.filename & "' didn't contain the correct number of rows and were deleted:" &
                        strGroupsRemoved, "Product Rows", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)


        End If

        If iEOF <> -1 Then Return iEOF
        Return Lnes.GetUpperBound(0)


    End Function

    ''' <summary>
    ''' Activity lines are stored raw; getPCTCT parses them later.
    ''' </summary>
    Private Sub LoadRegActivities(ByRef rgm As clsRegime, ln As String)
        With rgm
            ReDim Preserve .rgmActivities(.rgmActivities.GetUpperBound(0) + 1)
            .rgmActivities(.rgmActivities.GetUpperBound(0)) = ln
        End With
    End Sub
    ''' <summary>
    ''' A line starting with '#' gives the section names (the fields after the first) and resets
    ''' JobData to that many sections with no rows. A numeric line adds a row, taking one value per
    ''' section from the fields after the first. The header must come before the data, and each data
    ''' line needs at least sections + 1 fields. Example: "#&lt;TAB&gt;A&lt;TAB&gt;B" then
    ''' "1&lt;TAB&gt;5&lt;TAB&gt;7" gives JobData(0,0)=5 and JobData(1,0)=7.
    ''' </summary>
    Private Sub LoadRegJobs(ByRef rgm As clsRegime, ln As String)

        With rgm
            Dim data = ln.Split(vbTab)
            If data(0).StartsWith("#") Then
                ReDim .JobSections(data.GetUpperBound(0) - 1)
                ReDim .JobData(.JobSections.GetUpperBound(0), -1)
                For i = 0 To .JobSections.GetUpperBound(0)
                    .JobSections(i) = data(i + 1)
                Next


            End If

            If IsNumeric(data(0)) Then
                ReDim Preserve .JobData(.JobData.GetUpperBound(0), .JobData.GetUpperBound(1) + 1)
                For i = 0 To .JobSections.GetUpperBound(0)
                    .JobData(i, .JobData.GetUpperBound(1)) = CDbl(data(i + 1))
                Next
            End If
        End With
    End Sub
    ''' <summary>
    ''' Lines with fewer than 10 fields are ignored. A '#' header line sets the species codes from
    ''' field 10 onward. A numeric line adds a data row with ten fixed values, then one log volume
    ''' per species code. Missing or non-numeric species values become 0. The header must come
    ''' first, or the rows get no species entries. Example: a header ending in "FD&lt;TAB&gt;PL" and
    ''' a row with only 11 fields give LogVolBySpec {value, 0}.
    ''' </summary>
    Private Sub LoadRegData(ByRef rgm As clsRegime, ln As String)

        Dim data = ln.Split(vbTab)

        If data.GetUpperBound(0) < 9 Then Exit Sub


        With rgm
            If data(0).StartsWith("#") Then
                ReDim .cSpecCode(data.GetUpperBound(0) - 10)
                For i = 0 To .cSpecCode.GetUpperBound(0)
                    .cSpecCode(i) = data(10 + i)
                Next
            End If

            ' The header line also stops here, because its first field is not numeric.
            If IsNumeric(data(0)) = False Then Exit Sub

            ReDim Preserve .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0) + 1)
            .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)) = New clsEconData
            With .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0))
                .eCT = eCTType.none
                .ID = CDbl(data(0))
                .YearSinceDisturbance = CDbl(data(1))
                .Height = CDbl(data(2))
                .VolGross = CDbl(data(3))
                .VolMerch = CDbl(data(4))
                .StemsGross = CDbl(data(5))
                .StemsMerch = CDbl(data(6))
                .VptGross = CDbl(data(7))
                .VptMerch = CDbl(data(8))
                .LRF = CDbl(data(9))
            End With

            ' Sizes the new row's log volumes to the number of species codes known so far.
            ReDim Preserve .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)).LogVolBySpec(.cSpecCode.GetUpperBound(0))
            For sp = 0 To .cSpecCode.GetUpperBound(0)
                .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)).LogVolBySpec(sp) = 0
                If data.GetUpperBound(0) >= 10 + sp Then
                    If IsNumeric(data(10 + sp)) Then
                        .cEconDataPreOAF(.cEconDataPreOAF.GetUpperBound(0)).LogVolBySpec(sp) = CDbl(data(10 + sp))
                    End If
                End If
            Next

        End With

    End Sub
    ''' <summary>
    ''' Reads one key and value pair and sets the matching regime field. The key is matched without
    ''' regard to case. A numeric key with a non-numeric value leaves the field's default.
    ''' </summary>
    Private Sub LoadRegVars(ByRef Rgm As clsRegime, ln As String)

        Dim data = ln.Split(vbTab)
        ' The line comes trimmed, so a key with an empty value ("RegionCode<TAB>" of a stand with
        ' no region) has lost its tab: it gets an empty second column.
        If data.Length = 1 Then data = {data(0), ""}
        ' Path is empty, so the default model paths below are relative and resolve against the
        ' current directory.
        Dim Path As String = ""

        With Rgm
            ' GYMODEL: with four or more fields, the path and name come from the file. With three
            ' fields, the name is derived from the title. With two fields, the name and path are
            ' both derived. The title is lower-cased, but Option Compare Text still lets it match
            ' "BatchTIPSY Composer".
            Select Case data(0).Trim.ToUpper
                Case "GYMODEL"
                    .GYModelTitle = data(1)
                    If data.GetUpperBound(0) > 2 Then
                        .GYModelPath = data(2)
                        .GYModelName = data(3)
                    ElseIf data.GetUpperBound(0) > 1 Then
                        .GYModelPath = data(2)
                        Select Case .GYModelTitle.ToLower
                            Case "tass" : .GYModelName = "TASS_III"
                            Case "BatchTIPSY Composer" : .GYModelName = "TIPSYbtc"
                            Case Else : .GYModelName = "wintipsy"
                        End Select
                    Else
                        Select Case .GYModelTitle.ToLower
                            Case "tass"
                                .GYModelName = "TASS_III"
                                .GYModelPath = Path & "TASS\TASS_III.exe"
                            Case "BatchTIPSY Composer"
                                .GYModelName = "TIPSYbtc"
                                .GYModelPath = Path & "VELVERO\TIPSYbtc.exe"
                            Case Else
                                .GYModelName = "wintipsy"
                                .GYModelPath = Path & "TIPSY\wintipsy.exe"
                        End Select
                    End If
                    ' An icon is taken only when the model file exists, so a missing model leaves
                    ' GYModelIcon as Nothing.
                    If IO.File.Exists(.GYModelPath) = True Then
                        .GYModelIcon = Icon.ExtractAssociatedIcon(.GYModelPath)
                    Else
                        .GYModelIcon = Nothing
                    End If

                ' Region and district codes are both set from the value returned by the lookup, so
                ' either key fills both codes.
                Case "REGIONCODE"
                    Dim district = SetLocationRegion(data(1))
                    .cLocation.DistCode = LocationDistrictCode(district)
                    .cLocation.RegCode = LocationRegionCode(district)

                Case "DISTRICTCODE"
                    Dim district = SetLocationDistrict(data(1))
                    .cLocation.DistCode = LocationDistrictCode(district)
                    .cLocation.RegCode = LocationRegionCode(district)

                Case "BEC"
                    .cLocation.BecCode = data(1)

                Case "SLOPE"
                    If IsNumeric(data(1)) Then
                        ' CInt rounds half to even, so "12.5" gives a slope of 12 and "13.5" gives
                        ' 14.
                        .cLocation.Slope = CInt(CDbl(data(1)))
                    End If

                Case "OAF1"
                    If IsNumeric(data(1)) Then
                        .cLocation.OAF1 = CDbl(data(1))
                    End If

                Case "OAF2"
                    If IsNumeric(data(1)) Then
                        .cLocation.OAF2 = CDbl(data(1))
                    End If
                Case "MERCHLIMIT"
                    If IsNumeric(data(1)) Then
                        .cInfo.MerchLimit = CDbl(data(1))
                    End If
                Case "AREA"
                    If IsNumeric(data(1)) Then
                        .cInfo.Area = CDbl(data(1))
                    End If
                Case "BASEYEAR"
                    If IsNumeric(data(1)) Then
                        .cInfo.BaseYear = CInt(data(1))
                    End If

                Case Else
                    ' An unknown key is logged as a warning and otherwise ignored.
                    AddMsg("Warning add global var: " & data(0).Trim & " = " & data(1).Trim, eMsgTyp.warn)
            End Select
        End With
    End Sub


    ''' <summary>
    ''' Builds the thinning list from the activity lines split on tabs. Field 0 is CT or PCT, field
    ''' 2 must be YES, and field 3 is the year. Any other line is skipped. A CT or PCT line needs at
    ''' least three fields, and a YES line needs four. The list is replaced, not appended to.
    ''' </summary>
    Private Sub getPCTCT(rgm As clsRegime, ByRef cPCTCT() As clsCTPCT)

        cPCTCT = {}
        For Each S In rgm.rgmActivities
            Dim d = S.Split(vbTab)
            'CT       Years   YES       0
            'PCT      Years   YES      15

            If String.Compare(d(0), "CT", True) = 0 AndAlso
               String.Compare(d(2), "YES", True) = 0 Then
                ReDim Preserve cPCTCT(cPCTCT.GetUpperBound(0) + 1)
                cPCTCT(cPCTCT.GetUpperBound(0)) = New clsCTPCT
                cPCTCT(cPCTCT.GetUpperBound(0)).Year = CDbl(d(3))
                cPCTCT(cPCTCT.GetUpperBound(0)).Commercial = True
            End If
            If String.Compare(d(0), "PCT", True) = 0 AndAlso
               String.Compare(d(2), "YES", True) = 0 Then
                ReDim Preserve cPCTCT(cPCTCT.GetUpperBound(0) + 1)
                cPCTCT(cPCTCT.GetUpperBound(0)) = New clsCTPCT
                cPCTCT(cPCTCT.GetUpperBound(0)).Year = CDbl(d(3))
                cPCTCT(cPCTCT.GetUpperBound(0)).Commercial = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tags the data rows around each thinning. A row whose year does not rise past the row before
    ''' it starts a post-thinning run. If an activity has exactly that year, the row becomes PostCT
    ''' or PostPCT, and the row before it becomes PreCT or PrePCT. The loop starts at 1 because each
    ''' row is compared with the one before it.
    ''' </summary>
    Private Sub UpdateCTrows(rgm As clsRegime, ByRef iFixRegimeCTrow As Integer)

        Dim cPCTCT() As clsCTPCT = {}
        getPCTCT(rgm, cPCTCT)

        For i = 1 To rgm.cEconDataPreOAF.GetUpperBound(0)
            If rgm.cEconDataPreOAF(i).eCT = eCTType.none AndAlso
               rgm.cEconDataPreOAF(i).YearSinceDisturbance - rgm.cEconDataPreOAF(i - 1).YearSinceDisturbance < 0.0001 Then

                ' Equal years are pulled apart: the earlier row is nudged down, so the years
                ' strictly rise. Example: years 30 and 30 become 29.99999 and 30.
                If rgm.cEconDataPreOAF(i).YearSinceDisturbance = rgm.cEconDataPreOAF(i - 1).YearSinceDisturbance Then
                    rgm.cEconDataPreOAF(i - 1).YearSinceDisturbance =
                    rgm.cEconDataPreOAF(i).YearSinceDisturbance - 0.00001
                End If

                rgm.cEconDataPreOAF(i).CTid = -1

                For Each CTPCT In cPCTCT
                    If CTPCT.Year = rgm.cEconDataPreOAF(i).YearSinceDisturbance Then
                        If CTPCT.Commercial Then
                            rgm.cEconDataPreOAF(i).eCT = eCTType.PostCT
                            rgm.cEconDataPreOAF(i - 1).eCT = eCTType.PreCT

                            ' Searches from the end for a later row with the same year and tags it
                            ' as the CT row. Because it is tagged now, the main loop skips it when
                            ' it gets there, since only untagged rows are checked.
                            For j = rgm.cEconDataPreOAF.GetUpperBound(0) To i + 1 Step -1
                                If Math.Abs(rgm.cEconDataPreOAF(i).YearSinceDisturbance -
                                 rgm.cEconDataPreOAF(j).YearSinceDisturbance) < 0.0001 Then
                                    rgm.cEconDataPreOAF(j).eCT = eCTType.CT
                                    rgm.cEconDataPreOAF(i).CTid = j
                                    Exit For
                                End If
                            Next
                        Else
                            rgm.cEconDataPreOAF(i).eCT = eCTType.PostPCT
                            rgm.cEconDataPreOAF(i - 1).eCT = eCTType.PrePCT
                        End If
                    End If
                Next


            End If
        Next

        'Fix CT regimes that were edited by TIPSY to remove all the CT (and CT post) records
        Dim ctCounts(5) As Integer
        For i = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
            ctCounts(rgm.cEconDataPreOAF(i).eCT) += 1
        Next
        If ctCounts(eCTType.CT) < ctCounts(eCTType.PostCT) AndAlso ctCounts(eCTType.PostCT) = ctCounts(eCTType.PreCT) Then
            'We only want to do this if ther is a missing CT Volume.
            'Some regimes have an identical pre and post CT regime, but no CT data is included.
            'We don't want to add rows to this regime.

            'Has the user answered for this session.
            If iFixRegimeCTrow = 0 Then
                Dim msgAns = MessageBox.Show("Some CT (Commercial Thin) data was not in the Regime file. If you are using TIPSY please make sure the 'CT Pre/Post data' is checked in the Preferences menu." & vbCrLf & vbCrLf &
                                         "Select 'Yes' to have Fansier estimate the CT removed by comparing the Pre CT run from the Post CT run.", "CT Data Missing", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                If msgAns = DialogResult.Yes Then
                    iFixRegimeCTrow = 2
                Else
                    iFixRegimeCTrow = 1
                End If
            End If

            If iFixRegimeCTrow = 2 Then

                ' The loop's upper bound is fixed when the loop starts, so the CT rows appended
                ' inside it are not visited.
                For i = 0 To rgm.cEconDataPreOAF.GetUpperBound(0)
                    Dim iPreCT = i
                    If rgm.cEconDataPreOAF(i).eCT <> eCTType.PreCT Then Continue For
                    If i = rgm.cEconDataPreOAF.GetUpperBound(0) Then Continue For
                    If rgm.cEconDataPreOAF(i + 1).eCT <> eCTType.PostCT Then Continue For

                    Dim iPostCT = i + 1
                    Dim iCT = -1
                    For j = rgm.cEconDataPreOAF.GetUpperBound(0) To i + 2 Step -1
                        If rgm.cEconDataPreOAF(j).eCT = eCTType.CT AndAlso
                           rgm.cEconDataPreOAF(iPostCT).YearSinceDisturbance = rgm.cEconDataPreOAF(j).YearSinceDisturbance Then
                            iCT = j
                            Exit For
                        End If
                    Next
                    ' Skips pre/post pairs that already have a CT row with the post row's year.
                    If iCT <> -1 Then Continue For

                    ' The new CT row goes at the end, after every existing row.
                    iCT = rgm.cEconDataPreOAF.GetUpperBound(0) + 1
                    ReDim Preserve rgm.cEconDataPreOAF(iCT)
                    rgm.cEconDataPreOAF(iCT) = New clsEconData

                    ' Both rows of the pair point at the new row. The CT row's own CTid is copied
                    ' after this, so it holds its own index.
                    rgm.cEconDataPreOAF(iPreCT).CTid = iCT
                    rgm.cEconDataPreOAF(iPostCT).CTid = iCT

                    rgm.cEconDataPreOAF(iCT).eCT = eCTType.CT
                    rgm.cEconDataPreOAF(iCT).CTid = rgm.cEconDataPreOAF(iPreCT).CTid
                    rgm.cEconDataPreOAF(iCT).ID = rgm.cEconDataPreOAF(iPreCT).ID
                    rgm.cEconDataPreOAF(iCT).YearSinceDisturbance = rgm.cEconDataPreOAF(iPreCT).YearSinceDisturbance
                    rgm.cEconDataPreOAF(iCT).Height = rgm.cEconDataPreOAF(iPreCT).Height

                    ' The removed amount is pre minus post. Example: a pre VolGross of 250 and a
                    ' post VolGross of 180 give 70. A stem difference of 0 makes the per-tree
                    ' values Infinity or NaN, because this is Double division.
                    rgm.cEconDataPreOAF(iCT).VolGross = rgm.cEconDataPreOAF(iPreCT).VolGross - rgm.cEconDataPreOAF(iPostCT).VolGross
                    rgm.cEconDataPreOAF(iCT).VolMerch = rgm.cEconDataPreOAF(iPreCT).VolMerch - rgm.cEconDataPreOAF(iPostCT).VolMerch
                    rgm.cEconDataPreOAF(iCT).StemsGross = rgm.cEconDataPreOAF(iPreCT).StemsGross - rgm.cEconDataPreOAF(iPostCT).StemsGross
                    rgm.cEconDataPreOAF(iCT).StemsMerch = rgm.cEconDataPreOAF(iPreCT).StemsMerch - rgm.cEconDataPreOAF(iPostCT).StemsMerch
                    rgm.cEconDataPreOAF(iCT).VptGross = rgm.cEconDataPreOAF(iCT).VolGross / rgm.cEconDataPreOAF(iCT).StemsGross
                    rgm.cEconDataPreOAF(iCT).VptMerch = rgm.cEconDataPreOAF(iCT).VolMerch / rgm.cEconDataPreOAF(iCT).StemsMerch
                    rgm.cEconDataPreOAF(iCT).LRF = 0

                    ' Sized from the post row and filled with pre minus post for each species.
                    ReDim rgm.cEconDataPreOAF(iCT).LogVolBySpec(rgm.cEconDataPreOAF(iPostCT).LogVolBySpec.GetUpperBound(0))
                    For s = 0 To rgm.cEconDataPreOAF(iCT).LogVolBySpec.GetUpperBound(0)
                        rgm.cEconDataPreOAF(iCT).LogVolBySpec(s) = rgm.cEconDataPreOAF(iPreCT).LogVolBySpec(s) - rgm.cEconDataPreOAF(iPostCT).LogVolBySpec(s)
                    Next
                    ' Adds the new row's volume, pre minus post, to each sub-type that is too
                    ' short to have it yet. A sub-type already long enough keeps its current
                    ' value.
                    For ch = 0 To rgm.cProductGroups.GetUpperBound(0)
                        For sp = 0 To rgm.cProductGroups(ch).cProdSpec.GetUpperBound(0)
                            For st = 0 To rgm.cProductGroups(ch).cProdSpec(sp).cSubType.GetUpperBound(0)
                                If rgm.cProductGroups(ch).cProdSpec(sp).cSubType(st).dVolumePreOAF.GetUpperBound(0) < iCT Then
                                    ReDim Preserve rgm.cProductGroups(ch).cProdSpec(sp).cSubType(st).dVolumePreOAF(iCT)
                                    rgm.cProductGroups(ch).cProdSpec(sp).cSubType(st).dVolumePreOAF(iCT) =
                                        rgm.cProductGroups(ch).cProdSpec(sp).cSubType(st).dVolumePreOAF(iPreCT) -
                                        rgm.cProductGroups(ch).cProdSpec(sp).cSubType(st).dVolumePreOAF(iPostCT)
                                End If
                            Next
                        Next
                    Next

                Next
            End If

        ElseIf ctCounts(eCTType.CT) <> ctCounts(eCTType.PostCT) Or ctCounts(eCTType.CT) <> ctCounts(eCTType.PreCT) Then
            ' Any other mismatch between the CT, PreCT and PostCT counts only shows a warning, and
            ' no rows are added.
            MessageBox.Show("Some Commercial Thin data was not in the Regime file. If you are using TIPSY please make sure the 'CT Pre/Post data' is checked in the Preferences menu.",
                            "CT Data Missing", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End If

    End Sub


End Module
