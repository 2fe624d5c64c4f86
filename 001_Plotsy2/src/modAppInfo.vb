''' <summary>
''' Defines the in-memory description of an application's data layout. clsAppInfo gathers column
''' groups, column headers, column definitions and per-column lookup entries, plus the unit system,
''' which is Imperial unless set, since Imperial is enum value 0 and the field's default. Column
''' groups list their member columns by integer ID, and columns point to a header through headerID.
''' A lookup entry carries code words with counts and a numeric minimum, maximum and increment,
''' tagged by a field type. clsCol displays its standard linkage's text when one is set and
''' otherwise its own name.
''' </summary>
Module modAppInfo
    Public Class clsAppInfo
        Friend isNew As Boolean = True
        Friend iCntStandardColumns As Integer = 0
        Friend AppType As String = ""
        Friend File As String = ""
        Friend Path As String = ""
        Friend Units As eUnits = eUnits.Imperial
        Friend cColGroup() As clsColGroup = {}
        Friend cColHeader() As clsColHeader = {}
        Friend cCol() As clsCol = {}
        Friend cSplit As clsCol
        Friend cRun() As clsCol = {}
        Friend cLookup() As clsLookup = {}    ' each index = colID

        Friend RunInfo() As String = {}
        Public Overrides Function ToString() As String
            Return AppType
        End Function
    End Class


    Enum eUnits
        Metric = 1
        Imperial = 0
    End Enum


    Public Class clsLookup
        Friend Words() As String
        Friend Count() As Integer
        Friend FieldType As eFieldType
        Friend dMin As Double
        Friend dMax As Double
        Friend dIncrement As Double
    End Class

    Enum eFieldType
        none
        numeric
        lookup
    End Enum


    Public Class clsColGroup
        Friend name As String
        Friend Range As String
        Friend ColID() As Integer = {}
        Friend Sorted As Boolean
        Friend useTIPSYCustomColumns As Boolean
        Public Overrides Function ToString() As String
            Return name
        End Function
    End Class

    Public Class clsColHeader
        Friend id As Integer
        Friend desc As String
    End Class

    Public Class clsCol
        Friend SourceColID As Integer
        Friend aiColID As Integer
        Friend name As String
        Friend MetricImperial As String
        Friend units As String
        Friend decPlaces As Integer
        Friend desc As String
        Friend headerID As Integer
        Friend firstchar As Integer
        Friend numbchar As Integer
        Friend cStandardLinkage As modStandard.clsStandardLinkage = Nothing
        Public Overrides Function ToString() As String
            If cStandardLinkage Is Nothing Then
                Return name
            Else
                Return cStandardLinkage.ToString
            End If
        End Function
    End Class

End Module
