' Shared XPath helpers that read, overwrite or append nodes beneath a given parent node or
' document. They return an empty string or False when the parent or the matched child is absent.
' EncodeEntry escapes markup characters before SetInnerXMLSingleNode assigns InnerXml, and
' RemoveWhitespace strips whitespace between tags in a raw XML string.
Imports System.Xml

Public Class clsXML

    Public Shared Function GetInnerXMLSingleNode(ByVal xmlParentNode As XmlNode, ByVal strXPathChildNode As String) As String
        Dim xmlChildNode As XmlNode
        ' A missing parent and a missing child both yield "", so callers cannot tell either case
        ' apart from a node that is present but empty.
        If Not xmlParentNode Is Nothing Then
            xmlChildNode = xmlParentNode.SelectSingleNode(strXPathChildNode)
            If Not xmlChildNode Is Nothing Then
                Return xmlChildNode.InnerXml
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function

    Public Shared Function SetInnerXMLSingleNode(ByRef xmlParentNode As XmlNode, ByVal strXPathChildNode As String, ByVal strInnerXMLValue As String) As Boolean
        Dim xmlChildNode As XmlNode
        If Not xmlParentNode Is Nothing Then
            xmlChildNode = xmlParentNode.SelectSingleNode(strXPathChildNode)
            If Not xmlChildNode Is Nothing Then
                ' Escaping first makes the value land as literal text rather than parsed markup,
                ' e.g. "a<b" is stored as "a&lt;b" and reads back as text "a<b".
                xmlChildNode.InnerXml = EncodeEntry(strInnerXMLValue)
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Shared Function SetInnerTextSingleNode(ByRef xmlParentNode As XmlNode, ByVal strXPathChildNode As String, ByVal strInnerTextValue As String) As Boolean
        Dim xmlChildNode As XmlNode
        If Not xmlParentNode Is Nothing Then
            xmlChildNode = xmlParentNode.SelectSingleNode(strXPathChildNode)
            If Not xmlChildNode Is Nothing Then
                xmlChildNode.InnerText = strInnerTextValue
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Shared Function ImportSingleNode(ByRef xmlParentDocument As XmlDocument, ByVal strXPathParentNode As String, ByVal xmlImportedNode As XmlNode) As Boolean
        Dim xmlChildNode As XmlNode
        If Not xmlParentDocument Is Nothing And Not xmlImportedNode Is Nothing Then
            ' Deep import copies the node and its subtree into this document, since a node owned
            ' by another document cannot be appended directly.
            xmlChildNode = xmlParentDocument.ImportNode(xmlImportedNode, True)
            Dim parentNode As XmlNode = xmlParentDocument.DocumentElement.SelectSingleNode(strXPathParentNode)
            If Not parentNode Is Nothing Then
                parentNode.AppendChild(xmlChildNode)
            End If
            ' True is returned even when the parent XPath matches nothing and no node was
            ' appended.
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function EncodeEntry(ByVal entry As String) As String
        ' "&" is replaced first so the ampersands added by later entities are not escaped again,
        ' keeping "<" as "&lt;" rather than "&amp;lt;".
        Return entry.Replace("&", "&amp;").Replace("""", "&quot;").Replace("'", "&apos;").Replace("<", "&lt;").Replace(">", "&gt;")
    End Function

    Public Shared Function RemoveWhitespace(ByVal strXML As String) As String
        ' Matches ">" followed by a whitespace run and then "<", so "</a>\n  <b>" becomes
        ' "</a><b>", while whitespace inside text content is kept.
        Dim Reg As New System.Text.RegularExpressions.Regex(">\s*<")
        strXML = Reg.Replace(strXML, "><")
        Return strXML.Trim()
    End Function

End Class
