''' <summary>
''' Wraps the native site index library in managed calls that list species and curves, read their
''' names and notes, and convert among height, age, site index, site class and years to breast
''' height. Each wrapper calls one native entry point and turns its status code into a plain result.
''' On failure it returns -1, Double.NegativeInfinity or the raw negative code, depending on the
''' wrapper. Two shared StringBuilders control diagnostics: when sbLog is not Nothing it gets one
''' line per call with the arguments and the result or error text, and when sbError is not Nothing
''' it gets only failed calls. Species and curve indexes come from getFirstSpecies/getNextSpecies
''' and getFirstCurve/getNextCurve and are then passed to the calc functions.
''' </summary>
Friend Module modSINDEX
    ''' <summary>
    ''' Indexed by enumCstIntFIZ, so Coast (0) maps to "C" and Interior (1) to "I". The selected
    ''' character is the FIZ argument sent to the native calls.
    ''' </summary>
    Friend cCstIntFIZ() As Char = {"C", "I"}
    ''' <summary>
    ''' Indexed by enumSiteClass, so none (0) maps to a space, Low (1) to "L" and so on up to Good
    ''' (4) to "G". The array order must stay aligned with the enum values.
    ''' </summary>
    Friend cSiteClass() As Char = {" ", "L", "P", "M", "G"}
    ''' <summary>
    ''' Member values are used directly as indexes into cSiteClass, so a new member needs a matching
    ''' character at the same position.
    ''' </summary>
    Public Enum enumSiteClass As Integer
        none = 0        ' site class is not defined
        Low = 1         ' low
        Poor = 2        ' poor
        Medium = 3      ' medium
        Good = 4        ' good
    End Enum
    ''' <summary>
    ''' Member values are used directly as indexes into cCstIntFIZ, so the two must be kept in the
    ''' same order.
    ''' </summary>
    Public Enum enumCstIntFIZ As Integer
        Coast = 0        ' 0=coast
        Interior = 1     ' 1=interior
    End Enum

    ' Error codes and values for calls to SINDEX.dll functions
    Public Enum eAgeType As Short
        Total = 0                              ' the age is measured from time of germination
        Breast = 1                             ' the age is measured from breast height
    End Enum
    ''' <summary>
    ''' The order matches sEstimate, so sEstimate(eEst) gives the display name of a mode.
    ''' </summary>
    Public Enum eEstimate As Short
        Iterate = 0                            ' find first bh age giving result (Coast)
        Direct = 1                             ' back trace from age/ht (Interior)
    End Enum
    ''' <summary>
    ''' Passed unchanged to Sindex_DefCurveEst to choose the default curve for a natural or planted
    ''' stand.
    ''' </summary>
    Public Enum eRegen As Short
        Natural = 0
        Planted = 1
    End Enum
    ''' <summary>
    ''' Negative status codes returned by the native calls; a non-negative return means success.
    ''' GetSINDEXerrMsg turns each one into text. getNextSpecies and getNextCurve treat
    ''' SI_ERR_NO_ANS as the end of a list rather than as an error.
    ''' </summary>
    Private Const SI_ERR_LT13 As Short = -1             'site index <= 1.3
    Private Const SI_ERR_GI_MIN As Short = -2           'bhage < 0.5 (for GI)
    Private Const SI_ERR_GI_MAX As Short = -3           'bhage > GI range
    Private Const SI_ERR_NO_ANS As Short = -4           'no answer was generated
    Private Const SI_ERR_CURVE As Short = -5            'input curve is not a valid curve index
    Private Const SI_ERR_CLASS As Short = -6            'site class is unknown
    Private Const SI_ERR_FIZ As Short = -7              'FIZ code is unknown
    Private Const SI_ERR_CODE As Short = -8             'species code is unknown
    Private Const SI_ERR_GI_TOT As Short = -9           'total age and GI curve
    Private Const SI_ERR_SPEC As Short = -10            'source species index is not valid, or no conversion
    Private Const SI_ERR_AGE_TYPE As Short = -11        'unknown age type
    Private Const SI_ERR_ESTAB As Short = -12           'input parameter is not a valid establishment type

    ''' <summary>
    ''' The Short or Integer return value of each native entry point is a status code or an index.
    ''' Computed values come back through the trailing ByRef Double argument. Index parameters are
    ''' Short, so the Integer indexes passed in by the wrappers are narrowed at each call.
    ''' </summary>
    Private Declare Function Sindex_VersionNumber Lib "sindex64.dll" Alias "Sindex_VersionNumber" () As Short
    Private Declare Function Sindex_FirstSpecies Lib "sindex64.dll" Alias "Sindex_FirstSpecies" () As Short
    Private Declare Function Sindex_NextSpecies Lib "sindex64.dll" Alias "Sindex_NextSpecies" (ByVal SpeciesIndex As Short) As Short
    Private Declare Function Sindex_SpecUse Lib "sindex64.dll" Alias "Sindex_SpecUse" (ByVal SpeciesIndex As Short) As Short
    Private Declare Function Sindex_DefCurve Lib "sindex64.dll" Alias "Sindex_DefCurve" (ByVal SpeciesIndex As Short) As Short
    Private Declare Function Sindex_DefCurveEst Lib "sindex64.dll" Alias "Sindex_DefCurveEst" (ByVal SpeciesIndex As Short, ByVal EstablishmentType As eRegen) As Short
    Private Declare Function Sindex_DefGICurve Lib "sindex64.dll" Alias "Sindex_DefGICurve" (ByVal SpeciesIndex As Short) As Short
    Private Declare Function Sindex_FirstCurve Lib "sindex64.dll" Alias "Sindex_FirstCurve" (ByVal SpeciesIndex As Short) As Short
    Private Declare Function Sindex_NextCurve Lib "sindex64.dll" Alias "Sindex_NextCurve" (ByVal SpeciesIndex As Short, ByVal CurveIndex As Short) As Short
    Private Declare Function Sindex_CurveUse Lib "sindex64.dll" Alias "Sindex_CurveUse" (ByVal CurveIndex As Short) As Short
    ''' <summary>
    ''' Converts a site index from one species to another and writes the result into Site.
    ''' </summary>
    Private Declare Function Sindex_SIToSI Lib "sindex64.dll" Alias "Sindex_SIToSI" (ByVal SpecIndex As Short, ByVal SiteIndex As Double, ByVal TargetSpecIndex As Short, ByRef Site As Double) As Integer
    Private Declare Function Sindex_HtAgeToSI Lib "sindex64.dll" Alias "Sindex_HtAgeToSI" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal Height As Double, ByVal EstimateType As eEstimate, ByRef Site As Double) As Integer
    Private Declare Function Sindex_AgeSIToHtSmooth Lib "sindex64.dll" Alias "Sindex_AgeSIToHtSmooth" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal SiteIndex As Double, ByVal YrsToBreastHeight As Double, ByVal SeedlingAge As Double, ByVal SeedlingHeight As Double, ByRef Height As Double) As Integer
    Private Declare Function Sindex_AgeSIToHt Lib "sindex64.dll" Alias "Sindex_AgeSIToHt" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal SiteIndex As Double, ByVal YrsToBreastHeight As Double, ByRef Height As Double) As Integer
    Private Declare Function Sindex_HtSIToAge Lib "sindex64.dll" Alias "Sindex_HtSIToAge" (ByVal CurveIndex As Short, ByVal Height As Double, ByVal AgeType As eAgeType, ByVal SiteIndex As Double, ByVal YrsToBreastHeight As Double, ByRef Age As Double) As Integer
    Private Declare Function Sindex_Y2BH Lib "sindex64.dll" Alias "Sindex_Y2BH" (ByVal CurveIndex As Short, ByVal SiteIndex As Double, ByRef YrsToBreastHeight As Double) As Integer
    Private Declare Function Sindex_AgeToAge Lib "sindex64.dll" Alias "Sindex_AgeToAge" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal YrsToBreastHeight As Double, ByRef Age2 As Double, ByVal AgeType2 As eAgeType) As Integer
    Private Declare Function Sindex_SIToSI Lib "sindex64.dll" Alias "Sindex_SIToSI" (ByVal SpecIndex As Short, ByVal SiteClass As Char, ByVal FIZ As Char, ByRef Site As Double) As Integer
    ''' <summary>
    ''' Site class and FIZ are passed as single characters taken from cSiteClass and cCstIntFIZ.
    ''' </summary>
    Private Declare Function Sindex_SCToSI Lib "sindex64.dll" Alias "Sindex_SCToSI" (ByVal SpecIndex As Short, ByVal SiteClass As Char, ByVal FIZ As Char, ByRef Site As Double) As Integer
    ''' <summary>
    ''' The text-returning entry points are declared as IntPtr. The get* wrappers read them with
    ''' Marshal.PtrToStringAnsi, which copies the ANSI text into a managed string.
    ''' </summary>
    <Runtime.InteropServices.DllImport("sindex64.dll", EntryPoint:="Sindex_SpecCode")>
    Private Function Sindex_SpecCode(ByVal SpeciesIndex As Short) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("sindex64.dll", EntryPoint:="Sindex_SpecName")>
    Private Function Sindex_SpecName(ByVal SpeciesIndex As Short) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("sindex64.dll", EntryPoint:="Sindex_CurveName")>
    Private Function Sindex_CurveName(ByVal CurveIndex As Short) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("sindex64.dll", EntryPoint:="Sindex_CurveSource")>
    Private Function Sindex_CurveSource(ByVal CurveIndex As Short) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("sindex64.dll", EntryPoint:="Sindex_CurveNotes")>
    Private Function Sindex_CurveNotes(ByVal CurveIndex As Short) As IntPtr
    End Function
    ''' <summary>
    ''' Returns the species index for a species code string, or a negative status code.
    ''' </summary>
    <Runtime.InteropServices.DllImport("sindex64.dll", EntryPoint:="Sindex_SpecMap")>
    Private Function Sindex_SpecMap(ByVal Code As String) As Short
    End Function
    ''' <summary>
    ''' Same as Sindex_SpecMap, but also takes the FIZ character from cCstIntFIZ.
    ''' </summary>
    <Runtime.InteropServices.DllImport("sindex64.dll", EntryPoint:="Sindex_SpecRemap")>
    Private Function Sindex_SpecRemap(ByVal Code As String, ByVal FIZ As Char) As Short
    End Function

    Friend SIndexVersionNumber As String = ""
    ''' <summary>
    ''' Display names for the eEstimate values in the same order, so Direct (1) maps to "Direct".
    ''' </summary>
    Friend sEstimate() As String = {"Iterate", "Direct"}

    ''' <summary>
    ''' Must match the Lib and DllImport names above. Those are fixed at compile time and do not
    ''' read this field.
    ''' </summary>
    Friend Sindex_Dll As String = "sindex64.dll"
    ''' <summary>
    ''' Verbose call log; Nothing means off. Each wrapper first Appends the call text, then
    ''' AppendLines a tab and the result or error text, so every call produces one line.
    ''' </summary>
    Friend sbLog As Text.StringBuilder = Nothing
    ''' <summary>
    ''' Error log; Nothing means off. Only failed calls are written, each as the call text, a tab
    ''' and the error message.
    ''' </summary>
    Friend sbError As Text.StringBuilder = Nothing

    ''' <summary>
    ''' Replaces any existing error log with an empty one, discarding earlier entries.
    ''' </summary>
    Friend Sub TurnErrorLogOn()
        sbError = New System.Text.StringBuilder
    End Sub
    ''' <summary>
    ''' Clears and drops the builder. From then on the wrappers skip error logging because they test
    ''' for Nothing.
    ''' </summary>
    Friend Sub TurnErrorLogOff()
        If sbError IsNot Nothing Then
            sbError.Clear()
            sbError = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Replaces any existing verbose log with an empty one, discarding earlier entries.
    ''' </summary>
    Friend Sub TurnVerboseOn()
        sbLog = New System.Text.StringBuilder
    End Sub
    ''' <summary>
    ''' Clears and drops the verbose log, so later calls are no longer traced.
    ''' </summary>
    Friend Sub TurnVerboseOff()
        If sbLog IsNot Nothing Then
            sbLog.Clear()
            sbLog = Nothing
        End If
    End Sub
    Friend Function getVersionNumber() As String
        Dim res As Short = Sindex_VersionNumber()
        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_VersionNumber()" & vbTab & res.ToString)
        ' Divides the raw Short by 100 and formats it with two decimals, so a raw value of 512
        ' becomes "5.12".
        Return (res / 100.0).ToString("0.00")
    End Function
    ''' <summary>
    ''' Returns the first species index to start a list, or -1 for any negative code. Callers then
    ''' feed each index to getNextSpecies.
    ''' </summary>
    Friend Function getFirstSpecies() As Integer
        Dim sCall As String = "Sindex_FirstSpecies()"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        Dim res As Short = Sindex_FirstSpecies()

        If res < 0 Then
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(res))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(res))
            Return -1
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & res.ToString)
            Return res
        End If
    End Function
    ''' <summary>
    ''' Advances a species list. SI_ERR_NO_ANS means idx was the last species, so the method returns
    ''' -1 without writing to sbError. Any other negative code is logged as an error and also
    ''' returns -1. A loop that starts with getFirstSpecies() and repeats idx = getNextSpecies(idx)
    ''' while idx &gt;= 0 visits each species once.
    ''' </summary>
    Friend Function getNextSpecies(ByVal idx As Integer) As Integer
        Dim sCall As String = "Sindex_NextSpecies(" & idx.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        Dim res As Short = Sindex_NextSpecies(idx)
        Select Case res
            ' Reaching the end of the list is not a failure, so only the verbose log records it.
            Case SI_ERR_NO_ANS
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & "input parameter Is last defined species index")
                Return -1
            Case Is < 0
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(res))
                If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(res))
                Return -1
            Case Else
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & res.ToString)
                Return res
        End Select
    End Function
    ''' <summary>
    ''' Reads the native ANSI species code for an index and trims surrounding spaces before logging
    ''' and returning it.
    ''' </summary>
    Friend Function getSpeciesCode(SpeciesIDX As Integer) As String
        Dim strBuf As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(Sindex_SpecCode(SpeciesIDX)).Trim
        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_SpecCode(" & SpeciesIDX.ToString & ")" & vbTab & strBuf)
        Return strBuf
    End Function
    ''' <summary>
    ''' Same read, trim and log steps as getSpeciesCode, applied to the species name.
    ''' </summary>
    Friend Function getSpeciesName(SpeciesIDX As Integer) As String
        Dim strBuf As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(Sindex_SpecName(SpeciesIDX)).Trim
        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_SpecName(" & SpeciesIDX.ToString & ")" & vbTab & strBuf)
        Return strBuf
    End Function
    ''' <summary>
    ''' Returns the default curve index for a species, or -1 when the library returns a negative
    ''' code.
    ''' </summary>
    Friend Function getDefCurve(SpeciesIDX As Integer) As Integer
        Dim sCall As String = "Sindex_DefCurve(" & SpeciesIDX.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        Dim res As Short = Sindex_DefCurve(SpeciesIDX)

        If res < 0 Then
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(res))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(res))
            Return -1
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & res.ToString)
            Return res
        End If
    End Function
    ''' <summary>
    ''' Same as getDefCurve, except the library also receives the natural or planted establishment
    ''' type.
    ''' </summary>
    Friend Function getDefCurveEst(SpeciesIDX As Integer, ePN As eRegen) As Integer
        Dim sCall As String = "Sindex_DefCurveEst(" & SpeciesIDX.ToString & ", " & ePN.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        Dim res As Short = Sindex_DefCurveEst(SpeciesIDX, ePN)
        If res < 0 Then
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(res))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(res))
            Return -1
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & res.ToString)
            Return res
        End If
    End Function
    ''' <summary>
    ''' Returns the default growth intercept curve for a species, or -1 on a negative code.
    ''' </summary>
    Friend Function getDefGICurve(SpeciesIDX As Integer) As Integer
        Dim sCall As String = "Sindex_DefGICurve(" & SpeciesIDX.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        Dim res As Short = Sindex_DefGICurve(SpeciesIDX)

        If res < 0 Then
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(res))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(res))
            Return -1
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & res.ToString)
            Return res
        End If
    End Function
    ''' <summary>
    ''' Starts the curve list for one species by returning its first curve index or -1. Use it
    ''' together with getNextCurve, which ends the loop by returning -1.
    ''' </summary>
    Friend Function getFirstCurve(SpeciesIDX As Integer) As Integer
        Dim sCall As String = "Sindex_FirstCurve()"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        Dim res As Short = Sindex_FirstCurve(SpeciesIDX)

        If res < 0 Then
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(res))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(res))
            Return -1
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & res.ToString)
            Return res
        End If
    End Function
    ''' <summary>
    ''' Returns the next curve for the same species after CurveIDX. SI_ERR_NO_ANS means CurveIDX was
    ''' the last one; it returns -1 without an error entry. Other negative codes are logged to
    ''' sbError and also return -1.
    ''' </summary>
    Friend Function getNextCurve(ByVal SpeciesIDX As Integer, ByVal CurveIDX As Integer) As Integer
        Dim sCall As String = "Sindex_NextCurve(" & SpeciesIDX.ToString & ", " & CurveIDX.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        Dim res As Short = Sindex_NextCurve(SpeciesIDX, CurveIDX)

        Select Case res
            Case SI_ERR_NO_ANS
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & "input parameter Is last defined index for this species")
                Return -1
            Case Is < 0
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(res))
                If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(res))
                Return -1
            Case Else
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & res.ToString)
                Return res
        End Select
    End Function
    ''' <summary>
    ''' Returns the trimmed curve name. getCurveSource and getCurveNotes follow the same read, trim
    ''' and log steps.
    ''' </summary>
    Public Function getCurveName(ByVal CurveIDX As Integer) As String
        Dim strBuf As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(Sindex_CurveName(CurveIDX)).Trim
        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_CurveName(" & CurveIDX.ToString & ")" & vbTab & strBuf)
        Return strBuf
    End Function
    ''' <summary>
    ''' Decodes the curve use bit mask into four flags: bit value 1 is height, 2 is site index, 4 is
    ''' years to breast height and 8 is growth intercept. For example, a mask of 5 sets bHeight and
    ''' bY2BH and clears the other two. This method writes nothing to either log.
    ''' </summary>
    Friend Sub getCurveUse(CurveIDX As Integer, ByRef bHeight As Boolean, ByRef bSiteIndex As Boolean, ByRef bY2BH As Boolean, ByRef bGrowthIntercept As Boolean)
        Dim res As Integer = Sindex_CurveUse(CurveIDX)
        bHeight = ((res And 1) = 1)
        bSiteIndex = ((res And 2) = 2)
        bY2BH = ((res And 4) = 4)
        bGrowthIntercept = ((res And 8) = 8)
    End Sub
    ''' <summary>
    ''' Returns the trimmed source text for a curve index, logged like the other text readers.
    ''' </summary>
    Public Function getCurveSource(ByVal CurveIDX As Integer) As String
        Dim strBuf As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(Sindex_CurveSource(CurveIDX)).Trim
        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_CurveSource(" & CurveIDX.ToString & ")" & vbTab & strBuf)
        Return strBuf
    End Function
    ''' <summary>
    ''' Returns the trimmed notes text for a curve index, logged like the other text readers.
    ''' </summary>
    Public Function getCurveNotes(ByVal CurveIDX As Integer) As String
        Dim strBuf As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(Sindex_CurveNotes(CurveIDX)).Trim
        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_CurveNotes(" & CurveIDX.ToString & ")" & vbTab & strBuf)
        Return strBuf
    End Function

    ''' <summary>
    ''' Computes site index from height and age on a curve. UseBH says whether Age is a total or a
    ''' breast height age, and eEst selects iterative or direct estimation. Returns
    ''' Double.NegativeInfinity on any negative status, which callers can test for before using the
    ''' value.
    ''' </summary>
    Friend Function calcSite(CurveIDX As Integer, Height As Double, Age As Double, UseBH As eAgeType, eEst As eEstimate) As Double
        Dim iRes As Integer = 0, dRes As Double = 0.0
        Dim sCall As String = "Sindex_HtAgeToSI(" & CurveIDX.ToString & ",  " & Age.ToString & ",  " & UseBH.ToString & ",  " & Height.ToString & ",  " & eEst.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        ' The native argument order is curve, age, age type, height, estimate type, so height and
        ' age are in the opposite order from this method's parameters.
        iRes = Sindex_HtAgeToSI(CurveIDX, Age, UseBH, Height, eEst, dRes)
        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If
    End Function
    ''' <summary>
    ''' Computes age from height and site index. When AdjustForLowAges is set and the age type is
    ''' Total, heights below the curve height at the first whole year past breast height are
    ''' answered by a power curve through the origin instead of the library. All other cases fall
    ''' through to Sindex_HtSIToAge. Returns -1 for the excluded curves and Double.NegativeInfinity
    ''' when the final library call fails.
    ''' </summary>
    Friend Function calcAge(ByVal CurveIDX As Integer, SI As Double, Height As Double, YrsToBreastHeight As Double, UseBH As eAgeType, Optional AdjustForLowAges As Boolean = False, Optional isFDC As Boolean = False) As Double
        Dim iRes As Integer = 0, dRes As Double = 0.0
        If AdjustForLowAges Then
            Select Case CurveIDX
                ' These curve indexes are excluded from the adjustment and return -1 at once,
                ' before any library call and whatever UseBH is.
                Case 40, 85, 105, 107
                    Return -1
            End Select
            If UseBH = eAgeType.Total Then
                ' Rounds years to breast height up to a whole year, so 6.3 becomes 7. That value
                ' is the total age of the anchor point.
                Dim totAge As Double = Math.Ceiling(YrsToBreastHeight)
                Dim tHT As Double = 0.0
                iRes = 0
                Dim sCall As String = "Sindex_AgeSIToHt(" & CurveIDX.ToString & ", " & totAge.ToString & ", " & eAgeType.Total.ToString & ", " & SI.ToString & ", " & YrsToBreastHeight.ToString & ", RESULT)"
                If sbLog IsNot Nothing Then sbLog.Append(sCall)
                ' Gets the curve height at the anchor age. If this call fails, the error is logged
                ' and execution falls through to the standard age calculation below.
                iRes = Sindex_AgeSIToHt(CurveIDX, totAge, eAgeType.Total, SI, YrsToBreastHeight, tHT)
                If iRes < 0 Then
                    If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
                    If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
                Else
                    If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & tHT.ToString)
                    ' Only heights below the anchor height use the power curve; taller trees go to
                    ' Sindex_HtSIToAge.
                    If Height < tHT Then
                        ' B is the exponent of the curve H = a * age^B. It is 2.0 unless isFDC is
                        ' set, in which case it is computed from SI with the expression below.
                        Dim B As Double = 2.0
                        If isFDC Then
                            B = 1.987 / (1 + Math.Exp(-24.8033 + 0.4589 * SI))
                            If sbLog IsNot Nothing Then sbLog.AppendLine("b = 1.987 / (1 + Math.Exp(-24.8033 + 0.4589 * " & SI.ToString & ")")
                        Else
                            If sbLog IsNot Nothing Then sbLog.AppendLine("b = 2.0)")
                        End If
                        ' Fits a so the curve passes through the point (totAge, tHT). With totAge
                        ' 7, tHT 4.9 and B 2, a = 4.9 / 49 = 0.1.
                        Dim a As Double = tHT / (totAge ^ B)
                        If sbLog IsNot Nothing Then sbLog.AppendLine("a = " & tHT.ToString & " / " & totAge.ToString & "^b )")
                        ' Inverts the fitted curve. Continuing the example, a height of 2.5 gives
                        ' (2.5 / 0.1)^(1/2) = 5 years, which is below the anchor age of 7 as
                        ' expected.
                        Dim ageEst As Double = (Height / a) ^ (1 / B)
                        If sbLog IsNot Nothing Then sbLog.AppendLine("Age = (" & Height.ToString & " / a) ^ (1 / b)" & vbTab & ageEst.ToString)
                        Return ageEst
                    End If
                End If
            End If

        End If

        ' Standard path, reached when the adjustment is off, the age type is Breast, the anchor
        ' call failed, or Height is at least the anchor height.
        Dim sCall2 As String = "Sindex_HtSIToAge(" & CurveIDX.ToString & ", " & Height.ToString & ", " & UseBH.ToString & ", " & SI.ToString & ", " & YrsToBreastHeight.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCall2)
        iRes = Sindex_HtSIToAge(CurveIDX, Height, UseBH, SI, YrsToBreastHeight, dRes)
        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall2 & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If
    End Function
    ''' <summary>
    ''' Computes height from site index and age on a curve, passing YrsToBreastHeight to the library
    ''' unchanged. Returns Double.NegativeInfinity on a negative status.
    ''' </summary>
    Friend Function calcHeight(CurveIDX As Integer, SI As Double, Age As Double, YrsToBreastHeight As Double, UseBH As eAgeType) As Double
        Dim iRes As Integer = 0, dRes As Double = 0.0
        Dim sCall As String = "Sindex_AgeSIToHt(" & CurveIDX.ToString & ", " & Age.ToString & ", " & UseBH.ToString & ", " & SI.ToString & ", " & YrsToBreastHeight.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)

        iRes = Sindex_AgeSIToHt(CurveIDX, Age, UseBH, SI, YrsToBreastHeight, dRes)
        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If
    End Function
    ''' <summary>
    ''' Same as calcHeight, but calls the smoothed entry point, which also takes a seedling age and
    ''' height. Both default to 0.0 when they are not given.
    ''' </summary>
    Friend Function calcHeightSmooth(CurveIDX As Integer, SI As Double, Age As Double, YrsToBreastHeight As Double, UseBH As eAgeType, Optional SeedlingAge As Double = 0.0, Optional SeedlingHeight As Double = 0.0) As Double
        Dim iRes As Integer = 0, dRes As Double = 0.0
        Dim sCall As String = "Sindex_AgeSIToHtSmooth(" & CurveIDX.ToString & ", " & Age.ToString & ", " & UseBH.ToString & ", " & SI.ToString & ", " & YrsToBreastHeight.ToString & ", " & SeedlingAge.ToString & ", " & SeedlingHeight.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)

        iRes = Sindex_AgeSIToHtSmooth(CurveIDX, Age, UseBH, SI, YrsToBreastHeight, SeedlingAge, SeedlingHeight, dRes)
        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If
    End Function
    ''' <summary>
    ''' Computes years to breast height for a curve and site index, or returns
    ''' Double.NegativeInfinity on failure. This is the same quantity the other functions take as
    ''' YrsToBreastHeight.
    ''' </summary>
    Friend Function calcY2BH(CurveIDX As Integer, SI As Double) As Double
        Dim iRes As Integer = 0, dRes As Double = 0.0
        Dim sCall As String = "Sindex_Y2BH(" & CurveIDX.ToString & ", " & SI.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        iRes = Sindex_Y2BH(CurveIDX, SI, dRes)
        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If
    End Function

    ''' <summary>
    ''' Converts a site index on one species to the equivalent site index on a target species. These
    ''' argument types select the Sindex_SIToSI declaration that takes a Double site index.
    ''' </summary>
    Friend Function calcConvertSite(SpeciesIDX As Integer, SiteIndex As Double, ByVal TargetSpeciesIDX As Integer) As Double
        Dim iRes As Integer = 0, dRes As Double = 0.0
        Dim sCall As String = "Sindex_SIToSI(" & SpeciesIDX.ToString & ", " & SiteIndex.ToString & ", " & TargetSpeciesIDX.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)

        iRes = Sindex_SIToSI(SpeciesIDX, SiteIndex, TargetSpeciesIDX, dRes)
        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If
    End Function
    ''' <summary>
    ''' Computes site index from a site class and FIZ. The enums are turned into characters through
    ''' cSiteClass and cCstIntFIZ, so Medium with Interior sends "M" and "I". Returns
    ''' Double.NegativeInfinity on a negative status.
    ''' </summary>
    Friend Function calcSiteClassToSiteIndex(ByVal SpeciesIDX As Short, eSiteClass As enumSiteClass, eCstIntFIZ As enumCstIntFIZ) As Double
        Dim iRes As Integer = 0, dRes As Double = 0.0
        Dim sCall As String = "Sindex_SCToSI(" & SpeciesIDX.ToString & ", " & cSiteClass(eSiteClass) & ", " & cCstIntFIZ(eCstIntFIZ) & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)
        iRes = Sindex_SCToSI(SpeciesIDX, cSiteClass(eSiteClass), cCstIntFIZ(eCstIntFIZ), dRes)

        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If

    End Function
    ''' <summary>
    ''' Returns the species index for a species code. Unlike the other wrappers, it returns the
    ''' library's negative code unchanged on failure, so callers must test for any value below zero,
    ''' not only -1.
    ''' </summary>
    Friend Function SpecMap(ByVal SpeciesCode As String) As Integer
        Dim sCall As String = "Sindex_SpecMap(" & SpeciesCode & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)

        Dim iRes As Integer = Sindex_SpecMap(SpeciesCode)

        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return iRes
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRes.ToString)
            Return iRes
        End If

    End Function
    ''' <summary>
    ''' Same as SpecMap, but also passes the FIZ character for Coast or Interior. Negative codes are
    ''' likewise returned unchanged.
    ''' </summary>
    Friend Function SpecRemap(ByVal SpeciesCode As String, eCstIntFIZ As enumCstIntFIZ) As Integer
        Dim sCall As String = "Sindex_SpecRemap(" & SpeciesCode & ", " & cCstIntFIZ(eCstIntFIZ) & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCall)

        Dim iRes As Integer = Sindex_SpecRemap(SpeciesCode, cCstIntFIZ(eCstIntFIZ))

        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return iRes
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRes.ToString)
            Return iRes
        End If

    End Function
    ''' <summary>
    ''' Converts an age to the other age type: a Breast source gives a total age, and a Total source
    ''' gives a breast height age, using YrsToBreastHeight. The call text is built after the native
    ''' call, so it is logged afterward, but it still ends up on the same line as its result.
    ''' </summary>
    Friend Function calcAgeToAge(ByVal CurveIDX As Integer, SourceAge As Double, SourceType As eAgeType, YrsToBreastHeight As Double) As Double
        Dim iRes As Integer = 0, sCall As String = ""
        Dim dRes As Double = 0.0
        If SourceType = eAgeType.Breast Then
            iRes = Sindex_AgeToAge(CurveIDX, SourceAge, eAgeType.Breast, YrsToBreastHeight, dRes, eAgeType.Total)
            sCall = "Sindex_AgeToAge(" & CurveIDX.ToString & "," & SourceAge.ToString & "," & eAgeType.Breast.ToString & "," & YrsToBreastHeight.ToString & ", RESULT ," & eAgeType.Total.ToString & ")"
        Else
            iRes = Sindex_AgeToAge(CurveIDX, SourceAge, eAgeType.Total, YrsToBreastHeight, dRes, eAgeType.Breast)
            sCall = "Sindex_AgeToAge(" & CurveIDX.ToString & "," & SourceAge.ToString & "," & eAgeType.Total.ToString & "," & YrsToBreastHeight.ToString & ", RESULT ," & eAgeType.Breast.ToString & ")"

        End If
        If sbLog IsNot Nothing Then sbLog.Append(sCall)

        If iRes < 0 Then
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRes))
            If sbError IsNot Nothing Then sbError.AppendLine(sCall & vbTab & GetSINDEXerrMsg(iRes))
            Return Double.NegativeInfinity
        Else
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dRes.ToString)
            Return dRes
        End If
    End Function
    ''' <summary>
    ''' Converts a breast height age to a total age. CShort narrows the curve index, which therefore
    ''' has to fit in a Short.
    ''' </summary>
    Friend Function calcAgeTotal(ByVal CurveIDX As Integer, BreastHeightAge As Double, YrsToBreastHeight As Double) As Double
        Return calcAgeToAge(CShort(CurveIDX), BreastHeightAge, eAgeType.Breast, YrsToBreastHeight)
    End Function
    ''' <summary>
    ''' Converts a total age to a breast height age through the same helper.
    ''' </summary>
    Friend Function calcAgeBreastHeight(ByVal CurveIDX As Integer, TotalAge As Double, YrsToBreastHeight As Double) As Double
        Return calcAgeToAge(CShort(CurveIDX), TotalAge, eAgeType.Total, YrsToBreastHeight)
    End Function

    ''' <summary>
    ''' Overload for codes held as other numeric types: the value is narrowed to Short and looked up
    ''' by the Short overload. Integer status codes from the wrappers match this overload, because
    ''' Integer widens to Double but only narrows to Short.
    ''' </summary>
    Public Function GetSINDEXerrMsg(ByVal ErrorCode As Double) As String
        Dim ec As Short = ErrorCode
        Return GetSINDEXerrMsg(ec)
    End Function
    ''' <summary>
    ''' Maps each SI_ERR_* code to its message. Any other value, including non-negative ones, gives
    ''' "unknown issue".
    ''' </summary>
    Public Function GetSINDEXerrMsg(ByVal ErrorCode As Short) As String
        Select Case ErrorCode
            Case SI_ERR_LT13 'site index <= 1.3
                Return "site index <= 1.3"
            Case SI_ERR_GI_MIN 'bhage < 0.5 (for GI)
                Return "bhage < 0.5 (for GI)"
            Case SI_ERR_GI_MAX 'bhage > GI range
                Return "bhage > GI range"
            Case SI_ERR_NO_ANS 'no answer was generated
                Return "no answer was generated"
            Case SI_ERR_CURVE 'input curve is not a valid curve index
                Return "input curve is not a valid curve index"
            Case SI_ERR_CLASS 'site class is unknown
                Return "site class Is unknown"
            Case SI_ERR_FIZ 'FIZ code is unknown
                Return "FIZ code Is unknown"
            Case SI_ERR_CODE 'species code is unknown
                Return "species code is unknown"
            Case SI_ERR_GI_TOT 'total age and GI curve
                Return "total age and GI curve"
            Case SI_ERR_SPEC 'source species index is not valid, or no conversion
                Return "source species index Is Not valid, Or no conversion"
            Case SI_ERR_AGE_TYPE 'unknown age type
                Return "unknown age type"
            Case SI_ERR_ESTAB           'input parameter is not a valid establishment type
                Return "input parameter Is Not a valid establishment type"
            Case Else
                Return "unknown issue"
        End Select
    End Function

End Module
