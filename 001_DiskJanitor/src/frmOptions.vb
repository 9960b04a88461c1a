' Edits the cleanup, mail, logging and schedule settings and keeps them through
' gApp.clsAppSettings. FormLoad either applies defaults and saves them on a first use or reads the
' saved values back. FormSave writes the scope choice before the control values. The bInteractive
' flag is cleared while code sets controls, so chkSchedEnabled_CheckedChanged acts only on user
' clicks. The schedule handlers work on the scheduled task named gApp.strTaskname, and
' SchedRefresh copies that task's real state back into the schedule controls.
Imports Microsoft.Win32
Imports System.IO

Imports Ralvovex.clsStringUtils
Imports Ralvovex.clsFileUtils

Public Class frmOptions

    ''' <summary>
    ''' True only while control changes come from the user; every method that sets controls from
    ''' code clears it first and sets it again afterwards.
    ''' </summary>
    Dim bInteractive As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Only the controls change here; nothing reaches the registry until FormSave. The schedule
    ''' checkbox and label are reset with bInteractive off, so an existing task is neither disabled
    ''' nor deleted.
    ''' </summary>
    Public Sub FormDefaults()
        bInteractive = False
        rbSettingsMachine.Checked = True : rbSettingsUser.Checked = False
        rbDelNow.Checked = False : rbDelMove.Checked = True : rbDelNothing.Checked = False
        chkIncludeComputer.Checked = True
        txtMoveToFolder.Text = "C:\Disk Janitor Files"
        chkSendMail.Checked = False
        txtEmailTo.Text = "inform@mail.example"
        txtEmailFrom.Text = "diskjanitor@mail.example"
        txtEmailServer.Text = "localhost"
        chkLogToFile.Checked = True
        txtLogFile.Text = "C:\Disk Janitor Files"
        chkSchedEnabled.Checked = False : lblSchedStatus.Text = ""
        bInteractive = True
    End Sub

    ''' <summary>
    ''' Each control is filled from saved settings. SchedRefresh runs last and replaces the loaded
    ''' checkbox state with the task's real state.
    ''' </summary>
    Public Sub FormLoadFromReg()
        bInteractive = False

        gApp.clsAppSettings.LoadControl(Me, "")
        gApp.clsAppSettings.LoadContainedControls(Me, "")
        ' The scope flag is always read from HKEY_LOCAL_MACHINE, because FormSave writes it there
        ' in both branches. When it is absent, "True" is used, which selects machine scope.
        If CBool(gApp.clsAppSettings.SettingLoad("Machine Settings", "True", Ralvovex.clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE)) = True Then
            rbSettingsMachine.Checked = True
            rbSettingsUser.Checked = False
        Else
            rbSettingsMachine.Checked = False
            rbSettingsUser.Checked = True
        End If

        bInteractive = True

        SchedRefresh()
    End Sub

    ''' <summary>
    ''' Before the text becomes the dialog's starting path, it goes through
    ''' GetDeepestExistingFolder. The text box changes only when the user presses OK.
    ''' </summary>
    Private Sub btnBrowseMoveToFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseMoveToFolder.Click
        Dim strCurr As String
        strCurr = txtMoveToFolder.Text
        strCurr = Ralvovex.clsFileUtils.GetDeepestExistingFolder(strCurr)
        FolderBrowserDialog1.SelectedPath = strCurr
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtMoveToFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Works like the move-to browse. The log setting is picked with a folder dialog, so it holds a
    ''' folder rather than a file name.
    ''' </summary>
    Private Sub btnBrowseLogFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseLogFile.Click
        Dim strCurr As String
        strCurr = txtLogFile.Text
        strCurr = Ralvovex.clsFileUtils.GetDeepestExistingFolder(strCurr)
        FolderBrowserDialog1.SelectedPath = strCurr
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtLogFile.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Saves the current control values without checking them, then closes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        FormSave()
        Me.Close()
    End Sub

    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        ' Defaults only refill the controls; they are stored only if OK is pressed afterwards.
        If MessageBox.Show("Are you sure?", "Defaults", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.DefaultDesktopOnly) = Windows.Forms.DialogResult.Yes Then
            FormDefaults()
        End If
    End Sub

    ''' <summary>
    ''' The path is wrapped in quotes so a folder with spaces, like the default, reaches Explorer as
    ''' one argument.
    ''' </summary>
    Private Sub btnLogView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogView.Click
        Dim oProcessToWatch As New System.Diagnostics.Process()
        oProcessToWatch.StartInfo.FileName = "explorer.exe"
        oProcessToWatch.StartInfo.Arguments = """" & txtLogFile.Text & """"
        oProcessToWatch.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        oProcessToWatch.Start()
    End Sub

    ''' <summary>
    ''' The Load handler is empty, so values reach the controls only through this method. For a
    ''' computer named SRV01, the caption reads "Use '\srv01' as first folder level".
    ''' </summary>
    Public Sub FormLoad()
        chkIncludeComputer.Text = "Use '\" & SystemInformation.ComputerName.ToLower() & "' as first folder level"
        If gApp.bFirstUse Then
            FormDefaults()
            ' A first use keeps the scope that this start runs in.
            rbSettingsMachine.Checked = (gApp.clsAppSettings.udForceMainKey = Ralvovex.clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE) : rbSettingsUser.Checked = Not rbSettingsMachine.Checked
            ' On a first use, the defaults are written straight away, so the next start reads a
            ' full set of values instead of defaulting again.
            FormSave()
            gApp.bFirstUse = False
        Else
            FormLoadFromReg()
        End If
    End Sub

    ''' <summary>
    ''' Both branches store the scope flag under HKEY_LOCAL_MACHINE, so it can be read before the
    ''' scope is known. udForceMainKey then keeps the chosen hive for the saves that follow.
    ''' </summary>
    Public Sub FormSave()
        If rbSettingsMachine.Checked Then
            gApp.clsAppSettings.SettingSave("Machine Settings", "True", Ralvovex.clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE)
            gApp.clsAppSettings.udForceMainKey = Ralvovex.clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE
        Else
            gApp.clsAppSettings.SettingSave("Machine Settings", "False", Ralvovex.clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE)
            gApp.clsAppSettings.udForceMainKey = Ralvovex.clsRegControl.ForceMainKey.HKEY_CURRENT_USER
        End If

        ' Saved once the scope is set, so the next load finds them in the chosen hive, and the
        ' next start in it is no first use.
        gApp.clsAppSettings.SettingSave("First Use", "False", Ralvovex.clsRegControl.ForceMainKey.None)
        gApp.clsAppSettings.SaveControl(Me)
        gApp.clsAppSettings.SaveContainedControls(Me)
    End Sub

    ''' <summary>
    ''' Mails one test line using the current field values and the SMTP values set through btnAuth,
    ''' even if they are not saved yet. The log window has this form's size and sits two thirds of
    ''' the way down it: with Top 100 and Height 300, its Top is 100 + 200 + 1 = 301.
    ''' </summary>
    Private Sub btnTestEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestEmail.Click
        Dim oLog As New Ralvovex.frmLog
        oLog.Text = "Log"
        oLog.Width = Me.Width
        oLog.Height = Me.Height
        oLog.Top = CInt(Me.Top + (Me.Height * (2 / 3)) + 1)
        oLog.Left = Me.Left + 1
        oLog.Show()
        oLog.LogInit()
        oLog.LogAppend("Test Message", True, False)
        oLog.LogToEmail(Me.txtEmailServer.Text, Me.txtEmailFrom.Text, Me.txtEmailTo.Text, System.Windows.Forms.Application.ProductName & " : TEST MESSAGE", True, "", Me.chkSmtpAuth.Checked, Me.txtSmtpUser.Text, Me.txtSmtpPassword.Text)
        oLog.LogEnd()
    End Sub

    ''' <summary>
    ''' Opens Explorer on the move-to folder, quoted for the same reason as the log folder.
    ''' </summary>
    Private Sub btnDelView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelView.Click
        Dim oProcessToWatch As New System.Diagnostics.Process()
        oProcessToWatch.StartInfo.FileName = "explorer.exe"
        oProcessToWatch.StartInfo.Arguments = """" & txtMoveToFolder.Text & """"
        oProcessToWatch.StartInfo.WindowStyle = ProcessWindowStyle.Normal
        oProcessToWatch.Start()
    End Sub

    ''' <summary>
    ''' Shows the scheduler's own property sheet and saves only when DisplayPropertySheet returns
    ''' True. An error, such as the task not being found, is shown as a message. The status label is
    ''' not refreshed here.
    ''' </summary>
    Private Sub btnSchedView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchedView.Click
        Dim TS As New TaskScheduler.ScheduledTasks
        Try
            Dim oTask As TaskScheduler.Task = TS.OpenTask(gApp.strTaskname)
            If oTask.DisplayPropertySheet() Then
                oTask.Save()
            End If
            oTask.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        TS.Dispose()
    End Sub

    ''' <summary>
    ''' Checking the box creates the task, asking for an account, or re-enables an existing one.
    ''' Unchecking disables the task but never deletes it. SchedRefresh then sets the checkbox to
    ''' the task's real state, so if no task gets created the box ends up unchecked again.
    ''' </summary>
    Private Sub chkSchedEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSchedEnabled.CheckedChanged
        If bInteractive Then
            If chkSchedEnabled.Checked Then
                If SchedExists() = -1 Then
                    SchedAdd()
                Else
                    SchedEnabled(True)
                End If
            Else
                If SchedExists() <> -1 Then
                    SchedEnabled(False)
                End If
            End If
            SchedRefresh()
        End If
    End Sub
    ''' <summary>
    ''' The machine choice in frmUsername maps to the SYSTEM account with an empty password. An
    ''' existing task with the same name is deleted and then recreated. The new task runs this
    ''' executable with the argument "AUTO" each day at 6:30, with a limit of ten hours per run. Any
    ''' scheduler error is shown as a message and gives False.
    ''' </summary>
    Private Function SchedAdd() As Boolean
        Dim oUsrFrm As New frmUsername

        Dim oRes As DialogResult = oUsrFrm.ShowDialog()
        Dim strUsername As String
        Dim strPassword As String
        If oUsrFrm.rbSettingsMachine.Checked Then
            strUsername = "NT AUTHORITY\SYSTEM"
        Else
            strUsername = oUsrFrm.txtUsername.Text
            strPassword = oUsrFrm.txtPassword.Text
        End If
        ' The dialog's values are read before it is closed. DoEvents lets the screen repaint
        ' before the scheduler work starts.
        oUsrFrm.Close()
        Application.DoEvents()

        If oRes = Windows.Forms.DialogResult.OK Then
            Dim mySched As New TaskScheduler.ScheduledTasks
            Try

                If SchedExists() <> -1 Then
                    mySched.DeleteTask(gApp.strTaskname)
                End If

                Dim myTask As TaskScheduler.Task = mySched.CreateTask(gApp.strTaskname)
                myTask.ApplicationName = Application.ExecutablePath
                myTask.Parameters = "AUTO"
                myTask.Comment = "DiskJanitor file cleanup"
                If strUsername = "NT AUTHORITY\SYSTEM" Then
                    myTask.SetAccountInformation("NT AUTHORITY\SYSTEM", String.Empty)
                Else
                    myTask.SetAccountInformation(strUsername, strPassword)
                End If
                myTask.MaxRunTime = New TimeSpan(10, 0, 0)
                myTask.Priority = Diagnostics.ProcessPriorityClass.Normal
                myTask.Triggers.Add(New TaskScheduler.DailyTrigger(6, 30, 1))
                myTask.Save()
                myTask.Close()
                Return True
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Returns the task name's position among the scheduler's task names, or -1 when it is missing;
    ''' callers only compare the result with -1.
    ''' </summary>
    Private Function SchedExists() As Integer
        Dim mySched As New TaskScheduler.ScheduledTasks
        Return Ralvovex.clsStringUtils.ArrayFind(mySched.GetTaskNames(), gApp.strTaskname, True, True)
    End Function
    ''' <summary>
    ''' Enabling sets Flags to zero, which clears every flag, not only Disabled. Disabling sets
    ''' Disabled as the only flag. A missing task is left alone.
    ''' </summary>
    Private Function SchedEnabled(ByVal bEnabled As Boolean) As Boolean
        Dim mySched As New TaskScheduler.ScheduledTasks
        If SchedExists() <> -1 Then
            Try
                Dim myTask As TaskScheduler.Task = mySched.OpenTask(gApp.strTaskname)
                If bEnabled Then
                    myTask.Flags = CType(0, TaskScheduler.TaskFlags)
                Else
                    myTask.Flags = TaskScheduler.TaskFlags.Disabled
                End If
                myTask.Save()
                myTask.Close()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
        mySched.Dispose()
    End Function
    ''' <summary>
    ''' Fills three ByRef outputs. bEnabled first means "exists", then narrows to "exists and
    ''' Disabled is clear". A task that ran with status Ready and exit code 0 gives "&lt;last run
    ''' time&gt; (Ready OK)"; a task that never ran, with exit code 0, gives "Never Run ( OK)". When
    ''' the task is missing, the outputs are left untouched and the result is False.
    ''' </summary>
    Private Function SchedSettings(ByRef strUsername As String, ByRef bEnabled As Boolean, ByRef strStatus As String) As Boolean
        If SchedExists() <> -1 Then
            bEnabled = True
        Else
            bEnabled = False
        End If
        If bEnabled Then
            Dim mySched As New TaskScheduler.ScheduledTasks
            Try
                Dim myTask As TaskScheduler.Task = mySched.OpenTask(gApp.strTaskname)
                strUsername = myTask.AccountName
                bEnabled = (myTask.Flags And TaskScheduler.TaskFlags.Disabled) = 0
                If myTask.Status = TaskScheduler.TaskStatus.NeverRun Then
                    strStatus = "Never Run ("
                Else
                    strStatus = myTask.MostRecentRunTime & " (" & myTask.Status.ToString
                End If
                If myTask.ExitCode = 0 Then
                    strStatus = strStatus & " OK"
                Else
                    strStatus = strStatus & " ExitCode:" & myTask.ExitCode
                End If
                strStatus = strStatus & ")"
                myTask.Close()
                Return True
            Catch ex As Exception
                ' The error text is added to whatever part of the status was already built, then
                ' closed with ")".
                strStatus = strStatus & " ErrorCode:"
                strStatus = strStatus & ex.Message
                strStatus = strStatus & ")"
                Return False
            Finally
                mySched.Dispose()
            End Try
        End If
    End Function
    ''' <summary>
    ''' Runs with bInteractive off, so setting chkSchedEnabled does not loop back into adding or
    ''' enabling the task. Run Now is available only for an enabled task. Delete, view and refresh
    ''' are available whenever the task exists, even when it is disabled. The return value is
    ''' SchedSettings' result.
    ''' </summary>
    Private Function SchedRefresh() As Boolean
        bInteractive = False
        Dim bEnabled As Boolean, sStatus As String
        Dim SchedSuccess As Boolean
        Dim strUsername As String
        SchedSuccess = SchedSettings(strUsername, bEnabled, sStatus)
        chkSchedEnabled.Checked = bEnabled : lblSchedStatus.Text = sStatus
        btnSchedRunNow.Enabled = bEnabled
        btnSchedDel.Enabled = Not (SchedExists() = -1) : btnSchedView.Enabled = btnSchedDel.Enabled : btnSchedRefresh.Enabled = btnSchedDel.Enabled
        bInteractive = True
        Return SchedSuccess
    End Function

    ''' <summary>
    ''' After starting the task, polls its state ten times at 100 ms intervals, about one second in
    ''' all, and pumps messages so the label repaints. Polling stops early once a read fails. The
    ''' cursor is restored on both the normal and the error path.
    ''' </summary>
    Private Sub btnSchedRunNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchedRunNow.Click
        Dim TS As New TaskScheduler.ScheduledTasks
        Try
            Dim oTask As TaskScheduler.Task = TS.OpenTask(gApp.strTaskname)
            Me.Cursor = Cursors.WaitCursor
            oTask.Run()
            Dim X As Integer
            For X = 1 To 10
                Threading.Thread.Sleep(100) : Application.DoEvents()
                If Not SchedRefresh() Then
                    Exit For
                End If
            Next
            Me.Cursor = Cursors.Arrow
            oTask.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MessageBox.Show(ex.Message)
        End Try
        TS.Dispose()
    End Sub

    Private Sub btnSchedRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchedRefresh.Click
        SchedRefresh()
    End Sub

    ''' <summary>
    ''' The display is refreshed in both outcomes so the buttons match the scheduler, and only then
    ''' is a failure reported.
    ''' </summary>
    Private Sub btnSchedDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSchedDel.Click
        If MessageBox.Show("Are you sure?", "Delete Schedule", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Dim TS As New TaskScheduler.ScheduledTasks
            Try
                If TS.DeleteTask(gApp.strTaskname) Then
                    SchedRefresh()
                Else
                    SchedRefresh()
                    MessageBox.Show("Couldn't Delete")
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The SMTP values are edited in a separate dialog and copied back only when it sets
    ''' bSaveChanges, so cancelling leaves this form's fields as they were.
    ''' </summary>
    Private Sub btnAuth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAuth.Click
        Dim oAuthFrm As New frmSmtpAuth
        oAuthFrm.chkSmtpAuth.Checked = chkSmtpAuth.Checked
        oAuthFrm.txtSmtpPassword.Text = txtSmtpPassword.Text
        oAuthFrm.txtSmtpUser.Text = txtSmtpUser.Text

        oAuthFrm.ShowDialog()
        If oAuthFrm.bSaveChanges Then
            chkSmtpAuth.Checked = oAuthFrm.chkSmtpAuth.Checked
            txtSmtpPassword.Text = oAuthFrm.txtSmtpPassword.Text
            txtSmtpUser.Text = oAuthFrm.txtSmtpUser.Text
        End If
        oAuthFrm.Close() : oAuthFrm = Nothing
    End Sub
End Class
