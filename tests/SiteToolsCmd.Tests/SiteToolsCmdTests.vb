Imports System.Diagnostics
Imports System.IO

''' <summary>
''' Runs SiteToolsCmd.exe under Mono the way a script does (SiteToolsCmd MODE in.csv out.csv, input
''' redirected) on files the test writes, and reads the output file back.
''' </summary>
Public Class SiteToolsCmdTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder named by a fresh GUID, so runs never share inputs or
    ''' outputs. The constructor creates the folder and Dispose deletes it with everything RunMode
    ''' wrote.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "SiteToolsCmdTests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Every argument is wrapped in double quotes so a path with spaces stays one argument. Returns
    ''' what the program printed, not its output file.
    ''' </summary>
    Private Function Run(ParamArray args() As String) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SiteToolsCmd.exe")
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", Array.ConvertAll(args, Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        ' MONO_IOMAP=all lets Mono match file paths regardless of case and slash direction.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' Closing standard input at once gives the program an empty, ended input, so any read
            ' of the console returns instead of hanging the test.
            p.StandardInput.Close()
            ' Standard output is read to the end before WaitForExit, so the child cannot block on
            ' a full pipe while the test waits.
            Dim text As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000), "SiteToolsCmd did not end")
            Return text
        End Using
    End Function

    ''' <summary>Writes the input, runs the mode and returns the output rows split into fields.</summary>
    Private Function RunMode(mode As String, ParamArray lines() As String) As String()()
        ' File names come only from the mode, so a second run of the same mode in one test reuses
        ' the same output path.
        Dim inFile As String = Path.Combine(dir, mode & ".csv"), outFile As String = Path.Combine(dir, mode & ".out.csv")
        File.WriteAllLines(inFile, lines)
        Run(mode, inFile, outFile)
        ' Lines are split on plain commas; row 0 is the header.
        Return Array.ConvertAll(File.ReadAllLines(outFile), Function(l) l.Split(","c))
    End Function

    <Fact>
    Public Sub Conv_SiteIndexGivesBackTheInputHeight_AndConvertsToSecondSpecies()
        ' Seven input columns, so outputs start at index 7. Row 1 converts Pl to Pl at the same
        ' age, so Height2 at index 9 gives back the input 20 as "20.00".
        Dim r = RunMode("CONV", "FeatureID,CstInt,Sp1,Age1,Ht1,Sp2,Age2", "1,I,Pl,40,20,Pl,40", "2,I,Pl,60,22,Sw,60")
        Assert.Equal("SI1", r(0)(7))
        Assert.True(CDbl(r(1)(7)) > 20)
        Assert.Equal("20.00", r(1)(9))
        Assert.NotEqual(r(2)(7), r(2)(8))
        Assert.True(CDbl(r(2)(9)) > 0)
        Assert.Equal(10, r(2).Length)
    End Sub

    <Fact>
    Public Sub Conv_BadInputGivesNoHeight2_AndCsIsCoast()
        Dim r = RunMode("CONV", "FeatureID,CstInt,Sp1,Age1,Ht1,Sp2,Age2", "1,I,Qq,40,20,Sw,40", "2,I,Pl,40,20,Sw,x", "3,cs,Pl,40,20,Sw,40")
        ' On a bad row, the field after the outputs is blank, then "ERROR", then the offending
        ' field and value.
        Assert.Equal({"", "ERROR", "SP1=Qq"}, r(1).Skip(9).ToArray())
        Assert.Equal({"", "ERROR", "Age2=x"}, r(2).Skip(9).ToArray())
        ' A row length of 10 means no error fields, so "cs" was accepted as coast.
        Assert.Equal(10, r(3).Length)
        Assert.True(CDbl(r(3)(9)) > 0)
    End Sub

    <Fact>
    Public Sub Lidar_NewAgeFollowsTheNewHeight()
        Dim r = RunMode("LIDAR", "FeatureID,CstInt,Sp,Age,Ht,HtNew", "1,C,Fd,50,30,30", "2,C,Fd,50,30,36")
        Assert.Equal("AgeNew", r(0)(7))
        ' HtNew equal to Ht gives back the input age of 50.
        Assert.Equal("50.00", r(1)(7))
        Assert.True(CDbl(r(2)(7)) > 50)
        Assert.Equal(r(1)(6), r(2)(6))
    End Sub

    <Fact>
    Public Sub Age_ReadsBreastHeightAges_AndProjectedTotalAgeIsYearsToBreastHeightPlusAge()
        Dim f(40) As String
        For i As Integer = 0 To 40 : f(i) = "x" : Next
        ' Only species (21, 23), breast-height ages (33, 34) and heights (39, 40) are set; outputs
        ' begin at index 41.
        f(21) = "Pli" : f(23) = "Sw" : f(33) = "45" : f(34) = "50" : f(39) = "20" : f(40) = "20"
        Dim r = RunMode("AGE", String.Join(",", f).Replace("x", "h"), String.Join(",", f))
        Dim o = r(1)
        ' The stand-in's site index is the height at breast-height age 50.
        Assert.Equal({"21.07", "20.00"}, {o(41), o(42)})
        Assert.Equal("51.25", o(45))
        ' o(45) is 51.25, so years to breast height at o(43) must be 6.25, because 6.25 + 45 =
        ' 51.25.
        Assert.Equal((CDbl(o(43)) + 45).ToString("0.00"), o(45))
        Assert.Equal((CDbl(o(44)) + 50).ToString("0.00"), o(46))
    End Sub

    <Fact>
    Public Sub RowErrors_AreFlaggedOnTheirOwnRows_AndExistingOutputIsKept()
        Dim r = RunMode("LIDAR", "FeatureID,CstInt,Sp,Age,Ht,HtNew", "1,I,Qq,40,20,24", "2,C,Hw,50,,30", "3,I,Pl,40,20,24")
        ' Indexes 6 and 7 are the empty output columns.
        Assert.Equal({"", "", "ERROR", "SP=Qq"}, r(1).Skip(6).ToArray())
        Assert.Equal({"", "", "ERROR", "Ht="}, r(2).Skip(6).ToArray())
        ' A good row gets no error fields.
        Assert.Equal(8, r(3).Length)

        Dim outFile As String = Path.Combine(dir, "LIDAR.out.csv"), before As String = File.ReadAllText(outFile)
        ' The second run finds its output file present, prints a message and leaves the file
        ' unchanged.
        Assert.Contains("already exists", Run("LIDAR", Path.Combine(dir, "LIDAR.csv"), outFile))
        Assert.Equal(before, File.ReadAllText(outFile))
        Assert.Contains("expecting 3", Run("CONV", outFile))
    End Sub

End Class
