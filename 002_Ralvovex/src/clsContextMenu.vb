' Adds, checks for and removes a folder context-menu entry stored as a registry key under
' HKEY_CLASSES_ROOT Folder\shell, named by the menu text with its ampersands removed.
' AddFolderShell writes the menu text as that key's default value and the command line into its
' Command subkey, and the other two methods find the same key by the same naming rule.
Imports Microsoft.Win32

''' <summary>
''' Add a shell command to the windows explorer context menu for a folder
''' </summary>
Public Class clsContextMenu
#Region "Shell Context Menus Item Management"
    ''' <summary>
    ''' The ampersand marks the menu's keyboard accelerator; key names drop it, so this default
    ''' becomes the key "Explore From Here...".
    ''' </summary>
    Public Shared strDefaultShowAs As String = "E&xplore From Here..."
    Public Shared strDefaultCommand As String = "Explorer.exe /e,/root,/idlist,%i "

    Public Shared Function CheckFolderShell(Optional ByVal strShowAs As String = Nothing) As Boolean
        Dim sKey As RegistryKey

        If strShowAs Is Nothing Then
            strShowAs = strDefaultShowAs
        End If
        sKey = Registry.ClassesRoot
        sKey = sKey.OpenSubKey("Folder\\shell\\" & strShowAs.Replace("&", ""))
        ' True only when the key opened, since OpenSubKey returns Nothing for a missing key.
        CheckFolderShell = Not sKey Is Nothing
        If CheckFolderShell Then sKey.Close()
    End Function

    Public Shared Sub RemoveFolderShell(Optional ByVal strShowAs As String = Nothing)
        Dim rkDir As RegistryKey

        If strShowAs Is Nothing Then
            strShowAs = strDefaultShowAs
        End If
        rkDir = Registry.ClassesRoot
        ' VB compares Nothing as an empty string, so an empty name deletes nothing.
        If strShowAs <> Nothing Then
            rkDir.DeleteSubKeyTree("Folder\\shell\\" & strShowAs.Replace("&", ""))
        End If
    End Sub

    Public Shared Sub AddFolderShell(Optional ByVal strShowAs As String = Nothing, _
                                     Optional ByVal strCommand As String = Nothing)
        Dim rkShell As RegistryKey
        If strShowAs Is Nothing Then
            strShowAs = strDefaultShowAs
        End If
        If strCommand Is Nothing Then
            strCommand = strDefaultCommand
        End If

        rkShell = Registry.ClassesRoot
        rkShell = rkShell.CreateSubKey("Folder\\shell\\" & strShowAs.Replace("&", ""))
        If rkShell Is Nothing Then Exit Sub
        rkShell.SetValue("", strShowAs)


        Dim rkCommand As RegistryKey = rkShell.CreateSubKey("Command")
        rkShell.Close()

        rkCommand.SetValue("", strCommand)
        rkCommand.Close()

    End Sub
#End Region

End Class
