' Reads single values out of XML and returns them as Object, converted by a type keyword.
' NodeToObject finds a node by XPath relative to a given node, using a namespace manager.
' GetFirstElem takes the first element with a tag name anywhere in a document. Option Strict Off
' lets each branch assign a string, date, double or boolean to the same result.
Option Strict Off
Option Explicit On 

Imports System.Xml

Public Class clsXML

    '**************************************************************************************
    Public Shared Function NodeToObject(ByVal xmlNode As XmlNode, ByVal xmlnsManager As XmlNamespaceManager, ByVal strID As String, Optional ByVal strType As String = "string") As Object
        Dim xmlNodeMain As XmlNode
        Dim varValue As String

        ' strID is evaluated as an XPath expression against xmlNode, and each branch below first
        ' handles the case where nothing matched.
        xmlNodeMain = xmlNode.SelectSingleNode(strID, xmlnsManager)

        Select Case strType
            Case "date"
                If xmlNodeMain Is Nothing Then
                    NodeToObject = Nothing
                Else
                    varValue = xmlNodeMain.InnerText
                    ' Text that IsDate rejects leaves the result unassigned, so the caller gets
                    ' Nothing, the same as for a missing node.
                    If IsDate(varValue) Then
                        NodeToObject = CDate(varValue)
                    End If
                End If

            Case "string"
                If xmlNodeMain Is Nothing Then
                    NodeToObject = Nothing
                Else
                    NodeToObject = xmlNodeMain.InnerText
                End If

            Case "boolean"
                If xmlNodeMain Is Nothing Then
                    NodeToObject = Nothing
                Else
                    ' Only text whose numeric value is exactly 1 gives True. Any other number
                    ' gives False, and non-numeric text makes CDbl throw.
                    NodeToObject = IIf(CDbl(xmlNodeMain.InnerText) = 1, True, False)
                End If

            Case "number"
                If xmlNodeMain Is Nothing Then
                    ' Unlike the other types, a missing or non-numeric node yields 0 here instead
                    ' of Nothing.
                    NodeToObject = 0
                Else
                    If IsNumeric(xmlNodeMain.InnerText) Then
                        NodeToObject = CDbl(xmlNodeMain.InnerText)
                    Else
                        NodeToObject = 0
                    End If
                End If

            End Select

    End Function
    '**************************************************************************************
    Public Shared Function GetFirstElem(ByVal xmlDoc As XmlDocument, ByVal strTag As String, Optional ByVal strOutputType As String = "string") As Object
        Dim xmlNodes As XmlNodeList
        Dim strValue As String
        Dim lngValue As Long

        ' At least one element with this tag must exist, and only the first one found is read.
        xmlNodes = xmlDoc.GetElementsByTagName(strTag)
        strValue = xmlNodes(0).InnerText

        Select Case strOutputType
            Case "string"
                GetFirstElem = strValue

            Case "html"
                GetFirstElem = clsStringUtils.XMLEscape(strValue, False)

            Case "date"
                If IsDate(strValue) Then
                    GetFirstElem = CDate(strValue)
                End If

            Case "bytes"
                lngValue = clsUtils.ToDouble(xmlNodes(0).InnerText)

                GetFirstElem = clsFileSize.FormatBytes(lngValue)

            Case "boolean"
                GetFirstElem = CBool(strValue)
        End Select
    End Function
    '**************************************************************************************

End Class
