' Wraps the native site index library in helpers that log each call and report failures. Each
' wrapper builds the call as text, calls the entry point, and turns a negative return code into a
' sentinel: -1 for index lookups, Double.NegativeInfinity for calculations, or the raw code for
' species mapping. Every wrapper shares two optional StringBuilders. sbLog collects each call and
' its result, and sbError collects only failures; each one is active only between its Turn...On
' and Turn...Off calls. Species and curves are walked with first/next pairs until -1. When
' AdjustForLowAges is set, calcAge and calcHeight can replace the library answer at low total ages
' with a power curve.
Option Explicit On

Imports System.Runtime.InteropServices

Module modSINDEX

#Region " Error Codes "

    ''' <summary>
    ''' Negative return codes from the native library. GetSINDEXerrMsg turns each one into text.
    ''' getNextSpecies and getNextCurve treat SI_ERR_NO_ANS as the end of a list rather than as a
    ''' failure.
    ''' </summary>
    Private Const SI_ERR_LT13 As Short = -1                 ' bad site index value
    Private Const SI_ERR_GI_MIN As Short = -2               ' age below range of growth intercept model
    Private Const SI_ERR_GI_MAX As Short = -3               ' age above range of growth intercept model
    Private Const SI_ERR_NO_ANS As Short = -4               ' no answer found
    Private Const SI_ERR_CURVE As Short = -5                ' bad curve index value
    Private Const SI_ERR_CLASS As Short = -6                ' bad site class
    Private Const SI_ERR_FIZ As Short = -7                  ' bad fiz code
    Private Const SI_ERR_CODE As Short = -8                 ' bad species code
    Private Const SI_ERR_GI_TOT As Short = -9               ' total age used with growth intercept model
    Private Const SI_ERR_SPEC As Short = -10                ' bad species index value
    Private Const SI_ERR_AGE_TYPE As Short = -11            ' bad age type
    Private Const SI_ERR_ESTAB As Short = -12               ' bad establishment type

#End Region

#Region " Access to Site Index Dynamic Link Library "

    ''' <summary>
    ''' Entry points declared with Declare take Short and Double by value and hand results back
    ''' through a ByRef Double. Their Integer or Short return is checked for a negative value, which
    ''' the wrappers read as one of the SI_ERR codes.
    ''' </summary>
    Friend Declare Function Sindex_VersionNumber Lib "sindex64.dll" () As Short

    Friend Declare Function Sindex_FirstSpecies Lib "sindex64.dll" () As Short

    Private Declare Function Sindex_NextSpecies Lib "sindex64.dll" (ByVal SpeciesIndex As Short) As Short

    Private Declare Function Sindex_SpecUse Lib "sindex64.dll" (ByVal SpeciesIndex As Short) As Short

    Private Declare Function Sindex_DefCurve Lib "sindex64.dll" (ByVal SpeciesIndex As Short) As Short

    Private Declare Function Sindex_DefCurveEst Lib "sindex64.dll" (ByVal SpeciesIndex As Short, ByVal EstablishmentType As eRegen) As Short

    Private Declare Function Sindex_DefGICurve Lib "sindex64.dll" (ByVal SpeciesIndex As Short) As Short

    Private Declare Function Sindex_FirstCurve Lib "sindex64.dll" (ByVal SpeciesIndex As Short) As Short

    Private Declare Function Sindex_NextCurve Lib "sindex64.dll" (ByVal SpeciesIndex As Short, ByVal CurveIndex As Short) As Short

    Private Declare Function Sindex_CurveUse Lib "sindex64.dll" (ByVal CurveIndex As Short) As Short

    Private Declare Function Sindex_SIToSI Lib "sindex64.dll" (ByVal SpecIndex As Short, ByVal SiteIndex As Double, ByVal TargetSpecIndex As Short, ByRef Site As Double) As Integer

    Private Declare Function Sindex_HtAgeToSI Lib "sindex64.dll" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal Height As Double, ByVal EstimateType As eEstimate, ByRef Site As Double) As Integer

    Private Declare Function Sindex_AgeSIToHtSmooth Lib "sindex64.dll" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal SiteIndex As Double,
                 ByVal YrsToBreastHeight As Double, ByVal SeedlingAge As Double, ByVal SeedlingHeight As Double, ByRef Height As Double) As Integer

    Private Declare Function Sindex_AgeSIToHt Lib "sindex64.dll" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal SiteIndex As Double, ByVal YrsToBreastHeight As Double, ByRef Height As Double) As Integer

    Private Declare Function Sindex_HtSIToAge Lib "sindex64.dll" (ByVal CurveIndex As Short, ByVal Height As Double, ByVal AgeType As eAgeType, ByVal SiteIndex As Double, ByVal YrsToBreastHeight As Double, ByRef Age As Double) As Integer

    Private Declare Function Sindex_Y2BH Lib "sindex64.dll" (ByVal CurveIndex As Short, ByVal SiteIndex As Double, ByRef YrsToBreastHeight As Double) As Integer

    Private Declare Function Sindex_AgeToAge Lib "sindex64.dll" (ByVal CurveIndex As Short, ByVal Age As Double, ByVal AgeType As eAgeType, ByVal YrsToBreastHeight As Double, ByRef Age2 As Double, ByVal AgeType2 As eAgeType) As Integer

    Private Declare Function Sindex_SIToSI Lib "sindex64.dll" (ByVal SpecIndex As Short, ByVal SiteClass As Char, ByVal FIZ As Char, ByRef Site As Double) As Integer

    Private Declare Function Sindex_SCToSI Lib "sindex64.dll" (ByVal SpecIndex As Short, ByVal SiteClass As Char, ByVal FIZ As Char, ByRef Site As Double) As Integer

    ''' <summary>
    ''' These entry points return a pointer to an ANSI string held by the library. The wrappers copy
    ''' it with Marshal.PtrToStringAnsi and do not release it.
    ''' </summary>
    <DllImport("sindex64.dll", EntryPoint:="Sindex_SpecCode")>
    Private Function Sindex_SpecCode(ByVal SpeciesIndex As Short) As IntPtr
    End Function

    <DllImport("sindex64.dll", EntryPoint:="Sindex_SpecName")>
    Private Function Sindex_SpecName(ByVal SpeciesIndex As Short) As IntPtr
    End Function

    <DllImport("sindex64.dll", EntryPoint:="Sindex_CurveName")>
    Private Function Sindex_CurveName(ByVal CurveIndex As Short) As IntPtr
    End Function

    <DllImport("sindex64.dll", EntryPoint:="Sindex_CurveSource")>
    Private Function Sindex_CurveSource(ByVal CurveIndex As Short) As IntPtr
    End Function

    <DllImport("sindex64.dll", EntryPoint:="Sindex_CurveNotes")>
    Private Function Sindex_CurveNotes(ByVal CurveIndex As Short) As IntPtr
    End Function

    ''' <summary>
    ''' The species code String is marshalled as ANSI text, which is the default CharSet for
    ''' DllImport.
    ''' </summary>
    <DllImport("sindex64.dll", EntryPoint:="Sindex_SpecMap")>
    Private Function Sindex_SpecMap(ByVal Code As String) As Short
    End Function

    <DllImport("sindex64.dll", EntryPoint:="Sindex_SpecRemap")>
    Private Function Sindex_SpecRemap(ByVal Code As String, ByVal FIZ As Char) As Short
    End Function

    ''' <summary>
    ''' Chooses which of the two age bases the library works in. calcAgeToAge converts between them,
    ''' and the low-age path in calcAge and calcHeight runs only for Total.
    ''' </summary>
    Enum eAgeType As Short

        Total = 0
        Breast = 1

    End Enum

    ''' <summary>
    ''' Passed to Sindex_HtAgeToSI by calcSite. Its values 0 and 1 also index sEstimate.
    ''' </summary>
    Enum eEstimate As Short

        Iterate = 0
        Direct = 1

    End Enum

    ''' <summary>
    ''' Reaches the library only through getDefCurveEst, where it steers the choice of default
    ''' curve.
    ''' </summary>
    Enum eRegen As Short

        Natural = 0
        Planted = 1

    End Enum

#End Region

#Region "Variables"

    ''' <summary>
    ''' Verbose log. Nothing means logging is off, and every wrapper tests it before each append.
    ''' Wrappers write the command with Append and the result with AppendLine after a tab, so each
    ''' call becomes one "command&lt;TAB&gt;result" line.
    ''' </summary>
    Friend sbLog As Text.StringBuilder = Nothing
    ''' <summary>
    ''' Error log. It gets one whole line per failed call: the command text, a tab and the message
    ''' from GetSINDEXerrMsg.
    ''' </summary>
    Friend sbError As Text.StringBuilder = Nothing
    Friend SIndexVersionNumber As String = ""

    ''' <summary>
    ''' Display names indexed by the eEstimate value, so sEstimate(eEstimate.Direct) is "Direct".
    ''' The order must follow the enum values.
    ''' </summary>
    Friend sEstimate() As String = New String() {"Iterate", "Direct"}
    Friend Sindex_Dll As String = "sindex64.dll"

#End Region

#Region "SIndex DLL"

    ''' <summary>
    ''' Starts an empty error log, replacing any earlier one and dropping what it held.
    ''' </summary>
    Friend Sub TurnErrorLogOn()

        sbError = New Text.StringBuilder

    End Sub
    ''' <summary>
    ''' Clears and drops the error log. It does nothing when the log is already off.
    ''' </summary>
    Friend Sub TurnErrorLogOff()

        If sbError IsNot Nothing Then

            sbError.Clear()
            sbError = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Starts an empty verbose log, replacing any earlier one.
    ''' </summary>
    Friend Sub TurnVerboseOn()

        sbLog = New Text.StringBuilder

    End Sub
    ''' <summary>
    ''' Clears and drops the verbose log. It does nothing when logging is already off.
    ''' </summary>
    Friend Sub TurnVerboseOff()

        If sbLog IsNot Nothing Then

            sbLog.Clear()
            sbLog = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Scales the Short version by 100 into two decimals, so 512 becomes "5.12" and 60 becomes
    ''' "0.60". Unlike the other wrappers, it logs the call and its result with a single AppendLine.
    ''' </summary>
    Friend Function getVersionNumber() As String

        Dim iVer As Short = Sindex_VersionNumber()
        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_VersionNumber()" & vbTab & iVer.ToString)
        Return (Convert.ToDouble(iVer) / 100.0).ToString("0.00")

    End Function
    ''' <summary>
    ''' Returns the first species index, or -1 after logging the code if the library reports an
    ''' error. Pass the result to getNextSpecies to walk the rest.
    ''' </summary>
    Friend Function getFirstSpecies() As Integer

        Const sCmd As String = "Sindex_FirstSpecies()"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        Dim iRtn As Short = Sindex_FirstSpecies()

        If iRtn < 0 Then

            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            Return -1

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)
            Return iRtn

        End If

    End Function
    ''' <summary>
    ''' Gives the index after idx, or -1 past the end or on error, so a loop stops at the first -1
    ''' from either cause.
    ''' </summary>
    Friend Function getNextSpecies(ByVal idx As Integer) As Integer

        Dim sCmd As String = "Sindex_NextSpecies(" & idx.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        ' Convert.ToInt16 throws OverflowException for an idx outside the Short range before the
        ' library is reached.
        Dim iRtn As Short = Sindex_NextSpecies(Convert.ToInt16(idx))

        Select Case iRtn

            ' Running off the end is expected, so it is written to the verbose log only, never to
            ' the error log.
            Case SI_ERR_NO_ANS
                '-- end of list
                '
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & "input parameter Is last defined species index")
                Return -1

            ' Every other negative code is a real failure and goes to both logs.
            Case Is < 0

                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
                If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
                Return -1

            Case Else
                '-- successful
                '
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)

                Return (Convert.ToInt32(iRtn))

        End Select

    End Function
    ''' <summary>
    ''' The library string is trimmed of surrounding blanks before it is logged and returned.
    ''' </summary>
    Friend Function getSpeciesCode(ByVal SpeciesIDX As Integer) As String

        Dim s As String = Marshal.PtrToStringAnsi(Sindex_SpecCode(Convert.ToInt16(SpeciesIDX))).Trim

        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_SpecCode(" & SpeciesIDX.ToString & ")" & vbTab & s)

        Return s

    End Function
    Friend Function getSpeciesName(ByVal SpeciesIDX As Integer) As String

        Dim s As String = Marshal.PtrToStringAnsi(Sindex_SpecName(Convert.ToInt16(SpeciesIDX))).Trim

        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_SpecName(" & SpeciesIDX.ToString & ")" & vbTab & s)

        Return s

    End Function
    ''' <summary>
    ''' Default curve index for a species, in the form the calc functions take as CurveIDX, or -1 on
    ''' error.
    ''' </summary>
    Friend Function getDefCurve(ByVal SpeciesIDX As Integer) As Integer

        Dim sMsg As String = "Sindex_DefCurve(" & SpeciesIDX.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sMsg)

        Dim iRtn As Short = Sindex_DefCurve(Convert.ToInt16(SpeciesIDX))

        If iRtn < 0 Then

            If sbError IsNot Nothing Then sbError.AppendLine(sMsg & vbTab & GetSINDEXerrMsg(iRtn))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            Return -1

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)
            Return iRtn

        End If

    End Function
    ''' <summary>
    ''' Same pattern as getDefCurve, but the library also receives ePN and may choose a different
    ''' curve for natural and planted stands.
    ''' </summary>
    Friend Function getDefCurveEst(ByVal SpeciesIDX As Integer, ByVal ePN As eRegen) As Integer

        Dim sMsg As String = "Sindex_DefCurveEst(" & SpeciesIDX.ToString & ", " & ePN.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sMsg)

        Dim iRtn As Short = Sindex_DefCurveEst(Convert.ToInt16(SpeciesIDX), ePN)

        If iRtn < 0 Then

            If sbError IsNot Nothing Then sbError.AppendLine(sMsg & vbTab & GetSINDEXerrMsg(iRtn))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            Return -1

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)
            Return iRtn

        End If

    End Function
    ''' <summary>
    ''' Default growth intercept curve for the species, or -1 on error.
    ''' </summary>
    Friend Function getDefGICurve(ByVal SpeciesIDX As Integer) As Integer

        Dim sMsg As String = "Sindex_DefGICurve(" & SpeciesIDX.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sMsg)

        Dim iRtn As Short = Sindex_DefGICurve(Convert.ToInt16(SpeciesIDX))

        If iRtn < 0 Then

            If sbError IsNot Nothing Then sbError.AppendLine(sMsg & vbTab & GetSINDEXerrMsg(iRtn))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            Return -1

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)
            Return iRtn

        End If

    End Function
    ''' <summary>
    ''' Starts the curve walk for one species, and getNextCurve continues it. A negative code is
    ''' logged and returned as -1.
    ''' </summary>
    Friend Function getFirstCurve(ByVal SpeciesIDX As Integer) As Integer

        Dim sMsg As String = "Sindex_FirstCurve()"
        If sbLog IsNot Nothing Then sbLog.Append(sMsg)

        Dim iRtn As Short = Sindex_FirstCurve(Convert.ToInt16(SpeciesIDX))

        If iRtn < 0 Then

            If sbError IsNot Nothing Then sbError.AppendLine(sMsg & vbTab & GetSINDEXerrMsg(iRtn))
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            Return -1

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)

            Return iRtn

        End If

    End Function
    ''' <summary>
    ''' Works like getNextSpecies within one species. SI_ERR_NO_ANS ends the walk quietly, other
    ''' negatives are also written to the error log, and both return -1.
    ''' </summary>
    Friend Function getNextCurve(ByVal SpeciesIDX As Integer, ByVal CurveIDX As Integer) As Integer

        Dim sCmd As String = "Sindex_NextCurve(" & SpeciesIDX.ToString & ", " & CurveIDX.ToString & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        Dim iRtn As Short = Sindex_NextCurve(Convert.ToInt16(SpeciesIDX), Convert.ToInt16(CurveIDX))

        Select Case iRtn

            Case SI_ERR_NO_ANS
                '-- no more curve indexes
                '
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & "input parameter Is last defined index for this species")
                Return -1

            Case Is < 0

                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
                If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
                Return -1

            Case Else
                '-- successful
                '
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)

                Return (Convert.ToInt32(iRtn))

        End Select

    End Function
    ''' <summary>
    ''' Public, unlike most wrappers here. It reads and trims the library's name string for the
    ''' curve.
    ''' </summary>
    Public Function getCurveName(ByVal CurveIDX As Integer) As String

        Dim s As String = Marshal.PtrToStringAnsi(Sindex_CurveName(Convert.ToInt16(CurveIDX))).Trim

        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_CurveName(" & CurveIDX.ToString & ")" & vbTab & s)

        Return s

    End Function
    ''' <summary>
    ''' Unpacks the library's bit mask into four flags: 1 is height, 2 is site index, 4 is years to
    ''' breast height and 8 is growth intercept. A mask of 5 sets only bHeight and bY2BH.
    ''' </summary>
    Friend Sub getCurveUse(ByVal CurveIDX As Integer, ByRef bHeight As Boolean, ByRef bSiteIndex As Boolean, ByRef bY2BH As Boolean,
ByRef bGrowthIntercept As Boolean)

        Dim iRtn As Integer = Sindex_CurveUse(Convert.ToInt16(CurveIDX))
        ' A negative code counts as an empty mask, so on error all four flags are False. Otherwise
        ' the two's-complement bits of, say, -5 would set bHeight and bGrowthIntercept.
        If iRtn < 0 Then iRtn = 0

        bHeight = (iRtn And &H1) = 1
        bSiteIndex = (iRtn And &H2) = 2
        bY2BH = (iRtn And &H4) = 4
        bGrowthIntercept = (iRtn And &H8) = 8

    End Sub
    Public Function getCurveSource(ByVal CurveIDX As Integer) As String

        Dim s As String = Marshal.PtrToStringAnsi(Sindex_CurveSource(Convert.ToInt16(CurveIDX))).Trim

        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_CurveSource(" & CurveIDX.ToString & ")" & vbTab & s)

        Return s

    End Function
    Public Function getCurveNotes(ByVal CurveIDX As Integer) As String

        Dim s As String = Marshal.PtrToStringAnsi(Sindex_CurveNotes(Convert.ToInt16(CurveIDX))).Trim

        If sbLog IsNot Nothing Then sbLog.AppendLine("Sindex_CurveNotes(" & CurveIDX.ToString & ")" & vbTab & s)

        Return s

    End Function
    ''' <summary>
    ''' Site index from height and age on one curve. UseBH says which age basis Age is in, and eEst
    ''' chooses between the iterate and direct solutions. Any negative code returns
    ''' Double.NegativeInfinity, so callers must test for it before using the value.
    ''' </summary>
    Friend Function calcSite(ByVal CurveIDX As Integer, ByVal Height As Double, ByVal Age As Double, ByVal UseBH As eAgeType,
      ByVal eEst As eEstimate) As Double

        Dim iRtn As Integer = 0
        Dim dSite As Double = 0.0

        Dim sCmd As String = "Sindex_HtAgeToSI(" & CurveIDX.ToString & ",  " & Age.ToString & ",  " & UseBH.ToString & ",  " & Height.ToString & ",  " &
eEst.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        ' The library takes age before height, the reverse of this method's parameter order.
        iRtn = Sindex_HtAgeToSI(Convert.ToInt16(CurveIDX), Age, UseBH, Height, eEst, dSite)

        Select Case iRtn

            Case Is < 0

                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
                If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
                Return Double.NegativeInfinity

            Case Else
                '-- successful
                '
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dSite.ToString)

                Return dSite

        End Select

    End Function
    ''' <summary>
    ''' Below breast height on total age, the age is taken from a power curve Height = a x Age ^ b
    ''' that passes through the origin and through the curve height at the first whole year past
    ''' breast height. In every other case, and whenever that step fails, the library's
    ''' Sindex_HtSIToAge result is used.
    ''' </summary>
    Friend Function calcAge(ByVal CurveIDX As Integer, ByVal SI As Double, ByVal Height As Double, ByVal YrsToBreastHeight As Double,
       ByVal UseBH As eAgeType, ByVal isFDC As Boolean) As Double

        ' The power-curve path also needs UseBH to be Total and Height to be below the library
        ' height at dBH. Each of the other cases drops to the library call further down.
        If AdjustForLowAges Then

            Select Case CurveIDX

                Case 40, 85, 105, 107
                    '-- do not adjust for these conifer curves
                    '

                Case Else
                    '-- else adjust
                    '
                    If UseBH = eAgeType.Total Then

                        ' Fix + 1 matches calcHeight: 4.3 gives 5, and 4.0 gives 5.
                        Dim dBH As Double = Fix(YrsToBreastHeight) + 1
                        Dim dHT As Double = 0.0
                        Dim iRtn As Integer = 0

                        Dim sCmd As String = "Sindex_AgeSIToHt(" & CurveIDX.ToString & ", " & dBH.ToString & ", " & eAgeType.Total.ToString & ", " & SI.ToString & ", " &
                           YrsToBreastHeight.ToString & ", RESULT)"
                        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

                        ' The library height at whole year dBH anchors the power curve. calcHeight
                        ' uses the same anchor, so below it the two methods are inverses of each
                        ' other.
                        iRtn = Sindex_AgeSIToHt(Convert.ToInt16(CurveIDX), dBH, eAgeType.Total, SI, YrsToBreastHeight, dHT)

                        ' If the anchor call fails, it is logged and control falls through to
                        ' Sindex_HtSIToAge with the original inputs.
                        If iRtn < 0 Then

                            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
                            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))

                        Else

                            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dHT.ToString)

                            ' Heights at or above the anchor height skip the power curve and use
                            ' the library answer.
                            If Height < dHT Then
                                '
                                '-- make adjustment to reach the desired height
                                '
                                ' -- calculate parameters of a power equation:  Height = a x Age ^ b
                                '
                                Dim b As Double = 2.0

                                If isFDC Then
                                    ' The FDC exponent falls as SI rises. At SI 30 the exponent
                                    ' term is about -11.04, so b is about 1.987. At SI 50 it is
                                    ' -1.858, so b is 1.987 / 1.156, about 1.719.
                                    b = 1.987 / (1 + Math.Exp(-24.8033 + (0.4589 * SI)))
                                    If sbLog IsNot Nothing Then sbLog.AppendLine("b = 1.987 / (1 + Math.Exp(-24.8033 + 0.4589 * " & SI.ToString & ")")
                                Else
                                    If sbLog IsNot Nothing Then sbLog.AppendLine("b = 2.0)")
                                End If

                                ' Choosing a this way makes the curve pass through (dBH, dHT) as
                                ' well as through the origin.
                                Dim a As Double = dHT / (dBH ^ b)
                                If sbLog IsNot Nothing Then sbLog.AppendLine("a = " & dHT.ToString & " / " & dBH.ToString & "^b )")

                                ' -- calculate total age with higher a parameter
                                Dim dAge As Double = (Height / a) ^ (1 / b)
                                If sbLog IsNot Nothing Then sbLog.AppendLine("Age = (" & Height.ToString & " / a) ^ (1 / b)" & vbTab & dAge.ToString)

                                ' Example: YrsToBreastHeight 4.3 gives dBH 5. With dHT 1.5 and b
                                ' 2, a is 0.06, and a Height of 0.9 gives the square root of 15,
                                ' about 3.87 years. A Height of 0 gives age 0.
                                Return dAge

                            End If

                        End If

                    End If

            End Select

        End If


        Dim iRtn2 As Integer = 0
        Dim dAge2 As Double = 0.0

        Dim sCmd2 As String = "Sindex_HtSIToAge(" & CurveIDX.ToString & ", " & Height.ToString & ", " & UseBH.ToString & ", " & SI.ToString & ", " &
YrsToBreastHeight.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd2)

        ' Reached when the adjustment is off, skipped, failed or not needed. A negative code gives
        ' Double.NegativeInfinity.
        iRtn2 = Sindex_HtSIToAge(Convert.ToInt16(CurveIDX), Height, UseBH, SI, YrsToBreastHeight, dAge2)

        Select Case iRtn2

            Case Is < 0

                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn2))
                If sbError IsNot Nothing Then sbError.AppendLine(sCmd2 & vbTab & GetSINDEXerrMsg(iRtn2))
                Return Double.NegativeInfinity

            Case Else
                '-- successful
                '
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dAge2.ToString)

                Return dAge2

        End Select

    End Function
    ''' <summary>
    ''' Height from a site index and age. The low-age path needs AdjustForLowAges, a curve outside
    ''' the four listed, a Total age and Age below Fix(YrsToBreastHeight) + 1; then the height comes
    ''' from a power curve through the origin and the library height at that whole year. Otherwise
    ''' the library answer at Age is returned. A NaN from the library becomes 0.0.
    ''' </summary>
    Friend Function calcHeight(ByVal CurveIDX As Integer, ByVal SI As Double, ByVal Age As Double, ByVal YrsToBreastHeight As Double,
    ByVal UseBH As eAgeType, ByVal isFDC As Boolean) As Double

        If AdjustForLowAges Then

            Select Case CurveIDX

                Case 40, 85, 105, 107
                    '-- do not adjust for these conifer curves
                    '

                Case Else
                    '-- else adjust
                    '
                    If UseBH = eAgeType.Total Then
                        '
                        '-- check if below breast height and adjust if necessary
                        '
                        Dim dBH As Double = Fix(YrsToBreastHeight) + 1
                        ' YrsToBreastHeight 4.0 gives dBH 5, so age 4.5 still takes the power
                        ' curve, while age 5 and above use the library directly.
                        If Age < dBH Then

                            Dim dHT As Double = 0.0
                            Dim iRtn As Integer = 0

                            Dim sCmd As String = "Sindex_AgeSIToHt(" & CurveIDX.ToString & ", " & dBH.ToString & ", " & eAgeType.Total.ToString & ", " & SI.ToString & ", " &
                                YrsToBreastHeight.ToString & ", RESULT)"
                            If sbLog IsNot Nothing Then sbLog.Append(sCmd)

                            iRtn = Sindex_AgeSIToHt(Convert.ToInt16(CurveIDX), dBH, eAgeType.Total, SI, YrsToBreastHeight, dHT)

                            ' A NaN anchor returns 0.0 at once, before the return code is
                            ' examined.
                            If Double.IsNaN(dHT) Then Return 0.0

                            ' A failed anchor is logged, and the method falls through to the
                            ' library at the original age.
                            If iRtn < 0 Then

                                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
                                If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))

                            Else
                                '
                                '-- adjust the estimated height
                                '
                                ' -- calculate parameters of a power equation:  Height = a x Age ^ b
                                '
                                Dim b As Double = 2.0
                                If isFDC Then
                                    b = 1.987 / (1 + Math.Exp(-24.8033 + (0.4589 * SI)))
                                    If sbLog IsNot Nothing Then sbLog.AppendLine("b = 1.987 / (1 + Math.Exp(-24.8033 + 0.4589 * " & SI.ToString & ")")
                                Else
                                    If sbLog IsNot Nothing Then sbLog.AppendLine("b = 2.0)")
                                End If

                                Dim a As Double = dHT / (dBH ^ b)
                                If sbLog IsNot Nothing Then sbLog.AppendLine("a = " & dHT.ToString & " / " & dBH.ToString & "^b )")

                                ' Example: dHT 1.5 at dBH 5 with b 2 gives a = 0.06, so age 3
                                ' gives 0.54 and age 0 gives 0.
                                Dim dJ As Double = a * (Age ^ b)
                                If sbLog IsNot Nothing Then sbLog.AppendLine("Height = a x Age ^ b" & vbTab & dJ.ToString)

                                Return dJ

                            End If

                        End If

                    End If

            End Select

        End If

        Dim iRtn2 As Integer = 0
        Dim dHT2 As Double = 0.0

        Dim sCmd2 As String = "Sindex_AgeSIToHt(" & CurveIDX.ToString & ", " & Age.ToString & ", " & UseBH.ToString & ", " & SI.ToString & ", " &
YrsToBreastHeight.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd2)

        iRtn2 = Sindex_AgeSIToHt(Convert.ToInt16(CurveIDX), Age, UseBH, SI, YrsToBreastHeight, dHT2)

        ' NaN is tested before the code, so a NaN result gives 0.0 rather than NegativeInfinity
        ' whatever the code.
        If Double.IsNaN(dHT2) Then
            Return 0.0

        ElseIf iRtn2 < 0 Then

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn2))
            If sbError IsNot Nothing Then sbError.AppendLine(sCmd2 & vbTab & GetSINDEXerrMsg(iRtn2))
            Return Double.NegativeInfinity

        Else
            '
            '-- successful
            '
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dHT2.ToString)

            Return dHT2

        End If

    End Function
    ''' <summary>
    ''' Calls the smooth entry point, passing the optional seedling age and height, both 0.0 by
    ''' default. There is no low-age path and no NaN test, and any negative code gives
    ''' Double.NegativeInfinity.
    ''' </summary>
    Friend Function calcHeightSmooth(ByVal CurveIDX As Integer, ByVal SI As Double, ByVal Age As Double, ByVal YrsToBreastHeight As Double,
    ByVal UseBH As eAgeType, Optional SeedlingAge As Double = 0.0, Optional SeedlingHeight As Double = 0.0) As Double

        Dim iRtn As Integer = 0
        Dim dHT As Double = 0.0

        Dim sCmd As String = "Sindex_AgeSIToHtSmooth(" & CurveIDX.ToString & ", " & Age.ToString & ", " & UseBH.ToString & ", " & SI.ToString & ", " &
YrsToBreastHeight.ToString & ", " & SeedlingAge.ToString & ", " & SeedlingHeight.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        iRtn = Sindex_AgeSIToHtSmooth(Convert.ToInt16(CurveIDX), Age, UseBH, SI, YrsToBreastHeight, SeedlingAge, SeedlingHeight, dHT)

        Select Case iRtn

            Case Is < 0

                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
                If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
                Return Double.NegativeInfinity

            Case Else
                '-- successful
                '
                If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dHT.ToString)

                Return dHT

        End Select

    End Function
    ''' <summary>
    ''' Years to breast height for a curve and site index, the YrsToBreastHeight value the other
    ''' calc functions take. Double.NegativeInfinity on error.
    ''' </summary>
    Friend Function calcY2BH(ByVal CurveIDX As Integer, ByVal SI As Double) As Double


        Dim dBH As Double = 0.0
        Dim iRtn As Integer = 0

        Dim sCmd As String = "Sindex_Y2BH(" & CurveIDX.ToString & ", " & SI.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        iRtn = Sindex_Y2BH(Convert.ToInt16(CurveIDX), SI, dBH)

        If iRtn < 0 Then

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
            Return Double.NegativeInfinity

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dBH.ToString)
            Return dBH

        End If

    End Function
    ''' <summary>
    ''' Converts a site index from one species to another through the library.
    ''' Double.NegativeInfinity on any negative code.
    ''' </summary>
    Friend Function calcConvertSite(ByVal SpeciesIDX As Integer, ByVal SiteIndex As Double, ByVal TargetSpeciesIDX As Integer) As Double

        Dim iRtn As Integer = 0
        Dim dTarg As Double = 0.0

        Dim sCmd As String = "Sindex_SIToSI(" & SpeciesIDX.ToString & ", " & SiteIndex.ToString & ", " & TargetSpeciesIDX.ToString & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        iRtn = Sindex_SIToSI(Convert.ToInt16(SpeciesIDX), SiteIndex, Convert.ToInt16(TargetSpeciesIDX), dTarg)

        If iRtn < 0 Then

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
            Return Double.NegativeInfinity

        Else
            '
            '-- successful
            '
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dTarg.ToString)

            Return dTarg

        End If

    End Function
    ''' <summary>
    ''' Site index from a site class and FIZ. Both arrive as enum values and become characters
    ''' through cSiteClass and cCstIntFIZ, and the same characters appear in the log text.
    ''' Double.NegativeInfinity on error.
    ''' </summary>
    Friend Function calcSiteClassToSiteIndex(ByVal SpeciesIDX As Integer, ByVal eSiteClass As enumSiteClass, ByVal eCstIntFIZ As enumCstIntFIZ) As Double

        Dim iRtn As Integer = 0
        Dim dSite As Double = 0.0

        Dim sCmd As String = "Sindex_SCToSI(" & SpeciesIDX.ToString & ", " & cSiteClass(eSiteClass).sCode & ", " & cCstIntFIZ(eCstIntFIZ) & ", RESULT)"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        iRtn = Sindex_SCToSI(Convert.ToInt16(SpeciesIDX), cSiteClass(eSiteClass).sCode, cCstIntFIZ(eCstIntFIZ), dSite)

        If iRtn < 0 Then

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
            Return Double.NegativeInfinity

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dSite.ToString)
            Return dSite

        End If

    End Function
    ''' <summary>
    ''' Maps a species code to a species index. Unlike the calc wrappers, it returns the library's
    ''' negative code itself, so any negative result means failure and can be passed to
    ''' GetSINDEXerrMsg.
    ''' </summary>
    Friend Function SpecMap(ByVal SpeciesCode As String) As Integer

        Dim sCmd As String = "Sindex_SpecMap(" & SpeciesCode & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        Dim iRtn As Integer = Sindex_SpecMap(SpeciesCode)

        If iRtn < 0 Then

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
            Return iRtn

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)
            Return iRtn

        End If

    End Function
    ''' <summary>
    ''' Same contract as SpecMap, with the FIZ character also given to the library.
    ''' </summary>
    Friend Function SpecRemap(ByVal SpeciesCode As String, ByVal eCstIntFIZ As enumCstIntFIZ) As Integer

        Dim sCmd As String = "Sindex_SpecRemap(" & SpeciesCode & ", " & cCstIntFIZ(eCstIntFIZ) & ")"
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        Dim iRtn As Integer = Sindex_SpecRemap(SpeciesCode, cCstIntFIZ(eCstIntFIZ))

        If iRtn < 0 Then

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
            Return iRtn

        Else

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & iRtn.ToString)
            Return iRtn

        End If

    End Function
    ''' <summary>
    ''' Converts an age to the other basis. Breast input gives a Total age, and any other SourceType
    ''' is treated as Total and gives a Breast age. Double.NegativeInfinity on error.
    ''' </summary>
    Friend Function calcAgeToAge(ByVal CurveIDX As Integer, ByVal SourceAge As Double, ByVal SourceType As eAgeType, ByVal YrsToBreastHeight As Double) As Double

        Dim iRtn As Integer = 0
        Dim sCmd As String = ""
        Dim dReturnAge As Double = 0.0

        If SourceType = eAgeType.Breast Then

            iRtn = Sindex_AgeToAge(Convert.ToInt16(CurveIDX), SourceAge, eAgeType.Breast, YrsToBreastHeight, dReturnAge, eAgeType.Total)
            sCmd = "Sindex_AgeToAge(" & CurveIDX.ToString & "," & SourceAge.ToString & "," & eAgeType.Breast.ToString & "," & YrsToBreastHeight.ToString & ", RESULT ," & eAgeType.Total.ToString & ")"

        Else

            iRtn = Sindex_AgeToAge(Convert.ToInt16(CurveIDX), SourceAge, eAgeType.Total, YrsToBreastHeight, dReturnAge, eAgeType.Breast)
            sCmd = "Sindex_AgeToAge(" & CurveIDX.ToString & "," & SourceAge.ToString & "," & eAgeType.Total.ToString & "," & YrsToBreastHeight.ToString & ", RESULT ," & eAgeType.Breast.ToString & ")"

        End If

        ' The command text is built after the call, so unlike the other wrappers the whole log
        ' line is written once the result is known.
        If sbLog IsNot Nothing Then sbLog.Append(sCmd)

        If iRtn < 0 Then

            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & GetSINDEXerrMsg(iRtn))
            If sbError IsNot Nothing Then sbError.AppendLine(sCmd & vbTab & GetSINDEXerrMsg(iRtn))
            Return Double.NegativeInfinity

        Else
            '
            '-- successful
            '
            If sbLog IsNot Nothing Then sbLog.AppendLine(vbTab & dReturnAge.ToString)

            Return dReturnAge

        End If

    End Function
    ''' <summary>
    ''' Shorthand for calcAgeToAge from Breast to Total. Convert.ToInt16 throws for a CurveIDX
    ''' outside the Short range before the call.
    ''' </summary>
    Friend Function calcAgeTotal(ByVal CurveIDX As Integer, ByVal BreastHeightAge As Double, ByVal YrsToBreastHeight As Double) As Double

        Return calcAgeToAge(Convert.ToInt16(CurveIDX), BreastHeightAge, eAgeType.Breast, YrsToBreastHeight)

    End Function
    ''' <summary>
    ''' Shorthand for calcAgeToAge from Total to Breast, with the same Short range limit on
    ''' CurveIDX.
    ''' </summary>
    Friend Function calcAgeBreastHeight(ByVal CurveIDX As Integer, ByVal TotalAge As Double, ByVal YrsToBreastHeight As Double) As Double

        Return calcAgeToAge(Convert.ToInt16(CurveIDX), TotalAge, eAgeType.Total, YrsToBreastHeight)

    End Function
    ''' <summary>
    ''' Integer codes from the calc wrappers land on this overload, because Integer widens to Double
    ''' but only narrows to Short. Convert.ToInt16 rounds to the nearest whole number and throws
    ''' OverflowException outside the Short range.
    ''' </summary>
    Public Function GetSINDEXerrMsg(ErrorCode As Double) As String

        Dim s As Short

        s = Convert.ToInt16(ErrorCode)

        Return GetSINDEXerrMsg(s)

    End Function
    ''' <summary>
    ''' Gives a fixed message for each SI_ERR code and "unknown issue" for any other value,
    ''' including zero and positive values.
    ''' </summary>
    Public Function GetSINDEXerrMsg(ErrorCode As Short) As String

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

            Case SI_ERR_CLASS 'site class Is unknown
                Return "site class Is unknown"

            Case SI_ERR_FIZ 'FIZ code Is unknown
                Return "FIZ code Is unknown"
            Case SI_ERR_CODE 'species code is unknown
                Return "species code is unknown"

            Case SI_ERR_GI_TOT 'total age and GI curve
                Return "total age and GI curve"

            Case SI_ERR_SPEC 'source species index Is Not valid, Or no conversion
                Return "source species index Is Not valid, Or no conversion"

            Case SI_ERR_AGE_TYPE 'unknown age type
                Return "unknown age type"
            Case SI_ERR_ESTAB 'input parameter Is Not a valid establishment type
                Return "input parameter Is Not a valid establishment type"
            Case Else
                Return "unknown issue"

        End Select

    End Function

#End Region

End Module
