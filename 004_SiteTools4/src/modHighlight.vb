' Keeps a growing list of text pieces, each with a scaled screen box, a selection state and a
' separator, and turns them into plain text. AddHighlight adds entries through CountIncrement,
' which grows the array in blocks of 100. redimHighlight trims the array to its used length, and
' ClearHighlight empties it. SelectAll, SelectNone and SelectReport mark entries with pending
' selection changes, either by rectangle or by vertical band. AllText and SelectedToText join the
' text, taking each separator from the module's delimiter table by the entry's eDelimiter.
Option Compare Text
Option Explicit On
Module modHighlight
  'output of text
  Private sDelimiter() As String = {"", " ", vbTab, " ", " ", vbCrLf, vbCrLf & vbCrLf, vbTab, vbCrLf}
  Public Class clsHighlight
    ''' <summary>
    ''' Each entry holds its text and its box in stored units (left x, top y, right, bottom), its
    ''' selection state and the separator written after it.
    ''' </summary>
    Structure typHighlight
      Public text As String
      Public x As Integer
      Public y As Integer
      Public bottom As Integer
      Public right As Integer
      Public Selected As eSel
      Public Delimiter As eDelimiter
    End Structure
    Friend Enabled As Boolean = False
    Friend FirstPoint As Point
    Friend SecondPoint As Point
    Friend bSel As Bitmap = Nothing
    Friend gSel As Graphics = Nothing
    'highlight storage
    Friend repHighlight() As typHighlight = {}
    ''' <summary>
    ''' This is the index of the last used slot, not a count, so -1 means empty. Slots past it may
    ''' exist as padding.
    ''' </summary>
    Friend repHighlightCount As Integer
    Friend Sub ClearHighlight()
      ' ReDim to -1 gives a zero-length array, so GetUpperBound(0) returns -1 and every loop here
      ' is skipped.
      ReDim repHighlight(-1)
      repHighlightCount = -1 'empty report
    End Sub
    Friend Sub redimHighlight()
      ' This drops the padding slots; with a count of -1 it leaves an empty array.
      ReDim Preserve repHighlight(repHighlightCount)
    End Sub
    'add highlight of the text
    Friend Sub AddHighlight(ByVal rect As System.Drawing.RectangleF, ByVal txt As String, ByVal delimiter As eDelimiter)
      AddHighlight(rect.X, rect.Y, rect.Width, rect.Height, txt, delimiter)
    End Sub
    Friend Function CountIncrement() As Integer
      'check for increase result count
      repHighlightCount += 1
      If repHighlightCount > repHighlight.GetUpperBound(0) Then
        ' Example: with an upper bound of 99, the count becomes 100 and the array grows to an
        ' upper bound of 199.
        ReDim Preserve repHighlight(repHighlight.GetUpperBound(0) + 100)
      End If
      Return repHighlightCount
    End Function
    Friend Sub AddHighlight(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, ByVal txt As String, ByVal delimiter As eDelimiter)
      Dim newcount As Integer = CountIncrement()
      With repHighlight(newcount)
        ' Dividing by formScale stores the box in unscaled units, and the Integer fields round the
        ' result. For example, x=15 with formScale 2 gives 7.5, stored as 8.
        .x = x / modReport.formScale
        .y = y / modReport.formScale
        .right = (x + width) / modReport.formScale
        .bottom = (y + height) / modReport.formScale
        .text = txt
        .Delimiter = delimiter
        .Selected = eSel.none
      End With
    End Sub

    Friend Function AllText() As String
      Dim stg As New Text.StringBuilder
      ' The loop runs over padding slots too, but their text is Nothing, which equals "" here, and
      ' their delimiter is none, so they add nothing.
      For I As Integer = 0 To repHighlight.GetUpperBound(0)
        With repHighlight(I)
          ' Line breaks inside a piece become spaces, so only the delimiters shape the output.
          If .text <> "" Then stg.Append(.text.Replace(vbCrLf, " ").Trim)
          ' sDelimiter is indexed by the enum value, so its order must match eDelimiter.
          stg.Append(sDelimiter(.Delimiter))
        End With
      Next
      Return stg.ToString
    End Function
    Friend Function SelectedToText() As String
      Dim stg As New Text.StringBuilder
      For I As Integer = 0 To repHighlight.GetUpperBound(0)
        With repHighlight(I)
          If .Selected = eSel.selected Then
            If .text <> "" Then stg.Append(.text.Replace(vbCrLf, " ").Trim)
            stg.Append(sDelimiter(.Delimiter))
          End If
        End With
      Next
      Return stg.ToString
    End Function
    'select all rows
    Friend Function SelectAll() As Boolean
      Dim newcurrent As Boolean = False
      For ID As Integer = 0 To repHighlight.GetUpperBound(0)
        With repHighlight(ID)
          ' Only none changes to toselected, and entries already pending keep their state. The
          ' return value reports whether anything changed.
          If .Selected = eSel.none Then
            .Selected = eSel.toselected
            newcurrent = True
          End If
        End With
      Next
      Return newcurrent
    End Function
    'unselect all rows
    Friend Function SelectNone() As Boolean
      Dim newcurrent As Boolean = False
      For ID As Integer = 0 To repHighlight.GetUpperBound(0)
        With repHighlight(ID)
          ' Only selected changes to backtonone.
          If .Selected = eSel.selected Then
            .Selected = eSel.backtonone
            newcurrent = True
          End If
        End With
      Next
      Return newcurrent
    End Function
    'select all report elements in range defined by this class or previously defined
    Friend Function SelectReport(ByVal Linear As Boolean) As Boolean
      'get values by location or highest/lowest
      Dim locMin As Point = FirstPoint
      ' The points are compared directly with the stored boxes, which were divided by formScale,
      ' so the points must be in those units.
      Dim locMax As Point = SecondPoint
      Dim newcurrent As Boolean = False
      Dim inZone As Boolean
      ' In linear mode only Y matters: an entry is chosen if its vertical span touches the band
      ' between the two points, whatever its X.
      If Linear Then
        If FirstPoint.Y > SecondPoint.Y Then
          locMin.X = SecondPoint.X : locMin.Y = SecondPoint.Y
          locMax.X = FirstPoint.X : locMax.Y = FirstPoint.Y
        End If
        'find any highlights in that range
        For ID As Integer = 0 To repHighlight.GetUpperBound(0)
          With repHighlight(ID)
            'zones match if the X,Y    is above the item's bottom and
            '               X2, Y2    is below the item's top
            inZone = locMin.Y <= .bottom And locMax.Y >= .y
            If inZone Then
              If .Selected = eSel.none Then
                .Selected = eSel.toselected
                newcurrent = True
              End If
            Else
              ' Selected entries outside the zone are queued for deselection, so each call
              ' replaces the selection rather than adding to it.
              If .Selected = eSel.selected Then
                .Selected = eSel.backtonone
                newcurrent = True
              End If
            End If
          End With
        Next
      Else
        'find any highlights in that range
        If FirstPoint.X > SecondPoint.X Then
          locMax.X = FirstPoint.X
          locMin.X = SecondPoint.X
        End If
        If FirstPoint.Y > SecondPoint.Y Then
          locMax.Y = FirstPoint.Y
          locMin.Y = SecondPoint.Y
        End If
        For ID As Integer = 0 To repHighlight.GetUpperBound(0)
          With repHighlight(ID)
            'zones match if the X,Y    is above and to the left of the item's bottom-right and
            '               X2, Y2    is below and to the right of the item's top-left
            inZone = False
            ' The comparisons are strict, so an entry that only touches the rectangle's edge is
            ' outside the zone.
            If ((.bottom > locMin.Y) And (.y < locMax.Y)) AndAlso
               ((.right > locMin.X) And (.x < locMax.X)) Then inZone = True
            If inZone Then
              If .Selected = eSel.none Then
                .Selected = eSel.toselected
                newcurrent = True
              End If
            Else
              If .Selected = eSel.selected Then
                .Selected = eSel.backtonone
                newcurrent = True
              End If
            End If
          End With
        Next
      End If
      Return newcurrent
    End Function
  End Class
  'enumeration for delimiters between text elements
  Public Enum eDelimiter
    none
    space
    tab
    ContText
    EndText
    NL
    NL2
    Column
    Row
  End Enum
  'selection state
  Public Enum eSel
    ''' <summary>
    ''' none is the default value, so new entries and padding slots start unselected.
    ''' </summary>
    none
    selected
    ''' <summary>
    ''' backtonone and toselected mark changes not yet applied; nothing in this module turns them
    ''' into none or selected.
    ''' </summary>
    backtonone
    toselected
  End Enum

End Module
