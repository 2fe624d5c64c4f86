' Keeps the application's list of folder monitors in the shared cMonitor array and moves it to and
' from a plain-text settings file. AddTempMonitor resets the array to one built-in monitor on the
' temp folder. LoadMonitor then appends each block it reads from the file. SaveMonitor writes
' every monitor except the built-in one back in the same key=value format. So the temp monitor is
' never stored and is rebuilt on each start, and AddTempMonitor must run before LoadMonitor or it
' discards what was loaded.
Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module modMonitor

    ''' <summary>
    ''' The bound of -1 makes an empty array, so the ReDim Preserve in LoadMonitor can grow it from
    ''' index 0 when AddTempMonitor has not run.
    ''' </summary>
    Friend cMonitor(-1) As clsMonitor

    Friend Sub AddTempMonitor()
        ' Plain ReDim drops every monitor already in the array and leaves index 0 as the only
        ' slot.
        ReDim cMonitor(0)
        cMonitor(0) = New clsMonitor
        With cMonitor(0)
            .IsMonitoring = True
            .Name = "TEMP"
            .BuiltInTempFolder = True
            .EmptyFolderOnExit = True
            .BringToFront = True
            .LoadExisting = True
            .AutoSelected = True
            ' Backslashes are turned into the platform separator, so on Windows the path is
            ' unchanged.
            .Folder = modPlotsy2.pathTemp.Replace("\"c, IO.Path.DirectorySeparatorChar) ' the folder watcher takes no "\" paths off Windows
            .Filter = "*.tdt"
            .OnCreate = False
            .OnModify = True
            .OnDelete = False
            .OnRename = False
        End With
    End Sub

    Friend Sub LoadMonitor(ByVal path As String, ByVal filename As String)

        Dim lines() As String
        Dim valu() As String
        Dim i As Integer
        Dim s As String
        Dim monitor As clsMonitor = Nothing

        ' The path is joined to the name with no separator, so the caller's path must already end
        ' with one. A missing file leaves the array as it is.
        If IO.File.Exists(path & filename) = False Then Exit Sub
        lines = IO.File.ReadAllLines(path & filename)

        For i = 0 To lines.GetUpperBound(0)
            s = lines(i).Trim
            If s <> "" = True Then
                If s.StartsWith("'") = False Then
                    ' A line starting with "*" opens a new block, and all following keys go to
                    ' that monitor. Keys that come before the first "*" are dropped because
                    ' monitor is still Nothing.
                    If s.StartsWith("*") Then
                        monitor = New clsMonitor
                        ReDim Preserve cMonitor(cMonitor.GetUpperBound(0) + 1)
                        cMonitor(cMonitor.GetUpperBound(0)) = monitor
                    Else
                        If monitor Is Nothing = False Then
                            If s.Contains("=") Then
                                ' Text after a second "=" is lost, because only valu(1) is read.
                                valu = s.Split("=")
                                Select Case valu(0).Trim.ToLower
                                    Case "name" : monitor.Name = valu(1).Trim
                                    Case "folder" : monitor.Folder = valu(1).Trim
                                    ' Convert.ToBoolean accepts only "True" or "False", in any
                                    ' case, and throws FormatException on any other text. That
                                    ' aborts the rest of the load, and earlier monitors stay in
                                    ' the array.
                                    Case "builtintempfolder" : monitor.BuiltInTempFolder = Convert.ToBoolean(valu(1).Trim)
                                    Case "emptyfolderonexit" : monitor.EmptyFolderOnExit = Convert.ToBoolean(valu(1).Trim)
                                    Case "bringtofront" : monitor.BringToFront = Convert.ToBoolean(valu(1).Trim)
                                    Case "autoselected"
                                        ' AutoSelected alone also accepts 1 and 0.
                                        If valu(1).Trim = "1" Then
                                            monitor.AutoSelected = True
                                        ElseIf valu(1).Trim = "0" Then
                                            monitor.AutoSelected = False
                                        Else
                                            monitor.AutoSelected = Convert.ToBoolean(valu(1).Trim)
                                        End If
                                    Case "loadexisting" : monitor.LoadExisting = Convert.ToBoolean(valu(1).Trim)
                                    Case "oncreate" : monitor.OnCreate = Convert.ToBoolean(valu(1).Trim)
                                    Case "onmodify" : monitor.OnModify = Convert.ToBoolean(valu(1).Trim)
                                    Case "onrename" : monitor.OnRename = Convert.ToBoolean(valu(1).Trim)
                                    Case "ondelete" : monitor.OnDelete = Convert.ToBoolean(valu(1).Trim)
                                    Case "pattern" : monitor.Filter = valu(1).Trim
                                    ' The template is matched by name, ignoring case, against
                                    ' modImport.cTextTemplates, so those templates must be loaded
                                    ' first. An empty or unmatched name leaves Nothing.
                                    Case "inputtemplate"
                                        monitor.cInputTemplate = Nothing
                                        If valu(1).Trim <> "" Then
                                            For Each template As clsTextTemplate In modImport.cTextTemplates
                                                If String.Compare(template.TemplateName, valu(1).Trim, True) = 0 Then
                                                    monitor.cInputTemplate = template
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                End Select
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    Friend Sub SaveMonitor(ByVal path As String, ByVal filename As String)

        Dim o As New System.Text.StringBuilder
        Dim monitor As clsMonitor

        For i As Integer = 0 To cMonitor.GetUpperBound(0)
            ' The built-in temp monitor is skipped. IsMonitoring and the watcher are not written
            ' either, so reloaded monitors start with the class defaults for these.
            If cMonitor(i).BuiltInTempFolder = False Then
                monitor = cMonitor(i)
                o.AppendLine("*MonitorFolder")
                o.Append("Name=") : o.AppendLine(monitor.Name)
                o.Append("Folder=") : o.AppendLine(monitor.Folder)
                o.Append("BuiltInTempFolder=") : o.AppendLine(monitor.BuiltInTempFolder.ToString)
                o.Append("EmptyFolderOnExit=") : o.AppendLine(monitor.EmptyFolderOnExit.ToString)
                o.Append("BringToFront=") : o.AppendLine(monitor.BringToFront.ToString)
                o.Append("AutoSelected=") : o.AppendLine(monitor.AutoSelected.ToString)
                o.Append("LoadExisting=") : o.AppendLine(monitor.LoadExisting.ToString)
                o.Append("OnCreate=") : o.AppendLine(monitor.OnCreate.ToString)
                o.Append("OnModify=") : o.AppendLine(monitor.OnModify.ToString)
                o.Append("OnRename=") : o.AppendLine(monitor.OnRename.ToString)
                o.Append("OnDelete=") : o.AppendLine(monitor.OnDelete.ToString)
                ' Filter is saved under the key Pattern, which is the key LoadMonitor reads.
                o.Append("Pattern=") : o.AppendLine(monitor.Filter)
                o.Append("InputTemplate=")
                If monitor.cInputTemplate Is Nothing Then
                    o.AppendLine("")
                Else
                    ' The saved value is ToString of the template, and loading compares against
                    ' TemplateName. So a round trip works only if ToString returns that name.
                    o.AppendLine(monitor.cInputTemplate.ToString)
                End If
                ' The blank line between blocks is skipped when the file is read.
                o.AppendLine()
            End If
        Next

        ' Overwrites the whole file, using the same unseparated path join as LoadMonitor.
        IO.File.WriteAllText(path & filename, o.ToString)

    End Sub

    Public Class clsMonitor
        Friend Name As String = ""
        Friend IsMonitoring As Boolean = False
        Friend BuiltInTempFolder As Boolean = False
        Friend EmptyFolderOnExit As Boolean = False
        Friend BringToFront As Boolean = False
        ''' <summary>
        ''' These defaults stay in place for any key missing from a block in the settings file.
        ''' </summary>
        Friend AutoSelected As Boolean = True
        Friend Folder As String = ""
        Friend Filter As String = ""
        Friend LoadExisting As Boolean = True
        Friend OnRename As Boolean = False
        Friend OnDelete As Boolean = False
        Friend OnCreate As Boolean = False
        Friend OnModify As Boolean = True
        Friend cInputTemplate As clsTextTemplate = Nothing
        Friend fsw As IO.FileSystemWatcher = Nothing
        ''' <summary>
        ''' MemberwiseClone is shallow, so the copy shares the same cInputTemplate and
        ''' FileSystemWatcher objects as the original.
        ''' </summary>
        Public Function Clone() As clsMonitor
            Return DirectCast(Me.MemberwiseClone, clsMonitor)
        End Function
    End Class

End Module
