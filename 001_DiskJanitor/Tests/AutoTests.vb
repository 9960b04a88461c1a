Imports Microsoft.Win32
Imports Ralvovex

Public Class AutoTests
    Inherits AppTest

    ''' <summary>
    ''' The program's own settings key differs from ProductKey in the test host. CleanMachine
    ''' therefore does not clear it, and this class removes it after each test.
    ''' </summary>
    Private Const ProgramKey As String = "Software\DiskJanitor"

    <TearDown> Public Sub RemoveProgramSettings()
        Registry.LocalMachine.DeleteSubKeyTree(ProgramKey, False)
    End Sub

    ''' <summary>
    ''' Saves, under the program's own key, what a user would have set in earlier runs.
    ''' </summary>
    Private Sub SaveAsEarlierRuns(ByVal strFolder As String, ByVal strLogDir As String)
        ' Settings are forced into the machine hive under that key, where the separately started
        ' program reads them. Saving First Use as False keeps the AUTO run from being a first
        ' start.
        gApp.clsAppSettings = New clsRegControl With {.strKey = "HKEY_CURRENT_USER\" & ProgramKey, .udForceMainKey = clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE}
        gApp.clsAppSettings.SettingSave("First Use", "False")
        gApp.bFirstUse = True
        Dim opt As New frmOptions
        opt.FormLoad()
        opt.rbDelNow.Checked = True
        opt.txtLogFile.Text = strLogDir
        opt.FormSave()
        Dim frm As New frmMain
        frm.FormDefaults()
        frm.txtFolder.Text = strFolder
        frm.txtSearchPattern.Text = "log"
        frm.rbDelAge.Checked = True
        frm.numDelAge.Text = "5"
        frm.cboDelAge.Text = "days"
        ' Both saves persist the main window's fields, so the AUTO run reuses this folder, the log
        ' pattern and the five-day age.
        gApp.clsAppSettings.SaveControl(frm)
        gApp.clsAppSettings.SaveContainedControls(frm)
        frm.Dispose()
    End Sub

    Private Function StartAuto() As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & GetType(frmMain).Assembly.Location & """ AUTO") With {.UseShellExecute = False})
    End Function

    <Test> Public Sub AutoOnAFirstStartOnlyShowsTheWindow()
        Dim prc As Process = StartAuto()
        ' With nothing saved, the program must stay open for the user, so ending within eight
        ' seconds fails the test. A process still running is killed before the assert.
        Dim bEnded As Boolean = prc.WaitForExit(8000)
        If Not bEnded Then prc.Kill()
        Assert.That(bEnded, Iz.False, "waits for the user")
        Dim reg As New clsRegControl With {.strKey = "HKEY_CURRENT_USER\" & ProgramKey}
        Assert.That(reg.SettingLoad("First Use", Nothing, clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE), Iz.EqualTo("False"))
    End Sub

    <Test> Public Sub AutoSearchesWithTheSavedSettingsDeletesLogsAndEnds()
        Dim strRoot As String = NewFolder(), strLogDir As String = NewFolder()
        MakeFile(strRoot & "/old.log", 10, 30)
        MakeFile(strRoot & "/new.log", 10, 1)
        MakeFile(strRoot & "/old.txt", 10, 30)
        SaveAsEarlierRuns(strRoot, strLogDir)

        Dim prc As Process = StartAuto()

        Assert.That(prc.WaitForExit(60000), Iz.True, "the program ends by itself")
        Assert.That(prc.ExitCode, Iz.EqualTo(0))
        ' Only old.log both matches the pattern and is older than five days. So new.log (1 day)
        ' and old.txt (no match) remain, and the log lists the 10-byte deletion.
        Assert.That(Directory.GetFiles(strRoot).Select(AddressOf Path.GetFileName), Iz.EquivalentTo({"new.log", "old.txt"}))
        Assert.That(File.ReadAllText(Directory.GetFiles(strLogDir).Single), Does.Contain("CRITERIA=Delete files older than 5 days").And.Contains("old.log , 10 bytes"))
    End Sub

End Class
