' Keeps lists of help entries and opens the TIPSY compiled help file at a given topic. The file is
' located on first use and its path is cached in chmTIPSY for later calls.
Option Strict On
Option Explicit On
Module modHelp

    Public Class clsHelp
        Friend cHelpItem() As clsHelpItem = {}
        ''' <summary>
        ''' Appends one item. sValue is split on |, so the first part becomes the value and the
        ''' second the title, which defaults to "help". For example, "a.htm|Growth" gives value
        ''' a.htm and title Growth; any further parts are ignored.
        ''' </summary>
        Friend Sub addHelp(eHelp As enumHelp, sValue As String)
            ReDim Preserve cHelpItem(cHelpItem.GetUpperBound(0) + 1)
            cHelpItem(cHelpItem.GetUpperBound(0)) = New clsHelpItem
            cHelpItem(cHelpItem.GetUpperBound(0)).eHelp = eHelp
            Dim a() As String = sValue.Split("|"c)
            cHelpItem(cHelpItem.GetUpperBound(0)).sValue = a(0)
            If a.GetUpperBound(0) > 0 Then
                cHelpItem(cHelpItem.GetUpperBound(0)).sTitle = a(1)
            Else
                cHelpItem(cHelpItem.GetUpperBound(0)).sTitle = "help"
            End If
        End Sub
    End Class

    Public Class clsHelpItem
        Friend sTitle As String = ""
        Friend sValue As String = ""
        Friend eHelp As enumHelp = enumHelp.text
    End Class

    Public Enum enumHelp
        text
        html
        LocalHTML
        URL
        TIPSYchm
    End Enum

    Friend chmTIPSY As String

    ''' <summary>
    ''' chmTIPSY starts as Nothing, which VB compares equal to "", so the first call searches. A
    ''' failed search leaves it empty, and the next call searches again.
    ''' </summary>
    Friend Sub LaunchTIPSYchm(page As String)
        If chmTIPSY = "" Then
            chmTIPSY = FindTIPSYchm("TIPSY45.chm")
        End If
        If chmTIPSY = "" Then
            modMsg.AddMsg("TIPSY Help not found!", modMsg.eMsgTyp.err)
        Else
            System.Windows.Forms.Help.ShowHelp(frmTIPSY, chmTIPSY, HelpNavigator.Topic, page)
        End If
    End Sub

    ''' <summary>
    ''' Searches in this order: a TIPSY folder beside the application folder, the application folder
    ''' itself, TIPSY under the shared root path, then a folder derived from the Temp path. Returns
    ''' "" when none of these holds the file.
    ''' </summary>
    Private Function FindTIPSYchm(filename As String) As String
        Dim folder = My.Application.Info.DirectoryPath
        ' Drops the last folder (either separator), so "C:\Apps\Bin" leads to "C:\Apps\TIPSY\".
        folder = IO.Path.GetDirectoryName(folder)
        Dim pathfile As String = folder & "\TIPSY\" & filename
        If IO.File.Exists(pathfile) Then
            Return pathfile
        Else
            'look in app folder
            pathfile = My.Application.Info.DirectoryPath & "\" & filename
            If IO.File.Exists(pathfile) Then
                Return pathfile
            Else
                'look in shared root folder
                pathfile = modTIPSY.getTIPSYrootPath
                If pathfile <> "" Then
                    pathfile = pathfile & "\TIPSY\" & filename
                    If IO.File.Exists(pathfile) Then
                        Return pathfile
                    End If
                End If

                'look in user's local folder
                Dim s() As String = (My.Computer.FileSystem.SpecialDirectories.Temp & "\\\").Split("\"c)
                ' Keeps the first three segments of the Temp path, so
                ' "C:\Users\x\AppData\Local\Temp" gives "C:\Users\x\TIPSY 4.5\TIPSY\". The appended
                ' separators give a Temp path with fewer than three (Linux "/tmp") empty ones.
                pathfile = s(0) & "\" & s(1) & "\" & s(2) & "\TIPSY 4.5\TIPSY\" & filename
                If IO.File.Exists(pathfile) Then
                    Return pathfile
                Else
                    Return ""
                End If
            End If
        End If

    End Function

End Module
