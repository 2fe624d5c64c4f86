' Shared helpers that build, search and print System.Xml documents. Each Add method creates a node
' from the given XmlDocument, appends it to the given parent and returns it, so a document is
' built top-down: declaration, root, then elements with their attributes, text, whitespace and
' comments. The find methods wrap XPath and tag-name lookups, and getNodeByTypeAndKey picks a
' child element by its first attribute read as an integer id. The writer methods print the
' document or a list of node names to the console.
Option Explicit On 
Imports System.Xml
Imports System.Collections
Imports System.Text
Imports System.Windows.Forms

Public Class XmlUtil

#Region "Variable Definitions"
    Public Shared INDENT As Integer = 4
    ''' <summary>
    ''' Seven indexes, 0 to 6, declared as Shared variables rather than constants, so any code can
    ''' reassign them.
    ''' </summary>
    Public Shared BIOMASS_CONVERSION As Integer = 0
    Public Shared BIOMASS_TURNOVER As Integer = 1
    Public Shared CLIMATE As Integer = 2
    Public Shared DISTURBANCE As Integer = 3
    Public Shared DIST_MATRIX As Integer = 4
    Public Shared DOM_TURNOVER As Integer = 5
    Public Shared GROWTH As Integer = 6
#End Region

#Region "Generic Functions"

#Region "Add XmlNodes"
    ''' <summary>
    ''' When encoding and standalone are Nothing, they are left out of the declaration. PrependChild
    ''' puts the declaration first even if the root was added earlier, so the call order does not
    ''' matter.
    ''' </summary>
    Public Shared Sub AddXmlDeclaration(ByVal xmlDoc As XmlDocument, Optional ByVal version As String = "1.0" _
            , Optional ByVal encoding As String = Nothing, Optional ByVal standalone As String = Nothing)

        Dim xmldecl As XmlDeclaration = xmlDoc.CreateXmlDeclaration(version, encoding, standalone)
        xmlDoc.PrependChild(xmldecl)

    End Sub

    ''' <summary>
    ''' An XmlDocument accepts only one element child, so a second call on the same document throws.
    ''' </summary>
    Public Shared Function AddRootNode(ByVal xmlDoc As XmlDocument, ByVal rootName As String) As XmlNode
        Dim root As XmlNode = xmlDoc.CreateNode(XmlNodeType.Element, rootName, "")
        xmlDoc.AppendChild(root)
        Return root
    End Function

    Public Shared Function AddXmlText(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal element_text As String) As XmlText
        Dim newElement As XmlText = xmlDoc.CreateTextNode(element_text)
        parentNode.AppendChild(newElement)
        Return newElement
    End Function

    Public Shared Function AddXmlElement(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal element_name As String) As XmlElement

        Dim newElement As XmlElement = xmlDoc.CreateElement(element_name)
        parentNode.AppendChild(newElement)
        Return newElement
    End Function

    ''' <summary>
    ''' Replaces the parent's first child whatever its type; a parent with no children gives a
    ''' Nothing child, which makes ReplaceChild throw.
    ''' </summary>
    Public Shared Sub replaceTxtElement(ByVal xmldoc As XmlDocument, ByVal parentNode As XmlNode, ByVal newTxt As String)
        Dim newElement As XmlText = xmldoc.CreateTextNode(newTxt)
        parentNode.ReplaceChild(newElement, parentNode.FirstChild)
    End Sub


    ''' <summary>
    ''' If the node already has an attribute with this name, Append removes the old one, so the call
    ''' acts as a set.
    ''' </summary>
    Public Shared Function AddXmlAttribute(ByVal xmlDoc As XmlDocument, ByVal xml_node As XmlNode, ByVal attribute_name As String, ByVal attribute_value As String) As XmlAttribute
        Dim newAttribute As XmlAttribute = xmlDoc.CreateAttribute(attribute_name)
        newAttribute.Value = attribute_value
        xml_node.Attributes.Append(newAttribute)
        Return newAttribute

    End Function

#End Region

#Region "find Nodes"
    ''' <summary>
    ''' The XPath is evaluated relative to parentNode. Without a Try, a malformed expression throws
    ''' to the caller; no match returns Nothing.
    ''' </summary>
    Public Shared Function findNode(ByVal parentNode As XmlNode, ByVal nodeName As String) As XmlNode
        Dim node As XmlNode = Nothing
        node = parentNode.SelectSingleNode(nodeName)

        Return node
    End Function
    ''' <summary>
    ''' Only a malformed expression shows the message; a valid path with no match returns Nothing
    ''' silently.
    ''' </summary>
    Public Shared Function findNode(ByVal xmldoc As XmlDocument, ByVal xpath As String) As XmlNode
        Dim node As XmlNode = Nothing
        Try
            node = xmldoc.SelectSingleNode(xpath)
        Catch ex As Exception
            StringUtilities.getInstance.showMessage(xpath & "can not be found", "Database Connection Error", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return node
    End Function


    Public Shared Function getNodesByTagName(ByVal xmldoc As XmlDocument, ByVal tagName As String) As XmlNodeList
        Dim nodes As XmlNodeList = xmldoc.GetElementsByTagName(tagName)
        Return nodes
    End Function

    ''' <summary>
    ''' Returns the first element child whose first attribute, whatever its name, converts to keyId;
    ''' e.g. &lt;item id="5"/&gt; matches 5. Any exception, such as a non-numeric value, ends the
    ''' search with Nothing even if a later sibling would match.
    ''' </summary>
    Public Shared Function getNodeByTypeAndKey(ByVal parNode As XmlNode, ByVal keyId As Integer) As XmlNode
        Dim node As XmlNode = Nothing
        Dim element As XmlElement = Nothing
        Dim id As XmlAttribute = Nothing
        Try
            If parNode.HasChildNodes Then
                For Each node In parNode.ChildNodes
                    If TypeOf node Is XmlElement Then
                        id = node.Attributes(0)
                        If Not id Is Nothing Then
                            If CType(id.Value, Integer) = keyId Then
                                element = node
                                Exit For
                            End If
                        End If
                    End If

                Next

            End If
        Catch ex As Exception

        End Try
        Return element
    End Function
#End Region

#Region "Add Xml WhiteSpace Node"
    Public Shared Function AddXmlWhitespace(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal whitespace As String) As XmlWhitespace
        Dim xml_whitespace_element As XmlWhitespace = xmlDoc.CreateWhitespace(whitespace)
        parentNode.AppendChild(xml_whitespace_element)
        Return xml_whitespace_element
    End Function

    ''' <summary>
    ''' Adds CRLF followed by num_spaces spaces, e.g. 4 gives a line break and four spaces before
    ''' the next node.
    ''' </summary>
    Public Shared Sub AddXmlNewLine(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal num_spaces As Integer)
        Dim newline_element As XmlWhitespace = xmlDoc.CreateWhitespace(vbCrLf + Space(num_spaces))
        parentNode.AppendChild(newline_element)
    End Sub

    Public Shared Function AddXmlComment(ByVal xmlDoc As XmlDocument, ByVal parentNode As XmlNode, ByVal comment_value As String) As XmlComment
        ' The padding spaces make the comment print as <!-- text -->.
        Dim new_comment As XmlComment = xmlDoc.CreateComment(" " & comment_value & " ")
        parentNode.AppendChild(new_comment)
        Return new_comment
    End Function

#End Region

    Public Shared Sub writeToConsole(ByVal doc As XmlDocument)
        Console.WriteLine("Display the modified XML...")
        Dim writer As XmlTextWriter = New XmlTextWriter(Console.Out)
        ' Indent XML in document
        writer.Formatting = Formatting.Indented
        ' Write document to writer (console)
        doc.WriteTo(writer)
        ' Flushed, not closed: closing the writer would close Console.Out for later output
        writer.Flush()
    End Sub

    ''' <summary>
    ''' Matches by qualified name, so every line repeats eleName once per match, unless "*" is
    ''' passed, which lists every element.
    ''' </summary>
    Public Shared Sub listNodeByName(ByVal doc As XmlDocument, ByVal eleName As String)
        Dim listOfNodes As XmlNodeList = doc.GetElementsByTagName(eleName)
        Dim node As XmlNode
        Dim nodeStr As New StringBuilder

        For Each node In listOfNodes
            nodeStr.Append(node.Name & vbCrLf)
        Next

        Console.WriteLine(vbCrLf & "List of nodes...")
        Console.Write(nodeStr.ToString())

    End Sub

#End Region

#Region "County_Specific Functions"

#End Region


End Class
