Imports System.Text.RegularExpressions

''' <summary>
''' Shared string helpers: cutting at delimiters, expanding %VARIABLES%, finding in arrays and
''' escaping XML.
''' </summary>
Public Class clsStringUtils

    ''' <summary>
    ''' Returns the text before the n-th delimiter, counted from the end or from the start.
    ''' "1.2.3.4" with (".", True, 2) gives "1.2", with (".", False, 1) gives "1". n = 0, or fewer
    ''' delimiters than n, gives the whole text.
    ''' </summary>
    Public Shared Function StringBefore(ByVal strThis As String, ByVal strDelim As String, _
                Optional ByVal bFromEnd As Boolean = False, Optional ByVal intCount As Integer = 1) As String

        Dim intPos As Integer
        Dim intFound As Integer

        If intCount <= 0 Or strDelim = "" Then Return strThis

        If bFromEnd Then
            intPos = strThis.Length
            For intFound = 1 To intCount
                If intPos = 0 Then Return strThis
                intPos = strThis.LastIndexOf(strDelim, intPos - 1, StringComparison.Ordinal)
                If intPos = -1 Then Return strThis
            Next
        Else
            intPos = -strDelim.Length
            For intFound = 1 To intCount
                intPos = strThis.IndexOf(strDelim, intPos + strDelim.Length, StringComparison.Ordinal)
                If intPos = -1 Then Return strThis
            Next
        End If

        Return strThis.Substring(0, intPos)

    End Function

    ''' <summary>
    ''' Replaces each %NAME% with the value of that environment variable. Names match without
    ''' regard to case, as on Windows; an unknown name is left as it stands.
    ''' </summary>
    Public Shared Function ExpandEnvVars(ByVal strThis As String) As String

        Return Regex.Replace(strThis, "%([^%]+)%", AddressOf ExpandEnvVar)

    End Function

    Private Shared Function ExpandEnvVar(ByVal mtch As Match) As String

        Dim strName As String = mtch.Groups(1).Value
        Dim entry As DictionaryEntry

        For Each entry In Environment.GetEnvironmentVariables()
            If String.Compare(CStr(entry.Key), strName, True) = 0 Then Return CStr(entry.Value)
        Next
        Return mtch.Value

    End Function

    ''' <summary>
    ''' Index of the first element that matches strFind, -1 when none matches or the array is
    ''' empty. bIgnoreCase compares without regard to case; bMatchStart also lets an element that
    ''' begins with strFind match, e.g. "Task.job" for "Task".
    ''' </summary>
    Public Shared Function ArrayFind(ByVal arrThis() As String, ByVal strFind As String, _
                Optional ByVal bIgnoreCase As Boolean = False, Optional ByVal bMatchStart As Boolean = False) As Integer

        Dim intItem As Integer
        Dim strItem As String

        If arrThis Is Nothing Then Return -1

        For intItem = 0 To arrThis.Length - 1
            strItem = arrThis(intItem)
            If bMatchStart And Not strItem Is Nothing AndAlso strItem.Length > strFind.Length Then
                strItem = strItem.Substring(0, strFind.Length)
            End If
            If String.Compare(strItem, strFind, bIgnoreCase) = 0 Then Return intItem
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Escapes &amp;, &lt; and &gt; so the text can stand in XML or HTML; bQuotes also escapes
    ''' double and single quotes, for attribute values.
    ''' </summary>
    Public Shared Function XMLEscape(ByVal strThis As String, Optional ByVal bQuotes As Boolean = True) As String

        strThis = strThis.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;")
        If bQuotes Then
            strThis = strThis.Replace("""", "&quot;").Replace("'", "&apos;")
        End If
        Return strThis

    End Function

End Class
