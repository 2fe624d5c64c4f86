' Collects two kinds of problems and keeps two sets of counts for them. clsErrors keeps a list of
' typed errors, each optionally tied to a field ID, and keeps a count per type that always matches
' the entries it holds. The other kind is a processing error raised during a run and tagged with a
' row or identifier. Each one goes through AddProcessingError to an optional ListBox and to an
' optional CSV log file. StartProcessError must succeed before a run sets those outputs.
' SetProcessingErrorRow sets the row context for later errors, and FinishProcessError clears
' everything.
Option Compare Text

Module modError
  ''' <summary>
  ''' Indexed by the numeric value of eProcessingErrors, so its order must match the enum. The
  ''' entries for none and info are empty because info messages print only their detail.
  ''' </summary>
  Friend sProcessingErrors() As String = {"", "", "Invalid input couldn't be converted to stand", "Planted Species code not found", "Planted Site Index not found for species code", "Planted no density (stems/ha) for", "Natural Species code not found", "Natural Site Index not found for species code", "Natural no density (stems/ha) for", "Planted but no planted density (stem/ha)", "Natural but no natural density (stems/ha)", "Density requested higher than max available", "Stand has no volume", "Height requested higher then max available"}
  'Number of Times Each Error code has been seen
  Private iErrorCount() As Integer = New Integer(13) {}
  ''' <summary>
  ''' The values double as indexes into sProcessingErrors and iErrorCount, so a new code must be
  ''' added to both arrays at the same position.
  ''' </summary>
  Public Enum eProcessingErrors
    none
    info

    InvalidStand
    PlantSpeciesCode
    PlantSpeciesSiteIndex
    PlantSpeciesDensity
    NaturalSpeciesCode
    NaturalSpeciesSiteIndex
    NaturalSpeciesDensity
    PlantedAreaNoPlanedDensity
    NaturalAreaNoNaturalDensity
    NoHighDensity
    NoVolume
    HeightUnavailable
    last = HeightUnavailable
  End Enum

  Public Class clsError
    Friend sTitle As String = ""
    Friend sDetails As String = ""
    Friend dWhen As Date = #1/1/1900#
    Friend eErrorType As enumErrorType = enumErrorType.none
    Friend eProcessing As eProcessingErrors = eProcessingErrors.none
    Friend oSection As Object = Nothing
    Friend iFieldID As Integer = 0
  End Class
  ''' <summary>
  ''' Slots in cError may be Nothing after RemoveErrorByFieldID. The four counters always reflect
  ''' only the non-Nothing entries of each type.
  ''' </summary>
  Public Class clsErrors
    Friend iErrorCnt As Integer = 0
    Friend iWarningCnt As Integer = 0
    Friend iConversionCnt As Integer = 0
    Friend iTSRcnt As Integer = 0
    Friend cError() As clsError
    Public Sub New()
      ReDim cError(-1)
    End Sub
    Friend Sub ClearAll()
      ReDim cError(-1)
      iErrorCnt = 0
      iWarningCnt = 0
      iConversionCnt = 0
      iTSRcnt = 0
    End Sub
    ''' <summary>
    ''' Keeps only Conversion and TSRerror entries, moving them to the front in their original
    ''' order. For example, [Warning, Conversion, TSR] becomes [Conversion, TSR], with the
    ''' conversion count at 1 and the TSR count at 1.
    ''' </summary>
    Friend Sub ClearCalc()
      Dim i As Integer
      iConversionCnt = 0
      iTSRcnt = 0
      iErrorCnt = 0
      iWarningCnt = 0

      With Me
        For i = 0 To .cError.GetUpperBound(0)
          If .cError(i) IsNot Nothing AndAlso (.cError(i).eErrorType = enumErrorType.Conversion OrElse .cError(i).eErrorType = enumErrorType.TSRerror) Then
            If .cError(i).eErrorType = enumErrorType.Conversion Then .iConversionCnt += 1
            If .cError(i).eErrorType = enumErrorType.TSRerror Then .iTSRcnt += 1
            ' The sum of the two counts minus one is the next compacted slot, so a kept entry
            ' moves only when earlier entries were dropped.
            If i <> .iConversionCnt + .iTSRcnt - 1 Then .cError(.iConversionCnt + .iTSRcnt - 1) = .cError(i)
          End If
        Next

        ' When nothing is kept this becomes ReDim to -1, which leaves an empty array.
        ReDim Preserve .cError(.iConversionCnt + .iTSRcnt - 1)
      End With
    End Sub
    ''' <summary>
    ''' Leaves holes instead of shrinking the array, so that Add can reuse the slots for entries
    ''' that have a field ID.
    ''' </summary>
    Friend Sub RemoveErrorByFieldID(ByVal FieldID As Integer)
      Dim i As Integer

      With Me
        For i = 0 To .cError.GetUpperBound(0)
          If .cError(i) IsNot Nothing AndAlso .cError(i).iFieldID = FieldID Then
            .cError(i) = Nothing
          End If
        Next

        Call ReCount()
      End With
    End Sub
    ''' <summary>
    ''' Increments the count for the type first. A field that already has an entry gets its slot
    ''' overwritten. Otherwise the error goes into the first hole, or onto the end of the array.
    ''' </summary>
    Friend Sub Add(ByVal title As String, ByVal details As String, _
   ByVal errType As enumErrorType, _
   ByVal Section As Object, Optional ByVal FieldID As Integer = 0)
      Dim cErr As New clsError
      Dim i As Integer
      Dim iFree As Integer

      With cErr
        .dWhen = Now
        .eErrorType = errType
        .sTitle = title
        .sDetails = details
        .oSection = Section
        .iFieldID = FieldID
      End With

      With Me
        'update counts
        Select Case errType
          Case enumErrorType.Conversion : .iConversionCnt += 1
          Case enumErrorType.Warning : .iWarningCnt += 1
          Case enumErrorType.ErrorHideResults : .iErrorCnt += 1
          Case enumErrorType.TSRerror : .iTSRcnt += 1
        End Select

        'check if Field already has an error, if it does reuse this slot
        'look for a free slot
        iFree = -1
        ' A FieldID of 0 means no field, so such errors are always appended and never fill holes.
        If FieldID <> 0 Then
          For i = 0 To .cError.GetUpperBound(0)
            If .cError(i) Is Nothing Then
              If iFree = -1 Then iFree = i
            ElseIf .cError(i).iFieldID = FieldID Then
              .cError(i) = cErr
              ' ReCount is needed because the count was already incremented above while the
              ' replaced entry is still counted.
              Call ReCount()
              Exit Sub
            End If
          Next
        End If

        If iFree = -1 Then
          ReDim Preserve .cError(.cError.GetUpperBound(0) + 1)
          .cError(.cError.GetUpperBound(0)) = cErr
        Else
          .cError(iFree) = cErr
        End If
      End With
    End Sub
    Private Sub ReCount()
      'Call this when an error has been replaced by another
      'Make sure all the counts are correct
      Dim i As Integer

      With Me
        .iWarningCnt = 0
        .iErrorCnt = 0
        .iConversionCnt = 0
        .iTSRcnt = 0

        For i = 0 To .cError.GetUpperBound(0)
          If .cError(i) IsNot Nothing Then
            Select Case .cError(i).eErrorType
              Case enumErrorType.Conversion : .iConversionCnt += 1
              Case enumErrorType.Warning : .iWarningCnt += 1
              Case enumErrorType.ErrorHideResults : .iErrorCnt += 1
              Case enumErrorType.TSRerror : .iTSRcnt += 1
            End Select
          End If
        Next
      End With
    End Sub
  End Class

  Private errRowID As Integer = -1
  Private errIdent As String = ""
  Private sFilenameError As String = ""
  Private lstErr As ListBox = Nothing

  ''' <summary>
  ''' The row and identifier stay in force for every later AddProcessingError until changed, or
  ''' until Start or FinishProcessError resets them.
  ''' </summary>
  Friend Sub SetProcessingErrorRow(RowID As Integer, ident As String)
    errRowID = RowID
    errIdent = ident
  End Sub

  Public Class clsProcessingError
    Friend iRowID As Integer = -1
    Friend sIdent As String = ""
    Friend eProcErr As eProcessingErrors = eProcessingErrors.none
    Friend sDetail As String = ""
    Friend dDate As Date = Now
    Friend cNextError As clsProcessingError
    Public Sub New(ProcErr As eProcessingErrors, Details As String, errRowID As Integer, errIdent As String)
      sIdent = errIdent
      eProcErr = ProcErr
      sDetail = Details

      If errRowID > -1 Then
        ' Zero-based rows are shown one-based, so row 0 becomes "Row: 1". That default label is
        ' used only when no identifier was given.
        iRowID = errRowID + 1
        If sIdent = "" Then sIdent = "Row: " & iRowID.ToString
      End If

      'add to error counts.
      If ProcErr >= 0 Then iErrorCount(ProcErr) += 1
    End Sub
    ''' <summary>
    ''' The ListBox shows an item through this text, with a tab between the identifier and the
    ''' message.
    ''' </summary>
    Public Overrides Function ToString() As String
      If eProcErr = eProcessingErrors.info Then
        ToString = sIdent & vbTab & sDetail
      Else
        If sDetail <> "" Then
          ToString = sIdent & vbTab & sProcessingErrors(eProcErr) & ": " & sDetail
        Else
          ToString = sIdent & vbTab & sProcessingErrors(eProcErr)
        End If
      End If
    End Function

    Public Function ToCSV() As String
      Dim sId As String = If(sIdent, "")
      ' The identifier is quoted only when it contains a comma, quote or line break, while the
      ' message field is always quoted.
      If sId.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then sId = CsvField(sId)
      If eProcErr = eProcessingErrors.info Then
        ToCSV = sId & "," & CsvField(sDetail)
      Else
        If sDetail <> "" Then
          ToCSV = sId & "," & CsvField(sProcessingErrors(eProcErr) & ": " & sDetail)
        Else
          ToCSV = sId & "," & CsvField(sProcessingErrors(eProcErr))
        End If
      End If
    End Function

    Private Shared Function CsvField(s As String) As String
      ' Doubles any embedded quotes and wraps the result in quotes. For example, say "hi" becomes
      ' "say ""hi""".
      Return """" & If(s, "").Replace("""", """""") & """"
    End Function
  End Class
  ''' <summary>
  ''' Returns False and shows a message if the log file can't be written, in which case no list is
  ''' attached.
  ''' </summary>
  Friend Function StartProcessError(filename As String, lst As ListBox) As Boolean
    Try
      lstErr = Nothing

      If System.IO.File.Exists(filename) Then
        System.IO.File.Delete(filename)
      End If

      ' A test write proves the path is writable before any errors are logged.
      Call System.IO.File.WriteAllText(filename, "Test Write " & Now.ToString)

      ' The file is removed again, so it exists only once AppendAllText writes the first error.
      System.IO.File.Delete(filename)

      sFilenameError = filename
      lstErr = lst
      lstErr.Items.Clear()

      errIdent = ""
      errRowID = -1

    Catch ex As Exception
      MessageBox.Show("Error creating error file: " & filename & vbCrLf & vbCrLf & ex.Message, "Error Creating Error File", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return False
    End Try

    Return True
  End Function
  Friend Sub FinishProcessError()
    sFilenameError = ""
    lstErr = Nothing
    errIdent = ""
    errRowID = -1
  End Sub
  ''' <summary>
  ''' Tags the error with the current row context, then sends it to whichever of the list and the
  ''' file are active.
  ''' </summary>
  Friend Sub AddProcessingError(eErr As eProcessingErrors, details As String)
    Dim obj As New clsProcessingError(eErr, details, errRowID, errIdent)

    If lstErr IsNot Nothing Then
      lstErr.Items.Add(obj)
    End If

    If sFilenameError <> "" Then
      System.IO.File.AppendAllText(sFilenameError, obj.ToCSV & vbNewLine)
    End If
  End Sub
End Module
