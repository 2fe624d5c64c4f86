' Loads, shows and applies utilization rules that pick a utilization limit per species by coast or
' interior region and by second or old growth. LoadUtiliz reads a tab-separated text file into
' cUtilizGroup as groups of rule items and remembers one named group as the TSR group.
' CalcUtilization folds a group's matching items into a four-slot array for one species.
' CstIntSgOg later picks one of those slots by region and stand age, using curUtilizationGroup.
' The enum values index the display strings in sCoastInt, sOgSg and sUtiliz, which ShowUtilization
' uses to fill a ListView.
Option Strict Off
Option Explicit On
Option Compare Text
Imports System.IO

Module modUtiliz

    Friend cUtilizGroup() As clsUtilizGroup = {}
    ''' <summary>
    ''' This age applies to groups defined before any OLDGROWTH line, and it is restored whenever an
    ''' OLDGROWTH value fails to parse.
    ''' </summary>
    Friend DefaultOldGrowthAge As Integer = 140
    Friend curUtilizationGroup As clsUtilizGroup = Nothing
    ''' <summary>
    ''' LoadUtiliz sets this only when it finds a group with the TSR name, and never clears it.
    ''' </summary>
    Friend cTSRutilizationGroup As clsUtilizGroup = Nothing

    ''' <summary>
    ''' These arrays are indexed by the enum values below, so index 0 (None) shows as blank.
    ''' </summary>
    Friend sCoastInt() As String = {"", "Coast", "Interior", "Both"}
    Friend sUtiliz() As String = {"", "12.5", "17.5", "Total", "Gross"}
    Friend sOgSg() As String = {"", "Old Growth", "Second Growth", "Both"}

    Public Enum enumCoastInt
        None = 0
        Coast = 1
        Interior = 2
        Both = 3
    End Enum
    Public Enum enumOgSg
        None = 0
        OldGrowth = 1
        SecondGrowth = 2
        Both = 3
    End Enum
    Public Enum enumUtiliz
        None = 0
        Utiliz125 = 1
        Utiliz175 = 2
        Total = 3
        Gross = 4
    End Enum
    Public Class clsUtilizGroup
        Friend sName As String = ""
        ''' <summary>
        ''' Ages above this value count as old growth in CstIntSgOg.
        ''' </summary>
        Friend OldGrowthYear As Integer = 140
        Friend cUItem() As clsUtilizItem = {}

        Public Overrides Function toString() As String

            Return sName

        End Function

    End Class
    Public Class clsUtilizItem
        Friend CstInt As enumCoastInt = enumCoastInt.Both
        Friend OgSg As enumOgSg = enumOgSg.Both
        ''' <summary>
        ''' This holds a species code, '*' for every species, or DECID or CONIF, which
        ''' CalcUtilization matches against the deciduous flag.
        ''' </summary>
        Friend sSpecies As String = "*"
        Friend Utilization As enumUtiliz = enumUtiliz.Utiliz125
        Friend Comment As String = ""
    End Class
    ''' <summary>
    ''' Blank lines and lines starting with an apostrophe are skipped. A line starting with '*'
    ''' opens a new group named by the rest of the line. Any other line under a group is a
    ''' tab-separated item: region, growth, species, utilization and an optional comment. Lines
    ''' before the first group are ignored, except OLDGROWTH lines.
    ''' </summary>
    Friend Sub LoadUtiliz(filename As String)
        ' The groups are cleared before loading, so a missing file leaves no groups at all.
        ReDim cUtilizGroup(-1)
        Dim tmpOG As Integer = DefaultOldGrowthAge

        Dim tmpGroup As clsUtilizGroup = Nothing
        Dim tmpItem As clsUtilizItem = Nothing

        ' load from a file
        If IO.File.Exists(filename) Then
            Dim lines() As String = IO.File.ReadAllLines(filename)
            For Each tmp In lines
                tmp = tmp.Trim
                If tmp = "" Then
                    'Do nothing
                    'If the string is empty, ignore it.
                ElseIf tmp(0) = "'"c Then
                    'Do nothing
                    'If the first character is "'" then this line is a comment
                ElseIf tmp(0) = "*"c Then
                    'Create class
                    tmpGroup = New clsUtilizGroup
                    tmpGroup.sName = tmp.Substring(1).Trim
                    ' An OLDGROWTH line affects only groups opened after it, and it carries on to
                    ' every later group until another OLDGROWTH line appears.
                    tmpGroup.OldGrowthYear = tmpOG
                    tmpItem = Nothing
                    'add tmpGroup to the Utilization groups
                    ReDim Preserve cUtilizGroup(cUtilizGroup.GetUpperBound(0) + 1)
                    cUtilizGroup(cUtilizGroup.GetUpperBound(0)) = tmpGroup
                    'keep the TSR group
                    If String.Compare(tmpGroup.sName, "Coast 12.5 / Interior 17.5 except PLI 12.5", True) = 0 Then
                        cTSRutilizationGroup = tmpGroup
                    End If

                Else
                    If tmp.ToUpper.StartsWith("OLDGROWTH") Then
                        ' Substring(9) drops the nine-letter keyword; Trim drops the separator. An age
                        ' that does not parse falls back to DefaultOldGrowthAge.
                        If Not Integer.TryParse(tmp.Substring(9).Trim, tmpOG) Then
                            tmpOG = DefaultOldGrowthAge
                        End If
                    End If

                    If tmpGroup Is Nothing Then
                    Else
                        ' The item is appended before its fields are checked and removed again
                        ' when the line has fewer than four tab fields. This also drops OLDGROWTH
                        ' lines that appear inside a group.
                        tmpItem = New clsUtilizItem
                        'expand 
                        With tmpGroup
                            ReDim Preserve .cUItem(.cUItem.GetUpperBound(0) + 1)
                            .cUItem(.cUItem.GetUpperBound(0)) = tmpItem
                        End With

                        Dim sVals() As String = tmp.Split(New Char() {ControlChars.Tab})

                        If Not sVals.GetUpperBound(0) >= 3 Then
                            'bad data
                            ReDim Preserve tmpGroup.cUItem(tmpGroup.cUItem.GetUpperBound(0) - 1)

                        Else
                            'load
                            Select Case sVals(0).ToUpper.Trim
                                ' An unrecognised region or growth code maps to None, so the item
                                ' sets no slot. An unrecognised utilization maps to None and is
                                ' written into whatever slots the item covers.
                                Case "CI", "IC", "*" : tmpItem.CstInt = enumCoastInt.Both
                                Case "C" : tmpItem.CstInt = enumCoastInt.Coast
                                Case "I" : tmpItem.CstInt = enumCoastInt.Interior
                                Case Else : tmpItem.CstInt = enumCoastInt.None
                            End Select
                            Select Case sVals(1).ToUpper.Trim
                                Case "SO", "OS", "*" : tmpItem.OgSg = enumOgSg.Both
                                Case "O" : tmpItem.OgSg = enumOgSg.OldGrowth
                                Case "S" : tmpItem.OgSg = enumOgSg.SecondGrowth
                                Case Else : tmpItem.OgSg = enumOgSg.None
                            End Select

                            tmpItem.sSpecies = sVals(2).Trim
                            Select Case sVals(3).ToUpper.Trim
                                Case "12.5" : tmpItem.Utilization = enumUtiliz.Utiliz125
                                Case "17.5" : tmpItem.Utilization = enumUtiliz.Utiliz175
                                Case "TOTAL" : tmpItem.Utilization = enumUtiliz.Total
                                Case "GROSS" : tmpItem.Utilization = enumUtiliz.Gross
                                Case Else : tmpItem.Utilization = enumUtiliz.None
                            End Select

                            If sVals.GetUpperBound(0) >= 4 Then
                                tmpItem.Comment = sVals(4).Trim
                            End If
                        End If
                    End If
                End If
            Next
            AddMsg("Utilization Loaded: " & filename, eMsgTyp.info)
        Else
            AddMsg("Utilization not found: " & filename, eMsgTyp.err)
        End If

    End Sub
    ''' <summary>
    ''' Enum values index straight into the display string arrays.
    ''' </summary>
    Friend Sub ShowUtilization(cUG As clsUtilizGroup, ByRef lsv As ListView)
        lsv.Items.Clear()
        For Each cUI As clsUtilizItem In cUG.cUItem
            Dim lsi As New ListViewItem(sCoastInt(cUI.CstInt))
            lsi.SubItems.Add(sOgSg(cUI.OgSg))
            lsi.SubItems.Add(cUI.sSpecies)
            lsi.SubItems.Add(sUtiliz(cUI.Utilization))
            lsi.SubItems.Add(cUI.Comment)
            lsv.Items.Add(lsi)
        Next

    End Sub
    Friend Function CalcUtilization(isDecid As Boolean, sCode As String, cUG As clsUtilizGroup, ByRef sTmpUtilizRule As String) As enumUtiliz()
        Dim eTmpUtiliz() As enumUtiliz = {enumUtiliz.Utiliz125, enumUtiliz.Utiliz125, enumUtiliz.Utiliz125, enumUtiliz.Utiliz125}

        ' sTmpUtilizRule ends up as the comment of the last matching item, or "none" when no item
        ' matches.
        sTmpUtilizRule = "none"
        For idx As Integer = 0 To cUG.cUItem.GetUpperBound(0)
            ' With Option Compare Text, the DECID and CONIF tests ignore case, just as the
            ' explicit code comparison does.
            If cUG.cUItem(idx).sSpecies = "*" OrElse
                        (cUG.cUItem(idx).sSpecies = "DECID" And isDecid) OrElse
                        (cUG.cUItem(idx).sSpecies = "CONIF" And Not isDecid) OrElse
                        String.Compare(sCode, cUG.cUItem(idx).sSpecies, True) = 0 Then

                sTmpUtilizRule = cUG.cUItem(idx).Comment
                If cUG.cUItem(idx).OgSg = modUtiliz.enumOgSg.SecondGrowth Or cUG.cUItem(idx).OgSg = modUtiliz.enumOgSg.Both Then
                    If cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Coast Or cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Both Then eTmpUtiliz(0) = cUG.cUItem(idx).Utilization
                    If cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Interior Or cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Both Then eTmpUtiliz(1) = cUG.cUItem(idx).Utilization

                End If
                If cUG.cUItem(idx).OgSg = modUtiliz.enumOgSg.OldGrowth Or cUG.cUItem(idx).OgSg = modUtiliz.enumOgSg.Both Then
                    If cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Coast Or cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Both Then eTmpUtiliz(2) = cUG.cUItem(idx).Utilization
                    If cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Interior Or cUG.cUItem(idx).CstInt = modUtiliz.enumCoastInt.Both Then eTmpUtiliz(3) = cUG.cUItem(idx).Utilization
                End If
            End If
        Next

        Return eTmpUtiliz

    End Function
    ''' <summary>
    ''' The slot index follows CalcUtilization's layout: +1 for interior and +2 for old growth. So
    ''' an interior stand aged 150, in a group whose old growth year is 140, reads slot 3 from the
    ''' species' stored array.
    ''' </summary>
    Friend Function CstIntSgOg(CstInt As enumCstInt, Age As Double, cSpec As clsSpeciesVRI) As enumUtiliz
        ' When no group is selected, every species gets 12.5.
        If curUtilizationGroup Is Nothing Then Return enumUtiliz.Utiliz125

        Dim idx As Integer = 0
        ' _default counts as interior, and every other value reads as coast.
        If CstInt = enumCstInt._default Then
            'Interior
            idx += 1
        End If
        ' The test is strictly greater, so an age equal to the old growth year still counts as
        ' second growth.
        If Age > curUtilizationGroup.OldGrowthYear Then
            'OldGrowth
            idx += 2
        End If

        Return cSpec.eTmpUtiliz(idx)

    End Function
End Module
