' Holds the VRI species list and a fast lookup of species by code. LoadSpeciesVRI reads a
' tab-separated file into cSpeciesVRI and files each species in a 27×27×27 table keyed by the
' first three characters of its code. GetSpeciesVRI looks codes up through the same key.
' LinkVRItoTASS and LinkVRItoSINDEX then resolve each species' two stored codes against
' cTASSspecies and cSiteSpecies, so they must run after all three lists are loaded.
Option Strict Off
Option Explicit On
Option Compare Text

Imports TIPSY.modDatabase
Imports TIPSY.modSINDEXbtc

Module modVRI
    Friend cSpeciesVRI() As clsSpeciesVRI = {}

    ''' <summary>
    ''' Letters A to Z map to 1 to 26 and any other character maps to 0. Codes that share their
    ''' first three letters therefore share one slot, and the one loaded later wins.
    ''' </summary>
    Private cSpeciesIdx(26, 26, 26) As clsSpeciesVRI

    Public Class clsSpeciesVRI

        Friend sCode As String = ""
        Friend sName As String = ""
        Friend sLatin As String = ""
        Friend sCategory As String = ""
        Friend isCommon As Boolean = False
        Friend isDeciduous As Boolean = False
        Friend isNonCommercial As Boolean = False

        Friend sTASSdb(1) As String
        Friend cTASSdb(1) As clsTASSspecies

        Friend sSINDEX(1) As String 'cIndex
        Friend cSINDEX(1) As clsSiteSpecies 'cSINDEX

        Friend eTmpUtiliz() As enumUtiliz = {enumUtiliz.Utiliz125, enumUtiliz.Utiliz125, enumUtiliz.Utiliz125, enumUtiliz.Utiliz125}
        Friend sTmpUtilizRule As String = ""

        Public Overrides Function toString() As String
            Return sCode & "    " & sName
        End Function

    End Class

    Friend Function GetNullSpeciesVRI() As clsSpeciesVRI

        ' This is the slot that a code of a single Z, or Z followed by non-letters, maps to.
        Return cSpeciesIdx(26, 0, 0)

    End Function
    Friend Function GetSpeciesVRI(Code As String) As clsSpeciesVRI

        Dim rIdx() As Integer = getSpeciesVRIidx(Code)
        If cSpeciesIdx(rIdx(0), rIdx(1), rIdx(2)) Is Nothing Then
            Return Nothing
        Else
            Return cSpeciesIdx(rIdx(0), rIdx(1), rIdx(2))
        End If

    End Function
    ''' <summary>
    ''' Example: " fd " becomes FD, giving 6, 4, 0. An empty code gives 0, 0, 0, and characters
    ''' after the third are ignored.
    ''' </summary>
    Friend Function getSpeciesVRIidx(Code As String) As Integer()

        Code = Code.Trim.ToUpper
        Dim rIdx(2) As Integer

        Dim ary() As Char = Code.ToCharArray
        For idx As Integer = 0 To Math.Min(2, ary.GetUpperBound(0))
            rIdx(idx) = Asc(ary(idx)) - 64
            If rIdx(idx) < 0 OrElse rIdx(idx) > 26 Then rIdx(idx) = 0
        Next

        Return rIdx

    End Function
    Friend Sub LoadSpeciesVRI(filename As String)

        If Not IO.File.Exists(filename) Then
            errProject.Add("File not found", "Loading VRI Speices, file not found:" & filename, enumErrorType.ErrorHideResults, Nothing, 0)
            modMsg.AddMsg("VRI Speices not found: " & filename, eMsgTyp.err)
            Exit Sub
        End If

        'reset everything 
        ReDim cSpeciesVRI(200)
        Dim curIdx As Integer
        For i As Integer = 0 To 26
            For j As Integer = 0 To 26
                For k As Integer = 0 To 26
                    cSpeciesIdx(i, j, k) = Nothing
                Next k
            Next j
        Next i

        curIdx = -1

        Dim lines() As String = IO.File.ReadAllLines(filename)
        For Each tmp In lines
            Dim trimmed = tmp.Trim()
            If trimmed.StartsWith("'") Then Continue For

            Dim parts() As String = trimmed.Split(New Char() {ControlChars.Tab})

            'skip bad lines
            If Not parts.GetUpperBound(0) >= 10 Then Continue For

            Dim ss = New clsSpeciesVRI
            ss.sCode = parts(0).Trim
            ss.sName = parts(1).Trim
            ss.sLatin = parts(2).Trim
            ss.sCategory = parts(3).Trim

            ' Each flag is true only for the exact text 1.
            ss.isCommon = parts(4).Trim = "1"
            ss.isDeciduous = parts(5).Trim = "1"
            ss.isNonCommercial = parts(6).Trim = "1"

            ' Indexes 0 and 1 keep two separate SINDEX and TASS codes per species, and the link
            ' routines resolve each one.
            ss.sSINDEX(0) = parts(7).Trim
            ss.sTASSdb(0) = parts(8).Trim

            ss.sSINDEX(1) = parts(9).Trim
            ss.sTASSdb(1) = parts(10).Trim

            curIdx += 1
            If curIdx > cSpeciesVRI.GetUpperBound(0) Then ReDim Preserve cSpeciesVRI(curIdx + 200)
            cSpeciesVRI(curIdx) = ss

            Dim rIdx() As Integer = getSpeciesVRIidx(ss.sCode)
            cSpeciesIdx(rIdx(0), rIdx(1), rIdx(2)) = ss
        Next

        ReDim Preserve cSpeciesVRI(curIdx)

        modMsg.AddMsg("VRI Speices Loaded: " & filename, eMsgTyp.info)

    End Sub
    Friend Sub LinkVRItoTASS()
        For Each s As clsSpeciesVRI In cSpeciesVRI
            ' Each slot is cleared first, so a code with no match ends as Nothing instead of
            ' keeping an older link. The first case-insensitive match wins.
            For j As Integer = 0 To 1
                s.cTASSdb(j) = Nothing
                For Each ss In cTASSspecies
                    If String.Compare(ss.sCode, s.sTASSdb(j), True) = 0 Then
                        s.cTASSdb(j) = ss
                        Exit For
                    End If
                Next
            Next
        Next

    End Sub
    ''' <summary>
    ''' Uses the same matching as LinkVRItoTASS, against the site index species list cSiteSpecies.
    ''' </summary>
    Friend Sub LinkVRItoSINDEX()
        For Each s As clsSpeciesVRI In cSpeciesVRI
            For j As Integer = 0 To 1
                s.cSINDEX(j) = Nothing
                For Each ss In cSiteSpecies
                    If String.Compare(ss.sCode, s.sSINDEX(j), True) = 0 Then
                        s.cSINDEX(j) = ss
                        Exit For
                    End If
                Next
            Next
        Next
    End Sub

End Module
