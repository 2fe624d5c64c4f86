Option Compare Text
''' <summary>
''' Builds a batch output file name from the input file name and the template's output pattern
''' (sOutputPattern), whose fields are {path}, {file}, {ext} and {user}.
''' </summary>
Module modPlotsy

    ''' <summary>
    ''' Output name for the template's option and user value. errInfo is set only when no file can
    ''' be written under that name (no pattern, or its folder does not exist).
    ''' </summary>
    Friend Function OutputFileName(inputFilename As String, cTemplate As clsBatchTemplate, ByRef errInfo As String) As String
        Dim userVar As String = ""
        Select Case cTemplate.OutputOption
            Case eOutputOption.customFilename : userVar = cTemplate.UserFilename
            Case eOutputOption.extension : userVar = cTemplate.UserExt
            Case eOutputOption.folder : userVar = cTemplate.UserFolder
            Case eOutputOption.custom : userVar = cTemplate.UserCustom
        End Select
        ' The option dialog stores these normalised; files and templates may not be.
        If cTemplate.OutputOption = eOutputOption.extension AndAlso Not userVar.StartsWith(".") Then userVar = "." & userVar
        If cTemplate.OutputOption = eOutputOption.folder AndAlso Not (userVar.EndsWith("\") Or userVar.EndsWith("/")) Then userVar &= "\"
        Dim warning As String = ""
        Dim name As String = OutputFileName(inputFilename, sOutputPattern(cTemplate.OutputOption), userVar, warning)
        If name = "" Then
            errInfo = "No output filename for: " & inputFilename
        ElseIf Not IO.Directory.Exists(SplitName(name)(0)) AndAlso SplitName(name)(0) <> "" Then
            errInfo = "Output folder does not exist: " & SplitName(name)(0)
        End If
        Return name
    End Function

    ''' <summary>
    ''' Fills pattern from inputFilename and userVar. warning tells of a name that replaces the input
    ''' file, an existing file, or a missing folder, and is "" when there is none.
    ''' </summary>
    Friend Function OutputFileName(inputFilename As String, pattern As String, userVar As String, ByRef warning As String) As String
        warning = ""
        If pattern = "" Then Return ""
        Dim part() As String = SplitName(inputFilename)
        ' {user} goes in first, so a custom pattern held in the user value has its own fields filled.
        Dim name As String = pattern.Replace("{user}", userVar)
        name = name.Replace("{path}", part(0)).Replace("{file}", part(1)).Replace("{ext}", part(2))
        If String.Compare(name, inputFilename, True) = 0 Then
            warning = "Output will replace the input file."
        ElseIf IO.File.Exists(name) Then
            warning = "Output file exists and will be replaced."
        ElseIf SplitName(name)(0) <> "" AndAlso Not IO.Directory.Exists(SplitName(name)(0)) Then
            warning = "Folder does not exist: " & SplitName(name)(0)
        End If
        Return name
    End Function

    ''' <summary>
    ''' Folder (with its trailing separator), name and extension (with its dot). Either slash counts
    ''' as a separator.
    ''' </summary>
    Private Function SplitName(filename As String) As String()
        Dim i As Integer = filename.LastIndexOfAny(New Char() {"\"c, "/"c})
        Dim sPath As String = filename.Substring(0, i + 1)
        Dim sFile As String = filename.Substring(i + 1)
        Dim sExt As String = ""
        Dim d As Integer = sFile.LastIndexOf("."c)
        If d > 0 Then
            sExt = sFile.Substring(d)
            sFile = sFile.Substring(0, d)
        End If
        Return New String() {sPath, sFile, sExt}
    End Function
End Module
