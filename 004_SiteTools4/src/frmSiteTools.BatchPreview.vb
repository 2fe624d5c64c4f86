' Sets up the form's working folders and builds the on-screen preview of a batch conversion, with
' string comparisons made case-insensitive by Option Compare Text. SetPaths resolves the temp,
' program, documents and template folders, falling back through several candidates for pathPlotsy.
' ShowBatch clamps the current file index, derives output columns from the template's input
' columns through SetupOutputCols, copies output options into the controls while Loading is set,
' then previews and lists the files. DrawBatch turns the current file's header cells and
' OutputCells grid into repRows and repTabs, which ReportToPic paints onto picReport.
' AddTextHeader, AddString and ShowOutCols help write delimited or fixed-width text and list the
' usable output columns.
Option Compare Text

Imports System.IO

Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every folder path is given a trailing "\" before sub-folder names are appended, so
    ''' concatenations such as pathTemp &amp; "SiteTools\" always form valid paths.
    ''' </summary>
    Friend Sub SetPaths()

        pathTemp = My.Computer.FileSystem.SpecialDirectories.Temp
        pathProg = Application.StartupPath
        ' The parent folder is everything before the last separator of the startup path, so a
        ' startup folder of C:\Apps\SiteTools gives C:\Apps.
        Dim pathParent = pathProg.Substring(0, pathProg.LastIndexOf(IO.Path.DirectorySeparatorChar))

        pathPlotsyTemp = My.Computer.FileSystem.SpecialDirectories.Temp

        ' A path that already ends in "\" is left unchanged, so a root folder such as C:\ does not
        ' get a doubled separator.
        If Not pathTemp.EndsWith("\") Then pathTemp &= "\"
        If Not pathProg.EndsWith("\") Then pathProg &= "\"
        If Not pathParent.EndsWith("\") Then pathParent &= "\"
        If Not pathPlotsyTemp.EndsWith("\") Then pathPlotsyTemp &= "\"

        pathPlotsyTemp &= "PLOTSY\"

        pathTemp &= "SiteTools\"

        ' My.Computer.FileSystem.CreateDirectory also creates any missing parent folders; only the
        ' SiteTools temp folder is checked again and reported if it still does not exist.
        If Not Directory.Exists(pathTemp) Then My.Computer.FileSystem.CreateDirectory(pathTemp)
        If Not Directory.Exists(pathPlotsyTemp) Then My.Computer.FileSystem.CreateDirectory(pathPlotsyTemp)

        If Not Directory.Exists(pathTemp) Then
            AddMsg("Temp path wasn't created: " & pathTemp, eMsgTyp.err)
        End If

        ' The registry setting is tried first; a value naming a folder that no longer exists is
        ' reported and cleared so the fallbacks below run.
        pathPlotsy = rgkSiteTools.GetValue("pathPlotsy", "").ToString()
        If pathPlotsy <> "" Then
            If Not (Directory.Exists(pathPlotsy)) Then
                AddMsg("Plotsy folder specified in Registry does not exist!", eMsgTyp.err)
                pathPlotsy = ""
            End If
        End If

        ' Fallback order is a Plotsy2 folder beside the program folder, then a fixed sub-folder
        ' under the 64-bit Program Files folder read from %ProgramW6432%; if neither exists,
        ' pathPlotsy is left as an empty string and an error is logged.
        If pathPlotsy = "" Then
            pathPlotsy = pathParent & "Plotsy2\"

            If Not (Directory.Exists(pathPlotsy)) Then
                pathPlotsy = Environment.ExpandEnvironmentVariables("%ProgramW6432%") & "\TIPSY 4.7\Plotsy2\"
                If Not (Directory.Exists(pathPlotsy)) Then
                    AddMsg("Plotsy path not found!", eMsgTyp.err)
                    pathPlotsy = ""
                End If
            End If
        End If

        pathMyDocST = My.Computer.FileSystem.SpecialDirectories.MyDocuments

        If Not pathMyDocST.EndsWith("\") Then pathMyDocST &= "\"
        pathMyDocST &= "SiteTools\"
        pathTemplates = pathMyDocST & "templates\"

        ' Samples and templates are copied from the program folder into the user's documents
        ' SiteTools folder each time SetPaths runs.
        CopyFolder(pathProg & "Samples\", pathMyDocST & "Samples\", "*.*")
        CopyFolder(pathProg & "templates\", pathTemplates, "*.*")
        pathSave = pathMyDocST

        ' The stored import path is kept only when it names an existing file; an empty or stale
        ' value falls back to the documents SiteTools folder.
        PathImport = rgkSiteTools.GetValue("ImportPath", "")
        If PathImport = "" OrElse Not File.Exists(PathImport) Then
            PathImport = pathMyDocST
        End If

        chmSitetools = pathProg & "SiteTools.chm"

    End Sub

    ''' <summary>
    ''' r always holds the index of the last filled row, starting at -1; repRows starts with 51
    ''' slots for heading rows, is grown to fit the data rows, and is trimmed to r + 1 entries
    ''' before drawing.
    ''' </summary>
    Private Sub DrawBatch()
        Dim r As Integer = -1
        ReDim repRows(50)

        Dim [iF] = cBatch.curFileID
        If cBatch.curFileID > -1 Then
            Dim oPath As String = ""
            ' The output file name is recomputed on every draw, so the header shows the name
            ' produced by the current template.
            cBatch.cFiles([iF]).OutputFilename = OutputFileName(cBatch.cFiles([iF]).InputFilename, cBatch.cTemplate, oPath)

            ReDim repCell(5)
            repCell(0) = New modReport.clsRepCell("HeaderBold", "Text", 0, "Linear", "HeaderBorder", StringAlignment.Center)
            repCell(1) = New modReport.clsRepCell("Header", "Text", 0, "", "CellBorder", StringAlignment.Far)
            repCell(2) = New modReport.clsRepCell("Text", "Text", 0, "", "", StringAlignment.Near)
            repCell(3) = New modReport.clsRepCell("Bold", "Text", 0, "", "", StringAlignment.Near)
            repCell(4) = New modReport.clsRepCell("Header", "Text", 0, "", "CellBorder", StringAlignment.Near)
            repCell(5) = New modReport.clsRepCell("Header", "Text", 0, "", "CellBorder", StringAlignment.Center)

            Dim cellW(-1) As Integer
            Dim cellAl(-1) As Integer
            ' headerCells is rebuilt from nothing so that it, cellW and cellAl share one index per
            ' visible column.
            ReDim cBatch.cFiles([iF]).headerCells(-1)

            With cBatch.cTemplate
                Dim idx As Integer = -1
                For iCol = 0 To .cColOut.GetUpperBound(0)
                    ' Only columns that are both displayed and usable appear, so idx counts
                    ' visible columns, not template columns; units go on a second header line,
                    ' e.g. "Height" becomes "Height", a line break, then "(units)".
                    If .cColOut(iCol).Display And .cColOut(iCol).Useable Then
                        idx += 1
                        ReDim Preserve cBatch.cFiles([iF]).headerCells(idx)
                        ReDim Preserve cellW(idx)
                        ReDim Preserve cellAl(idx)
                        cellW(idx) = .cColOut(iCol).ColWidth
                        cBatch.cFiles([iF]).headerCells(idx) = .cColOut(iCol).Header
                        If .cColOut(iCol).sUnits <> "" Then cBatch.cFiles([iF]).headerCells(idx) &= vbCrLf & "(" & .cColOut(iCol).sUnits & ")"
                        ' Alignment becomes the integer codes used as the style array of data
                        ' rows; an Align value other than these three leaves its entry at 0.
                        Select Case .cColOut(iCol).Align
                            Case modReport.eAlign.Left
                                cellAl(idx) = 4
                            Case modReport.eAlign.Right
                                cellAl(idx) = 1
                            Case modReport.eAlign.Middle
                                cellAl(idx) = 5
                        End Select
                    End If
                Next iCol
            End With

            ' Three tab sets are built: a single stop, one stop per visible column taken from
            ' cellW, and a two-stop set.
            ReDim repTabs(2)
            Dim Tab01() As Integer = {7000}
            Dim Tab08() As Integer = {1250, 5750}
            repTabs(0) = New modReport.clsRepTabs(Tab01)
            repTabs(1) = New modReport.clsRepTabs(cellW)
            repTabs(2) = New modReport.clsRepTabs(Tab08)

            Dim Fnt01() As Integer = {3}
            Dim Sty00() As Integer = {0}
            Dim Sty01() As Integer = {2}

            ' When the file header is on, five rows come first: program name, a fixed organisation
            ' line, a blank row, the date and the Sindex version.
            If cBatch.cTemplate.OutputFileHeader Then
                r += 1
                repRows(r) = New modReport.clsRepRow(ProgName, 200, 0, -1, Fnt01)
                r += 1
                repRows(r) = New modReport.clsRepRow("Example Agency - Data Services Office", 200, 0, -1, Fnt01)
                r += 1
                repRows(r) = New modReport.clsRepRow("", 200, 0, -1, Sty01)
                r += 1
                Dim aPairs() As String = {"Date:", Now.ToString("MMM d, yyyy")}
                repRows(r) = New modReport.clsRepRow(aPairs, 200, 2, -1, Sty01)
                r += 1
                aPairs = {"Sindex Version:", SIndexVersionNumber}
                repRows(r) = New modReport.clsRepRow(aPairs, 200, 2, -1, Sty01)
            End If

            ' An empty DataRows array replaces the whole table with a single message row.
            If cBatch.cFiles([iF]).DataRows.GetUpperBound(0) = -1 Then
                r += 1
                Dim aPairs() As String = {"", "No rows of data loaded, please inport or paste data."}
                repRows(r) = New modReport.clsRepRow(aPairs, 500, 2, -1, Sty01)
            Else

                If cBatch.cTemplate.OutputFileHeader Then
                    ' A preference row is shown only when the batch has no input column for that
                    ' value (its id is -1); a seedling age or height of -1 prints "use default",
                    ' and 2 prints "2.0".
                    If cPref IsNot Nothing Then
                        If cBatch.idLoc = -1 Then
                            r += 1
                            Dim aPairs() As String = {"Location:",
                                      cPref.Loc.sName}
                            repRows(r) = New modReport.clsRepRow(aPairs, 200, 2, -1, Sty01)
                        End If

                        If cBatch.idRgn = -1 Then
                            r += 1
                            Dim aPairs() As String = {"Regeneration:",
                                      cPref.Rgn.sName}
                            repRows(r) = New modReport.clsRepRow(aPairs, 200, 2, -1, Sty01)
                        End If

                        If cBatch.idSTag = -1 Then
                            r += 1
                            Dim aPairs() As String = {"Seedling Age:",
                                      If(cPref.SeedlingAge = -1, "use default", cPref.SeedlingAge.ToString("0.0"))}
                            repRows(r) = New modReport.clsRepRow(aPairs, 200, 2, -1, Sty01)
                        End If

                        If cBatch.idSTht = -1 Then
                            r += 1
                            Dim aPairs() As String = {"Seedling Height:",
                                      If(cPref.SeedlingHeight = -1, "use default", cPref.SeedlingHeight.ToString("0.0"))}
                            repRows(r) = New modReport.clsRepRow(aPairs, 200, 2, -1, Sty01)
                        End If
                    End If

                    r += 1
                    Dim aPair() As String = {"Input File:", cBatch.cFiles([iF]).InputFilename}
                    repRows(r) = New modReport.clsRepRow(aPair, 200, 2, -1, Sty01)

                    r += 1
                    Dim aPair02() As String = {"Output File:", cBatch.cFiles([iF]).OutputFilename}
                    repRows(r) = New modReport.clsRepRow(aPair02, 200, 2, -1, Sty01)

                    r += 1
                    repRows(r) = New modReport.clsRepRow("", 200, 0, -1, Sty01)
                End If

                ' ResC is sized to the visible header count and reused for the column-header row
                ' and for every data row.
                Dim ResC(cBatch.cFiles([iF]).headerCells.GetUpperBound(0)) As String

                If cBatch.cTemplate.OutputColumHeaders Then
                    For iCol = 0 To cBatch.cFiles([iF]).headerCells.GetUpperBound(0)
                        ResC(iCol) = cBatch.cFiles([iF]).headerCells(iCol)
                    Next iCol
                    r += 1
                    repRows(r) = New modReport.clsRepRow(ResC, 700, 1, 0, Sty00)
                End If

                ' OutputCells is indexed (column, row), so GetUpperBound(1) is the last data row;
                ' with r = 10 and 100 data rows, a partial preview grows repRows to bound 111,
                ' leaving slot 111 for the partial notice.
                Dim partialLines As Integer = 1
                If cBatch.cFiles([iF]).OutputPartial Then partialLines = 2
                ReDim Preserve repRows(cBatch.cFiles([iF]).OutputCells.GetUpperBound(1) + r + partialLines)

                For iRow = 0 To cBatch.cFiles([iF]).OutputCells.GetUpperBound(1)
                    ' Copying into ResC requires OutputCells to have no more columns than
                    ' headerCells, because ResC was sized from the visible header count.
                    For iCol = 0 To cBatch.cFiles([iF]).OutputCells.GetUpperBound(0)
                        ResC(iCol) = cBatch.cFiles([iF]).OutputCells(iCol, iRow)
                    Next iCol
                    r += 1
                    repRows(r) = New modReport.clsRepRow(ResC, 200, 1, 0, cellAl)
                Next iRow
            End If

            ' The partial notice row and the OutputInfo text both depend on OutputPartial, so the
            ' status message matches the preview shown.
            If cBatch.cFiles([iF]).OutputPartial Then
                r += 1
                repRows(r) = New modReport.clsRepRow("This preview only contains the first " & cBatch.cTemplate.PreivewRows.ToString & " rows of your data.", 200, 0, -1, Fnt01)
                cBatch.cFiles([iF]).OutputInfo = "Paritial Preview Only, press process to save results."
            Else
                cBatch.cFiles([iF]).OutputInfo = "Preview Only, press process to save results."
            End If
        Else
            ' With no file selected, a single message row is drawn, passing Nothing as its style
            ' array.
            r += 1
            repRows(r) = New modReport.clsRepRow("No rows of data loaded, please inport or paste data.", 200, 0, -1, Nothing)
        End If
        ' Trimming leaves exactly the rows filled; at least one row is always present at this
        ' point.
        ReDim Preserve repRows(r)

        ReportToPic(reptB, reptG, picReport, cColor(GetColorID("ScreenColour")).C, hlMain)
    End Sub

    Private Sub ShowBatch(preview As Boolean)
        ' The index is clamped into range: with three files (bound 2), an index of 5 becomes 2;
        ' with no files it becomes -1; with files and an index of -1 it becomes 0.
        If cBatch.curFileID >= cBatch.cFiles.GetUpperBound(0) Then cBatch.curFileID = cBatch.cFiles.GetUpperBound(0)
        If cBatch.cFiles.GetUpperBound(0) < 0 Then
            cBatch.curFileID = -1
        ElseIf cBatch.curFileID < 0 Then
            cBatch.curFileID = 0
        End If

        If cBatch.curFileID > -1 Then
            If cBatch.cFiles(cBatch.curFileID).DataRows.GetUpperBound(0) > -1 Then
                SetupOutputCols()
                ' Loading is True only while the template's output settings are copied into the
                ' controls, so code that checks Loading can tell these are not user changes.
                Loading = True
                cmbDelim.SelectedIndex = cBatch.cTemplate.eOutDel
                txtDelimOther.Text = cBatch.cTemplate.OtherOutDelim
                chkColumnHeaders.Checked = cBatch.cTemplate.OutputColumHeaders
                chkFileHeader.Checked = cBatch.cTemplate.OutputFileHeader
                Loading = False
            End If
            ' PreviewBatch runs for any selected file, including one without data rows, whose
            ' columns and controls were not refreshed above.
            PreviewBatch()
        End If
        ShowFiles()
    End Sub

    ''' <summary>
    ''' Fixed format pads the field to colwidth before the value, e.g. "Date:" with colwidth 16 gets
    ''' 11 spaces, while a longer field gets none; other formats join field and value with the
    ''' output delimiter, wrapping either in double quotes when it contains that delimiter.
    ''' </summary>
    Private Sub AddTextHeader(sb As System.Text.StringBuilder,
                              Field As String,
                              Value As String,
                              eD As eDelim,
                              Optional colwidth As Integer = 16)
        Dim lenT As Integer

        If eD = eDelim.Fixed Then
            sb.Append(Field)
            lenT = colwidth - Field.Length
            If lenT > 0 Then sb.Append(Space(lenT))
            sb.AppendLine(Value)
        Else
            If Field.Contains(cOutDelim(eD)) Then
                sb.Append($"""{Field}""")
            Else
                sb.Append(Field)
            End If
            sb.Append(cOutDelim(eD))
            If Value.Contains(cOutDelim(eD)) Then
                sb.AppendLine($"""{Value}""")
            Else
                sb.AppendLine(Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The word is trimmed, cut to len characters and placed into ch inside the field starting at
    ''' pos; Right shifts it by len - lenS and Middle by half of that, so "12.5" in a field of 8
    ''' starts at pos + 4 or pos + 2; ch must hold at least pos + len characters, and Nothing writes
    ''' nothing.
    ''' </summary>
    Private Sub AddString(ByRef ch() As Char, word As String, pos As Integer, len As Integer, align As modReport.eAlign)
        If word IsNot Nothing Then
            word = word.Trim
            Dim lenS As Integer = word.Length
            If lenS > len Then
                lenS = len
                word = word.Substring(0, len)
            End If

            Select Case align
                Case modReport.eAlign.Right
                    pos += (len - lenS)
                Case modReport.eAlign.Middle
                    pos += (len - lenS) \ 2
            End Select

            Dim c() As Char = word.ToCharArray
            For ipos = 0 To lenS - 1
                ch(pos + ipos) = c(ipos)
            Next ipos
        End If
    End Sub

    ''' <summary>
    ''' Output columns are matched to inputs by ColInID and to calculations by eCalcType, so
    ''' existing columns keep their Display choice across calls; everything is first marked unusable
    ''' and only columns reached again below become Useable.
    ''' </summary>
    Private Sub SetupOutputCols()
        With cBatch.cTemplate

            ' reset all to unused
            For iCol = 0 To .cColOut.GetUpperBound(0)
                .cColOut(iCol).Useable = False
            Next iCol

            ' An output delimiter of none inherits the input delimiter and its custom character.
            If .eOutDel = eDelim.none Then
                .eOutDel = .eInDel
                .OtherOutDelim = .OtherInDelim
            End If

            ' These flags record which kinds of input column are being processed and decide which
            ' calculated columns are offered below.
            Dim tage As Boolean = False
            Dim ht As Boolean = False
            Dim si As Boolean = False
            Dim sp As Boolean = False
            Dim y2bh As Boolean = False
            Dim bhage As Boolean = False
            Dim totage As Boolean = False
            Dim RefSp As Boolean = False
            Dim RefSI As Boolean = False

            Dim cOut As Integer = -1

            ' loop through all the Inputs
            For cIn = 0 To .cColIn.GetUpperBound(0)
                If .cColIn(cIn).Process Then
                    ' either add to an existing column or add a new column
                    cOut = -1
                    For iCol = 0 To .cColOut.GetUpperBound(0)
                        If .cColOut(iCol).ColInID = cIn Then
                            cOut = iCol
                            Exit For
                        End If
                    Next iCol


                    ' A new output column is created only when no existing one points at this
                    ' input, and it starts out displayed.
                    If cOut = -1 Then
                        cOut = .cColOut.GetUpperBound(0) + 1
                        ReDim Preserve .cColOut(cOut)
                        .cColOut(cOut) = New clsColumnOut
                        .cColOut(cOut).ColInID = cIn
                        Select Case .cColIn(cIn).eType
                            Case eInput.none, eInput.Species, eInput.ReferenceSpecies, eInput.Curve, eInput.SpeciesName, eInput.SiteIdx
                                .cColOut(cOut).Align = eAlign.Left
                            Case Else
                                .cColOut(cOut).Align = eAlign.Right
                        End Select
                        .cColOut(cOut).Display = True
                    End If

                    ' set the header by default, though can be overwritten it more then one column gets used
                    Select Case .cColIn(cIn).eType
                        ' An untyped input keeps its own name as header; typed inputs take the
                        ' standard label and units for their type.
                        Case eInput.none
                            .cColOut(cOut).Header = .cColIn(cIn).Name
                        Case Else
                            .cColOut(cOut).Header = sInput(.cColIn(cIn).eType)
                            .cColOut(cOut).sUnits = sInputUnits(.cColIn(cIn).eType)
                    End Select

                    ' set the width and alignment
                    .cColOut(cOut).CharFrom = .cColIn(cIn).firstChar + 1
                    .cColOut(cOut).CharWidth = .cColIn(cIn).numbChar
                    .cColOut(cOut).ColWidth = Math.Max(750, .cColIn(cIn).numbChar * 75)
                    .cColOut(cOut).Align = .cColIn(cIn).Align

                    ' set the formatting
                    If .cColIn(cIn).IsNumeric = eChkType.no Then
                        .cColOut(cOut).sFormat = ""
                    Else
                        ' by default force at least on decimal place so result looks numeric with right justifcation
                        .cColOut(cOut).sFormat = "0."
                        For idec As Integer = 1 To .cColIn(cIn).MaxDecimals
                            .cColOut(cOut).sFormat &= "0"
                        Next idec
                    End If

                    .cColOut(cOut).Useable = True

                    ' A reference species together with a reference site index also counts as
                    ' having a site index.
                    If .cColIn(cIn).eType = eInput.ReferenceSpecies Then RefSp = True
                    If .cColIn(cIn).eType = eInput.ReferenceSI Then RefSI = True
                    If RefSI And RefSp Then si = True

                    ' Either age input sets tage, while totage and bhage record which of the two
                    ' age kinds is present.
                    If .cColIn(cIn).eType = eInput.TAge Then tage = True : totage = True
                    If .cColIn(cIn).eType = eInput.BHAge Then tage = True : bhage = True
                    If .cColIn(cIn).eType = eInput.Height Then ht = True
                    If .cColIn(cIn).eType = eInput.SiteIndex Then si = True
                    If .cColIn(cIn).eType = eInput.Species Then sp = True
                    If .cColIn(cIn).eType = eInput.Y2BH Then y2bh = True
                End If
            Next cIn

            ' add in the calcs
            Dim cCO As eBCalc = eBCalc.none ' conversion

            ' The three site-index choices below are mutually exclusive, each needing species plus
            ' exactly two of age, height and site index; with all four inputs present, cSI and
            ' cBHSI stay none.
            If RefSI And RefSp Then
                cCO = eBCalc.SiteConversion
            End If

            Dim cSI As eBCalc = eBCalc.none ' site index calc
            Dim cBHSI As eBCalc = eBCalc.none ' site index calc
            If Not tage And sp And ht And si Then
                cSI = eBCalc.AgeTotalHeightSite
                cBHSI = eBCalc.AgeBreastHeightSite
            End If
            If Not si And sp And tage And ht Then
                cSI = eBCalc.SiteAgeHeight
            End If
            If Not ht And sp And tage And si Then
                cSI = eBCalc.HeightAgeSiteSmooth
            End If

            ' A growth-intercept variant is offered only alongside the site-from-age-height and
            ' height-from-age-and-site calculations.
            Dim csg As eBCalc = eBCalc.none ' site_Growth_intercepts
            If cSI = eBCalc.SiteAgeHeight Then
                csg = eBCalc.SiteNoGIAgeHeight
            End If
            If cSI = eBCalc.HeightAgeSiteSmooth Then
                csg = eBCalc.HeightAgeSiteOld
            End If

            Dim cY2BH As eBCalc = eBCalc.none ' years to breast height
            ' Years to breast height is calculated only when it is not already an input.
            If Not y2bh Then cY2BH = eBCalc.YearsToBH

            Dim cA As eBCalc = eBCalc.none
            ' The missing age kind is calculated when exactly one of total age and breast-height
            ' age is an input; with both or neither present, no age column is added.
            If Not bhage And totage Then cA = eBCalc.BHAge
            If bhage And Not totage Then cA = eBCalc.TotalAge

            ' calcs, Width and Align are parallel arrays by index; entries that are none are
            ' skipped, and the last seven calculations are always added.
            Dim calcs() As eBCalc = {cCO, cSI, cBHSI, csg, cY2BH, cA,
                eBCalc.SpeciesName, eBCalc.SiteIndexSpecies, eBCalc.SiteIndexSpeciesCode,
                eBCalc.Curve, eBCalc.CurveID, eBCalc.GICurve, eBCalc.GICurveID}
            Dim Width() As Integer = {750, 750, 750, 750, 750, 750,
                1500, 1500, 750,
                2500, 500, 2500, 500}
            Dim Align() As modReport.eAlign = {modReport.eAlign.Right, modReport.eAlign.Right, modReport.eAlign.Right, modReport.eAlign.Right,
                modReport.eAlign.Right, modReport.eAlign.Right,
                modReport.eAlign.Right, modReport.eAlign.Left, modReport.eAlign.Left,
                modReport.eAlign.Left, modReport.eAlign.Right, modReport.eAlign.Left, modReport.eAlign.Right}

            For iCalc = 0 To calcs.GetUpperBound(0)
                If calcs(iCalc) <> eBCalc.none Then
                    cOut = -1
                    For iCol = 0 To .cColOut.GetUpperBound(0)
                        ' Without an early exit, the last column with a matching calculation type
                        ' is the one reused.
                        If .cColOut(iCol).eCalcType = calcs(iCalc) Then cOut = iCol
                    Next iCol
                    ' New calculated columns start hidden except the entry at index 0, the site
                    ' conversion; existing ones keep their Display setting and are only marked
                    ' Useable again.
                    If cOut = -1 Then
                        cOut = .cColOut.GetUpperBound(0) + 1
                        ReDim Preserve .cColOut(cOut)
                        .cColOut(cOut) = New clsColumnOut
                        .cColOut(cOut).eCalcType = calcs(iCalc)
                        .cColOut(cOut).Header = sCalc(calcs(iCalc))
                        .cColOut(cOut).sUnits = sCalcUnit(calcs(iCalc))
                        .cColOut(cOut).Align = Align(iCalc)
                        .cColOut(cOut).Display = False
                        .cColOut(cOut).ColWidth = Width(iCalc)
                        .cColOut(cOut).Display = (iCalc = 0)
                        .cColOut(cOut).CharFrom = 0
                        .cColOut(cOut).CharWidth = 0
                    End If
                    .cColOut(cOut).Useable = True
                End If
            Next iCalc

        End With
    End Sub

    ''' <summary>
    ''' Only usable columns are listed, so SelID maps curColID, an index into cColOut, to its list
    ''' position, and stays -1 to clear the selection when that column is not listed; AllowCheck is
    ''' True only while the list is filled with each column's Display state as its check.
    ''' </summary>
    Private Sub ShowOutCols(Optional curColID As Integer = -1)
        Dim SelID As Integer = -1
        With cBatch.cTemplate
            lstOutput.Items.Clear()
            AllowCheck = True
            For i = 0 To .cColOut.GetUpperBound(0)
                If .cColOut(i).Useable Then
                    Dim idx As Integer = lstOutput.Items.Add(.cColOut(i), .cColOut(i).Display)
                    If i = curColID Then SelID = idx
                End If
            Next i
            lstOutput.SelectedIndex = SelID
            AllowCheck = False
        End With
    End Sub


End Class
