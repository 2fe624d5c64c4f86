' Loads styles, unit conversions and page layouts from tab-separated text files into module-level
' arrays, then uses them to draw owner-drawn list entries, shape outlines and page geometry.
' SetupPaths must run first, after rgkPlotsy is opened, because it sets the folder paths that
' SetupDefaults reads; SetupDefaults then appends to Colours, Fonts, LineStyle, cPalettes,
' cUnitConv and cLayouts. CalcPageLayout turns one loaded layout into absolute rectangles, and
' CalcGraphLayout then splits the graph rectangle into title, axes and drawing area. txtStyles
' writes the style tables back in the format LoadStyles reads. Option Compare Text makes the = and
' Select Case string tests here case-insensitive, so topic headers, keywords and units match in
' any case.
Option Compare Text
Imports Plotsy2.modType

Module modPlotsy2

   ''' <summary>
   ''' Registry key that SetupPaths reads ImportPath and UserPath from; it must be opened before
   ''' SetupPaths runs.
   ''' </summary>
   Friend rgkPlotsy As Microsoft.Win32.RegistryKey
   Friend Appname As String = "Plotsy"
   Friend Appname2 As String = "Plotsy2"
   Friend PlotsyCurUserKey As String = "Software\Ministry of Forests\Plotsy"
   Friend VersionDate As Date = #3/6/2025#
   Friend VersionType As String = "" 'beta,RC
   Friend Trans() As Integer = {255, 170, 113, 76, 50, 33, 22, 14, 9, 6}
   Friend scl As Double = 1
   ''' <summary>
   ''' Cleared by LoadStyles, so freshly loaded style tables start out not dirty.
   ''' </summary>
   Friend StylesDirty As Boolean = False
   Friend tab As String = vbTab
   Friend nl As String = vbNewLine
   Friend cr As Char = ChrW(13)

   ''' <summary>
   ''' Default page size used by CalcPageLayout when a layout gives no PageWidth or PageHeight, or
   ''' gives zero.
   ''' </summary>
   Friend gPageWidth As Int32 = 11000
   Friend gPageHeight As Int32 = 8500
   Friend curLayout As clsLayout = Nothing

   Friend pathTemp As String = ""
   Friend pathLastUser As String = "" 'For use with the New...Open path
   Friend pathDefaultUser As String = ""
   Friend pathProg As String = ""          'Program path
   Friend pathTemplates As String = ""
   Friend pathImport As String = ""

   Friend pathSamples As String = ""

   ''' <summary>
   ''' Style tables grown one entry at a time by ReDim Preserve. LoadStyles puts its built-in
   ''' defaults at index 0, and txtStyles starts at index 1 so those defaults are never saved.
   ''' </summary>
   Friend Colours() As clsColor = {}
   Friend Fonts() As clsFont = {}
   Friend LineStyle() As clsLineStyle = {}
   ''' <summary>
   ''' Holds the same clsLineStyle objects as LineStyle, but only those whose names start with
   ''' "line".
   ''' </summary>
   Friend AutoLineStyle() As clsLineStyle = {}

   'added layout definitions for v4.2
   Friend cLayouts(-1) As clsLayout
   ''' <summary>
   ''' Palettes are looked up by case-insensitive name; an existing palette with the same name is
   ''' replaced in place, not duplicated.
   ''' </summary>
   Friend cPalettes(-1) As clsPalette
   ''' <summary>
   ''' Shared placeholder column entry, created once by SetupDefaults with aiColID -1.
   ''' </summary>
   Friend cColNone As clsCol = Nothing

   Friend useAlphaOnSolidFills As Boolean = True

   ''' <summary>
   ''' Fade strength used when building clsColor.TransparentColour; at 85 each channel is scaled to
   ''' a third and 170 is added.
   ''' </summary>
   Private AlphaSolidFill As Int32 = 85

   ''' <summary>
   ''' Shape choices in list order, built from eShape bit flags: index 0 is none, 1 to 10 are the
   ''' filled shapes, and 11 to 20 are the same shapes as outlines. GetShapeID, NextShape and
   ''' DrawItemSymbol all index this array.
   ''' </summary>
   Friend AutoShapes() As eShape = {eShape.none, _
                                    eShape.filled Or eShape.circle, _
                                    eShape.filled Or eShape.square, _
                                    eShape.filled Or eShape.diamond, _
                                    eShape.filled Or eShape.triangle, _
                                    eShape.filled Or eShape.star4, _
                                    eShape.filled Or eShape.star5, _
                                    eShape.filled Or eShape.star6, _
                                    eShape.filled Or eShape.star8, _
                                    eShape.filled Or eShape.plus, _
                                    eShape.filled Or eShape.x, _
                                    eShape.circle, _
                                    eShape.square, _
                                    eShape.diamond, _
                                    eShape.triangle, _
                                    eShape.star4, _
                                    eShape.star5, _
                                    eShape.star6, _
                                    eShape.star8, _
                                    eShape.plus, _
                                    eShape.x}

   ''' <summary>
   ''' Keywords for the Legend setting in layout files. They are in the same order as eLegend, so a
   ''' match at position n is stored as eLegend n.
   ''' </summary>
   Friend sLegend() As String = {"off", "custom", "auto", "tr", "tl", "lr", "ll"}
   Friend cUnitConv(-1) As clsUnitConversion

#Region " Registry "

   ''' <summary>
   ''' Maps a stored eShape flag value to its index in AutoShapes. The outline bit (1) is removed
   ''' first. For example, "11" becomes 10 (filled + square), which is index 2, and "5" becomes 4
   ''' (circle), which is index 11. Text that does not parse, or a value with no match, returns 0,
   ''' the none entry.
   ''' </summary>
   Friend Function GetShapeID(ShapeNum As String) As Int32
      Dim num As Int32 = 0
      If Int32.TryParse(ShapeNum, num) Then
         If (num And 1) = 1 Then
            num -= 1 'don't support odd values anymore
         End If
         For i As Int32 = 0 To AutoShapes.GetUpperBound(0)
            If num = AutoShapes(i) Then
               Return i
            End If
         Next
      End If
      Return 0
   End Function

   ''' <summary>
   ''' Shows frmInput with val pre-selected. On OK, val receives the edited text. On any other
   ''' result val is left unchanged and Cancelled is set True; it is never set back to False, so the
   ''' caller must start it as False.
   ''' </summary>
   Friend Sub gInputBox(ByVal text As String, ByVal title As String, ByRef val As String, ByRef Cancelled As Boolean)
      Dim dlgInp As New frmInput
      With dlgInp
         .Text = text
         .txtText.Text = val
         .txtText.SelectAll()
         .lblTitle.Text = title
         If .ShowDialog() = DialogResult.OK Then
            val = .txtText.Text
         Else
            Cancelled = True
         End If
      End With
      dlgInp.Dispose()
   End Sub

   ''' <summary>
   ''' Builds the folder paths and gives each one a trailing backslash, so later code can join path
   ''' and file name by plain concatenation.
   ''' </summary>
   Friend Sub SetupPaths()
      pathProg = Application.StartupPath
      If pathProg.EndsWith("\") = False Then pathProg &= "\"

      pathTemp = My.Computer.FileSystem.SpecialDirectories.Temp
      If pathTemp.EndsWith("\") = False Then pathTemp &= "\"
      ' The temp subfolder is named from Appname, not Appname2, and is created if missing.
      pathTemp &= Appname.ToUpper & "\" ' PLOTSY, the folder TIPSY and SiteTools write to
      If IO.Directory.Exists(pathTemp) = False Then
         My.Computer.FileSystem.CreateDirectory(pathTemp)
      End If

      ' GetValue falls back to the current pathImport value, an empty string at startup, which
      ' then becomes just "\".
      pathImport = rgkPlotsy.GetValue("ImportPath", pathImport).ToString
      If pathImport.EndsWith("\") = False Then pathImport &= "\"

      pathDefaultUser = My.Computer.FileSystem.SpecialDirectories.MyDocuments
      If pathDefaultUser.EndsWith("\") = False Then pathDefaultUser &= "\"
      ' The per-user root is a Plotsy2 folder under My Documents. It is not created directly;
      ' creating the templates folder beneath it creates it too.
      pathDefaultUser &= Appname2 & "\"

      pathTemplates = pathDefaultUser & "templates\"
      ' Shipped templates are copied only when the user's templates folder does not exist yet. An
      ' existing folder is left as it is, so the user's edits survive later starts.
      If IO.Directory.Exists(pathTemplates) = False Then
         My.Computer.FileSystem.CreateDirectory(pathTemplates)
         Dim mypathTemplates As String = pathProg & "templates\"
         If IO.Directory.Exists(mypathTemplates) Then
            For Each fn As String In IO.Directory.GetFiles(mypathTemplates)
               IO.File.Copy(fn, pathTemplates & IO.Path.GetFileName(fn))
            Next
         End If
      End If

      pathSamples = pathDefaultUser & "samples\"
      ' Same first-run copy as for templates, for the sample files.
      If IO.Directory.Exists(pathSamples) = False Then
         My.Computer.FileSystem.CreateDirectory(pathSamples)
         Dim mypathSamples As String = pathProg & "samples\"
         If IO.Directory.Exists(mypathSamples) Then
            For Each fn As String In IO.Directory.GetFiles(mypathSamples)
               IO.File.Copy(fn, pathSamples & IO.Path.GetFileName(fn))
            Next
         End If
      End If

      ' pathLastUser is set only when the registry UserPath, or the per-user default, names a
      ' folder that exists; otherwise it keeps its earlier value.
      Dim LocationUser As String = rgkPlotsy.GetValue("UserPath", pathDefaultUser).ToString
      If LocationUser.EndsWith("\") = False Then LocationUser &= "\"
      If IO.Directory.Exists(LocationUser) Then
         pathLastUser = LocationUser
      End If

   End Sub

   ''' <summary>
   ''' Load order matters. Styles load before layouts so the style tables exist when layout files
   ''' look up colour and line-style names. Program-folder layouts load before per-user ones, and
   ''' both are appended to cLayouts, so a file present in both places is listed twice.
   ''' </summary>
   Friend Sub SetupDefaults()

      If IO.File.Exists(pathProg & "style.txt") Then
         LoadStyles(pathProg, "style.txt")
      End If

      If IO.File.Exists(pathProg & "units.txt") Then
         LoadUnitConversion(pathProg, "units.txt")
      End If

      If IO.Directory.Exists(pathProg) Then
         For Each fn As String In IO.Directory.GetFiles(pathProg, "*.lay")
            LoadLayout(pathProg, IO.Path.GetFileName(fn))
         Next
      End If

      If IO.Directory.Exists(pathDefaultUser) Then
         For Each fn As String In IO.Directory.GetFiles(pathDefaultUser, "*.lay")
            LoadLayout(pathDefaultUser, IO.Path.GetFileName(fn))
         Next
      End If

      If cColNone Is Nothing Then
         cColNone = New clsCol
         cColNone.name = "- none -"
         cColNone.aiColID = -1
      End If

      ' Templates load last, after styles and layouts are in place.
      LoadTemplates()

   End Sub

   ''' <summary>
   ''' Parses one .lay file and appends it to cLayouts. Lines starting with ' are comments. A line
   ''' starting with * opens a topic. Any other line is tab-split into a keyword and values for the
   ''' current topic. The layout name is the file name without its last four characters, so
   ''' "Report.lay" gives "Report".
   ''' </summary>
   Friend Sub LoadLayout(ByVal path As String, ByVal filename As String)
      Dim filePathName As String = path & filename
      If IO.File.Exists(filePathName) = False Then
         MessageBox.Show("Layout not loaded: " & filePathName, "Error File Missing")
         Exit Sub
      End If
      Dim fileItms() As String = IO.File.ReadAllLines(filePathName)
      Dim Topic As eFileTopic = eFileTopic.None
      Dim idx As Int32 = -1
      ' The layout is appended before the file is read, so a file that fails partway through still
      ' leaves a partial entry in cLayouts.
      ReDim Preserve cLayouts(cLayouts.GetUpperBound(0) + 1)
      cLayouts(cLayouts.GetUpperBound(0)) = New clsLayout
      With cLayouts(cLayouts.GetUpperBound(0))
         .filename = filename
         .path = path
         .name = filename.Substring(0, .filename.Length - 4)
         ' Used when the file has no Legend setting.
         .eLegend = eLegend.Custom
         ReDim .item(-1)
         For i As Int32 = 0 To fileItms.GetUpperBound(0)
            Dim L As String = fileItms(i).Trim
            If L <> "" Then
               Select Case L.Substring(0, 1)
                  Case "'" 'comment line - doesn't change topic
                  Case "*"
                     Topic = eFileTopic.None
                     Select Case L
                        ' Each recognised topic except Settings starts a new layout item, so a
                        ' file can hold several Border sections, and each one becomes its own
                        ' item.
                        Case "*Border" : Topic = eFileTopic.layBorder
                        Case "*Header" : Topic = eFileTopic.layHeader
                        Case "*Footer" : Topic = eFileTopic.layFooter
                        Case "*Graph" : Topic = eFileTopic.layGraph
                        Case "*Legend" : Topic = eFileTopic.layLegend
                        Case "*Table" : Topic = eFileTopic.layTable
                        Case "*Settings" : Topic = eFileTopic.laySettings
                        Case Else
                           MessageBox.Show("TOPIC not found:" & L)
                           Topic = eFileTopic.None
                     End Select
                     Select Case Topic
                        ' While idx is -1, value lines must not touch .item. Settings lines are
                        ' handled separately, and lines under an unknown topic are skipped because
                        ' Topic is None.
                        Case eFileTopic.None, eFileTopic.laySettings
                           idx = -1
                        Case Else
                           idx = .item.GetUpperBound(0) + 1
                           ReDim Preserve .item(idx)
                           .item(idx) = New clsLayoutItem
                           ' x and y hold two values each: the two numbers from the X or Y line,
                           ' read according to the near, mid or far mode.
                           ReDim .item(idx).x(2)
                           ReDim .item(idx).y(2)
                           .item(idx).cLineStyle = Nothing
                           .item(idx).cColour = Nothing
                           .item(idx).sColour = ""
                           .item(idx).sLineStyle = ""
                           .item(idx).typ = Topic
                     End Select

                  Case Else
                     Dim itms() As String = L.Split(ControlChars.Tab)
                     If Topic <> eFileTopic.None Then
                        If Topic = eFileTopic.laySettings Then
                           ' Settings lines set layout-wide values. Exit Select then skips the
                           ' item keyword handling below, which would otherwise index .item(-1).
                           Select Case itms(0).Trim
                              Case "Outside" : .OutsideGraph = Convert.ToBoolean(itms(1))
                              Case "PageHeight" : .PageHeight = Convert.ToInt32(itms(1))
                              Case "PageWidth" : .PageWidth = Convert.ToInt32(itms(1))
                              Case "Legend"
                                 ' Unknown legend keywords fall back to Off. Matching is
                                 ' case-insensitive, so "TR" and "tr" both give TopRight.
                                 .eLegend = eLegend.Off
                                 For n As Int32 = 0 To sLegend.GetUpperBound(0)
                                    If String.Compare(itms(1), sLegend(n), True) = 0 Then
                                       .eLegend = n
                                       Exit For
                                    End If
                                 Next
                           End Select
                           Exit Select
                        End If
                        Select Case itms(0)
                           ' Line format: X, a tab, then near, mid or far, then two numbers, and
                           ' optionally a fifth field "mm". With "mm", each number is multiplied
                           ' by 1000/25.4, so 10 becomes about 393.7 layout units; without it, the
                           ' numbers are used as given.
                           Case "X"
                              Select Case itms(1)
                                 Case "near" : .item(idx).xcalc = ePos.Near
                                 Case "mid" : .item(idx).xcalc = ePos.Middle
                                 Case "far" : .item(idx).xcalc = ePos.Far
                              End Select
                              If itms.GetUpperBound(0) > 3 AndAlso itms(4) = "mm" Then
                                 .item(idx).x(0) = Convert.ToSingle(Convert.ToDouble(itms(2)) * 39.37007874015748)
                                 .item(idx).x(1) = Convert.ToSingle(Convert.ToDouble(itms(3)) * 39.37007874015748)
                              Else
                                 .item(idx).x(0) = Convert.ToSingle(itms(2))
                                 .item(idx).x(1) = Convert.ToSingle(itms(3))
                              End If
                           Case "Y"
                              Select Case itms(1)
                                 Case "near" : .item(idx).ycalc = ePos.Near
                                 Case "mid" : .item(idx).ycalc = ePos.Middle
                                 Case "far" : .item(idx).ycalc = ePos.Far
                              End Select
                              If itms.GetUpperBound(0) > 3 AndAlso itms(4) = "mm" Then
                                 .item(idx).y(0) = Convert.ToSingle(Convert.ToDouble(itms(2)) * 39.37007874015748)
                                 .item(idx).y(1) = Convert.ToSingle(Convert.ToDouble(itms(3)) * 39.37007874015748)
                              Else
                                 .item(idx).y(0) = Convert.ToSingle(itms(2))
                                 .item(idx).y(1) = Convert.ToSingle(itms(3))
                              End If
                           ' Colour and LineStyle lines store the looked-up style objects on the
                           ' current item; sColour and sLineStyle stay empty.
                           Case "Colour" : .item(idx).cColour = LookupColour(itms(1))
                           Case "LineStyle" : .item(idx).cLineStyle = LookupLineStyle(itms(1))

                        End Select
                     End If
               End Select
            End If
         Next
      End With
   End Sub

   ''' <summary>
   ''' Parses a style file into the colour, font, line-style and palette tables. Lines under a *
   ''' topic header go to the matching Add routine; lines before any header, or under an unknown
   ''' one, are ignored.
   ''' </summary>
   Friend Sub LoadStyles(ByVal path As String, ByVal filename As String)
      StylesDirty = False

      'These are meant to be added to the being in the future
      Dim Def8 As String() = {"Default Colour", "#ff0000"}
      Dim Def9 As String() = {"Default Font", "Arial,14,B"}
      Dim Def10 As String() = {"Default Line Style", "solid,30"}
      ' The three defaults are added before the file check, so index 0 of Colours, Fonts and
      ' LineStyle is filled even when the style file is missing. "solid" still matches "Solid" in
      ' AddLineStyle because comparisons are case-insensitive.
      AddColour(Def8)
      AddFont(Def9)
      AddLineStyle(Def10)


      Dim filePathName As String = path & filename
      If IO.File.Exists(filePathName) = False Then
         MessageBox.Show("Styles not loaded: " & filePathName, "Error File Missing")
         Exit Sub
      End If
      Dim fileItms() As String = IO.File.ReadAllLines(filePathName)
      Dim Topic As eFileTopic = eFileTopic.None
      For i As Int32 = 0 To fileItms.GetUpperBound(0)
         Dim L As String = fileItms(i).Trim
         If L <> "" Then
            Select Case L.Substring(0, 1)
               Case "'" 'comment line - doesn't change topic
               Case "*"
                  Select Case L
                     Case "*PALETTES" : Topic = eFileTopic.styPalette
                     ' Both spellings are accepted. txtStyles writes "*colours" in lower case,
                     ' which still matches here.
                     Case "*COLORS", "*COLOURS" : Topic = eFileTopic.styColor
                     Case "*FONTS" : Topic = eFileTopic.styFont
                     Case "*LINETYPES" : Topic = eFileTopic.styLineType
                     Case Else
                        MessageBox.Show("TOPIC not found:" & L)
                        Topic = eFileTopic.None
                  End Select
                  Continue For
               Case Else
                  Dim itms() As String = L.Split(ControlChars.Tab)
                  Select Case Topic
                     Case eFileTopic.styPalette : AddPalette(itms)
                     Case eFileTopic.styColor : AddColour(itms)
                     Case eFileTopic.styFont : AddFont(itms)
                     Case eFileTopic.styLineType : AddLineStyle(itms)
                     Case Else 'loop
                  End Select
            End Select
         End If
      Next
   End Sub

   ''' <summary>
   ''' Case-insensitive lookup by palette name. An unknown name falls back to the first palette, so
   ''' at least one palette must be loaded.
   ''' </summary>
   Private Function GetPalette(Name As String) As clsPalette
      For i As Int32 = 0 To cPalettes.GetUpperBound(0)
         If String.Compare(Name, cPalettes(i).sName, True) = 0 Then
            Return cPalettes(i)
         End If
      Next
      Return cPalettes(0)
   End Function

   ''' <summary>
   ''' Reads "Name&lt;tab&gt;c1,c2,..." and builds or replaces the named palette. Each non-empty
   ''' entry is also appended to the global Colours table through AddColour. Entries given as hex
   ''' codes are renamed Name:1, Name:2 and so on. For example, "Warm&lt;tab&gt;#ff0000,,blue" gives
   ''' "Warm:1" (AutoID 0) and "blue" (AutoID 1); the empty entry is skipped and uses no position.
   ''' </summary>
   Private Sub AddPalette(ByVal itm As String())
      Dim idx As Int32 = -1
      For i As Int32 = 0 To cPalettes.GetUpperBound(0)
         If String.Compare(itm(0), cPalettes(i).sName, True) = 0 Then
            idx = i
            Exit For
         End If
      Next
      If idx = -1 Then
         idx = cPalettes.GetUpperBound(0) + 1
         ReDim Preserve cPalettes(idx)
      End If
      Dim itm2() As String = itm(1).Split(","c)
      Dim ci As Int32 = -1
      Dim tmpCol(itm2.GetUpperBound(0)) As clsColor
      For i As Int32 = 0 To itm2.GetUpperBound(0)
         If itm2(i) = "" Then Continue For
         ci += 1
         ' A single-element array makes AddColour use the entry as both name and input code. The
         ' entry is non-empty here, so a colour object is always returned.
         tmpCol(ci) = AddColour(New String() {itm2(i)})
         ' At this point cPalettes(idx) is still the old palette, or Nothing for a new name. The
         ' loop after the constructor points every colour at the palette actually stored.
         tmpCol(ci).cPalette = cPalettes(idx)
         tmpCol(ci).AutoID = ci
         If tmpCol(ci).name.StartsWith("#") Then
            tmpCol(ci).name = itm(0) & ":" & (ci + 1).ToString
         End If
      Next
      ' Trims unused slots left by skipped empty entries, so the array length equals the number of
      ' colours kept.
      ReDim Preserve tmpCol(ci)
      cPalettes(idx) = New clsPalette(itm(0), tmpCol)
      With cPalettes(idx)
         For i As Int32 = 0 To .ColorArray.GetUpperBound(0)
            .ColorArray(i).cPalette = cPalettes(idx)
         Next
      End With
   End Sub

   ''' <summary>
   ''' Appends one colour to Colours and returns it. With two fields, itm(0) is the name and itm(1)
   ''' the code; with one field, the single value is both. An empty code adds nothing and returns
   ''' Nothing. Codes starting with # go through HexToColor; any other code is treated as a colour
   ''' name.
   ''' </summary>
   Friend Function AddColour(ByVal itm As String()) As clsColor
      Dim cInp As String = ""
      If itm.GetUpperBound(0) > 0 Then
         cInp = itm(1)
      Else
         cInp = itm(0)
      End If
      If cInp <> "" Then
         ReDim Preserve Colours(Colours.GetUpperBound(0) + 1)
         Colours(Colours.GetUpperBound(0)) = New clsColor
         With Colours(Colours.GetUpperBound(0))
            .name = itm(0)
            If itm.GetUpperBound(0) > 0 Then
               .InputCode = itm(1)
            Else
               .InputCode = cInp
            End If
            If cInp.StartsWith("#") Then
               .SolidColour = HexToColor(cInp)
            Else
               Try
                  .SolidColour = Color.FromName(cInp)
               Catch ex As Exception
                  .name = "ERR - " & .name
                  .SolidColour = Color.Black
               End Try

            End If
            'create lighetr versions
            Dim iAlpha As Int32 = 255 - AlphaSolidFill
            ' TransparentColour blends the solid colour towards white. For #ff0000: R = 255 ×
            ' 85/255 + 170 = 255, and G and B = 0 + 170, giving (255,170,170).
            Dim dAlphaPer As Double = AlphaSolidFill / 255
            .TransparentColour = Color.FromArgb(255, CInt(.SolidColour.R * dAlphaPer) + iAlpha, _
                                                     CInt(.SolidColour.G * dAlphaPer) + iAlpha, _
                                                     CInt(.SolidColour.B * dAlphaPer) + iAlpha)
         End With
         Return Colours(Colours.GetUpperBound(0))
      End If
      Return Nothing
   End Function

   ''' <summary>
   ''' Returns either a real alpha colour or an opaque colour blended towards white with the same
   ''' strength, depending on useAlphaOnSolidFills. For example, red with Alpha 128 blends to about
   ''' (255,127,127).
   ''' </summary>
   Friend Function MakeTransparentColour(Colour As Color, Alpha As Int32) As Color
      If useAlphaOnSolidFills Then
         Return Color.FromArgb(Alpha, Colour)
      Else
         Dim iAlpha As Int32 = 255 - Alpha
         Dim dAlphaPer As Double = Alpha / 255
         Return Color.FromArgb(255, CInt(Colour.R * dAlphaPer) + iAlpha, _
                                       CInt(Colour.G * dAlphaPer) + iAlpha, _
                                       CInt(Colour.B * dAlphaPer) + iAlpha)
      End If
   End Function

   ''' <summary>
   ''' Reads "Name&lt;tab&gt;Family,Size,Styles" and adds the entry only when there are exactly two
   ''' tab fields. A missing or non-numeric size falls back to 10. The style letters B, I, U and S
   ''' add the FontStyle values Bold 1, Italic 2, Underline 4 and Strikeout 8. String.Contains is
   ''' ordinal, so these letters must be upper case. "Arial,14,B" gives Arial 14 bold.
   ''' </summary>
   Private Sub AddFont(ByVal itm As String())
      If itm.GetUpperBound(0) = 1 Then
         ReDim Preserve Fonts(Fonts.GetUpperBound(0) + 1)
         Fonts(Fonts.GetUpperBound(0)) = New clsFont()
         Dim tst() As String = itm(1).Split(",")
         Dim ffam As String = "Arial"
         Dim fsiz As Single = 10
         Dim fSty As Int32 = 0
         ffam = tst(0)
         If tst.GetUpperBound(0) >= 1 AndAlso IsNumeric(tst(1)) Then fsiz = Convert.ToSingle(tst(1))
         If tst.GetUpperBound(0) >= 2 Then
            If tst(2).Contains("B") Then fSty += 1
            If tst(2).Contains("I") Then fSty += 2
            If tst(2).Contains("U") Then fSty += 4
            If tst(2).Contains("S") Then fSty += 8
         End If
         With Fonts(Fonts.GetUpperBound(0))
            .name = itm(0)
            .fnt = New Font(ffam, fsiz, CType(fSty, FontStyle))
         End With
      End If
   End Sub

   ''' <summary>
   ''' Reads "Name&lt;tab&gt;Type,Thickness" and adds the entry only when there are exactly two tab
   ''' fields. Names starting with "line", in any case, are also added to AutoLineStyle as the same
   ''' object.
   ''' </summary>
   Private Sub AddLineStyle(ByVal itm As String())
      If itm.GetUpperBound(0) = 1 Then
         ReDim Preserve LineStyle(LineStyle.GetUpperBound(0) + 1)
         LineStyle(LineStyle.GetUpperBound(0)) = New clsLineStyle
         With LineStyle(LineStyle.GetUpperBound(0))
            .name = itm(0)
            Dim tst() As String = itm(1).Split(","c)
            .LineTypename = tst(0)
            If itm(0).ToLower.StartsWith("line") Then
               ReDim Preserve AutoLineStyle(AutoLineStyle.GetUpperBound(0) + 1)
               AutoLineStyle(AutoLineStyle.GetUpperBound(0)) = LineStyle(LineStyle.GetUpperBound(0))
            End If
            ' The IDs match the System.Drawing.Drawing2D.DashStyle values (Solid 0 to Custom 5),
            ' which DrawItemLineStyle assigns directly to a pen. An unknown type becomes solid and
            ' its name is prefixed "ERR - ".
            Select Case tst(0)
               Case "Solid" : .LineTypeID = 0
               Case "Dash" : .LineTypeID = 1
               Case "Dot" : .LineTypeID = 2
               Case "DashDot" : .LineTypeID = 3
               Case "DashDotDot" : .LineTypeID = 4
               Case "Custom" : .LineTypeID = 5
               Case Else
                  .LineTypeID = 0
                  .name = "ERR - " & .name
            End Select
            ' Thickness defaults to 10 when the second value is missing or not numeric.
            ' DrawItemLineStyle divides it by 10 with integer division, so 30 draws a 3-pixel
            ' line.
            .Thickness = 10
            If tst.GetUpperBound(0) >= 1 AndAlso IsNumeric(tst(1)) Then .Thickness = Convert.ToInt32(tst(1))
         End With
      End If
   End Sub

#End Region

   ''' <summary>
   ''' Hex returns upper-case digits. Each part is padded to two characters with spaces, which are
   ''' then turned into zeros, so (10,255,0) gives "0AFF00". Values above 255 produce more than two
   ''' digits.
   ''' </summary>
   Friend Function RGBtoHex(r As Int32, g As Int32, b As Int32) As String
      Return (Hex(r).PadLeft(2) & Hex(g).PadLeft(2) & Hex(b).PadLeft(2)).Replace(" ", "0")
   End Function

   ''' <summary>
   ''' Accepts an optional # and surrounding spaces. Exactly six characters are read as RR GG BB, so
   ''' "#00ff80" gives (0,255,128). Any other length gives black. Non-hex characters make
   ''' Convert.ToInt32 throw.
   ''' </summary>
   Friend Function HexToColor(ByVal hx As String) As Color

      hx = hx.Replace("#", "").Trim
      If hx.Length = 6 Then
         Dim r As Integer = Convert.ToInt32(hx.Substring(0, 2), 16)
         Dim g As Integer = Convert.ToInt32(hx.Substring(2, 2), 16)
         Dim b As Integer = Convert.ToInt32(hx.Substring(4, 2), 16)
         Return Color.FromArgb(255, r, g, b)
      End If
      Return Color.Black
   End Function

   ''' <summary>
   ''' A missing file is silently skipped. Only non-comment lines with exactly three tab fields are
   ''' kept, so blank lines (one field) are ignored. Entries are appended, so loading twice
   ''' duplicates them.
   ''' </summary>
   Friend Sub LoadUnitConversion(ByVal path As String, ByVal filename As String)
      Dim filePathName As String = path & filename
      If IO.File.Exists(filePathName) = False Then Exit Sub

      Dim fileItms() As String = IO.File.ReadAllLines(filePathName)
      For Each L As String In fileItms
         If L.Trim.StartsWith("'") = False Then
            Dim itm As String() = L.Split(vbTab)
            If itm.GetUpperBound(0) = 2 Then
               Dim idx As Int32 = cUnitConv.GetUpperBound(0) + 1
               ReDim Preserve cUnitConv(idx)
               cUnitConv(idx) = New clsUnitConversion
               cUnitConv(idx).ColumnNameContains = itm(0)
               cUnitConv(idx).UnitReplace = itm(1)
               cUnitConv(idx).ReplaceWith = itm(2)
            End If
         End If
      Next
   End Sub

   ''' <summary>
   ''' DrawItem handler for an owner-drawn font list. e.Index indexes Fonts directly, so the list
   ''' items must be in the same order as Fonts. A sample "ABCD" fills the first ListTextOffset
   ''' pixels, and the style name is drawn to its right.
   ''' </summary>
   Friend Sub DrawItemFont(ByVal e As System.Windows.Forms.DrawItemEventArgs)
      e.DrawBackground()
      ' An index of -1 means there is no item to draw, only the background.
      If e.Index <> -1 Then
         With Fonts(e.Index)
            Dim brsh As Brush
            If (CInt(e.State) And DrawItemState.Selected) Then
               brsh = Brushes.White
            Else
               brsh = Brushes.Black
            End If
            e.Graphics.DrawString("ABCD", .fnt, brsh, New RectangleF(e.Bounds.X, e.Bounds.Y, ListTextOffset, e.Bounds.Height))
            e.Graphics.DrawString(.name, e.Font, brsh, New RectangleF(e.Bounds.X + ListTextOffset, e.Bounds.Y + 5, e.Bounds.Width, e.Bounds.Height))
            e.DrawFocusRectangle()
         End With
      End If
   End Sub

   ''' <summary>
   ''' ListTextOffset is the left offset of the text in each list entry, leaving room for the
   ''' preview.
   ''' </summary>
   Const DefaultRowAmt As Int32 = 350
   Const ListTextOffset As Int32 = 50

   ''' <summary>
   ''' Returns the AutoShapes index offset steps after iShp. Index 0 (none) or less stays 0. Going
   ''' past the end subtracts 20, the upper bound, so the result wraps to 1 rather than 0: 18 + 5 =
   ''' 23 becomes 3.
   ''' </summary>
   Friend Function NextShape(iShp As Int32, offset As Int32) As Int32
      If iShp <= 0 Then Return 0
      Dim idx As Int32 = iShp + offset
      Do While idx > AutoShapes.GetUpperBound(0)
         idx -= AutoShapes.GetUpperBound(0)
      Loop
      Return idx
   End Function

   ''' <summary>
   ''' DrawItem handler for the shape list. It draws AutoShapes(e.Index) in red, centred 10 pixels
   ''' in from the item's top-left corner, with its name at ListTextOffset. Filled shapes get a red
   ''' fill and a black outline; outline shapes get a 2-pixel red pen.
   ''' </summary>
   Friend Sub DrawItemSymbol(ByVal e As System.Windows.Forms.DrawItemEventArgs)
      Dim brsh As Brush
      Const rad As Single = 6
      e.DrawBackground()
      If e.Index <> -1 Then
         Dim ShapeID As eShape = AutoShapes(e.Index)
         Dim pen As Pen
         If (CInt(e.State) And DrawItemState.Selected) Then
            pen = Pens.White
            brsh = Brushes.White
         Else
            pen = Pens.Black
            brsh = Brushes.Black
         End If
         Dim name As String = "- None -"
         Select Case ShapeID
            Case eShape.none 'Do Nothing
            Case Else
               ' Circles are drawn as ellipses. All other shapes get their outline from MakeShape,
               ' which centres the points on (0,0), so each point is shifted by the item position
               ' plus 10.
               If ShapeID And eShape.circle Then
                  If ShapeID And eShape.filled Then
                     Dim sBrush As New SolidBrush(Color.Red)
                     e.Graphics.FillEllipse(sBrush, e.Bounds.X + 10 - rad, e.Bounds.Y + 10 - rad, rad * 2, rad * 2)
                     e.Graphics.DrawEllipse(Pens.Black, e.Bounds.X + 10 - rad, e.Bounds.Y + 10 - rad, rad * 2, rad * 2)
                     sBrush.Dispose()
                  Else
                     Dim sPen As New Pen(Color.Red, 2)
                     e.Graphics.DrawEllipse(sPen, e.Bounds.X + 10 - rad, e.Bounds.Y + 10 - rad, rad * 2, rad * 2)
                     sPen.Dispose()
                  End If
               Else
                  Dim pnt() As PointF = {}
                  MakeShape(rad, ShapeID, pnt)
                  Dim pntn(pnt.GetUpperBound(0)) As PointF 'add the correct offset
                  For n As Int32 = 0 To pntn.GetUpperBound(0)
                     pntn(n).X = e.Bounds.X + 10 + pnt(n).X
                     pntn(n).Y = e.Bounds.Y + 10 + pnt(n).Y
                  Next
                  If ShapeID And eShape.filled Then
                     Dim sBrush As New SolidBrush(Color.Red)
                     e.Graphics.FillPolygon(sBrush, pntn)
                     e.Graphics.DrawPolygon(Pens.Black, pntn)
                     sBrush.Dispose()
                  Else
                     Dim sPen As New Pen(Color.Red, 2)
                     e.Graphics.DrawPolygon(sPen, pntn)
                     sPen.Dispose()
                  End If
               End If
         End Select
         ' The name comes from the first shape bit found in this order, with " Filled" added when
         ' the filled bit is set. For none, it stays "- None -".
         If ShapeID And eShape.circle Then
            name = "Circle"
         ElseIf ShapeID And eShape.square Then
            name = "Square"
         ElseIf ShapeID And eShape.diamond Then
            name = "Diamond"
         ElseIf ShapeID And eShape.triangle Then
            name = "Triangle"
         ElseIf ShapeID And eShape.star4 Then
            name = "Star4"
         ElseIf ShapeID And eShape.star5 Then
            name = "Star5"
         ElseIf ShapeID And eShape.star6 Then
            name = "Star6"
         ElseIf ShapeID And eShape.star8 Then
            name = "Star8"
         ElseIf ShapeID And eShape.plus Then
            name = "Plus"
         ElseIf ShapeID And eShape.x Then
            name = "X"
         ElseIf ShapeID And eShape.font Then
            name = "Font"
         End If
         If ShapeID And eShape.filled Then name &= " Filled"
         e.Graphics.DrawString(name, e.Font, brsh, New RectangleF(e.Bounds.X + ListTextOffset, e.Bounds.Y, e.Bounds.Width - ListTextOffset, e.Bounds.Height))
         e.DrawFocusRectangle()
      End If
   End Sub

   ''' <summary>
   ''' DrawItem handler for the colour list, indexed directly into Colours. It draws a 47-pixel
   ''' swatch of SolidColour with an outline, then the colour's name.
   ''' </summary>
   Friend Sub DrawItemColour(ByVal e As System.Windows.Forms.DrawItemEventArgs)
      e.DrawBackground()
      If e.Index <> -1 Then
         With Colours(e.Index)
            Dim pen As Pen
            Dim brsh As Brush
            If (CInt(e.State) And DrawItemState.Selected) Then
               pen = Pens.White
               brsh = Brushes.White
            Else
               pen = Pens.Black
               brsh = Brushes.Black
            End If
            Dim rr As New Rectangle(e.Bounds.X + 1, e.Bounds.Y + 1, 47, e.Bounds.Height - 3)
            Using fillBrush As New SolidBrush(.SolidColour)
               e.Graphics.FillRectangle(fillBrush, rr)
            End Using
            e.Graphics.DrawRectangle(pen, rr)
            e.Graphics.DrawString(.name, e.Font, brsh, New RectangleF(e.Bounds.X + ListTextOffset, e.Bounds.Y, e.Bounds.Width - ListTextOffset, e.Bounds.Height))
            e.DrawFocusRectangle()
         End With
      End If
   End Sub

   ''' <summary>
   ''' DrawItem handler for the line-style list. It draws a sample line using the style's dash
   ''' pattern and thickness divided by 10, then the name. Only the pen created here is disposed;
   ''' the shared stock brushes are not.
   ''' </summary>
   Friend Sub DrawItemLineStyle(ByVal e As System.Windows.Forms.DrawItemEventArgs)
      Dim pen As Pen
      Dim brsh As Brush
      pen = New Pen(Color.Black)
      e.DrawBackground()
      If e.Index <> -1 Then
         With LineStyle(e.Index)
            If (CInt(e.State) And DrawItemState.Selected) Then
               brsh = Brushes.White
            Else
               brsh = Brushes.Black
            End If
            Dim rr As New Rectangle(e.Bounds.X + 1, e.Bounds.Y + 1, 47, e.Bounds.Height - 3)
            Dim y As Single = e.Bounds.Y + e.Bounds.Height / 2
            pen.Width = .Thickness \ 10
            pen.DashStyle = .LineTypeID
            e.Graphics.DrawLine(pen, e.Bounds.X + 1, y, 47, y)
            e.Graphics.DrawString(.name, e.Font, brsh, New RectangleF(e.Bounds.X + ListTextOffset, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            e.DrawFocusRectangle()
         End With
      End If
      pen.Dispose()
   End Sub

   ''' <summary>
   ''' Returns, through pnt, an outline for ShapeID centred on (0,0) and reaching about radius from
   ''' the centre. Only the filled bit (2) is removed before the shape is chosen. Square, circle and
   ''' any unmatched value fall to the square in Case Else.
   ''' </summary>
   Friend Sub MakeShape(radius As Single, ShapeID As eShape, ByRef pnt() As PointF)
      Dim shp As eShape = ShapeID
      If shp And eShape.filled Then shp -= 2
      Dim npnt As Int32
      Dim ang As Single, adj As Single
      Select Case shp
         Case eShape.diamond
            ReDim pnt(3)
            pnt(0).X = 0 : pnt(1).X = 0 + radius : pnt(2).X = 0 : pnt(3).X = 0 - radius
            pnt(0).Y = 0 + radius : pnt(1).Y = 0 : pnt(2).Y = 0 - radius : pnt(3).Y = 0
         Case eShape.triangle
            ReDim pnt(2)
            pnt(0).X = 0 : pnt(1).X = 0 + radius : pnt(2).X = 0 - radius
            pnt(0).Y = 0 - radius : pnt(1).Y = 0 + radius : pnt(2).Y = 0 + radius
         ' Each star is traced as 2×npnt edges of length radius. The heading turns by -ang after
         ' odd edges and +adj after even ones. Each pair turns 360/npnt in total, so the path
         ' closes; for star5, -36 + 108 = 72 and 5 × 72 = 360. The first heading is 90 - ang/2,
         ' 72° for star5.
         Case eShape.star4, eShape.star5, eShape.star6, eShape.star8
            Select Case shp
               Case eShape.star4 : npnt = 4 : ang = 40 : adj = 90 + 40
               Case eShape.star5 : npnt = 5 : ang = 36 : adj = 90 + 18
               Case eShape.star6 : npnt = 6 : ang = 60 : adj = 90 + 30
               Case eShape.star8 : npnt = 8 : ang = 95 : adj = 90 + 50
            End Select
            ReDim pnt(npnt * 2 - 1)
            pnt(0).X = 0 : pnt(0).Y = 0
            Dim a2 As Single = 90 - (ang / 2)
            For n As Int32 = 1 To pnt.GetUpperBound(0)
               pnt(n).X = pnt(n - 1).X + CSng(Math.Sin(a2 / 180 * Math.PI) * radius)
               pnt(n).Y = pnt(n - 1).Y + CSng(Math.Cos(a2 / 180 * Math.PI) * radius)
               If n Mod 2 = 1 Then
                  a2 -= ang
               Else
                  a2 += adj
               End If
            Next
            ' The trace starts at (0,0), not at the centre. Subtracting the average of the
            ' vertices moves the star onto the origin.
            Dim cx As Single = 0, cy As Single = 0
            For n As Int32 = 0 To pnt.GetUpperBound(0)
               cx += pnt(n).X
               cy += pnt(n).Y
            Next
            cx /= pnt.Length
            cy /= pnt.Length
            For n As Int32 = 0 To pnt.GetUpperBound(0)
               pnt(n).X -= cx
               pnt(n).Y -= cy
            Next
         ' Both shapes use the same upright 12-point cross outline. The arm half-width is radius/3
         ' for plus and radius/5 for x; the x shape is not rotated.
         Case eShape.plus, eShape.x
            Dim arm As Single
            If shp = eShape.plus Then
               arm = radius / 3
            Else
               arm = radius / 5
            End If
            ReDim pnt(11)
            pnt(0).X = 0 + arm : pnt(1).X = 0 + radius : pnt(2).X = 0 + radius : pnt(3).X = 0 + arm
            pnt(4).X = 0 + arm : pnt(5).X = 0 - arm : pnt(6).X = 0 - arm : pnt(7).X = 0 - radius
            pnt(8).X = 0 - radius : pnt(9).X = 0 - arm : pnt(10).X = 0 - arm : pnt(11).X = 0 + arm
            pnt(0).Y = 0 + arm : pnt(1).Y = 0 + arm : pnt(2).Y = 0 - arm : pnt(3).Y = 0 - arm
            pnt(4).Y = 0 - radius : pnt(5).Y = 0 - radius : pnt(6).Y = 0 - arm : pnt(7).Y = 0 - arm
            pnt(8).Y = 0 + arm : pnt(9).Y = 0 + arm : pnt(10).Y = 0 + radius : pnt(11).Y = 0 + radius
         Case Else
            ReDim pnt(3)
            pnt(0).X = 0 - radius : pnt(1).X = 0 + radius : pnt(2).X = 0 + radius : pnt(3).X = 0 - radius
            pnt(0).Y = 0 + radius : pnt(1).Y = 0 + radius : pnt(2).Y = 0 - radius : pnt(3).Y = 0 - radius
      End Select
   End Sub



   ''' <summary>
   ''' Writes the style tables in the format LoadStyles reads. Index 0 of Colours, Fonts and
   ''' LineStyle holds LoadStyles' built-in defaults and is skipped. Palette member colours are
   ''' skipped in the colour section and written in the palette section instead.
   ''' </summary>
   Friend Sub txtStyles(ByRef sb As System.Text.StringBuilder)
      sb.AppendLine("*colours")
      'save colour definitions
      For i As Int32 = 1 To Colours.GetUpperBound(0)
         If Colours(i).cPalette Is Nothing Then
            sb.Append(Colours(i).name)
            ' A colour with no input code is written as a # hex code. A code of "<>" writes the
            ' name with no code. Any other code is written as it was read.
            If Colours(i).InputCode = "" Then
               sb.Append(tab & "#" & RGBtoHex(Colours(i).SolidColour.R, Colours(i).SolidColour.G, Colours(i).SolidColour.B))
            ElseIf Colours(i).InputCode <> "<>" Then 'inheritance of universal
               sb.Append(tab & Colours(i).InputCode)
            End If
            sb.AppendLine()
         End If

      Next

      sb.AppendLine()
      sb.AppendLine("*palettes")
      'save colour definitions
      For i As Int32 = 0 To cPalettes.GetUpperBound(0)
         sb.Append(cPalettes(i).sName & tab)
         For j As Int32 = 0 To cPalettes(i).ColorArray.GetUpperBound(0)
            If cPalettes(i).ColorArray(j).InputCode = "" Then
               If j <> 0 Then sb.Append(",")
               sb.Append("#" & RGBtoHex(cPalettes(i).ColorArray(j).SolidColour.R, cPalettes(i).ColorArray(j).SolidColour.G, cPalettes(i).ColorArray(j).SolidColour.B))
            ElseIf cPalettes(i).ColorArray(j).InputCode <> "<>" Then
               If j <> 0 Then sb.Append(",")
               sb.Append(cPalettes(i).ColorArray(j).InputCode)
            End If
         Next
         sb.AppendLine()
      Next


      sb.AppendLine()
      sb.AppendLine("*fonts")
      'save fonts
      For i As Int32 = 1 To Fonts.GetUpperBound(0)
         sb.Append(Fonts(i).name & tab)
         sb.Append(Fonts(i).fnt.Name & ",")
         sb.Append(Fonts(i).fnt.Size.ToString & ",")
         If Fonts(i).fnt.Bold Then sb.Append("B")
         If Fonts(i).fnt.Italic Then sb.Append("I")
         sb.AppendLine()
      Next

      sb.AppendLine()
      sb.AppendLine("*linetypes")
      'save linetypes
      For i As Int32 = 1 To LineStyle.GetUpperBound(0)
         sb.Append(LineStyle(i).name & tab)
         sb.Append(LineStyle(i).LineTypename & ",")
         sb.Append(LineStyle(i).Thickness.ToString)
         sb.AppendLine()
      Next
      sb.AppendLine()

   End Sub

   ''' <summary>
   ''' Converts each layout item into an absolute rectangle on the page. Near takes the two values
   ''' as position and size. Mid takes them as start and end, where a negative value counts back
   ''' from the far edge: on 11000 wide, 500 and -500 give x 500, width 10000. Far takes width and
   ''' far margin: width 2000, margin 300 gives x 8700. Borders accumulate; for the other item
   ''' types, the last item wins.
   ''' </summary>
   Friend Function CalcPageLayout(ByVal cLayout As clsLayout, Optional ByVal XOffset As Single = 0, Optional ByVal YOffset As Single = 0) As clsCalcLayout
      If cLayout Is Nothing Then Return Nothing
      Dim pos As typPos
      Dim cL As New clsCalcLayout
      cL.paperWd = gPageWidth
      cL.paperHT = gPageHeight
      ReDim cL.border(-1)
      With cLayout
         ' A layout's own page size replaces the default only when it is non-zero.
         If .PageHeight <> 0 Then cL.paperHT = .PageHeight
         If .PageWidth <> 0 Then cL.paperWd = .PageWidth
         cL.OutsideGraph = .OutsideGraph
         cL.eLegend = .eLegend
         For i As Int32 = 0 To .item.GetUpperBound(0)
            With .item(i)
               Select Case .xcalc
                  Case ePos.Near
                     pos.x = .x(0)
                     pos.wd = .x(1)
                  Case ePos.Middle
                     pos.x = .x(0)
                     If pos.x < 0 Then pos.x += cL.paperWd
                     If .x(1) < 0 Then
                        pos.wd = .x(1) + cL.paperWd - pos.x
                     Else
                        pos.wd = .x(1) - pos.x
                     End If
                  Case ePos.Far
                     pos.wd = .x(0)
                     pos.x = cL.paperWd - .x(1) - pos.wd
               End Select
               Select Case .ycalc
                  Case ePos.Near
                     pos.y = .y(0)
                     pos.ht = .y(1)
                  Case ePos.Middle
                     pos.y = .y(0)
                     If pos.y < 0 Then pos.y += cL.paperHT
                     If .y(1) < 0 Then
                        pos.ht = .y(1) + cL.paperHT - pos.y
                     Else
                        pos.ht = .y(1) - pos.y
                     End If
                  Case ePos.Far
                     pos.ht = .y(0)
                     pos.y = cL.paperHT - .y(1) - pos.ht
               End Select
               ' The offsets are added after the position is computed, so one layout can be placed
               ' at any origin.
               pos.x += XOffset
               pos.y += YOffset
               Select Case .typ
                  Case eFileTopic.layGraph
                     cL.grp = pos
                  Case eFileTopic.layTable
                     cL.table = pos
                  Case eFileTopic.layBorder
                     ReDim Preserve cL.border(cL.border.GetUpperBound(0) + 1)
                     cL.border(cL.border.GetUpperBound(0)) = pos
                  Case eFileTopic.layFooter
                     cL.ftr = pos
                  Case eFileTopic.layHeader
                     cL.hdr = pos
                  Case eFileTopic.layLegend
                     cL.lgd = pos
               End Select
            End With
         Next
      End With
      Return cL
   End Function

   ''' <summary>
   ''' Splits cL.grp, from CalcPageLayout, into title, x axis, two y axes and drawing area. It does
   ''' nothing when the template or its cAppInfo is missing. cAxes(0) must exist; the y-axis widths
   ''' default to 500 when axes 1 or 2 are absent. When OutsideGraph is set, the title, axes and
   ''' labels sit around grp and the drawing area is grp itself.
   ''' </summary>
   Friend Sub CalcGraphLayout(ByVal cL As clsCalcLayout, ByVal cGT As clsGraphTemplate, ByVal GraphOnly As Boolean)
      If cGT IsNot Nothing AndAlso cGT.cAppInfo IsNot Nothing Then
         cL.GraphOnly = GraphOnly
         cL.title = cL.grp
         cL.title.ht = cGT.iTitleHeight
         If cL.OutsideGraph Then cL.title.y -= cL.title.ht
         cL.ax.ht = cGT.cAxes(0).AxisSize
         If cL.OutsideGraph Then
            cL.ax.y = cL.grp.y + cL.grp.ht
         Else
            ' Inside case, for example: grp (1000,1000,8000,5000), title 500, axes 600, 500 and
            ' 500 give x-axis y 5400, y-axis height 3900, x-axis x 1500 and width 7000. The
            ' drawing area is then (1500,1500,7000,3900).
            cL.ax.y = cL.grp.y + cL.grp.ht - cL.ax.ht
         End If
         If cL.OutsideGraph Then
            cL.ay1.y = cL.grp.y
         Else
            cL.ay1.y = cL.grp.y + cL.title.ht
         End If
         cL.ay1.wd = 500
         If cGT.cAxes.GetUpperBound(0) >= 1 Then cL.ay1.wd = cGT.cAxes(1).AxisSize
         If cL.OutsideGraph Then
            cL.ay1.ht = cL.grp.ht
            cL.ay1.x = cL.grp.x - cL.ay1.wd
         Else
            cL.ay1.ht = cL.grp.ht - cL.title.ht - cL.ax.ht
            cL.ay1.x = cL.grp.x
         End If
         cL.ay2.wd = 500
         If cGT.cAxes.GetUpperBound(0) >= 2 Then cL.ay2.wd = cGT.cAxes(2).AxisSize
         If cL.OutsideGraph Then
            cL.ay2.y = cL.grp.y
            cL.ay2.ht = cL.ay1.ht
            cL.ay2.x = cL.grp.x + cL.grp.wd
            cL.ax.x = cL.grp.x
            cL.ax.wd = cL.grp.wd
         Else
            cL.ay2.y = cL.grp.y + cL.title.ht
            cL.ay2.ht = cL.ay1.ht
            cL.ay2.x = cL.grp.x + cL.grp.wd - cL.ay2.wd
            cL.ax.x = cL.grp.x + cL.ay1.wd
            cL.ax.wd = cL.grp.wd - cL.ay1.wd - cL.ay2.wd
         End If
         cL.drw.x = cL.ax.x
         cL.drw.y = cL.ay1.y
         cL.drw.wd = cL.ax.wd
         cL.drw.ht = cL.ay1.ht
      End If
   End Sub

   ''' <summary>
   ''' Fills a graph template with default style names and title text. cGT.cAxes must already be
   ''' sized, because each slot is replaced with a new clsAxis and given defaults by its position.
   ''' LookupGraphIDs runs last, after the names are set.
   ''' </summary>
   Friend Sub SetGraphDefaults(ByVal cGT As clsGraphTemplate)
      cGT.sBackgroundColour = "Background"
      cGT.sTitleColour = "Text"
      cGT.sTitleFont = "Title"
      cGT.sFrameColour = "Axis"
      cGT.sFrameLineType = "Axis"
      cGT.iTitleHeight = 500
      cGT.TitleText = "[Y1Axis] [Y2Axis] vs [XAxis][RowFilter]" & nl & "[DataSource]"
      cGT.eSeriesType = enumSeriesType.notset
      cGT.sLegendColour = "Text"
      cGT.sLegendFont = "Legend"
      cGT.sLegendTitleColour = "Text"
      cGT.sLegendTitleFont = "LegendTitle"
      cGT.sLegendFileColour = "Text"
      cGT.sLegendFileFont = "LegendFile"
      cGT.sLabelFont = "Label"
      cGT.sLabelColour = "Label"
      For i As Int32 = 0 To cGT.cAxes.GetUpperBound(0)
         cGT.cAxes(i) = New clsAxis
         SetAxisDefaults(cGT.cAxes(i), i)
      Next
      LookupGraphIDs(cGT)
   End Sub

   ''' <summary>
   ''' One named pen setting. LineTypeID is used as a DashStyle value, and Thickness is in tenths of
   ''' a list-preview pixel.
   ''' </summary>
   Public Class clsLineStyle
      Friend name As String
      Friend Thickness As Int32
      Friend LineTypeID As Int32
      Friend LineTypename As String
      Public Overrides Function ToString() As String
         Return name
      End Function
   End Class

   Public Class clsFont
      Friend name As String
      Friend fnt As Font
      Public Overrides Function ToString() As String
         Return name
      End Function
   End Class

   ''' <summary>
   ''' Named, ordered set of colours. Its colours point back to it through cPalette.
   ''' </summary>
   Public Class clsPalette
      Friend ColorArray() As clsColor = {}
      Friend sName As String
      Friend Sub New(Name As String, Colours As clsColor())
         Me.sName = Name
         Me.ColorArray = Colours
      End Sub
      Friend Function GetColor(id As Int32) As clsColor
         ' Wraps the index, so with five colours id 7 gives the third colour (index 2).
         Return ColorArray(id Mod ColorArray.GetLength(0))
      End Function
      Public Overrides Function ToString() As String
         Return sName
      End Function
   End Class

   ''' <summary>
   ''' A named colour, kept both as solid and as faded to white. InputCode keeps the text it was
   ''' defined with so it can be written back unchanged.
   ''' </summary>
   Public Class clsColor
      Friend name As String = ""
      Friend AutoID As Int32 = -1
      Friend SolidColour As Color = Color.Black
      Friend TransparentColour As Color = Color.LightGray
      Friend InputCode As String = ""
      Friend cPalette As clsPalette = Nothing
      Public Overrides Function ToString() As String
         Return name
      End Function
      ''' <summary>
      ''' Colours that belong to a palette are saved as "Palette|name"; stand-alone colours are
      ''' saved by name alone.
      ''' </summary>
      Friend Function SaveCode() As String
         If cPalette Is Nothing Then
            Return name
         Else
            Return cPalette.sName & "|" & name
         End If

      End Function
   End Class

   Friend Enum eMode
      screen
      printer
      emf
   End Enum

   ''' <summary>
   ''' One rule from the unit conversion file: the column-name text to look for, the unit text to
   ''' replace, and its replacement.
   ''' </summary>
   Public Class clsUnitConversion
      Friend ColumnNameContains As String = ""
      Friend UnitReplace As String = ""
      Friend ReplaceWith As String = ""
   End Class

   Public Class clsGAxis 'graph axis -- not to be confused with clsAxis which is different
      Friend dMin As Double = 0
      Friend dMax As Double = 0
      Friend sUnits As String = ""
      Friend sName As String = ""
      Friend cAxis As clsAxis = Nothing
   End Class

   Public Class clsPart
      Friend sLegendText As String = ""        'text shown in legend
      Friend Opacity As Int32 = -1             'auto
      Friend xMin As Double = 0                'this is shortcut so iterating isn't done when wanted
      Friend xMax As Double = 0
      Friend yMin As Double = 0
      Friend yMax As Double = 0
      Friend sizMin As Double = 0
      Friend sizMax As Double = 0
      Friend yAxisUnits As String = ""         'axis name that will be used to confirm only when multiple scales communicate
      Friend yAxisName As String = ""
      Friend Colour As clsColor = Nothing
      Friend cLineStyle As clsLineStyle = Nothing       'line style
      Friend OutlineColour As Color = Color.Black       'outline colour
      Friend FontColour As Color = Color.Black
      Friend iShape As Int32 = 0               'Shape
      Friend iShapeSize As Int32 = 10          'Size in pixels.  For circles it is the diameter
      Friend bStack2 As Boolean = False        'if multiple groups (datasource) stack this one on top of the previous
      Friend bFill2 As Boolean = False         'if multiple groups (datasource) includes the line-- fills the specified scale all in the same colour.
      Friend cPoint() As clsGPoint = {}
      Friend cLine() As clsGLine = {}
      Friend cBar() As clsGBar = {}
      Friend cSelected() As clsSelected = {}
      Friend cDS As clsDataSource = Nothing
      Friend cGT As clsGraphTemplate = Nothing
      Friend bOV As Boolean = False
   End Class

   Public Class clsGPoint
      Friend x As Double = 0
      Friend y As Double = 0
      Friend rw As Int32 = -1
      Friend size As Double = 0
   End Class

   Public Class clsGLine
      Friend x() As Double = {}
      Friend y1() As Double = {}
      Friend y2() As Double = {}
      Friend rw() As Int32 = {}
   End Class

   Public Class clsGBar
      Friend group As Int32
      Friend bar As Int32
      Friend datasource As Int32
      Friend val As Double
      Friend rw As Int32 = -1
   End Class

   Friend Enum eSelMode
      none
      column
      theme
   End Enum

   ''' <summary>
   ''' The values held in clsDataSource.Selected: 0 for a row not selected, 1 for a selected row.
   ''' </summary>
   Friend Enum enumSelected
      none = 0
      selected = 1
   End Enum

   ''' <summary>
   ''' Section tags for the various text file kinds, grouped by numeric range; LoadStyles uses the
   ''' sty values and LoadLayout the lay values.
   ''' </summary>
   Public Enum eFileTopic
      None 'for code only, can't be in file
      datAppType = 1
      datHeader = 2 'not used in version 4 header of dat files
      datInfo = 3
      datColID = 4 'obsolete
      datData = 5
      datViewInfo = 6
      datXAxisColID = 7
      datColName = 8
      colHeader = 10
      colColumn = 11
      colGroup = 12
      styColor = 20
      styFont = 21
      styLineType = 22
      styPalette = 23
      layBorder = 30
      layHeader = 31
      layFooter = 32
      layGraph = 33
      layLegend = 34
      layTable = 35
      laySettings = 36
      grpGraph = 40
      grpSeries = 41
      grpHeadFoot = 42
      grpAxis = 43
      grpNotes = 44
      grpSeries2 = 45
      grpFilter2 = 46
      grpThemes2 = 47
      regProduct = 50
      regData = 51
      regVars = 52
      regActivities = 53
      regShortHeader = 54
      regJobs = 55
      stndOptions = 61
      stndColumns = 62
      Plotsy = 60 'obsolete

   End Enum

   ''' <summary>
   ''' The order must stay in step with sLegend, because LoadLayout stores the matching sLegend
   ''' position as the eLegend value.
   ''' </summary>
   Public Enum eLegend
      Off
      Custom
      Auto
      TopRight
      TopLeft
      LowerRight
      LowerLeft
   End Enum

   Public Enum eDisplayMode
      custom
      Full
      Horizontal
      Vertical
      Four
      Nine
   End Enum

   ''' <summary>
   ''' Bit flags, so one value can combine a shape with filled or outline, as in AutoShapes.
   ''' MakeShape removes the filled bit by subtracting 2, which relies on filled being exactly 2.
   ''' </summary>
   Public Enum eShape
      none = 0
      outline = 1
      filled = 2
      circle = 4
      square = 8
      diamond = 16
      triangle = 32
      star4 = 64
      star5 = 128
      star6 = 256
      star8 = 512
      plus = 1024
      x = 2048
      font = 4096
      line = 8192
   End Enum
End Module
