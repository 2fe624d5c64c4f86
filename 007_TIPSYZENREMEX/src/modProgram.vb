' Holds program-wide names, lookup tables and folder paths, and records progress lines in a status
' log mirrored to the main form's status strip. SetPaths fills the path fields and must run before
' any of them is used. It makes the per-user temp and documents folders and reads the registered
' open command of the ZENREMEX project file type to locate its install. From that it derives the
' database and output folders, falling back to local folders when none is found.
Option Compare Text

Imports System.IO

Module modProgram

    Friend OnLoadDeleteTemp As Boolean = False

    Friend AppNameFile As String = "TIPSY-ZENREMEX"
    Friend FansierCurUserKey As String = "Software\Example Agency\" & AppNameFile
    Friend VersionType As String = ""
    Friend VersionDate As Date = #2/3/2025#

    Friend pathProg As String = "", pathTemp As String = "", pathUser As String = "", pathPlotsyTemp As String = ""
    Friend pathCBMout As String = "", pathCBMdb As String = "", pathCBMroot As String = ""

    Friend cRGM() As clsRegime = {}

    ''' <summary>
    ''' BECcode and BECname are parallel arrays matched by index, e.g. index 2 pairs BWBS with
    ''' Boreal White and Black Spruce.
    ''' </summary>
    Friend BECcode() As String = {"AT", "BG", "BWBS", "CDF", "CWH", "ESSF", "ICH", "IDF", "MH", "MS", "PP", "SBPS", "SBS", "SWB"}
    Friend BECname() As String = {"Alpine Tundra Interior", "Bunchgrass", "Boreal White and Black Spruce", "Coastal Douglas_fir", "Coastal Western Hemlock", "Engelmann Spruce - Subalpine Fir", "Interior Cedar - Hemlock", "Interior Douglas-fir", "Mountain Hemlock", "Montane Spruce", "Ponderosa Pine", "Sub_Boreal Pine - Spruce", "Sub_Boreal Spruce", "Spruce - Willow - Birch"}
    ''' <summary>
    ''' SpecCode and SpecCBMname are also matched by index, and several codes share a name, e.g. HWC
    ''' and HWI at indexes 2 and 3 both give Western hemlock.
    ''' </summary>
    Friend SpecCode() As String = {"FDC", "PLI", "HWC", "HWI", "SS", "CWC", "SW", "DR", "AT", "EP", "FDI", "PW", "PY", "LW", "BA", "HM", "SE", "BL", "CWI"}
    Friend SpecCBMname() As String = {"Douglas-fir and Rocky Mountain Douglas-fir", "Lodgepole pine", "Western hemlock", "Western hemlock", "Sitka spruce", "Western redcedar", "White spruce", "Red alder", "Trembling aspen", "Alaska paper birch", "Douglas-fir and Rocky Mountain Douglas-fir", "Western white pine", "Ponderosa pine", "Western larch", "Amabilis fir", "Mountain hemlock", "Engelmann spruce", "Subalpine fir (or alpine fir)", "Western redcedar"}

    Friend StatusLog() As String = {}
    ''' <summary>
    ''' A txt of "." extends the newest line instead of adding one, so repeated calls build a trail
    ''' of dots; it needs an earlier entry, since an empty log has upper bound -1. Refresh repaints
    ''' the form so the text shows during long work.
    ''' </summary>
    Friend Sub AddLog(txt As String, Refresh As Boolean)
        If txt = "." Then
            StatusLog(StatusLog.GetUpperBound(0)) &= "."
            frmZENREMEX.tooStatus.Text = StatusLog(StatusLog.GetUpperBound(0))
        Else
            ReDim Preserve StatusLog(StatusLog.GetUpperBound(0) + 1)
            StatusLog(StatusLog.GetUpperBound(0)) = txt
            frmZENREMEX.tooStatus.Text = txt
        End If
        If Refresh Then frmZENREMEX.Refresh()
    End Sub

    Public Class clsLstItm
        Friend inuse As Integer = 0
        Friend text As String
        Friend id As String
        Friend width As Integer
        Friend nxt As Integer
        Public Sub New(text As String, id As String)
            Me.text = text
            Me.id = id
        End Sub

        Public Overrides Function ToString() As String
            Return text
        End Function
    End Class


    Friend Sub SetPaths()
        pathTemp = My.Computer.FileSystem.SpecialDirectories.Temp
        pathUser = My.Computer.FileSystem.SpecialDirectories.MyDocuments 'Path not guaranteed to be writeable, dont use'
        pathProg = Application.StartupPath
        ' This is also the system temp folder, but below it gets PLOTSY\ appended rather than the
        ' app name.
        pathPlotsyTemp = My.Computer.FileSystem.SpecialDirectories.Temp

        ' Trailing backslashes are ensured first so the appended folder names join correctly, e.g.
        ' Temp becomes ...\Temp\TIPSY-ZENREMEX\.
        If Not pathPlotsyTemp.EndsWith("\") Then pathPlotsyTemp &= "\"
        If Not pathProg.EndsWith("\") Then pathProg &= "\"
        If Not pathUser.EndsWith("\") Then pathUser &= "\"
        If Not pathTemp.EndsWith("\") Then pathTemp &= "\"
        pathPlotsyTemp &= "PLOTSY\"
        pathTemp &= AppNameFile & "\"
        pathUser &= AppNameFile & "\"
        If Not Directory.Exists(pathPlotsyTemp) Then My.Computer.FileSystem.CreateDirectory(pathPlotsyTemp)
        If Not Directory.Exists(pathTemp) Then My.Computer.FileSystem.CreateDirectory(pathTemp)
        If Not Directory.Exists(pathUser) Then My.Computer.FileSystem.CreateDirectory(pathUser)


        ' Nothing means the key is absent; a missing default value gives the empty default
        ' instead (Mono gives the empty default for an absent key too), and both mean no install.
        Dim openCommand = My.Computer.Registry.GetValue("HKEY_CLASSES_ROOT\ZENREMEX Project File\shell\open\command", "", "")
        pathCBMroot = ""
        If openCommand Is Nothing OrElse openCommand.ToString = "" Then
            'Absolute last ditch effort
            Dim defaultRoot = "C:\Program Files (x86)\Operational-Scale ZENREMEX-CFS3\"
            If Directory.Exists(defaultRoot) Then pathCBMroot = defaultRoot
        Else
            ' Splitting on quotes isolates the first quoted text, e.g. "C:\Z\z.exe" "%1" gives an
            ' empty part, C:\Z\z.exe, a space and %1, so index 1 is the executable path.
            Dim commandParts() As String = openCommand.ToString.Split(ControlChars.Quote)
            If commandParts.Length > 1 Then pathCBMroot = commandParts(1)
        End If
        If pathCBMroot = "" Then
            pathCBMdb = pathProg
            pathCBMout = pathUser
            MessageBox.Show("ZENREMEX doesn't seem to be installed on this machine.  Export to ZENREMEX will be disabled.")
        Else
            ' Keeping everything up to the last backslash leaves only the folder, e.g. C:\Z\z.exe
            ' becomes C:\Z\; the default root already ends in a backslash and stays as it is.
            pathCBMroot = pathCBMroot.Substring(0, pathCBMroot.LastIndexOf("\"c) + 1)
            pathCBMdb = pathCBMroot & "Admin\DBs\"
            'We'll create a Folder for the TIPSY project
            pathCBMout = pathCBMroot & "Projects\TIPSY\"
            If Not Directory.Exists(pathCBMout) Then My.Computer.FileSystem.CreateDirectory(pathCBMout)
        End If

        If Not Directory.Exists(pathTemp) Then
            MessageBox.Show("Temp path wasn't created: " & pathTemp)
            Return
        End If

        If OnLoadDeleteTemp Then
            ' Only top-level files in pathTemp last written more than 30 seconds before now are
            ' deleted; subfolders and newer files stay.
            Dim cut As Date = DateAdd(DateInterval.Second, -30, Now)
            Dim strArray() As String = Directory.GetFiles(pathTemp, "*.*")
            For Each f As String In strArray
                If File.GetLastWriteTime(f) < cut Then File.Delete(f)
            Next
        End If
    End Sub
End Module
