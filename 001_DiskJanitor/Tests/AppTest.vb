Imports Microsoft.Win32
Imports Ralvovex

''' <summary>
''' Each test starts as on a new machine: no settings in either hive, no scheduled task, gApp
''' empty. Application.ProductName differs in a test host, so the key is clsRegControl's own.
''' </summary>
Public MustInherit Class AppTest

    Protected Const TaskName As String = "DiskJanitor AUTO"
    Protected Shared ReadOnly ProductKey As String = New clsRegControl().strKey.Substring("HKEY_CURRENT_USER\".Length)
    Protected Shared ReadOnly Product As String = ProductKey.Substring("Software\".Length)

    <SetUp> Public Sub CleanMachine()
        Registry.CurrentUser.DeleteSubKeyTree(ProductKey, False)
        Registry.LocalMachine.DeleteSubKeyTree(ProductKey, False)
        Dim sched As New TaskScheduler.ScheduledTasks
        sched.DeleteTask(TaskName)
        gApp = New structAppGlobals
    End Sub

    ''' <summary>
    ''' Runs modMain.Main as a user starts the program; handlers answer its windows in turn, the
    ''' first being the main window. The last handler must end the program.
    ''' </summary>
    Protected Function StartProgram(ByVal ParamArray handlers() As Action(Of Form)) As List(Of String)
        Return Answering(AddressOf modMain.Main, handlers)
    End Function

    ''' <summary>
    ''' A first start that the user ends at once: defaults saved, gApp filled by Main.
    ''' </summary>
    Protected Sub FirstStart()
        StartProgram(Sub(f)
                     End Sub,
                     Sub(f)
                         Click(f, "OK")
                         Later(Sub() MainWindow.mnuFileExit.PerformClick())
                     End Sub)
    End Sub

    Protected Function MainWindow() As frmMain
        Return DirectCast(Application.OpenForms("frmMain"), frmMain)
    End Function

    ''' <summary>
    ''' After FirstStart: a main window set up and shown as Main does, without its message loop.
    ''' </summary>
    Protected Function NewMainForm() As frmMain
        Dim frm As New frmMain
        frm.FormDefaults()
        frm.Show()
        Return frm
    End Function

    <TearDown> Public Sub CloseWindows()
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
            frm.Close()
        Next
    End Sub

    ''' <summary>
    ''' Opens Tools > Options on frm; handle fills and closes the dialog.
    ''' </summary>
    Protected Function WithOptions(ByVal frm As frmMain, ByVal handle As Action(Of frmOptions), ByVal ParamArray more() As Action(Of Form)) As List(Of String)
        Dim handlers As New List(Of Action(Of Form))
        handlers.Add(Sub(f) handle(DirectCast(f, frmOptions)))
        handlers.AddRange(more)
        Return Answering(Sub() frm.mnuToolsOptions.PerformClick(), handlers.ToArray())
    End Function

    ''' <summary>
    ''' Writes a file of intBytes bytes, last written intDaysOld days ago.
    ''' </summary>
    Protected Function MakeFile(ByVal strPath As String, ByVal intBytes As Integer, Optional ByVal intDaysOld As Integer = 0) As String
        Directory.CreateDirectory(Path.GetDirectoryName(strPath))
        File.WriteAllBytes(strPath, New Byte(intBytes - 1) {})
        File.SetLastWriteTime(strPath, Date.Now.AddDays(-intDaysOld))
        Return strPath
    End Function

    Protected Function Results(ByVal frm As frmMain) As ListView
        Return DirectCast(Named(frm, "lstvwResults"), ListView)
    End Function

    ''' <summary>
    ''' Searches strFolders with the pattern, as the Search button does.
    ''' </summary>
    Protected Sub Search(ByVal frm As frmMain, ByVal strFolders As String, Optional ByVal strPattern As String = "*.*")
        frm.txtFolder.Text = strFolders
        frm.txtSearchPattern.Text = strPattern
        frm.SearchBegin()
    End Sub

    ''' <summary>
    ''' Row texts "name|folder|size" in list order; a trailing * marks a checked row.
    ''' </summary>
    Protected Function Rows(ByVal frm As frmMain) As String()
        Return Results(frm).Items.Cast(Of ListViewItem).Select(
            Function(i) i.Text & "|" & i.SubItems(1).Text & "|" & i.SubItems(2).Text & If(i.Checked, "*", "")).ToArray()
    End Function

    Protected Function Setting(ByVal strName As String, ByVal udHive As clsRegControl.ForceMainKey) As String
        Return New clsRegControl().SettingLoad(strName, Nothing, udHive)
    End Function

    Protected Function ControlSetting(ByVal strForm As String, ByVal strControl As String) As String
        Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey(ProductKey & "\Controls\" & strForm)
        If rk Is Nothing Then Return Nothing
        Return CStr(rk.GetValue(strControl))
    End Function

End Class
