Imports Microsoft.Win32
Imports Ralvovex

Public Class StartTests
    Inherits AppTest

    <Test> Public Sub FirstStartShowsDefaultsUnlicensedThenLooksForTheGuideAndFileExitEnds()
        Dim strTitle As String = Nothing
        Dim arrValues() As String = Nothing
        ' The first handler reads the main window. The second answers the next window with OK and
        ' schedules File > Exit to run after that window's loop has ended.
        Dim seen As List(Of String) = StartProgram(
            Sub(f)
                Dim frm As frmMain = DirectCast(f, frmMain)
                strTitle = frm.Text
                arrValues = {frm.txtFolder.Text, frm.txtSearchPattern.Text, CStr(frm.chkSubfolders.Checked), CStr(frm.rbDelAge.Checked),
                             frm.numDelAge.Text, frm.cboDelAge.Text, frm.cboDelSize.Text, CStr(frm.rbOrderOldest.Checked)}
            End Sub,
            Sub(f)
                Click(f, "OK")
                Later(Sub() MainWindow.mnuFileExit.PerformClick())
            End Sub)

        Assert.That(strTitle, Does.StartWith("DiskJanitor v").And.EndsWith(" (unlicensed)"))
        ' These are the values FormDefaults sets, with each size unit at index 2, "MB".
        Assert.That(arrValues, Iz.EqualTo({"%Temp%", "*.*", "True", "True", "3", "days", "MB", "True"}))
        ' The second window seen reports that the reference guide file is missing.
        Assert.That(seen(1), Does.StartWith("Reference Guide: Couldn't find '").And.EndsWith("DiskJanitor Reference.mht'"))
        ' A first start records in the machine hive that it has happened.
        Assert.That(Setting("First Use", clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE), Iz.EqualTo("False"))
        Assert.That(ControlSetting("frmOptions", "txtMoveToFolder"), Iz.EqualTo("C:\Disk Janitor Files"))
        ' File > Exit leaves no form open.
        Assert.That(Application.OpenForms.Count, Iz.EqualTo(0))
    End Sub

    <Test> Public Sub MachineSettingsFalseKeepsEverythingInTheUserHive()
        ' Machine Settings set to False in the machine hive sends settings to the user hive. There
        ' First Use is already False and a saved folder is waiting.
        Registry.LocalMachine.CreateSubKey(ProductKey).SetValue("Machine Settings", "False")
        Registry.CurrentUser.CreateSubKey(ProductKey).SetValue("First Use", "False")
        Registry.CurrentUser.CreateSubKey(ProductKey & "\Controls\frmMain").SetValue("txtFolder", "/srv/stored")
        Dim strFolder As String = Nothing

        ' Only the main window is expected, because this is not a first start.
        Dim seen As List(Of String) = StartProgram(Sub(f)
                                                       strFolder = DirectCast(f, frmMain).txtFolder.Text
                                                       DirectCast(f, frmMain).mnuFileExit.PerformClick()
                                                   End Sub)

        Assert.That(seen.Count, Iz.EqualTo(1), "not a first start: no guide")
        ' The saved value replaces the default %Temp%, because saved control states load after the
        ' defaults.
        Assert.That(strFolder, Iz.EqualTo("/srv/stored"))
        Assert.That(gApp.clsAppSettings.udForceMainKey, Iz.EqualTo(clsRegControl.ForceMainKey.HKEY_CURRENT_USER))
        ' Nothing is written to the machine hive.
        Assert.That(Setting("First Use", clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE), Iz.Null)
    End Sub

    <Test> Public Sub IsScheduledOnlyForAnEnabledTask()
        gApp.strTaskname = TaskName
        ' No task of that name exists yet.
        Assert.That(IsScheduled(), Iz.False)
        Dim sched As New TaskScheduler.ScheduledTasks
        Dim tsk As TaskScheduler.Task = sched.CreateTask(TaskName)
        tsk.Save()
        Assert.That(IsScheduled(), Iz.True)
        tsk.Flags = TaskScheduler.TaskFlags.Disabled
        tsk.Save()
        Assert.That(IsScheduled(), Iz.False)
        ' The Disabled bit decides the result even when it is combined with another flag.
        tsk.Flags = TaskScheduler.TaskFlags.Disabled Or CType(&H10, TaskScheduler.TaskFlags)
        tsk.Save()
        Assert.That(IsScheduled(), Iz.False, "Disabled with another flag")
    End Sub

    ''' <summary>
    ''' The first run changes several controls and the window size, then closes, and closing saves
    ''' the control states. The second run reads them back.
    ''' </summary>
    <Test> Public Sub WindowStatesComeBackAfterARestart()
        FirstStart()
        StartProgram(Sub(f)
                         Dim frm As frmMain = DirectCast(f, frmMain)
                         frm.txtFolder.Text = "/srv/a;/srv/b"
                         frm.txtSearchPattern.Text = "log;tmp"
                         frm.rbDelSize.Checked = True
                         frm.numDelSize.Text = "42"
                         frm.cboDelSize.Text = "GB"
                         frm.Size = New Size(900, 600)
                         frm.Close()
                     End Sub)
        Dim arrValues() As String = Nothing

        StartProgram(Sub(f)
                         Dim frm As frmMain = DirectCast(f, frmMain)
                         arrValues = {frm.txtFolder.Text, frm.txtSearchPattern.Text, CStr(frm.rbDelSize.Checked), CStr(frm.rbDelAge.Checked),
                                      frm.numDelSize.Text, frm.cboDelSize.Text, frm.Size.ToString}
                         frm.Close()
                     End Sub)

        ' The age option reads False because the size option was chosen in its place.
        Assert.That(arrValues, Iz.EqualTo({"/srv/a;/srv/b", "log;tmp", "True", "False", "42", "GB", New Size(900, 600).ToString}))
    End Sub

End Class
