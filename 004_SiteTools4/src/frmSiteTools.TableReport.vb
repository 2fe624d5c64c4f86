' Builds the site calculator report and handles the report's printing, copying, saving and
' refresh. CalcCalcuTable fills the shared cInteractive object from the current species, curve,
' calculator and preferences. In calculator view that is one result with optional site index
' conversions; otherwise it is a grid of results over the checked axis values. ShowCalcuTable then
' passes cInteractive to InteractiveToReport and ReportToPic, so the calculation must run first.
' Page printing keeps PrinterRow, PrinterPage and PrinterAreaTop across PrintPage events. The
' AllowCheck flag links the axis list MouseClick handler to its ItemCheck handler.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.IO
Partial Public Class frmSiteTools
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Resets the report, picks the species, curve and growth intercept curve for the species mode,
  ''' and works out planted seedling defaults. It then writes header rows and either computes one
  ''' calculator result into the output text boxes or fills cInteractive.Cols and cInteractive.Data
  ''' with one row per X value and one column per Y value.
  ''' </summary>
  Private Sub CalcCalcuTable()
    Dim sCalc As clsCalc
    Dim cSpecies As clsSiteSpecies
    Dim cAllSpecies As clsAllSpecies
    Dim cCurve As clsCurve
    Dim cCurveGI As clsCurve
    Dim BaseSeedling As clsSeedlings
    Dim cSeedling As clsSeedlings
    Dim dAge As Double
    Dim dSI As Double
    Dim dAGTemp As Double      '# Temporary Age variable
    Dim dAG As Double
    Dim sOut As String
    Dim ageType As eAgeType
    Dim iColIdx As Integer
    Dim iRowIdx As Integer
    Dim enum1Val As Double
    Dim enum2Val As Double
    Dim dY2BH As Double
    Dim iCurveIdx As Integer


    'Initialize Table
    cInteractive.Header = New String(-1, -1) {}
    ' Bounds of -1 give empty arrays, so the header and data start with no elements before
    ' AddHeader appends rows.
    cInteractive.Data = New Double(-1, -1) {}

    'Get current calculator settings
    sCalc = cmbMethod.SelectedItem

    'reset header
    If cPref.SpeciesMode = eSpecies.Advanced Then
      ' In advanced mode the species and curve come straight from the combo boxes. cAllSpecies
      ' stays Nothing, which later selects the single Species header row.
      cAllSpecies = Nothing
      cSpecies = cmbSpecies.SelectedItem
      cCurve = cmbCurve.SelectedItem
      cCurveGI = Nothing
      ' A growth intercept curve is only picked for the GI site calculator; CType unwraps the
      ' clsGICurve item to its underlying clsCurve.
      If sCalc.eICalc = eICalc.SiteAgeHeightGI Then cCurveGI = CType(cmbCurveGI.SelectedItem, clsGICurve).cCurve
      BaseSeedling = cSpecies.cSeedling
      cSeedling = Nothing
    Else
      cAllSpecies = cmbAllSpecies.SelectedItem
      ' Otherwise species and curve come from the species-curve entry indexed by the regeneration
      ' and location preference values.
      cSpecies = cAllSpecies.cSpecCurve(cPref.Rgn.iValue, cPref.Loc.iValue).cSpec
      cCurve = cAllSpecies.cSpecCurve(cPref.Rgn.iValue, cPref.Loc.iValue).cCurv
      cCurveGI = Nothing
      ' The GI curve is used only when the species is not a surrogate (isDifferent False) or when
      ' preferences let surrogates share the GI curve.
      If sCalc.eICalc = eICalc.SiteAgeHeightGI AndAlso (cAllSpecies.isDifferent = False Or cPref.SurrogatesShareGI = True) Then cCurveGI = cAllSpecies.cSpecCurve(cPref.Rgn.iValue, cPref.Loc.iValue).cGI
      BaseSeedling = cAllSpecies.cSeedling
      ' The curve species' own seedling serves as the fallback when the base species has no
      ' seedling.
      cSeedling = cSpecies.cSeedling
    End If

    ' Seedling age and height stay 0 unless regeneration is Planted; only calcHeightSmooth uses
    ' them.
    Dim cNoFTGSeedAge As Double = 0.0
    Dim cNoFTGSeedHt As Double = 0.0

    If cPref.Rgn.iValue = eRegen.Planted Then
      ' A preference of -1 means unset, so the value falls back to BaseSeedling, then cSeedling,
      ' then 0. For example, SeedlingAge -1 with BaseSeedling.Age 2 gives 2.
      If cPref.SeedlingAge = -1 Then
        If BaseSeedling IsNot Nothing Then
          cNoFTGSeedAge = BaseSeedling.Age
        ElseIf cSeedling IsNot Nothing Then
          cNoFTGSeedAge = cSeedling.Age
        Else
          cNoFTGSeedAge = 0.0
        End If
      Else
        cNoFTGSeedAge = cPref.SeedlingAge
      End If

      If cPref.SeedlingHeight = -1 Then
        If BaseSeedling IsNot Nothing Then
          cNoFTGSeedHt = BaseSeedling.Height
        ElseIf cSeedling IsNot Nothing Then
          cNoFTGSeedHt = cSeedling.Height
        Else
          cNoFTGSeedHt = 0.0
        End If
      Else
        cNoFTGSeedHt = cPref.SeedlingHeight
      End If

    End If


    'Assign values to the table
    cInteractive.eICalc = sCalc.eICalc
    ' The span header is the output field with its units in brackets, plus a second line naming
    ' the Y input field when there is one.
    cInteractive.SpanHeader = sFields(sCalc.eOutput) & " (" & sFieldUnits(sCalc.eOutput) & ")"
    If sCalc.eInputY <> eFieldsIn.none Then
      cInteractive.SpanHeader += vbCrLf & "by " & sFields(sCalc.eInputY) & " (" & sFieldUnits(sCalc.eInputY) & ")"
    End If
    ' The plot column name carries the literal token %val% after the Y field name in place of a Y
    ' axis value.
    cInteractive.PlotsyColumn = sFields(sCalc.eOutput)
    If sCalc.eInputY <> eFieldsIn.none Then
      cInteractive.PlotsyColumn += " @ " & sFields(sCalc.eInputY) & " = %val%"
    End If


    'report Header
    cInteractive.Title1 = ProgName
    cInteractive.Title2 = "Regional Lands Office - Data Services Unit"
    cInteractive.AddHeader("Date:", Now.ToString("MMM d, yyyy"))
    cInteractive.AddHeader("Sindex Version:", SIndexVersionNumber)
    ' Location is shown only outside advanced mode, because only there does the curve choice
    ' depend on it.
    If cPref.SpeciesMode <> eSpecies.Advanced Then cInteractive.AddHeader("Location:", cPref.Loc.sName)
    cInteractive.AddHeader("Regeneration:", cPref.Rgn.sName)

    'available values
    Dim sCurve As String
    'Output vaule standard
    If cAllSpecies Is Nothing Then
      ' Desc is built up as the species code, then optionally "-" and the curve species code, then
      ' "-" and the curve name, then "-GI" and the GI curve name.
      cInteractive.AddHeader("Species:", cSpecies.name)
      cInteractive.Desc = cSpecies.code
    Else
      ' For a common species the report also names the species the curves were developed for,
      ' which can differ for a surrogate.
      cInteractive.AddHeader("Species:", cAllSpecies.name)
      cInteractive.Desc = cAllSpecies.code
      If cSpecies Is Nothing Then
        cInteractive.AddHeader("Curves Developed For:", "not specified")
      Else
        cInteractive.AddHeader("Curves Developed For:", cSpecies.name)
        cInteractive.Desc += "-" & cSpecies.code
      End If
    End If

    sCurve = "n/a"
    If cCurve IsNot Nothing Then sCurve = cCurve.CurveName
    ' The site index calculator appends the estimation method to the curve name.
    If sCalc.eICalc = eICalc.SiteAgeHeightSI Then sCurve += " (" & sEstimate(cPref.SiteIndexEstMeth) & ")"
    cInteractive.AddHeader("SI Curve:", sCurve)
    cInteractive.Desc += "-" & sCurve

    If cCurveGI IsNot Nothing Then
      Dim sCurve2 As String
      sCurve2 = "n/a"
      If cCurveGI IsNot Nothing Then sCurve2 = cCurveGI.CurveName
      cInteractive.AddHeader("GI Curve:", sCurve2 & " (Growth Intercept) (Direct)")
      ' The 1 to 50 year range stated here matches the dAG >= 1 and dAG <= 50 tests used below.
      cInteractive.AddHeader("", "Substituting growth intercept for site index, for bh ages 1 to 50 years.")
      cInteractive.Desc += "-GI " & sCurve2
    End If


    If eView = eViewMode.calculator Then
      ' Calculator view shows no table, so data and columns are emptied.
      ReDim cInteractive.Data(-1, -1)
      ReDim cInteractive.Cols(-1)
      dAge = 0
      'Get output value
      sOut = ""
      ' Site calculators need years to breast height to turn a total age into a breast height age
      ' for the growth intercept range test.
      If sCalc.eICalc = eICalc.SiteAgeHeightSI _
       OrElse sCalc.eICalc = eICalc.SiteAgeHeightGI Then
        ageType = cPref.AgeType.iValue
        dAGTemp = cInteractive.calcAG(ageType)

        ' With the override on, the user's Y2BH value is used; otherwise a first site estimate
        ' from height and age gives Y2BH.
        If cPref.bOverrideY2BH = True Then
          dAge = cInteractive.calcY2BH
        Else
          dSI = calcSite(cCurve.cidx, cInteractive.calcHT, dAGTemp, ageType, cPref.SiteIndexEstMeth)
          dAge = calcY2BH(cCurve.cidx, dSI)
        End If

        If ageType = eAgeType.Total Then
          ' For example, a total age of 25 with Y2BH 5 gives a breast height age of 20, which is
          ' inside 1 to 50, so a present GI curve supplies the output.
          dAG = dAGTemp - dAge
        Else
          dAG = dAGTemp
        End If

        ' Site index from the main curve is always kept in calcSI, even when the GI value replaces
        ' the displayed output; the conversions below use calcSI.
        cInteractive.calcSI = calcSite(cCurve.cidx, cInteractive.calcHT, cInteractive.calcAG(ageType), ageType, cPref.SiteIndexEstMeth)
        If cCurveGI IsNot Nothing And dAG >= 1 And dAG <= 50 Then
          cInteractive.calcGI = calcSite(cCurveGI.cidx, cInteractive.calcHT, dAG, eAgeType.Breast, eEstimate.Direct)
          sOut = cInteractive.calcGI.ToString(cPref.sFormatSite)
        Else
          sOut = cInteractive.calcSI.ToString(cPref.sFormatSite)
        End If

      Else
        If cPref.bOverrideY2BH = True Then
          dAge = cInteractive.calcY2BH
        Else
          ' Non-site calculators already have site index as an input, so Y2BH comes from calcSI.
          dAge = calcY2BH(cCurve.cidx, cInteractive.calcSI) 'moving calcY2BH out "eIcalc = 0). Occurs when eIcalc = 1 for UseGI (50 cube modification)
        End If
      End If

      ' The smoothed height also takes the seedling age and height found above.
      If sCalc.eICalc = eICalc.HeightSmoothAgeSite Then
        cInteractive.calcHT = calcHeightSmooth(cCurve.cidx, cInteractive.calcSI, cInteractive.calcAG(cPref.AgeType.iValue), dAge, cPref.AgeType.iValue, cNoFTGSeedAge, cNoFTGSeedHt)
        sOut = cInteractive.calcHT.ToString(cPref.sFormatHeight)
      End If
      If sCalc.eICalc = eICalc.HeightoldAgeSite Then
        cInteractive.calcHT = calcHeight(cCurve.cidx, cInteractive.calcSI, cInteractive.calcAG(cPref.AgeType.iValue), dAge, cPref.AgeType.iValue)
        sOut = cInteractive.calcHT.ToString(cPref.sFormatHeight)
      End If
      If sCalc.eICalc = eICalc.AgeHeightSite Then
        ' The age calculator writes its result into the calcAG slot of the selected age type.
        cInteractive.calcAG(cPref.AgeType.iValue) = calcAge(cCurve.cidx, cInteractive.calcSI, cInteractive.calcHT, dAge, cPref.AgeType.iValue, False, False)
        sOut = cInteractive.calcAG(cPref.AgeType.iValue).ToString(cPref.sFormatAge)
      End If

      ' For YearsToBH the output is dAge itself. Every other calculator derives the other age slot
      ' from the entered one and dAge: slot 0 (total) from slot 1 (breast height), or the reverse.
      If sCalc.eICalc = eICalc.YearsToBH Then
        sOut = dAge.ToString(cPref.sFormatAge)
      Else
        If cPref.AgeType.iValue = 1 Then
          cInteractive.calcAG(0) = calcAgeTotal(cCurve.cidx, cInteractive.calcAG(1), dAge)
        Else
          cInteractive.calcAG(1) = calcAgeBreastHeight(cCurve.cidx, cInteractive.calcAG(0), dAge)
        End If
      End If

      'Update Text Boxes
      txtOut1.Text = sOut
      ' The second output box shows years to breast height, and the third shows the age of the
      ' type not selected.
      txtOut2.Text = dAge.ToString(cPref.sFormatAge)
      If cPref.AgeType.iValue = 1 Then
        txtOut3.Text = cInteractive.calcAG(0).ToString(cPref.sFormatAge)
      Else
        txtOut3.Text = cInteractive.calcAG(1).ToString(cPref.sFormatAge)
      End If

      'Update Report parameters
      cInteractive.AddHeader("Calculator:", sCalc.ToString())
      cInteractive.AddHeader("", "")
      cInteractive.AddHeader(lblVar2.Text, txtVar2.Text)
      If txtVar1.Visible Then cInteractive.AddHeader(lblVar1.Text, txtVar1.Text)
      cInteractive.AddHeader("", "")
      cInteractive.AddHeader(lblOut1.Text, sOut)
      If txtOut2.Visible Then cInteractive.AddHeader(lblOut2.Text, txtOut2.Text)
      If txtOut3.Visible Then cInteractive.AddHeader(lblOut3.Text, txtOut3.Text)

      'update SI Conversions
      lstConversions.Items.Clear()

      If cInteractive.calcConvert Then

        If cSpecies.Scanned = False Then ScanSpeciesConversions(cSpecies) 'scan conversions, so that we're assured that it will look forward and reverse as well.


        ' ConvSpec and ConvSI are sized to ConvertToSpeciesIdx so each index pairs a species name
        ' with its converted site index.
        ReDim cInteractive.ConvSpec(cSpecies.ConvertToSpeciesIdx.GetUpperBound(0))
        ReDim cInteractive.ConvSI(cSpecies.ConvertToSpeciesIdx.GetUpperBound(0))
        For iColIdx = 0 To cSpecies.ConvertToSpeciesIdx.GetUpperBound(0)
          cInteractive.ConvSpec(iColIdx) = cSiteSpecies(cSpecies.ConvertToSpeciesIdx(iColIdx)).name
          cInteractive.ConvSI(iColIdx) = calcConvertSite(cSpecies.idx, cInteractive.calcSI, cSiteSpecies(cSpecies.ConvertToSpeciesIdx(iColIdx)).idx)
        Next iColIdx

        For iColIdx = 0 To cInteractive.ConvSpec.GetUpperBound(0)
          lstConversions.Items.Add(cInteractive.ConvSpec(iColIdx) & " " & cInteractive.ConvSI(iColIdx).ToString(cPref.sFormatSite))
        Next iColIdx

      Else
        ' Empty arrays make the conversion loops below do nothing.
        ReDim cInteractive.ConvSpec(-1)
        ReDim cInteractive.ConvSI(-1)
      End If

      'Update Report table
      If cInteractive.calcConvert Then
        cInteractive.AddHeader("", "")
        cInteractive.AddHeader("Convert to Species", "Converted Site Index")

        'do the conversion

        For iColIdx = 0 To cInteractive.ConvSpec.GetUpperBound(0)
          cInteractive.AddHeader(cInteractive.ConvSpec(iColIdx), cInteractive.ConvSI(iColIdx).ToString(cPref.sFormatSite))
        Next iColIdx

      End If

    Else 'eview not interactive

      'Table Header
      cInteractive.AddHeader("Table:", sCalc.ToString())

      'Table Columns
      Dim iHTAt As Integer = 0
      Dim iSiteAt As Integer = 0
      ' Column 0 always holds the X axis value.
      ReDim cInteractive.Cols(0)
      If sCalc.eInputX <> eFieldsIn.none Then
        cInteractive.Cols(0) = New clsCol(sFields(sCalc.eInputX), sFieldUnits(sCalc.eInputX), sFormatInOut(sCalc.eInputX), 600)
        If sCalc.eInputX = eFieldsIn.Age Then
          ' The age type is compared by reference to the breast height entry of cAge.
          If cPref.AgeType Is cAge(eAgeType.Breast) Then
            cInteractive.Cols(0).Name = "BH" & vbCrLf & cInteractive.Cols(0).Name
          Else
            cInteractive.Cols(0).Name = "Total" & vbCrLf & cInteractive.Cols(0).Name
          End If
        End If
      Else
        cInteractive.Cols(0) = New clsCol("", "", "", 600)
      End If

      If sCalc.eInputY <> eFieldsIn.none Then
        ' Each checked Y value becomes a column named by that value, with the output field's units
        ' and format.
        For Each enum2Val In cInteractive.cRange(sCalc.eInputY).Values
          ReDim Preserve cInteractive.Cols(cInteractive.Cols.GetUpperBound(0) + 1)
          cInteractive.Cols(cInteractive.Cols.GetUpperBound(0)) = New clsCol(enum2Val.ToString(sFormatInOut(sCalc.eInputY)), sFieldUnits(sCalc.eOutput), sFormatInOut(sCalc.eOutput), 600)
        Next
      Else
        ReDim Preserve cInteractive.Cols(cInteractive.Cols.GetUpperBound(0) + 1)
        ' With no Y input there is a single result column at index 1.
        cInteractive.Cols(1) = New clsCol("", "yrs", cPref.sFormatAge, 600)
      End If

      'Table Data
      Dim RowVals() As Double
      ' RowVals is indexed by eFieldsIn values and holds the X, Y and Z inputs for the cell being
      ' computed.
      ReDim RowVals(3)

      'now if we're doing a conversion for 50 cubed and the X axis is the site index, we need to know to clean the data and adjust the table size to ignore the last row of data

      If sCalc.eInputX = eFieldsIn.SiteIndex Then
        If sCalc.eICalc = eICalc.HeightoldAgeSite Then
          iHTAt = 1
          ReDim Preserve cInteractive.Cols(cInteractive.Cols.GetUpperBound(0) + 1)
          cInteractive.Cols(cInteractive.Cols.GetUpperBound(0)) = New clsCol("Y2BH", sFieldUnits(eFieldsOut.YearsToBH), sFormatInOut(eFieldsOut.YearsToBH), 600)
        End If
      ElseIf sCalc.eInputY = eFieldsIn.SiteIndex AndAlso (sCalc.eICalc = eICalc.YearsToBH Or sCalc.eICalc = eICalc.HeightoldAgeSite) Then
        iSiteAt = 1
      End If

      Dim Y2BHval() As Double
      ' Y2BH is computed once per site index range value, with the same index as that range. It is
      ' read by row when site index is X and by column when site index is Y.
      ReDim Y2BHval(cInteractive.cRange(eFieldsIn.SiteIndex).Values.GetUpperBound(0))
      For iColIdx = 0 To cInteractive.cRange(eFieldsIn.SiteIndex).Values.GetUpperBound(0)

        Y2BHval(iColIdx) = calcY2BH(cCurve.cidx, cInteractive.cRange(eFieldsIn.SiteIndex).Values(iColIdx))

      Next

      iColIdx = 0
      ' Starting at -1 makes the first row increment give row 0, and makes the initial data bound
      ' -1 (no rows) or 0 when an extra Y2BH row is due.
      iRowIdx = -1 'This works with the row counter below

      ReDim cInteractive.Data(cInteractive.Cols.GetUpperBound(0), iRowIdx + iSiteAt)
      'Set values against the arrays

      If cCurve IsNot Nothing AndAlso _
       (sCalc.eICalc = eICalc.AgeHeightSite _
       Or sCalc.eICalc = eICalc.SiteAgeHeightSI _
       Or sCalc.eICalc = eICalc.SiteAgeHeightGI _
       Or sCalc.eICalc = eICalc.HeightSmoothAgeSite _
       Or sCalc.eICalc = eICalc.HeightoldAgeSite _
       Or sCalc.eICalc = eICalc.YearsToBH) Then

        ' The Z input stays fixed at its selected value for every cell.
        If sCalc.eInputZ <> eFieldsIn.none Then RowVals(sCalc.eInputZ) = cInteractive.cRange(sCalc.eInputZ).SelectedValue
        Dim AxisXtemp() As Double = New Double() {}
        If sCalc.eInputX <> eFieldsIn.none Then AxisXtemp = cInteractive.cRange(sCalc.eInputX).Values
        Dim AxisYtemp() As Double = New Double() {}
        If sCalc.eInputY = eFieldsIn.none Then
          ' With no Y input, a single dummy value 0 makes the inner loop run once per row.
          ReDim AxisYtemp(0)
          AxisYtemp(0) = 0
        Else
          AxisYtemp = cInteractive.cRange(sCalc.eInputY).Values
        End If
        For Each enum1Val In AxisXtemp

          If sCalc.eInputX <> eFieldsIn.none Then RowVals(sCalc.eInputX) = enum1Val
          iRowIdx += 1
          iColIdx = 0
          iCurveIdx = cCurve.cidx
          ' Data is laid out as (column, row) because ReDim Preserve can only grow the last
          ' dimension.
          ReDim Preserve cInteractive.Data(cInteractive.Cols.GetUpperBound(0), iRowIdx)
          cInteractive.Data(iColIdx, iRowIdx) = enum1Val
          For Each enum2Val In AxisYtemp

            If sCalc.eInputY <> eFieldsIn.none Then RowVals(sCalc.eInputY) = enum2Val
            dY2BH = Double.NaN
            ' iColIdx has not been incremented yet, so it is the 0-based Y index; with site index
            ' on Y it indexes Y2BHval directly.
            If iSiteAt = 1 Then
              dY2BH = Y2BHval(iColIdx)
            ElseIf iHTAt = 1 Then
              dY2BH = Y2BHval(iRowIdx)
            Else
              ' Site calculators cannot know years to breast height before the site is found, so
              ' dY2BH stays NaN for them.
              If Not (sCalc.eICalc = eICalc.SiteAgeHeightSI Or sCalc.eICalc = eICalc.SiteAgeHeightGI) Then dY2BH = calcY2BH(cCurve.cidx, RowVals(eFieldsIn.SiteIndex))
            End If

            ' Result columns start at 1, since column 0 holds the X value.
            iColIdx += 1

            Select Case sCalc.eICalc

              Case eICalc.HeightSmoothAgeSite
                cInteractive.Data(iColIdx, iRowIdx) = calcHeightSmooth(iCurveIdx, RowVals(eFieldsIn.SiteIndex), RowVals(eFieldsIn.Age), dY2BH, cPref.AgeType.iValue, cNoFTGSeedAge, cNoFTGSeedHt)

              Case eICalc.HeightoldAgeSite
                cInteractive.Data(iColIdx, iRowIdx) = calcHeight(iCurveIdx, RowVals(eFieldsIn.SiteIndex), RowVals(eFieldsIn.Age), dY2BH, cPref.AgeType.iValue)

              Case eICalc.AgeHeightSite
                cInteractive.Data(iColIdx, iRowIdx) = calcAge(iCurveIdx, RowVals(eFieldsIn.SiteIndex), RowVals(eFieldsIn.Height), dY2BH, cPref.AgeType.iValue, False, False)

              Case eICalc.SiteAgeHeightSI, eICalc.SiteAgeHeightGI
                ageType = cPref.AgeType.iValue
                dAGTemp = RowVals(eFieldsIn.Age)

                ' A total age needs Y2BH to get a breast height age. When Y2BH is unknown, it is
                ' estimated from a first site index. A negative infinite Y2BH makes dAG fail the
                ' range test, so the main curve is used.
                If ageType = eAgeType.Total Then
                  If Double.IsNaN(dY2BH) Then
                    dSI = calcSite(cCurve.cidx, RowVals(eFieldsIn.Height), dAGTemp, eAgeType.Total, cPref.SiteIndexEstMeth)
                    dY2BH = calcY2BH(cCurve.cidx, dSI)
                  End If
                  If Double.IsNegativeInfinity(dY2BH) Then
                    dAG = Double.NegativeInfinity
                  Else
                    dAG = dAGTemp - dY2BH
                  End If
                Else
                  dAG = dAGTemp
                End If

                ' For example, a breast height age of 30 with a GI curve uses the GI curve
                ' directly; at age 60 the main curve is used with the original age and the chosen
                ' estimation method.
                If cCurveGI IsNot Nothing And dAG >= 1 And dAG <= 50 Then
                  cInteractive.Data(iColIdx, iRowIdx) = calcSite(cCurveGI.cidx, RowVals(eFieldsIn.Height), dAG, eAgeType.Breast, eEstimate.Direct)
                Else
                  cInteractive.Data(iColIdx, iRowIdx) = calcSite(cCurve.cidx, RowVals(eFieldsIn.Height), dAGTemp, ageType, cPref.SiteIndexEstMeth)
                End If
                If ageType = eAgeType.Breast Then dY2BH = calcY2BH(cCurve.cidx, cInteractive.Data(iColIdx, iRowIdx))

              Case eICalc.YearsToBH
                ' Here dY2BH comes from Y2BHval when site index is an axis, otherwise from
                ' calcY2BH at the row's site index.
                cInteractive.Data(iColIdx, iRowIdx) = dY2BH

              Case Else
                ' Any other calculator fills its cells with NaN.
                cInteractive.Data(iColIdx, iRowIdx) = Double.NaN
            End Select
          Next
          ' The Y2BH column follows the result columns and holds the value for this row's site
          ' index.
          If iHTAt = 1 Then
            iColIdx = iColIdx + 1
            cInteractive.Data(iColIdx, iRowIdx) = Y2BHval(iRowIdx)
          End If
        Next
        If iSiteAt = 1 Then
          iRowIdx = iRowIdx + 1
          ReDim Preserve cInteractive.Data(cInteractive.Cols.GetUpperBound(0), iRowIdx)
          ' The extra row is flagged with -99999 in column 0 and holds Y2BH under each site index
          ' column; Y2BHval has one entry per site index value, matching the Y columns.
          cInteractive.Data(0, iRowIdx) = -99999
          For iColIdx = 0 To Y2BHval.GetUpperBound(0)
            cInteractive.Data(1 + iColIdx, iRowIdx) = Y2BHval(iColIdx)
          Next
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Skipped on the batch tab. Otherwise it recalculates, copies the result into the report, and
  ''' draws the report into picReport with the screen colour.
  ''' </summary>
  Private Sub ShowCalcuTable()
    If tabsMain.SelectedIndex <> eViewMode.batch Then
      CalcCalcuTable()
      InteractiveToReport()
      ReportToPic(reptB, reptG, picReport, cColor(GetColorID("ScreenColour")).C, hlMain)
    End If
  End Sub

#Region "  Print Report  "
  Private Sub Print_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmPrint.Click, mncReportPrint.Click, tsbPrint.Click
    'printing

    prnTable.DocumentName = "Report"

    'display the print dialog with the current default printer, print
    If diaPrint.ShowDialog() = Windows.Forms.DialogResult.OK Then
      ' Orientation is forced to portrait before each print.
      prnTable.DefaultPageSettings.Landscape = False
      prnTable.Print()
    End If
  End Sub
  Private Sub PrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPreview.Click, mncReportPreview.Click, tsbPrintPreview.Click
    'print preview
    Dim prev As New PrintPreviewDialog()
    prev.Icon = Me.Icon

    prnTable.DefaultPageSettings.Landscape = False
    prnTable.DocumentName = "Report"
    prev.Document = prnTable

    ' cWindowPP loads settings into the preview window before it is shown and saves them after it
    ' closes.
    cWindowPP.Load(prev)
    prev.Text = "Print Preview"
    prev.ShowDialog()
    cWindowPP.Save(prev)
    prev.Dispose()

  End Sub

  ''' <summary>
  ''' Runs once per printed page and draws the next slice of report rows.
  ''' </summary>
  Private Sub prnTable_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) Handles prnTable.PrintPage
    'this runs for every print event; we need the g object from ev
    'so we know where to print
    Dim iOffL As Integer = 0
    Dim iOffTop As Integer = 0
    ' The *10 scaling pairs with PageScale 0.1 below, so page height and drawing share units, with
    ' 150 taken off for margins. For example, a paper height of 1100 gives 9500.
    Dim iPageHi As Integer = (prnTable.PrinterSettings.DefaultPageSettings.PaperSize.Height - 150) * 10

    If prnTable.DefaultPageSettings.Landscape = True Then
      ' In landscape the paper width becomes the usable height.
      iPageHi = (prnTable.PrinterSettings.DefaultPageSettings.PaperSize.Width - 150) * 10
    End If

    'this calculates the number of pages needed for the print job, // prevents print stacking when the file is really long
    PrinterPageCount = ((modReport.repRows(modReport.repRows.GetUpperBound(0)).Top + modReport.repRows(modReport.repRows.GetUpperBound(0)).Height) \ iPageHi) + 1

    ' PrinterPage counts pages in the current job and is reset to 0 when the job ends.
    PrinterPage = PrinterPage + 1

    ev.Graphics.ResetTransform()
    ev.Graphics.PageScale = 0.1 '1mm!

    ' Hard margins apply only on a real printer, so the drawing is shifted up and left by them;
    ' the preview is drawn unshifted.
    If prnTable.PrintController.IsPreview = False Then
      iOffL = Convert.ToInt32(ev.PageSettings.HardMarginX * -10.0)
      iOffTop = Convert.ToInt32(ev.PageSettings.HardMarginY * -10.0)
    End If

    ' PrintReport returns the next row to print, or 0 when every row has been drawn, which ends
    ' the job.
    PrinterRow = PrintReport(ev.Graphics, iPageHi, iOffL, iOffTop, PrinterRow, prnTable.DocumentName)
    PrinterAreaTop = PrinterAreaTop + iPageHi
    ev.HasMorePages = (PrinterRow <> 0)

    If ev.HasMorePages = False Then
      PrinterAreaTop = 0
      PrinterPage = 0
    End If

  End Sub

  Private Sub tsmCopyAsImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mncCopyAsImage.Click, tsmCopyImage.Click
    'we have to copy from the background, not the form
    Dim iData As New DataObject
    ' The report bitmap reptB is copied; the True argument to SetDataObject keeps it on the
    ' clipboard after the program exits.
    iData.SetData(DataFormats.Bitmap, True, reptB)
    Clipboard.SetDataObject(iData, True)
  End Sub
#End Region

  Private Sub SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mncSelectAll.Click, tsmSelectAll.Click
    ' The highlighted bitmap replaces the picture so the selection is shown.
    HighlightReport(hlMain, reptB, eHighLight.SelectAll)
    picReport.Image = hlMain.bSel
  End Sub

  Private Sub mncCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mncCopy.Click, tsbCopyReport.Click, tsmCopy.Click
    Dim sCopy As String = ""
    ' The selected text is copied, or all report text when nothing is selected.
    sCopy = hlMain.SelectedToText
    If sCopy = "" Then sCopy = hlMain.AllText
    If sCopy = "" Then
      MessageBox.Show("Nothing to put in clipboard")
      Exit Sub
    End If
    Clipboard.SetText(sCopy)
  End Sub

  Private Sub mncReportSaveCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mncReportSaveCSV.Click, tsmReportCSV.Click
    MakeFullReport()
    modReport.SaveReport("csv")
  End Sub

  ''' <summary>
  ''' Only on the batch tab: if the current file's output is partial, it is recalculated in full and
  ''' redrawn before saving.
  ''' </summary>
  Private Sub MakeFullReport()
    Dim B As Integer
    If tabsMain.SelectedIndex <> eViewMode.batch Then Exit Sub 'we're in interactive mode-able to handle partials

    B = cBatch.curFileID
    If cBatch.cFiles(B).OutputPartial = True Then
      CalcBatch(cPref, False, B)
      DrawBatch()
    End If
  End Sub

  Private Sub mncReportSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mncReportSave.Click, tsmReportSave.Click
    MakeFullReport()
    SaveReport("txt")
  End Sub

  Private Sub mncReportPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mncReportPDF.Click, tsmReportPDF.Click
    MakeFullReport()
    SaveReport("pdf")
  End Sub

  Private Sub RefreshReport()
    ' Each change restarts the timer, so a burst of changes leads to one recalculation when the
    ' timer ticks; tmpNumChanges counts the changes.
    cProject.tmpNumChanges += 1
    timRefresh.Enabled = False
    timRefresh.Enabled = True
  End Sub

  Private Sub timRefresh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timRefresh.Tick
    ' The timer is disabled first so it fires once per burst; the range values are updated before
    ' the table is rebuilt.
    timRefresh.Enabled = False
    UpdateCalcuTable()
    ShowCalcuTable()
  End Sub
  Private Sub lstAxis_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstAxisX.ItemCheck, lstAxisY.ItemCheck

    ' Check changes are accepted only while AllowCheck is set by the mouse handler; any other
    ' change is reverted by restoring the current value. The list's Tag names the input field
    ' whose range is updated.
    If AllowCheck Then
      Dim s As CheckedListBox = sender
      Dim eTag As eFieldsIn = s.Tag
      CType(s.Items(e.Index), clsRangeItem).checked = (e.NewValue = CheckState.Checked)
      cInteractive.cRange(eTag).UpdateValues()
      RefreshReport()
    Else
      e.NewValue = e.CurrentValue
    End If

  End Sub

  Private Sub lstAxis_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstAxisX.MouseClick, lstAxisY.MouseClick
    Dim s As CheckedListBox = sender
    ' Only clicks within 15 pixels of the left edge toggle an item; the loop finds the item whose
    ' rectangle contains the click's Y.
    If e.X < 15 Then
      For iItem As Integer = 0 To s.Items.Count - 1
        If e.Y >= s.GetItemRectangle(iItem).Top Then
          If e.Y <= s.GetItemRectangle(iItem).Bottom Then
            AllowCheck = True
            If s.GetItemChecked(iItem) = True Then
              s.SetItemCheckState(iItem, CheckState.Unchecked)
            Else
              s.SetItemCheckState(iItem, CheckState.Checked)
            End If
            ' Cleared at once so later check changes from other sources are reverted.
            AllowCheck = False
            Exit For
          End If
        End If
      Next iItem
    End If
  End Sub

  Friend Sub CopyFolder(ByVal FromPath As String, ByVal ToPath As String, Optional ByVal Pattern As String = "*.*")
    Dim File As String
    Dim Files As String()

    ' Nothing is copied if the destination already exists or the source is missing.
    If Directory.Exists(ToPath) Then Exit Sub
    If Not Directory.Exists(FromPath) Then Exit Sub
    Directory.CreateDirectory(ToPath)
    Files = Directory.GetFiles(FromPath, Pattern)
    For Each File In Files
      ' Only top-level files matching Pattern are copied, overwriting existing ones. Each target
      ' name is ToPath plus the part of the source path after FromPath. For example, FromPath
      ' "src" and file "src\x.txt" give "\x.txt", so ToPath "dst" gives "dst\x.txt".
      System.IO.File.Copy(File, ToPath & File.Substring(FromPath.Length), True)
    Next File


  End Sub

End Class
