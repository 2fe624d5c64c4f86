Imports System.Xml
Imports Xunit

Public Class XmlUtilTests

    <Fact>
    Public Sub BuildAndFindNodes()
        Dim doc As New XmlDocument
        ' The root is added before the declaration, yet OuterXml puts the declaration first, so
        ' AddXmlDeclaration places it ahead of the root.
        Dim root As XmlNode = XmlUtil.AddRootNode(doc, "ZENREMEX")
        XmlUtil.AddXmlDeclaration(doc, "1.0", "utf-8")
        Dim runs As XmlElement = XmlUtil.AddXmlElement(doc, root, "Runs")
        For key As Integer = 1 To 2
            ' Each call adds a line break and INDENT (four spaces in the expected text) before a
            ' Run. Nothing is added before </Runs>, so it follows the last Run directly.
            XmlUtil.AddXmlNewLine(doc, runs, XmlUtil.INDENT)
            Dim run As XmlElement = XmlUtil.AddXmlElement(doc, runs, "Run")
            XmlUtil.AddXmlAttribute(doc, run, "key", key.ToString())
            XmlUtil.AddXmlText(doc, run, "Run " & key)
        Next
        XmlUtil.AddXmlComment(doc, root, "end")

        Assert.Equal("<?xml version=""1.0"" encoding=""utf-8""?><ZENREMEX><Runs>" & vbCrLf & _
            "    <Run key=""1"">Run 1</Run>" & vbCrLf & "    <Run key=""2"">Run 2</Run></Runs><!-- end --></ZENREMEX>", doc.OuterXml)
        ' findNode takes an absolute path from the document or a relative one from a node. It
        ' returns Nothing when no node matches.
        Assert.Same(runs, XmlUtil.findNode(doc, "/ZENREMEX/Runs"))
        Assert.Null(XmlUtil.findNode(root, "Stands"))
        Assert.Equal(2, XmlUtil.getNodesByTagName(doc, "Run").Count)

        ' The whitespace text nodes between the Run elements do not stop the search, and key 2
        ' finds the second Run.
        Dim second As XmlNode = XmlUtil.getNodeByTypeAndKey(runs, 2)
        XmlUtil.replaceTxtElement(doc, second, "Renamed")
        Assert.Equal("Renamed", XmlUtil.findNode(root, "Runs/Run[@key='2']").InnerText)
        Assert.Null(XmlUtil.getNodeByTypeAndKey(runs, 3))
    End Sub

    <Fact>
    Public Sub KeySearchStopsAtAChildWithoutAnIntegerKey()
        Dim doc As New XmlDocument
        doc.LoadXml("<Runs><Run name=""x"">a</Run><Run key=""1"">b</Run></Runs>")
        ' The first child has no key attribute, so the search ends there and returns Nothing,
        ' although the next Run has key 1.
        Assert.Null(XmlUtil.getNodeByTypeAndKey(doc.DocumentElement, 1))
    End Sub

    <Fact>
    Public Sub ConsoleOutputGoesOnAfterWriteToConsole()
        Dim doc As New XmlDocument
        doc.LoadXml("<Runs><Run/></Runs>")
        ' Console.Out is swapped for a StringWriter and put back in Finally, so later output goes
        ' to the real console even if a call throws.
        Dim before As IO.TextWriter = Console.Out, sw As New IO.StringWriter
        Console.SetOut(sw)
        Try
            XmlUtil.writeToConsole(doc)
            XmlUtil.listNodeByName(doc, "Run")
        Finally
            Console.SetOut(before)
        End Try
        Assert.Contains("<Run />", sw.ToString())
        ' The expected text mixes Environment.NewLine and vbCrLf, so the last line ends with CR LF
        ' on any platform.
        Assert.EndsWith("List of nodes..." & Environment.NewLine & "Run" & vbCrLf, sw.ToString())
    End Sub

End Class
