' Starts the disk cleanup utility: it sets up a product key object and shows its registration
' form, and it quits if that form returns False. It then picks the registry hive for settings,
' notes whether this is the first run and decides from the command line whether to run
' automatically. All of this goes into gApp, which the form and IsScheduled read later, so Main
' must fill it before Application.Run. GetHelp opens the reference guide and IsScheduled checks
' for an enabled scheduled task.
Option Strict On
Option Explicit On 
Imports System.IO
Imports Ralvovex


Module modMain
    ''' <summary>
    ''' Shared by all code in the program; Main fills its fields before the main form starts.
    ''' </summary>
    Public gApp As structAppGlobals

    Structure structAppGlobals
        Dim strSearchedRoots() As String
        Dim clsAppSettings As Ralvovex.clsRegControl
        Dim clsProdkey As clsProductKey
        Dim bFirstUse As Boolean
        Dim bAutoGo As Boolean
        Dim strTaskname As String
    End Structure

    <STAThread()> _
    Sub Main()
        ' IsScheduled opens the scheduled task by this name, so it must be set before that call.
        gApp.strTaskname = "DiskJanitor AUTO"
        gApp.clsProdkey = New clsProductKey
        With gApp.clsProdkey
            .UsesMethod = clsProductKey.UseMethods.Uses
            .numUsesMax = -1
            .numUsesWarn = -1
            .strKeyBase = "200306"
            .bUserRegistryBased = True
            .strDescription = "Disk Cleanup Utility"
            .imgIcon = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("DiskJanitor.main.ico"))
        End With
        gApp.clsProdkey.UsesLeft(True, "")
        ' If the registration form returns False, the program ends before any settings are loaded
        ' or any form is shown.
        If gApp.clsProdkey.ShowRegForm(True) = False Then Exit Sub

        gApp.clsAppSettings = New Ralvovex.clsRegControl

        ' This flag is always read from HKEY_LOCAL_MACHINE and defaults to "True"; it decides
        ' which hive later loads and saves use when they pass ForceMainKey.None.
        If CBool(gApp.clsAppSettings.SettingLoad("Machine Settings", "True", clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE)) = True Then
            gApp.clsAppSettings.udForceMainKey = clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE
        Else
            gApp.clsAppSettings.udForceMainKey = clsRegControl.ForceMainKey.HKEY_CURRENT_USER
        End If

        Dim frmMain As New frmMain
        frmMain.FormDefaults()

        ' The default "True" makes the first run read True, and saving "False" at once means each
        ' later run reads False.
        If CBool(gApp.clsAppSettings.SettingLoad("First Use", "True", clsRegControl.ForceMainKey.None)) = True Then
            gApp.bFirstUse = True
            gApp.clsAppSettings.SettingSave("First Use", "False", clsRegControl.ForceMainKey.None)
        Else
            gApp.bFirstUse = False
        End If


        ' Auto mode needs the whole command line to be "auto" in any letter case; a first run
        ' always forces interactive mode.
        gApp.bAutoGo = Command.ToUpper = "AUTO"
        If gApp.bFirstUse = True Then gApp.bAutoGo = False

        frmMain.Text &= " v" & clsStringUtils.StringBefore(Application.ProductVersion.ToString, ".", True, 2)
        If gApp.clsProdkey.IsRegistered() = False Then
            frmMain.Text &= " (unlicensed)"
        End If

        ' The notice appears only for an interactive, manual session while the named task exists
        ' and is not disabled.
        If Environment.UserInteractive = True AndAlso gApp.bAutoGo = False AndAlso IsScheduled() = True Then
            Dim strMsg As String = "DiskJanitor is scheduled in the task manager of this computer." & Environment.NewLine
            strMsg &= "" & Environment.NewLine
            strMsg &= "Any changes made in this session will be applied to the scheduled task as well." & Environment.NewLine
            strMsg &= "See 'Options' to disable the scheduled task." & Environment.NewLine
            strMsg &= "" & Environment.NewLine
            strMsg &= "(The task manager normally runs silently in the background.)" & Environment.NewLine
            strMsg &= "" & Environment.NewLine
            MessageBox.Show(strMsg, "DiskJanitor Scheduled", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        Application.Run(frmMain)


    End Sub

    Sub GetHelp()
        ' The guide is expected in the same folder as the executable.
        Dim strHelp As String = IO.Path.GetDirectoryName(Application.ExecutablePath) & "\DiskJanitor Reference.mht"
        If Ralvovex.clsFileUtils.FileExists(strHelp) = True Then
            Process.Start(strHelp)
        Else
            MessageBox.Show("Couldn't find '" & strHelp & "'", _
                            "Reference Guide", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information, _
                            MessageBoxDefaultButton.Button1, _
                            MessageBoxOptions.ServiceNotification)
        End If
    End Sub
    Function IsScheduled() As Boolean
        Dim sts As TaskScheduler.ScheduledTasks = New TaskScheduler.ScheduledTasks
        Dim tsk As TaskScheduler.Task

        IsScheduled = False
        Try
            tsk = sts.OpenTask(gApp.strTaskname)
            ' A task with the Disabled flag counts as not scheduled. Any exception, such as a
            ' missing task, leaves the result False.
            IsScheduled = (tsk.Flags And TaskScheduler.TaskFlags.Disabled) = 0
            tsk.Close()
        Catch ex As Exception

        End Try
        ' Disposal runs even when OpenTask fails, because the exception is caught above.
        sts.Dispose()
    End Function

End Module
