Imports Microsoft.Win32
Imports Ralvovex

''' <summary>
''' clsContextMenu in the registry, clsWscript shortcuts, clsNetwork sign-in and shares.
''' </summary>
Public Class ShellTests

    ''' <summary>
    ''' The test expects the ampersand in the caption "Te&amp;st Here" to be dropped from the key
    ''' name ("Test Here"), while the caption itself, ampersand included, is kept as the key's
    ''' default value.
    ''' </summary>
    <Test> Public Sub FolderShellCommandIsAddedFoundAndRemoved()
        ' The command must be absent at the start. A key left behind by an interrupted earlier run
        ' fails this first assertion.
        Assert.That(clsContextMenu.CheckFolderShell("Te&st Here"), Iz.False)
        clsContextMenu.AddFolderShell("Te&st Here", "tool.exe ""%1""")
        Assert.That(clsContextMenu.CheckFolderShell("Te&st Here"), Iz.True)
        Dim rk As RegistryKey = Registry.ClassesRoot.OpenSubKey("Folder\\shell\\Test Here")
        Assert.That(rk.GetValue(""), Iz.EqualTo("Te&st Here"))
        Assert.That(rk.OpenSubKey("Command").GetValue(""), Iz.EqualTo("tool.exe ""%1"""))

        clsContextMenu.RemoveFolderShell("Te&st Here")
        Assert.That(clsContextMenu.CheckFolderShell("Te&st Here"), Iz.False)
        clsContextMenu.AddFolderShell()
        Assert.That(clsContextMenu.CheckFolderShell(), Iz.True)
        Assert.That(Registry.ClassesRoot.OpenSubKey("Folder\\shell\\Explore From Here...\Command").GetValue(""), Iz.EqualTo(clsContextMenu.strDefaultCommand))
        ' Removing the default entry leaves the registry as the test found it.
        clsContextMenu.RemoveFolderShell()
    End Sub

    <Test> Public Sub ShortcutKeepsTargetAndArguments()
        Dim strLink As String = NewFolder() & "/tool.lnk"
        ' The shortcut is saved and loaded back, and both the target and the arguments must come
        ' back unchanged.
        clsWscript.ShortcutSave(strLink, "/usr/bin/tool", "--fast")
        Dim strTarget As String = Nothing, strArgs As String = Nothing
        clsWscript.ShortcutLoad(strLink, strTarget, strArgs)
        Assert.That({strTarget, strArgs}, Iz.EqualTo({"/usr/bin/tool", "--fast"}))
    End Sub

    <Test> Public Sub ImpersonationSignsInALocalAccountAndBack()
        Dim strMe As String = Security.Principal.WindowsIdentity.GetCurrent().Name
        ' The domain "." names a local account, and the identity name during impersonation is
        ' expected to be just "nobody", with no machine prefix.
        Assert.That(clsNetwork.ImpersonateOn("nobody", ".", "any"), Iz.True)
        Dim strDuring As String = Security.Principal.WindowsIdentity.GetCurrent().Name
        ' Impersonation is ended before the assertions, so a failing assertion can't leave the
        ' thread running as the other account.
        clsNetwork.ImpersonateOff()
        Assert.That(strDuring, Iz.EqualTo("nobody"))
        Assert.That(Security.Principal.WindowsIdentity.GetCurrent().Name, Iz.EqualTo(strMe))
        ' An account that doesn't exist is expected to give False rather than an exception.
        Assert.That(clsNetwork.ImpersonateOn("no-such-account", ".", "any"), Iz.False)
    End Sub

    <Test> Public Sub SharesComeFromTheSambaConfiguration()
        Dim strConf As String = NewFolder() & "/smb.conf"
        ' The file has a [global] section and a ";" comment, which are expected to be skipped. The
        ' [printers] section and a section with "printable = yes" count as print queues. [public],
        ' which has a path, counts as a disk drive.
        File.WriteAllLines(strConf, {"[global]", "  workgroup = WORK", "; a comment", "[public]", "  comment = Public files", "  path = /srv/public",
                                     "[printers]", "  comment = All printers", "[labels]", "  printable = yes"})
        ' NETAPI32_SMB_CONF points the share listing at this file. The variable stays set for the
        ' rest of the process.
        Environment.SetEnvironmentVariable("NETAPI32_SMB_CONF", strConf)
        ' A share without a comment line still gets "Remark: " with nothing after it.
        Assert.That(clsNetwork.sGet_Shares(""), Iz.EqualTo({"Share Name: public Type: disk drive Remark: Public files",
                                                           "Share Name: printers Type: print queue Remark: All printers",
                                                           "Share Name: labels Type: print queue Remark: "}))
    End Sub

End Class
