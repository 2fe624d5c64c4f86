Option Explicit On
Imports System.IO

''' <summary>
''' The BTP (BatchTIPSY project) file: the input file it points at, the lines to skip, the table
''' range and, for each eBTPinput field, the fixed columns it reads from and whether it is used.
''' Binary layout, little-endian: inputFileName as 256 single-byte characters padded with nulls,
''' then Int16 SkipLines, TableFrom, TableTo, TableStep, then for each field from TableNum to
''' eBTPinput.Last three Int16: start_col, end_col, active.
''' </summary>
Module modBTP

    Friend Const BTPfileNameLength As Integer = 256

    Public Class clsBTPCol
        Friend eBTP As eBTPinput = eBTPinput.none
        Friend start_col As Integer = 0
        Friend end_col As Integer = 0
        Friend active As Integer = 0
    End Class

    Public Class clsBTP
        Friend inputFileName As String = ""
        Friend SkipLines As Integer = 0
        Friend TableFrom As Integer = 0
        Friend TableTo As Integer = 0
        Friend TableStep As Integer = 0
        Friend cBTPCols() As clsBTPCol = {}
    End Class

    ''' <summary>
    ''' Reads a BTP file into cBTP; a file that is too short leaves the fields it has not reached
    ''' at their defaults.
    ''' </summary>
    Friend Sub LoadBTP(ByRef cBTP As clsBTP, ByVal filename As String)
        cBTP = New clsBTP
        ReDim cBTP.cBTPCols(eBTPinput.Last)
        For i As Integer = 0 To eBTPinput.Last
            cBTP.cBTPCols(i) = New clsBTPCol
            cBTP.cBTPCols(i).eBTP = CType(i, eBTPinput)
        Next
        Using br As New BinaryReader(File.OpenRead(filename))
            Try
                cBTP.inputFileName = ReadChars(br, BTPfileNameLength)
                cBTP.SkipLines = br.ReadInt16
                cBTP.TableFrom = br.ReadInt16
                cBTP.TableTo = br.ReadInt16
                cBTP.TableStep = br.ReadInt16
                For i As Integer = 0 To eBTPinput.Last
                    cBTP.cBTPCols(i).start_col = br.ReadInt16
                    cBTP.cBTPCols(i).end_col = br.ReadInt16
                    cBTP.cBTPCols(i).active = br.ReadInt16
                Next
            Catch ex As EndOfStreamException
                modMsg.AddMsg("BTP file ends early: " & filename, modMsg.eMsgTyp.warn)
            End Try
        End Using
    End Sub

End Module
