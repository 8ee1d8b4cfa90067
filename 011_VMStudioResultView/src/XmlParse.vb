Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' Turns ChartViewer's settings XML into INI text and back. Each leaf element is one line
''' "path=value"; the path joins the element names from the root with ".". The root carries the
''' viewer index, Chart(0); an element with same-named siblings carries its place among them,
''' Block(1), and one without stands for (0); an attribute is ".@name"; a keyed item of a property
''' bag is "Properties(Key)=value". Comments, headers and lines of other viewers are passed over
''' when reading. TrimIniString cuts one block or layer out of such text with its indices left
''' empty, Block(), and SupplementIniString fills them in again.
''' </summary>
Public Class XmlParse

    Private Const XsiNs As String = "http://www.w3.org/2001/XMLSchema-instance"
    Private Const BlockSegment As String = "\.Block(?:\((\d+)\))?(?=\.|$)"
    Private Const LayerSegment As String = "\.Layer(?:\((\d+)\))?(?=\.|$)"
    Private Shared ReadOnly LineRegex As New Regex("^(\w+)\((\d*)\)((?:\.[^=]+)?)=(.*)$")

    Public Function ConvertXmlToIni(ByVal xml As String, ByVal viewerIndex As Integer) As String
        Dim doc As New XmlDocument
        doc.LoadXml(xml)
        Dim sb As New StringBuilder
        WriteElement(doc.DocumentElement, doc.DocumentElement.Name & "(" & viewerIndex & ")", sb)
        Return sb.ToString
    End Function

    Private Sub WriteElement(ByVal elem As XmlElement, ByVal path As String, ByVal sb As StringBuilder)
        For Each attr As XmlAttribute In elem.Attributes
            If attr.Prefix <> "xmlns" And attr.Name <> "xmlns" Then
                sb.Append(path & ".@" & attr.Name & "=" & attr.Value & vbCrLf)
            End If
        Next

        Dim children As List(Of XmlElement) = elem.ChildNodes.OfType(Of XmlElement)().ToList
        If children.Count = 0 Then
            sb.Append(path & "=" & elem.InnerText & vbCrLf)
            Return
        End If

        For Each child As XmlElement In children
            Dim name As String = child.Name
            Dim same As List(Of XmlElement) = children.FindAll(Function(c) c.Name = name)
            If child.HasAttribute("Key") Then
                sb.Append(path & "(" & child.GetAttribute("Key") & ")=" & child.InnerText & vbCrLf)
            ElseIf same.Count > 1 Then
                WriteElement(child, path & "." & name & "(" & same.IndexOf(child) & ")", sb)
            Else
                WriteElement(child, path & "." & name, sb)
            End If
        Next
    End Sub

    Public Function ConvertIniToXml(ByVal ini As String, ByVal viewerIndex As Integer) As String
        Dim doc As New XmlDocument
        Dim nodes As New Dictionary(Of String, XmlElement)

        For Each line As String In SplitLines(ini)
            Dim m As Match = LineRegex.Match(line)
            If Not m.Success OrElse m.Groups(2).Value <> viewerIndex.ToString Then Continue For

            Dim path As String = m.Groups(1).Value
            If doc.DocumentElement Is Nothing Then
                doc.AppendChild(doc.CreateElement(path))
                doc.DocumentElement.SetAttribute("xmlns:xsi", XsiNs)
                doc.DocumentElement.SetAttribute("xmlns:xsd", "http://www.w3.org/2001/XMLSchema")
            End If
            Dim node As XmlElement = doc.DocumentElement
            Dim value As String = m.Groups(4).Value
            Dim isLeaf As Boolean = True

            For Each seg As String In m.Groups(3).Value.Split(New Char() {"."c}, StringSplitOptions.RemoveEmptyEntries)
                If seg.StartsWith("@") Then
                    If seg.StartsWith("@xsi:") Then
                        node.SetAttribute(seg.Substring(5), XsiNs, value)
                    Else
                        node.SetAttribute(seg.Substring(1), value)
                    End If
                    isLeaf = False
                    Exit For
                End If

                Dim sm As Match = Regex.Match(seg, "^([^(]+)(?:\((.*)\))?$")
                Dim name As String = sm.Groups(1).Value
                If sm.Groups(2).Success And Not IsNumeric(sm.Groups(2).Value) Then
                    ' Properties(Key)=value: one keyed item of the bag.
                    node = GetChild(doc, nodes, node, path & "." & name & "(0)", name)
                    Dim item As XmlElement = doc.CreateElement("Property")
                    item.SetAttribute("Key", sm.Groups(2).Value)
                    item.InnerText = value
                    node.AppendChild(item)
                    isLeaf = False
                    Exit For
                End If
                path &= "." & name & "(" & If(sm.Groups(2).Value = "", "0", sm.Groups(2).Value) & ")"
                node = GetChild(doc, nodes, node, path, name)
            Next

            If isLeaf And Not node.HasChildNodes Then node.InnerText = value
        Next

        If doc.DocumentElement Is Nothing Then Return ""
        Return doc.OuterXml
    End Function

    Private Function GetChild(ByVal doc As XmlDocument, ByVal nodes As Dictionary(Of String, XmlElement), ByVal parent As XmlElement, ByVal path As String, ByVal name As String) As XmlElement
        If Not nodes.ContainsKey(path) Then
            nodes(path) = doc.CreateElement(name)
            parent.AppendChild(nodes(path))
        End If
        Return nodes(path)
    End Function

    ''' <summary>
    ''' blockIndex -1 keeps every line; otherwise only the lines of that block, and of its layer
    ''' layerIndex unless that is -1, with layerOnly dropping the block's own lines. The indices
    ''' kept are emptied.
    ''' </summary>
    Public Function TrimIniString(ByVal ini As String, ByVal blockIndex As Integer, ByVal layerIndex As Integer, ByVal layerOnly As Boolean) As String
        Dim sb As New StringBuilder
        For Each line As String In SplitLines(ini)
            Dim m As Match = LineRegex.Match(line)
            If Not m.Success Then Continue For

            Dim path As String = m.Groups(3).Value
            If 0 <= blockIndex Then
                Dim bm As Match = Regex.Match(path, BlockSegment)
                If Not bm.Success OrElse Val(bm.Groups(1).Value) <> blockIndex Then Continue For
                Dim lm As Match = Regex.Match(path, LayerSegment)
                If lm.Success Then
                    If 0 <= layerIndex And Val(lm.Groups(1).Value) <> layerIndex Then Continue For
                ElseIf layerOnly Then
                    Continue For
                End If
                path = Regex.Replace(path, BlockSegment, ".Block()")
                If 0 <= layerIndex Then path = Regex.Replace(path, LayerSegment, ".Layer()")
            End If
            sb.Append(m.Groups(1).Value & "()" & path & "=" & m.Groups(4).Value & vbCrLf)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Fills the indices TrimIniString emptied: the viewer with 0, Block() and Layer() with the
    ''' given ones. Other lines pass unchanged.
    ''' </summary>
    Public Function SupplementIniString(ByVal ini As String, ByVal blockIndex As Integer, ByVal layerIndex As Integer) As String
        Dim sb As New StringBuilder
        For Each line As String In SplitLines(ini)
            Dim m As Match = LineRegex.Match(line)
            If m.Success AndAlso m.Groups(2).Value = "" Then
                Dim path As String = m.Groups(3).Value.Replace(".Block()", ".Block(" & blockIndex & ")").Replace(".Layer()", ".Layer(" & layerIndex & ")")
                line = m.Groups(1).Value & "(0)" & path & "=" & m.Groups(4).Value
            End If
            If line <> "" Then sb.Append(line & vbCrLf)
        Next
        Return sb.ToString
    End Function

    Private Function SplitLines(ByVal text As String) As String()
        Return text.Replace(vbCr, "").Split(New Char() {vbLf(0)})
    End Function
End Class
