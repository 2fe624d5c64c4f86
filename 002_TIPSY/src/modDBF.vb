' Reads a DBF table file into memory as text, one string per field of each record. ReadDBFHeader
' parses the fixed 32-byte header and the 32-byte field descriptors, and leaves the stream at the
' first record. LoadDBF then sorts the descriptors by name and builds a matching clsField list
' with a type and width for each column. It decodes every record into clsRecord.Words in that
' sorted column order, and a ToolStrip progress bar and label show progress while records are
' read. Option Compare Text makes the string and character comparisons in the type checks ignore
' case.
Option Compare Text
Imports System.IO

Module modDBF

    ''' <summary>
    ''' Column description built by LoadDBF. Length is a normalised width: 8 for numbers, dates and
    ''' date-times, 1 for logicals, and the stored width otherwise. StartID is the sum of the
    ''' Lengths of the columns before it in sorted order.
    ''' </summary>
    Public Class clsField
        Friend Name As String = ""
        Friend eFieldType As eDBFtype = eDBFtype.none
        Friend StartID As Integer = 0
        Friend Length As Integer = 0
        Friend Size As Integer = 0
        Friend Precision As Integer = 0
        Friend Scale As Integer = 0
        Public Sub New()

        End Sub
        Public Sub New(ByVal sName As String, ByVal iStartID As Integer, ByVal iLength As Integer, ByVal eFld As eDBFtype)
            Name = sName
            Length = iLength
            StartID = iStartID
            eFieldType = eFld
        End Sub
    End Class
    ''' <summary>
    ''' Chooses how LoadDBF formats each column's text; any type letter it does not recognise falls
    ''' under eString, and none is only the initial value.
    ''' </summary>
    Public Enum eDBFtype
        none = 0
        eString = 1
        eDouble = 2
        eDateAndTime = 3
        eBoolean = 4
        eDate = 5
    End Enum
    Public Class clsDBHeader
        Friend iVersion As Integer
        ''' <summary>
        ''' Built from three header bytes: a year offset from 1900, a month and a day.
        ''' </summary>
        Friend dLastUpdate As DateTime
        Friend iRecords As Integer
        Friend iSizeHeader As Integer 'Header + Fields + an extra byte
        Friend iSizeRecord As Integer 'Each record has one byte at the beginning of the record
        ''' <summary>
        ''' Holds descriptors in file order as ReadDBFHeader reads them; LoadDBF sorts this array in
        ''' place.
        ''' </summary>
        Friend cFields() As clsDBField = {}
        Public Sub New()

        End Sub
    End Class
    ''' <summary>
    ''' Raw field descriptor as stored in the file; CompareTo lets Array.Sort order descriptors by
    ''' name, ignoring case.
    ''' </summary>
    Public Class clsDBField
        Implements IComparable
        Friend sName As String
        Friend cFieldType As Char
        Friend iLength As Integer
        Friend iDec As Integer
        ''' <summary>
        ''' Byte offset of the field inside a record buffer, counted from the record's first byte.
        ''' </summary>
        Friend iPos As Integer  ''used temp for reading data
        Public Sub New()

        End Sub
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' A Nothing argument sorts before this one; any argument that is not a clsDBField
            ' makes the DirectCast throw.
            If obj Is Nothing Then Return 1

            Dim i = String.Compare(sName, DirectCast(obj, clsDBField).sName, True)

            Return i

        End Function
        Public Overrides Function ToString() As String
            ' Example: name AREA, type N and length 10 give "AREA (N)  10".
            Return sName & " (" & cFieldType & ")  " & iLength.ToString("0")
        End Function
    End Class

    Public Class clsDBF
        Friend Fields() As clsField = {}
        ''' <summary>
        ''' cRecord(r).Words(j) holds the text of column Fields(j) for record r, so both arrays
        ''' share the sorted column order.
        ''' </summary>
        Friend cRecord() As clsRecord = {}
        Friend sDbfFilename As String
        Friend sShpFilename As String = ""
        Public Sub New()

        End Sub
    End Class
    Public Class clsRecord
        Friend Words() As String = {}
        Public Sub New()

        End Sub
    End Class
    ''' <summary>
    ''' Leaves the stream at the stored header size, which is where LoadDBF starts reading
    ''' records.
    ''' </summary>
    Private Function ReadDBFHeader(ByVal f As FileStream) As clsDBHeader

        Dim DBHeader As New clsDBHeader
        Dim b() As Byte
        ' Header layout: version at byte 0, update bytes at 1 to 3, a 32-bit record count at 4,
        ' and 16-bit header and record sizes at 8 and 10.
        ReDim b(31)
        f.Read(b, 0, b.GetLength(0))
        DBHeader.iVersion = b(0)

        With DBHeader
            .dLastUpdate = New DateTime(1900, 1, 1)
            ' Month and day are 1-based, so one is subtracted before adding them; bytes (y, 1, 1)
            ' give the first day of year 1900 + y.
            .dLastUpdate = .dLastUpdate.AddYears(CInt(b(1)))
            .dLastUpdate = .dLastUpdate.AddMonths(CInt(b(2)) - 1)
            .dLastUpdate = .dLastUpdate.AddDays(CInt(b(3)) - 1)

            .iRecords = BitConverter.ToInt32(b, 4)
            .iSizeHeader = BitConverter.ToInt16(b, 8)
            .iSizeRecord = BitConverter.ToInt16(b, 10)

        End With
        Dim bField(31) As Byte
        ' Offsets start at 1 because byte 0 of every record is the extra byte noted on
        ' iSizeRecord; each field then starts where the previous one ends, e.g. widths 10 and 8
        ' give offsets 1 and 11.
        Dim iPos As Integer = 1
        Dim sdec As Text.Encoding
        sdec = System.Text.Encoding.ASCII
        While f.CanRead

            ' An empty read at end of file ends the loop, keeping the descriptors read so far.
            If f.Read(bField, 0, bField.GetLength(0)) = 0 Then Exit While

            ' The terminator is tested as the first byte of a 32-byte read, so that read has
            ' already consumed bytes past it; setting Position below puts the stream back at the
            ' first record.
            If bField(0) = 13 Then    'end of header always 13
                ' Records start at the stored header size, which may lie past the terminator.
                f.Position = DBHeader.iSizeHeader
                Exit While
            End If
            ' The array grows by one element per descriptor, so its length always equals the
            ' number of descriptors read.
            ReDim Preserve DBHeader.cFields(DBHeader.cFields.GetUpperBound(0) + 1)
            DBHeader.cFields(DBHeader.cFields.GetUpperBound(0)) = New clsDBField
            With DBHeader.cFields(DBHeader.cFields.GetUpperBound(0))
                ' Name comes from bytes 0 to 9, with NUL padding turned into spaces and trimmed;
                ' the type letter is at byte 11, the width at 16 and the decimal count at 17.
                .sName = sdec.GetString(bField, 0, 10).Replace(Chr(0), " ").Trim
                .cFieldType = Convert.ToChar(bField(11))
                .iLength = bField(16)
                .iDec = bField(17)
                .iPos = iPos
                iPos += .iLength
            End With
        End While
        Return DBHeader

    End Function

    Friend Sub LoadDBF(ByRef pro As ToolStripProgressBar, ByRef prolbl As ToolStripStatusLabel,
                         ByVal path As String, ByVal TableName As String, ByRef curDBF As clsDBF)

        ' A new clsDBF is assigned before any check, so when the file is missing the caller gets
        ' an empty table rather than Nothing.
        curDBF = New clsDBF
        '----------------Load DBF 

        If TableName.ToLower.EndsWith(".dbf") Then TableName = TableName.Substring(0, TableName.Length - 4)
        ' A trailing backslash is added to the path, and a ".dbf" suffix on TableName (in any
        ' case) was stripped above, so the extension is never doubled.
        If path.EndsWith("\") = False Then path = path & "\"
        If File.Exists(path & TableName & ".dbf") = False Then
            MessageBox.Show("File not found: " & TableName & ".dbf")
            Return
        End If
        curDBF.sDbfFilename = TableName & ".dbf"
        Dim instream = New FileStream(path & TableName & ".dbf", FileMode.Open, FileAccess.Read)
        Try
        Dim dbf As clsDBHeader = ReadDBFHeader(instream)
        ' Sorting reorders the columns by name, ignoring case. Each descriptor keeps its own iPos,
        ' so bytes are still read from the right offset while Fields and Words follow the sorted
        ' order.
        Array.Sort(dbf.cFields)
        Dim startID As Integer = 0
        ReDim curDBF.Fields(dbf.cFields.GetUpperBound(0))
        For i As Integer = 0 To dbf.cFields.GetUpperBound(0)
            curDBF.Fields(i) = New clsField
            curDBF.Fields(i).Length = dbf.cFields(i).iLength
            curDBF.Fields(i).Name = dbf.cFields(i).sName
            curDBF.Fields(i).StartID = startID
            ' Under Option Compare Text the letters match in either case. B is a binary double and
            ' F is a number stored as text; D, T and L get fixed widths; C, E and every other
            ' letter are kept as text.
            Select Case dbf.cFields(i).cFieldType
                Case "B", "F"
                    curDBF.Fields(i).eFieldType = eDBFtype.eDouble
                    curDBF.Fields(i).Length = 8
                Case "D" 'year, month, day numbers
                    curDBF.Fields(i).eFieldType = eDBFtype.eDate
                    curDBF.Fields(i).Length = 8
                Case "T" 'julian info
                    curDBF.Fields(i).eFieldType = eDBFtype.eDateAndTime
                    curDBF.Fields(i).Length = 8
                Case "L"  'boolean
                    curDBF.Fields(i).eFieldType = eDBFtype.eBoolean
                    curDBF.Fields(i).Length = 1
                Case "C", "E"
                    curDBF.Fields(i).eFieldType = eDBFtype.eString
                Case Else
                    curDBF.Fields(i).eFieldType = eDBFtype.eString
            End Select
            startID += curDBF.Fields(i).Length
        Next i

        Dim sdec As Text.Encoding
        sdec = System.Text.Encoding.ASCII
        ' Counting up from -1 ends at iRecords - 1, so the ReDim below gives exactly iRecords
        ' elements; zero records gives ReDim(-1), an empty array.
        Dim sRecordCount As Integer = -1
        ' A single buffer of the stored record size is reused for each record, read one after
        ' another from where ReadDBFHeader left the stream.
        Dim bRecord(dbf.iSizeRecord - 1) As Byte

        pro.Visible = True
        pro.Value = 0
        ' Maximum equals the record count and Value runs from 1 to iRecords, so it stays in range;
        ' DoEvents lets the bar and label repaint before the loop.
        pro.Maximum = dbf.iRecords
        prolbl.Text = "Loading DBF"
        Application.DoEvents()

        For i As Integer = 1 To dbf.iRecords
            sRecordCount += 1
        Next


        ReDim curDBF.cRecord(sRecordCount)
        sRecordCount = -1
        For i As Integer = 1 To dbf.iRecords
            pro.Value = i
            startID = 0
            sRecordCount += 1
            curDBF.cRecord(sRecordCount) = New clsRecord
            ReDim curDBF.cRecord(sRecordCount).Words(dbf.cFields.GetUpperBound(0))
            instream.Read(bRecord, 0, bRecord.GetLength(0))
            For j As Integer = 0 To dbf.cFields.GetUpperBound(0)
                ' Field text is decoded as ASCII from iPos over the stored width, with NULs turned
                ' into spaces and the result trimmed; B and T fields read their raw bytes again
                ' below.
                Dim s As String = sdec.GetString(bRecord, dbf.cFields(j).iPos, dbf.cFields(j).iLength).Replace(Chr(0), " ").Trim
                Select Case curDBF.Fields(j).eFieldType
                    Case eDBFtype.eDouble
                        Dim dbl As Double = 0
                        ' Parsing uses the invariant culture. A value that fails to parse leaves
                        ' Words(j) as Nothing, not "".
                        If dbf.cFields(j).cFieldType = "B"c Then
                            ' B fields convert the 8 raw bytes at iPos instead of parsing the
                            ' text, and both branches format with the current culture's ToString.
                            curDBF.cRecord(sRecordCount).Words(j) = BitConverter.ToDouble(bRecord, dbf.cFields(j).iPos).ToString
                        ElseIf Double.TryParse(s, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dbl) Then
                            curDBF.cRecord(sRecordCount).Words(j) = dbl.ToString
                        End If
                    Case eDBFtype.eString
                        ' Characters below 256 are copied unchanged; code 9617 becomes Chr(176)
                        ' and every other code becomes Chr(182).
                        Dim ch() As Char = s.ToCharArray
                        curDBF.cRecord(sRecordCount).Words(j) = ""
                        For ii As Integer = 0 To ch.GetUpperBound(0)
                            Dim ic As Integer = Convert.ToInt32(ch(ii))
                            If ic < 256 Then
                                curDBF.cRecord(sRecordCount).Words(j) &= ch(ii)
                            Else
                                If ic = 9617 Then
                                    curDBF.cRecord(sRecordCount).Words(j) &= Chr(176)
                                Else
                                    curDBF.cRecord(sRecordCount).Words(j) &= Chr(182)
                                End If
                            End If
                        Next
                    Case eDBFtype.eDate
                        ' D fields are kept as their trimmed text, without conversion.
                        curDBF.cRecord(sRecordCount).Words(j) = s

                    Case eDBFtype.eDateAndTime
                        ' Two binary integers: the julian day (1721426 is 1 January of year 1) and
                        ' the milliseconds since midnight. A blank field stays "".
                        If s <> "" Then s = New DateTime(1, 1, 1).AddDays(BitConverter.ToInt32(bRecord, dbf.cFields(j).iPos) - 1721426).AddMilliseconds(BitConverter.ToInt32(bRecord, dbf.cFields(j).iPos + 4)).ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                        ' Example: integers 1721427 and 3600000 give "00010102 01:00:00".
                        curDBF.cRecord(sRecordCount).Words(j) = s
                    Case eDBFtype.eBoolean
                        ' Only "1" or "T" (either case under Option Compare Text) give "1";
                        ' anything else, a blank field included, gives "0".
                        If s = "1" Or s = "T" Then
                            curDBF.cRecord(sRecordCount).Words(j) = "1"
                        Else
                            curDBF.cRecord(sRecordCount).Words(j) = "0"
                        End If
                    Case Else
                        curDBF.cRecord(sRecordCount).Words(j) = s
                End Select
                startID += curDBF.Fields(j).Length
            Next
        Next
        pro.Visible = False
        prolbl.Text = "Done"
        Finally
        ' Runs on normal completion and on any exception thrown while decoding, so the file handle
        ' is released either way.
        instream.Close()
        instream.Dispose()
        End Try
    End Sub
End Module
