' Reads polygon and polyline shapefiles into a clsMap made of flat arrays linked by index, then
' computes a bounding box for each shape. OpenShapeFile checks the 100-byte header and walks the
' records in order. For each part of a record it appends one typPolygon and one typSegment, and it
' appends the record's points to the shared point array. Running upper indices for each array are
' kept in local counters. MinMaxMapShapes then follows shape to polygon to segment to point and
' folds every point it reaches into that shape's typMinMax.
Imports System.IO

Module modShape

#Region "Shapefile Structures"

    ''' <summary>
    ''' Integer bounding box in which `first` = True marks it as empty. A default-initialised value
    ''' has `first` = False, so Clear must run before the first AddPoint, or the zeros will be kept
    ''' as real bounds.
    ''' </summary>
    Public Structure typMinMax
        Dim minX As Integer
        Dim minY As Integer
        Dim maxX As Integer
        Dim maxY As Integer
        Dim first As Boolean
        Sub Clear()
            first = True
            minX = 0
            maxX = 0
            minY = 0
            maxY = 0
        End Sub
        ''' <summary>
        ''' Widens the box to cover the point. After Clear, AddPoint(5,2) and then AddPoint(3,7)
        ''' give a minimum of (3,2) and a maximum of (5,7).
        ''' </summary>
        Sub AddPoint(x As Integer, y As Integer)
            If first Then
                first = False
                minX = x
                minY = y
                maxX = x
                maxY = y
            Else
                If x < minX Then minX = x
                If y < minY Then minY = y
                If x > maxX Then maxX = x
                If y > maxY Then maxY = y
            End If
        End Sub
        ''' <summary>
        ''' Merges another box into this one. An empty `m` leaves this box unchanged, and an empty
        ''' receiver simply copies `m`.
        ''' </summary>
        Sub AddRect(m As typMinMax)
            If Not m.first Then
                If first Then
                    first = False
                    minX = m.minX
                    minY = m.minY
                    maxX = m.maxX
                    maxY = m.maxY
                Else
                    If m.minX < minX Then minX = m.minX
                    If m.minY < minY Then minY = m.minY
                    If m.maxX > maxX Then maxX = m.maxX
                    If m.maxY > maxY Then maxY = m.maxY
                End If
            End If
        End Sub
        Overrides Function ToString() As String
            Return ToString("|")
        End Function
        ''' <summary>
        ''' With the box above and the default "|" delimiter, this returns "3|2|5|7", in the order
        ''' minX, minY, maxX, maxY.
        ''' </summary>
        Overloads Function ToString(ByVal delimiter As String) As String
            Return minX.ToString & delimiter & minY.ToString & delimiter & maxX.ToString & delimiter & maxY.ToString
        End Function
        ''' <summary>
        ''' Parses each text with Convert.ToInt32, so non-numeric text throws a FormatException. The
        ''' `first` flag is not touched.
        ''' </summary>
        Sub fromString(ByVal txtMinX As String, ByVal txtMinY As String, ByVal txtMaxX As String, ByVal txtMaxY As String)
            minX = Convert.ToInt32(txtMinX)
            minY = Convert.ToInt32(txtMinY)
            maxX = Convert.ToInt32(txtMaxX)
            maxY = Convert.ToInt32(txtMaxY)
        End Sub
    End Structure

    ''' <summary>
    ''' These values match the shape type codes that the shapefile format stores in the header and
    ''' in each record.
    ''' </summary>
    Public Enum eShapeFormat As Integer
        NullShape = 0
        Point = 1
        Polyline = 3
        Polygon = 5
        MultiPoint = 8
        PointZ = 11
        PolyLineZ = 13
        PolygonZ = 15
        MultiPointZ = 18
        PointM = 21
        PolyLineM = 23
        PolygonM = 25
        MultiPointM = 28
        MultiPatch = 31
    End Enum

    Public Structure typPolygon
        Dim SegmentIDs() As Integer
        Dim tmpArea As Double
    End Structure

    Public Structure typPoint
        Dim x As Integer
        Dim y As Integer
    End Structure

    Public Structure typSegment
        Dim FirstPoint As Integer
        Dim NumberPoint As Integer
        Dim ReplacedWith As Integer
    End Structure

    Public Structure typShape
        Dim PolygonIDs() As Integer
        Dim MinMax As typMinMax
        Dim Area As Integer
    End Structure

    ''' <summary>
    ''' Shape(i).PolygonIDs index into Poly, Poly(j).SegmentIDs index into Seg, and each Seg gives
    ''' FirstPoint and NumberPoint as a range in Pnt.
    ''' </summary>
    Public Class clsMap
        Friend eShapeType As eShapeFormat
        Friend MinMax As typMinMax
        Friend Shape() As typShape
        Friend Poly() As typPolygon
        Friend Seg() As typSegment
        Friend Pnt() As typPoint

        ''' <summary>
        ''' The arrays start with an upper bound of -1, so GetUpperBound and the growth logic in
        ''' OpenShapeFile work before anything has been added.
        ''' </summary>
        Sub New()
            eShapeType = eShapeFormat.NullShape
            ReDim Shape(-1)
            ReDim Poly(-1)
            ReDim Seg(-1)
            ReDim Pnt(-1)
        End Sub
    End Class
    ''' <summary>
    ''' Reads a 4-byte big-endian integer and stores the bytes in reverse order. On a little-endian
    ''' host BitConverter then yields the right value.
    ''' </summary>
    Private Function GetLongBig(ByVal br As BinaryReader) As Integer
        Dim db(0 To 3) As Byte
        db(3) = br.ReadByte
        db(2) = br.ReadByte
        db(1) = br.ReadByte
        db(0) = br.ReadByte
        Return BitConverter.ToInt32(db, 0)
    End Function
#End Region

    ''' <summary>
    ''' Returns Nothing when the file is missing, the file code is not 9994, the shape type is not
    ''' one of the six polyline or polygon types, or reading fails.
    ''' </summary>
    Friend Function OpenShapeFile(fM As frmTIPSY, ByVal Filename As String) As clsMap

        Dim nLen As Long
        Dim curMap As clsMap = Nothing
        Dim st As eShapeFormat
        Dim t As eShapeFormat
        Dim dbX(0 To 5) As Double
        If File.Exists(Filename) Then
            Dim NumParts, NumPoints, ShapeBase, PointBase, SegBase, PolygonBase As Integer
            ' FileShare.ReadWrite lets the file be opened even while another process holds it open
            ' for writing.
            Dim sr As BinaryReader = New BinaryReader(File.Open(Filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))

            AddMsg("Importing shape file: " & Filename.Substring(Filename.LastIndexOf("\"c) + 1), eMsgTyp.info)

            curMap = New clsMap
            ' `s` is True only when the progress bar was hidden. In that case this call owns the
            ' bar: it sets it up here and hides it again in Finally.
            Dim s As Boolean = fM.tooProgress.Visible = False
            If s Then
                fM.tooProgress.Visible = True
                AddMsg("Importing shape file: " & Filename.Substring(Filename.LastIndexOf("\"c) + 1), eMsgTyp.info)

                sr.BaseStream.Seek(0, SeekOrigin.End)
                ' The progress maximum is the file length in bytes, and the loop below sets the
                ' value to the current stream position.
                fM.tooProgress.Maximum = Convert.ToInt32(sr.BaseStream.Position)
                fM.tooProgress.Minimum = 0
                fM.tooProgress.Value = 0
            End If
            sr.BaseStream.Seek(0, SeekOrigin.Begin)
            Try

                ' The file code and the six integers after it are big-endian, and the last of
                ' those is the file length. The version and shape type are little-endian. The
                ' eight doubles are the X, Y, Z and M ranges, bringing the header to 100 bytes.
                Dim intFnum As Integer = GetLongBig(sr)
                GetLongBig(sr)
                GetLongBig(sr)
                GetLongBig(sr)
                GetLongBig(sr)
                GetLongBig(sr)
                GetLongBig(sr)
                sr.ReadInt32()
                st = CType(sr.ReadInt32(), eShapeFormat)
                sr.ReadDouble()
                sr.ReadDouble()
                sr.ReadDouble()
                sr.ReadDouble()
                sr.ReadDouble()
                sr.ReadDouble()
                sr.ReadDouble()
                sr.ReadDouble()
                If intFnum <> 9994 Then
                    AddMsg("Doesn't seem to be a shape file", eMsgTyp.warn)
                    Return Nothing
                End If

                Select Case st
                    Case eShapeFormat.Polyline, eShapeFormat.Polygon, eShapeFormat.PolyLineZ, eShapeFormat.PolygonZ, eShapeFormat.PolyLineM, eShapeFormat.PolygonM
                        curMap.eShapeType = st

                        ' Each Base counter holds the last index used in its array. Starting at -1
                        ' makes the first record write to index 0.
                        ShapeBase = -1
                        PointBase = -1
                        SegBase = -1
                        PolygonBase = -1

                        While sr.PeekChar <> -1
                            If s Then fM.tooProgress.Value = Convert.ToInt32(sr.BaseStream.Position)

                            ShapeBase += 1
                            If ShapeBase > curMap.Shape.GetUpperBound(0) Then
                                ' Shapes grow 1000 slots at a time. The arrays are trimmed to
                                ' their exact size after the loop.
                                ReDim Preserve curMap.Shape(curMap.Shape.GetUpperBound(0) + 1000)
                            End If
                            GetLongBig(sr)
                            ' The record's content length is counted in 16-bit words. nLen tracks
                            ' how many words remain, and the 4-byte shape type uses 2 of them.
                            nLen = GetLongBig(sr)
                            t = CType(sr.ReadInt32(), eShapeFormat)
                            nLen -= 2

                            Select Case t
                                Case eShapeFormat.NullShape
                                    ' A null record gets an empty PolygonIDs array, so
                                    ' MinMaxMapShapes skips it.
                                    ReDim curMap.Shape(ShapeBase).PolygonIDs(-1)
                                Case eShapeFormat.Polyline, eShapeFormat.Polygon, eShapeFormat.PolyLineZ, eShapeFormat.PolygonZ, eShapeFormat.PolyLineM, eShapeFormat.PolygonM
                                    dbX(0) = sr.ReadDouble
                                    dbX(1) = sr.ReadDouble ' Box
                                    dbX(3) = sr.ReadDouble
                                    dbX(4) = sr.ReadDouble ' Box
                                    NumParts = sr.ReadInt32
                                    NumPoints = sr.ReadInt32
                                    ' The 32-byte box and the two counts take 40 bytes, which is
                                    ' 20 words.
                                    nLen -= 20

                                    ' The counts are checked before any allocation: each part
                                    ' index needs 4 bytes and each point needs 16. For example, 2
                                    ' parts and 10 points need 168 bytes after the current
                                    ' position.
                                    If NumParts < 0 OrElse NumPoints < 0 OrElse
                                       4L * NumParts + 16L * NumPoints > sr.BaseStream.Length - sr.BaseStream.Position Then
                                        Throw New InvalidDataException("Shape record " & ShapeBase.ToString & " has an invalid part or point count.")
                                    End If

                                    ReDim curMap.Shape(ShapeBase).PolygonIDs(0 To NumParts - 1)
                                    Dim lngTmp, b As Integer
                                    ' Each array grows in fixed chunks until it has room for this
                                    ' record's new entries.
                                    While PolygonBase + NumParts > curMap.Poly.GetUpperBound(0)
                                        ReDim Preserve curMap.Poly(curMap.Poly.GetUpperBound(0) + 10000)
                                    End While
                                    While SegBase + NumParts > curMap.Seg.GetUpperBound(0)
                                        ReDim Preserve curMap.Seg(curMap.Seg.GetUpperBound(0) + 1000)
                                    End While
                                    While PointBase + NumPoints > curMap.Pnt.GetUpperBound(0)
                                        ReDim Preserve curMap.Pnt(curMap.Pnt.GetUpperBound(0) + 1000000)
                                    End While

                                    ' Part entries are start offsets into this record's points. A
                                    ' part's count is the next part's start minus its own start,
                                    ' and the last part runs to NumPoints.
                                    lngTmp = sr.ReadInt32
                                    nLen -= 2
                                    If NumParts > 0 AndAlso (lngTmp < 0 OrElse lngTmp > NumPoints) Then
                                        Throw New InvalidDataException("Shape record " & ShapeBase.ToString & " has an invalid part offset.")
                                    End If
                                    b = 0
                                    For i As Integer = 0 To NumParts - 1
                                        curMap.Shape(ShapeBase).PolygonIDs(i) = PolygonBase + i + 1
                                        curMap.Poly(curMap.Shape(ShapeBase).PolygonIDs(i)).SegmentIDs = New Integer(0) {}
                                        curMap.Poly(curMap.Shape(ShapeBase).PolygonIDs(i)).SegmentIDs(0) = SegBase + i + 1
                                        ' With NumPoints = 10 and part starts of 0 and 4, the
                                        ' first segment starts at PointBase+1 with 4 points. The
                                        ' second starts at PointBase+5 with 6 points.
                                        curMap.Seg(curMap.Poly(curMap.Shape(ShapeBase).PolygonIDs(i)).SegmentIDs(0)).FirstPoint = PointBase + lngTmp + 1
                                        If i = NumParts - 1 Then
                                            b = NumPoints
                                        Else
                                            b = sr.ReadInt32
                                            nLen -= 2
                                            If b < lngTmp OrElse b > NumPoints Then
                                                Throw New InvalidDataException("Shape record " & ShapeBase.ToString & " has an invalid part offset.")
                                            End If
                                        End If
                                        curMap.Seg(curMap.Poly(curMap.Shape(ShapeBase).PolygonIDs(i)).SegmentIDs(0)).NumberPoint = b - lngTmp
                                        lngTmp = b
                                    Next

                                    For a As Integer = 0 To NumPoints - 1
                                        nLen -= 8
                                        ' Coordinates are multiplied by 100 and rounded to
                                        ' Integer, so 3.5 becomes 350. A scaled value has to fit
                                        ' in Int32 for Convert.ToInt32 to succeed.
                                        curMap.Pnt(PointBase + a + 1).x = Convert.ToInt32(sr.ReadDouble * 100)
                                        curMap.Pnt(PointBase + a + 1).y = Convert.ToInt32(sr.ReadDouble * 100)
                                    Next
                                    ' The Z types carry a Z range (two doubles, 8 words) and then
                                    ' one Z double per point (4 words each). These are read only
                                    ' to move past them.
                                    If t = eShapeFormat.PolyLineZ OrElse t = eShapeFormat.PolygonZ Then
                                        dbX(2) = sr.ReadDouble
                                        dbX(5) = sr.ReadDouble
                                        nLen -= 8
                                        For a As Integer = 0 To NumPoints - 1
                                            sr.ReadDouble()
                                            nLen -= 4
                                        Next
                                    End If

                                    ' If words are still left, they are taken to be the M range
                                    ' and the per-point M values, which are read and discarded the
                                    ' same way.
                                    If nLen > 0 Then
                                        sr.ReadDouble()
                                        sr.ReadDouble()
                                        nLen -= 8
                                        For a As Integer = 0 To NumPoints - 1
                                            sr.ReadDouble()
                                            nLen -= 4
                                        Next
                                    End If

                                    PointBase += NumPoints
                                    PolygonBase += NumParts
                                    SegBase += NumParts
                            End Select

                        End While

                        ' Trims each array to its last used index. With no records every Base is
                        ' still -1, which leaves the arrays empty.
                        ReDim Preserve curMap.Pnt(PointBase)
                        ReDim Preserve curMap.Seg(SegBase)
                        ReDim Preserve curMap.Poly(PolygonBase)
                        ReDim Preserve curMap.Shape(ShapeBase)
                        If nLen > 0 Then sr.BaseStream.Position += nLen * 2
                    ' Multipoint, point, multipatch and null-typed files are rejected here.
                    Case Else
                        AddMsg("ERROR - This function can only import Polyons.", eMsgTyp.err)
                        curMap = Nothing
                End Select
            Catch ex As EndOfStreamException
                AddMsg("Error writing data:" & ex.GetType.Name, eMsgTyp.err)
                curMap = Nothing
            Catch ex As InvalidDataException
                AddMsg("Error reading data:" & ex.Message, eMsgTyp.err)
                curMap = Nothing
            Finally
                ' Runs on success, on a rejected file and on caught errors. MinMaxMapShapes does
                ' nothing when curMap is Nothing.
                Call sr.Close()
                If s Then
                    ClearMsg()
                    fM.tooProgress.Visible = False
                End If
                Call MinMaxMapShapes(curMap)
            End Try
        End If
        Return curMap
    End Function

    ''' <summary>
    ''' For each shape that has polygons, clears its box and adds every point in every segment of
    ''' every polygon. Shapes without polygons keep their existing MinMax.
    ''' </summary>
    Friend Sub MinMaxMapShapes(ByVal curMap As clsMap)
        If curMap IsNot Nothing Then
            Dim j, k, l As Integer
            With curMap
                For i As Integer = 0 To .Shape.GetUpperBound(0)
                    If .Shape(i).PolygonIDs.GetUpperBound(0) > -1 Then
                        j = .Shape(i).PolygonIDs(0)
                        k = .Poly(j).SegmentIDs(0)
                        l = .Seg(k).FirstPoint

                        .Shape(i).MinMax.Clear()

                        For p As Integer = 0 To .Shape(i).PolygonIDs.GetUpperBound(0)
                            j = .Shape(i).PolygonIDs(p)
                            For q As Integer = 0 To .Poly(j).SegmentIDs.GetUpperBound(0)
                                k = .Poly(j).SegmentIDs(q)
                                For n As Integer = 0 To .Seg(k).NumberPoint - 1
                                    l = .Seg(k).FirstPoint + n
                                    .Shape(i).MinMax.AddPoint(.Pnt(l).x, .Pnt(l).y)
                                Next
                            Next
                        Next
                    End If
                Next
            End With
        End If
    End Sub

End Module
