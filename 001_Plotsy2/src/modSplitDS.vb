''' <summary>
''' Splits a data source into groups by the values of one column and prepares an empty copy of the
''' source for each group. SplitByCol fills the shared module array cSplit with one entry per lookup
''' word or per distinct numeric value, each holding a display name, the code or value, and the
''' number of matching rows. CloneDS then takes one of those entries and builds its tmpDS. It copies
''' the source's settings and column maps, and sizes Data and Selected from that entry's count, so
''' it must run after SplitByCol. The rows themselves are not copied here.
''' </summary>
Module modSplitDS
    ''' <summary>
    ''' Starts as an empty array with upper bound -1, and each SplitByCol call replaces its
    ''' contents.
    ''' </summary>
    Friend cSplit(-1) As clsSplit
    Friend Class clsSplit
        Friend name As String
        Friend count As Integer
        Friend value As Double
        Friend tmpDS As modData.clsDataSource = Nothing
        Public Overrides Function ToString() As String
            Return name & " (" & count.ToString & ")"
        End Function
    End Class
    Friend Sub SplitByCol(ByVal cAppInfo As modAppInfo.clsAppInfo, ByVal cDS As modData.clsDataSource, ByVal cCol As modAppInfo.clsCol)
        'Used to split cDS into multiple source by lookup code (i.e. create multiple tmp srcs, one per code in use)
        Dim iCol As Integer = cCol.aiColID
        ' iAItoDS maps an application column ID to the first-dimension index of Data, so an empty
        ' map is rebuilt before it is read.
        If cDS.iAItoDS.GetUpperBound(0) = -1 Then cDS.UpdateColIndex()
        Dim iData As Integer = cDS.iAItoDS(iCol)
        'lookup column
        Dim i As Integer
        ' A column with lookup words is split by code, and any other column is split by its
        ' distinct values.
        If cAppInfo.cLookup(iCol).Words.GetUpperBound(0) > -1 Then
            ReDim cSplit(cAppInfo.cLookup(iCol).Words.GetUpperBound(0))
            For i = 0 To cAppInfo.cLookup(iCol).Words.GetUpperBound(0)
                cSplit(i) = New clsSplit
                cSplit(i).name = cAppInfo.cLookup(iCol).Words(i)
                cSplit(i).value = i
                cSplit(i).count = 0
            Next
            For row As Integer = 0 To cDS.Data.GetUpperBound(1)
                ' Each stored value is used as the code index, so a row holding 2 adds to
                ' cSplit(2); words that no row uses still appear, with count 0.
                cSplit(Convert.ToInt32(cDS.Data(iData, row))).count += 1
            Next
        Else
            'check for each value
            Dim value(cDS.Data.GetUpperBound(1)) As Double
            For row As Integer = 0 To cDS.Data.GetUpperBound(1)
                value(row) = cDS.Data(iData, row)
            Next
            ' Sorting places equal values next to each other, so a single pass can count each run.
            Array.Sort(value)
            Dim cnt, tmpCnt As Integer
            cnt = 0
            ' Sized for the worst case, where every value is distinct, and trimmed by the ReDim
            ' Preserve after the loop.
            ReDim cSplit(value.GetUpperBound(0))
            tmpCnt = -1
            For i = 0 To value.GetUpperBound(0)
                ' Example: sorted values 1,1,3 reach i=2 with cnt 2; since 3 differs, entry 0
                ' becomes "1" with count 2 and cnt restarts at 1, and the closing step after the
                ' loop adds "3" with count 1.
                If i = 0 OrElse value(i) = value(i - 1) Then
                    cnt += 1
                Else
                    tmpCnt += 1
                    cSplit(tmpCnt) = New clsSplit
                    cSplit(tmpCnt).name = value(i - 1).ToString
                    cSplit(tmpCnt).count = cnt
                    cSplit(tmpCnt).value = value(i - 1)
                    cnt = 1
                End If
            Next
            ' The last run never meets a differing value inside the loop, so it is closed here.
            tmpCnt += 1
            ReDim Preserve cSplit(tmpCnt)
            cSplit(tmpCnt) = New clsSplit
            cSplit(tmpCnt).name = value(value.GetUpperBound(0)).ToString
            cSplit(tmpCnt).count = cnt
            cSplit(tmpCnt).value = value(value.GetUpperBound(0))
        End If
    End Sub
    Friend Sub CloneDS(ByVal cDS As modData.clsDataSource, ByVal cS As clsSplit)
        'Need to clone as much as we can from the original
        cS.tmpDS = New modData.clsDataSource
        cS.tmpDS.ViewTitle = cDS.Filename & " " & cS.name
        cS.tmpDS.Header = cDS.Header
        cS.tmpDS.cAppInfo = cDS.cAppInfo
        cS.tmpDS.GraphMetric = cDS.GraphMetric
        cS.tmpDS.GraphXAxisColID = cDS.GraphXAxisColID
        cS.tmpDS.GraphThemeColID = cDS.GraphThemeColID
        cS.tmpDS.ViewName = cDS.ViewName
        cS.tmpDS.ViewColStr = cDS.ViewColStr
        ' ReDim creates new arrays, so the clone gets its own ViewColumns, iDStoAI, ColImported
        ' and iAItoDS arrays rather than the original's.
        ReDim cS.tmpDS.ViewColumns(cDS.ViewColumns.GetUpperBound(0))
        For col As Integer = 0 To cDS.ViewColumns.GetUpperBound(0)
            cS.tmpDS.ViewColumns(col) = cDS.ViewColumns(col)
        Next
        cS.tmpDS.Filename = cDS.Filename
        cS.tmpDS.Path = cDS.Path
        cS.tmpDS.LastWriteTime = cDS.LastWriteTime
        cS.tmpDS.ColAmt = cDS.ColAmt
        ReDim cS.tmpDS.iDStoAI(cDS.iDStoAI.GetUpperBound(0))
        For col As Integer = 0 To cDS.iDStoAI.GetUpperBound(0)
            cS.tmpDS.iDStoAI(col) = cDS.iDStoAI(col)
        Next
        ReDim cS.tmpDS.ColImported(cDS.ColImported.GetUpperBound(0))
        For col As Integer = 0 To cDS.ColImported.GetUpperBound(0)
            cS.tmpDS.ColImported(col) = cDS.ColImported(col)
        Next
        ReDim cS.tmpDS.iAItoDS(cDS.iAItoDS.GetUpperBound(0))
        For col As Integer = 0 To cDS.iAItoDS.GetUpperBound(0)
            cS.tmpDS.iAItoDS(col) = cDS.iAItoDS(col)
        Next
        ' Keeps the source's column count in the first dimension and sizes the row dimension to
        ' exactly the rows counted for this split.
        ReDim cS.tmpDS.Data(cDS.Data.GetUpperBound(0), cS.count - 1)
        'copy values later
        ReDim cS.tmpDS.Selected(cS.count - 1)
        ' Set to -1 before any rows are placed in the new Data array.
        cS.tmpDS.RowAmt = -1
    End Sub
End Module
