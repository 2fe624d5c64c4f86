Imports System.Reflection
Imports TIPSY

' Stands, ranges and locations through the program's own code: a stand's treatment units, a table
' range line and an older district name. The main form starts once (TIPSYTests.StartForm).
<Collection("TIPSY")>
Public Class StandTests
    Private Shared ReadOnly f As frmTIPSY = CType(GetType(TIPSYTests).GetMethod("StartForm", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing), frmTIPSY)

    ' A 10 ha stand whose two treatment units have 20% and 60%: their areas share the stand's 10 ha.
    <Fact>
    Public Sub TreatmentUnitProportionsShareTheStandArea()
        Dim s As modStand.clsStand = modStand.cDefaultStands(0).DeepCopy()
        s.SetValue(18, "10")
        s.SetValue(1001, "20")
        s.SetValue(2000, "TU2") : s.SetValue(2001, "60")
        s.SetValue(2100, "FDC") : s.SetValue(2101, "100") : s.SetValue(2103, "30")
        s.calcTUporportions()
        Assert.Equal(2.5, s.cTreatmentUnit(0).dCalcAreaHa, 6)
        Assert.Equal(7.5, s.cTreatmentUnit(1).dCalcAreaHa, 6)
    End Sub

    ' A species code with a curve suffix whose prefix is no known species is not taken.
    <Fact>
    Public Sub SuffixedCodeWithUnknownPrefixIsNotTaken()
        Dim s As modStand.clsStand = modStand.cDefaultStands(0).DeepCopy()
        Assert.False(s.SetValue(1100, "ZZZ:FDC"))
        Assert.Null(s.cTreatmentUnit(0).cSpecies(0).cUserTASSdb)
    End Sub

    ' A fertilization field is named by its own title.
    <Fact>
    Public Sub FertilizationFieldNames()
        Assert.Equal("Fert. 2 - Year", modStand.clsStand.GetName(511))
    End Sub

    ' A unit given by its stems at a reference age is spaced (PCT) when its initial density is above the target.
    <Fact>
    Public Sub ReferenceAgeUnitIsSpaced()
        Dim s As modStand.clsStand = modStand.cDefaultStands(0).DeepCopy()
        s.SetValue(1009, "20") : s.SetValue(1003, "1000")
        s.SetValue(1007, "Y") : s.SetValue(1008, "500")
        Dim iLast As Integer = -1
        modStand.CalcStand(s, modRangeNew.getRange("0-150:10"), iLast, False)
        Dim sp As modStand.clsSpecies = s.cTreatmentUnit(0).cSpecies(0)
        Assert.True(sp.dCalcInitialSPH > 500, "initial stems/ha: " & sp.dCalcInitialSPH)
        Assert.True(sp._PCTgrossStemsRemoved > 0, "stems removed by spacing: " & sp._PCTgrossStemsRemoved)
    End Sub

    ' A unit given by its species' stems at a reference age shows their sum (700 + 300) as its stems/ha.
    <Fact>
    Public Sub ReferenceStemsGivenBySpeciesStayTheirSum()
        Dim s As modStand.clsStand = modStand.cDefaultStands(1).DeepCopy()
        s.SetValue(1009, "20") : s.SetValue(1003, "")
        s.SetValue(1101, "") : s.SetValue(1102, "700")
        s.SetValue(1201, "") : s.SetValue(1202, "300")
        Dim iLast As Integer = -1
        modStand.CalcStand(s, modRangeNew.getRange("0-150:10"), iLast, False)
        Assert.Equal("[1000]", s.cTreatmentUnit(0).GetValue(3, "0", False))
    End Sub

    ' An item off the INC grid past its last slot is appended after the grid.
    <Fact>
    Public Sub RangeItemPastTheGridIsAppended()
        Dim rng As modRangeNew.clsRange = modRangeNew.getRange("INC=10, 0-40, 47")
        Assert.Equal({0.0, 10, 20, 30, 40, 47}, rng.dValues)
    End Sub

    ' Older district names resolve to today's districts, also from the oldest rows of names.
    <Fact>
    Public Sub OlderDistrictNamesResolve()
        Assert.Equal(modRegionDistrict.enumLocation.DCC, modRegionDistrict.SetLocationDistrictName("Horsefly"))
        Assert.Equal(modRegionDistrict.enumLocation.DSN, modRegionDistrict.SetLocationDistrictName("Vanderhoof"))
    End Sub

End Class
