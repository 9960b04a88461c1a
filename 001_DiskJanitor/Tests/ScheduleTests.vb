Imports TaskScheduler

Public Class ScheduleTests
    Inherits AppTest

    ''' <summary>
    ''' A new ScheduledTasks is opened on each call, so changes saved elsewhere in the test are read
    ''' back.
    ''' </summary>
    Private Function Task() As Task
        Return New ScheduledTasks().OpenTask(TaskName)
    End Function

    ''' <summary>
    ''' Joins the enabled check with the enabled state of Run Now, Delete, View and Refresh, so one
    ''' compare covers all five.
    ''' </summary>
    Private Function Buttons(ByVal opt As frmOptions) As String
        Return String.Join(" ", opt.chkSchedEnabled.Checked, opt.btnSchedRunNow.Enabled, opt.btnSchedDel.Enabled, opt.btnSchedView.Enabled, opt.btnSchedRefresh.Enabled)
    End Function

    <Test> Public Sub CheckingCreatesTheDailyAutoTaskAfterAskingTheAccount()
        FirstStart()
        Dim strButtonsBefore As String = Nothing, strButtonsAfter As String = Nothing, strStatus As String = Nothing
        Dim seen As List(Of String) = WithOptions(NewMainForm,
            Sub(opt)
                strButtonsBefore = Buttons(opt)
                ' Checking the box opens the account dialog (seen(1)) before any task exists. Its
                ' OK creates the task and turns every button on.
                opt.chkSchedEnabled.Checked = True
                strButtonsAfter = Buttons(opt)
                strStatus = opt.lblSchedStatus.Text
                Click(opt, "Cancel")
            End Sub,
            Sub(f)
                Dim usr As frmUsername = DirectCast(f, frmUsername)
                Assert.That(usr.txtPassword.PasswordChar, Iz.Not.EqualTo(Chr(0)))
                usr.rbSettingsUser.Checked = True
                usr.txtUsername.Text = "janitor"
                usr.txtPassword.Text = "pw"
                Click(usr, "OK")
            End Sub)

        Assert.That(seen(1), Iz.EqualTo("Scheduled Task Account"))
        Assert.That(strButtonsBefore, Iz.EqualTo("False False False False False"))
        Assert.That(strButtonsAfter, Iz.EqualTo("True True True True True"))
        Assert.That(strStatus, Iz.EqualTo("Never Run ( OK)"))
        Dim tsk As Task = Task()
        ' The task runs this executable with AUTO under the account typed in the dialog, on a
        ' daily trigger.
        Assert.That({tsk.ApplicationName, tsk.Parameters, tsk.AccountName}, Iz.EqualTo({Application.ExecutablePath, "AUTO", "janitor"}))
        Assert.That(tsk.Triggers.Single.ToString, Iz.EqualTo("Daily at 06:30, every 1 day(s)"))
    End Sub

    <Test> Public Sub CancellingTheAccountCreatesNothing()
        FirstStart()
        Dim strButtons As String = Nothing
        WithOptions(NewMainForm,
            Sub(opt)
                ' Cancel in the account dialog leaves the box unchecked and saves no task.
                opt.chkSchedEnabled.Checked = True
                strButtons = Buttons(opt)
                Click(opt, "Cancel")
            End Sub,
            Sub(f) Click(f, "Cancel"))

        Assert.That(strButtons, Iz.EqualTo("False False False False False"))
        Assert.That(New ScheduledTasks().GetTaskNames(), Iz.Empty)
    End Sub

    <Test> Public Sub UncheckingDisablesAndCheckingAgainEnablesTheTask()
        FirstStart()
        Dim strDisabled As String = Nothing, bFlagDisabled As Boolean, strEnabled As String = Nothing
        WithOptions(NewMainForm,
            Sub(opt)
                opt.chkSchedEnabled.Checked = True
                ' Unchecking keeps the task but flags it disabled: Run Now turns off while Delete,
                ' View and Refresh stay on.
                opt.chkSchedEnabled.Checked = False
                strDisabled = Buttons(opt)
                bFlagDisabled = Task.Flags = TaskFlags.Disabled
                Dim tsk As Task = Task()
                ' Another flag bit is set beside Disabled, and Refresh must still read the task as
                ' disabled.
                tsk.Flags = TaskFlags.Disabled Or CType(&H10, TaskFlags)
                tsk.Save()
                opt.btnSchedRefresh.PerformClick()
                strDisabled &= " " & Buttons(opt)
                ' Checking again clears the flags to 0, not only the Disabled bit, as the last
                ' assert shows.
                opt.chkSchedEnabled.Checked = True
                strEnabled = Buttons(opt)
                Click(opt, "Cancel")
            End Sub,
            Sub(f) Click(f, "OK"))

        Assert.That(strDisabled, Iz.EqualTo("False False True True True False False True True True"), "Disabled with another flag is disabled too")
        Assert.That(bFlagDisabled, Iz.True)
        Assert.That(strEnabled, Iz.EqualTo("True True True True True"))
        Assert.That(Task.Flags, Iz.EqualTo(CType(0, TaskFlags)))
    End Sub

    <Test> Public Sub ViewRunNowRefreshAndDeleteWorkOnTheTask()
        FirstStart()
        Dim strAfterRun As String = Nothing, strAfterDelete As String = Nothing
        Dim seen As List(Of String) = WithOptions(NewMainForm,
            Sub(opt)
                ' Checking creates the task after the account dialog, which the first OK handler
                ' answers (seen(1)).
                opt.chkSchedEnabled.Checked = True
                Dim tsk As Task = Task()
                ' The command is swapped for a shell that exits with 3, so the refreshed status
                ' can show that exit code.
                tsk.ApplicationName = "/bin/sh"
                tsk.Parameters = "-c ""exit 3"""
                tsk.Save()
                ' View shows the run line and trigger in a box, seen(2), answered by the second OK
                ' handler.
                opt.btnSchedView.PerformClick()
                opt.btnSchedRunNow.PerformClick()
                ' Pump(1000) leaves time for the run to end before Refresh reads the status.
                Pump(1000)
                opt.btnSchedRefresh.PerformClick()
                strAfterRun = opt.lblSchedStatus.Text
                ' The first delete is answered No and keeps the task. The second, answered Yes,
                ' removes it and turns all five controls off.
                opt.btnSchedDel.PerformClick()
                opt.btnSchedDel.PerformClick()
                strAfterDelete = Buttons(opt)
                Click(opt, "Cancel")
            End Sub,
            Sub(f) Click(f, "OK"),
            Sub(f) Click(f, "OK"),
            Sub(f) Click(f, "No"),
            Sub(f) Click(f, "Yes"))

        Assert.That(seen(2), Does.StartWith(TaskName & ": Run: /bin/sh -c ""exit 3""").And.Contains("Trigger: Daily at 06:30"))
        ' The status starts with today's short date and ends with the ready state and exit code 3.
        Assert.That(strAfterRun, Does.StartWith(Date.Today.ToShortDateString).And.EndsWith("(Ready ExitCode:3)"))
        Assert.That(seen.Skip(3), Iz.EqualTo({"Delete Schedule: Are you sure?", "Delete Schedule: Are you sure?"}))
        Assert.That(strAfterDelete, Iz.EqualTo("False False False False False"))
        Assert.That(New ScheduledTasks().GetTaskNames(), Iz.Empty)
    End Sub

End Class
