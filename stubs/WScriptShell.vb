' STAND-IN for the Windows Script Host's WScript.Shell object, which CreateObject can't reach
' here. CreateObject("WScript.Shell") finds this class by its ProgId. A shortcut keeps its
' TargetPath and Arguments as two text lines in the file at its path.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")> _
Public Class WScriptShell

    Public Function CreateShortcut(ByVal strPath As String) As WshShortcut
        Return New WshShortcut(strPath)
    End Function

End Class

Public Class WshShortcut

    Private ReadOnly strFile As String
    Public TargetPath As String = ""
    Public Arguments As String = ""

    ''' <summary>
    ''' An existing shortcut file is read back.
    ''' </summary>
    Public Sub New(ByVal strPath As String)
        strFile = strPath
        If File.Exists(strFile) Then
            Dim arrLines() As String = File.ReadAllLines(strFile)
            If arrLines.Length > 0 Then TargetPath = arrLines(0)
            If arrLines.Length > 1 Then Arguments = arrLines(1)
        End If
    End Sub

    Public Sub Save()
        File.WriteAllLines(strFile, New String() {TargetPath, Arguments})
    End Sub

End Class
