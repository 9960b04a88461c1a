''' <summary>
''' Writes and reads Windows shortcut (.lnk) files through the late-bound WScript.Shell COM object.
''' Each call creates its own shell object, so no state is shared.
''' </summary>
Public Class clsWscript

    Public Shared Sub ShortcutSave( _
                    ByVal strLnkPath As String, _
                    ByVal strTarget As String, _
                    Optional ByVal strArgs As String = "")

        Dim wshshell, oShortcut As Object

        wshshell = CreateObject("WScript.Shell")
        ' CreateShortcut opens an existing shortcut or returns a new in-memory one; nothing
        ' reaches disk until Save.
        oShortcut = wshshell.CreateShortcut(strLnkPath)

        oShortcut.TargetPath = strTarget
        oShortcut.Arguments = strArgs
        oShortcut.Save()

        oShortcut = Nothing
        wshshell = Nothing

    End Sub


    Public Shared Sub ShortcutLoad( _
                    ByVal strLnkPath As String, _
                    Optional ByRef strTarget As String = "", _
                    Optional ByRef strArgs As String = "")

        Dim wshshell, oShortcut As Object

        wshshell = CreateObject("WScript.Shell")
        oShortcut = wshshell.CreateShortcut(strLnkPath)

        ' The values come back through the ByRef parameters, not a return value.
        strTarget = oShortcut.TargetPath
        strArgs = oShortcut.Arguments

        oShortcut = Nothing
        wshshell = Nothing

    End Sub


End Class
