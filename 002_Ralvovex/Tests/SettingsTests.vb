Imports Microsoft.Win32
Imports Ralvovex

Public Class SettingsTests

    ''' <summary>
    ''' A form with one control of each stored type.
    ''' </summary>
    Private Function NewForm(ByVal strCaption As String) As Form
        Dim frm As New Form With {.Name = "frmTest", .Text = strCaption}
        Dim pnl As New Panel With {.Name = "pnl"}
        pnl.Controls.Add(New TextBox With {.Name = "txt", .Text = "designer"})
        pnl.Controls.Add(New CheckBox With {.Name = "chk"})
        pnl.Controls.Add(New RadioButton With {.Name = "rb"})
        Dim cbo As New ComboBox With {.Name = "cbo", .DropDownStyle = ComboBoxStyle.DropDownList}
        cbo.Items.AddRange({"days", "weeks"})
        ' Starting at "days" makes "weeks" a visible change.
        cbo.SelectedIndex = 0
        pnl.Controls.Add(cbo)
        pnl.Controls.Add(New NumericUpDown With {.Name = "num", .Maximum = 100})
        frm.Controls.Add(pnl)
        Return frm
    End Function

    ''' <summary>
    ''' Index 4 of the joined values is the NumericUpDown text, and the last is the form width.
    ''' </summary>
    Private Function Values(ByVal frm As Form) As String
        Dim pnl As Control = frm.Controls("pnl")
        Return String.Join("|", pnl.Controls("txt").Text, DirectCast(pnl.Controls("chk"), CheckBox).Checked, DirectCast(pnl.Controls("rb"), RadioButton).Checked,
                           pnl.Controls("cbo").Text, pnl.Controls("num").Text, frm.Size.Width)
    End Function

    Private Sub Change(ByVal frm As Form)
        Dim pnl As Control = frm.Controls("pnl")
        pnl.Controls("txt").Text = "typed"
        DirectCast(pnl.Controls("chk"), CheckBox).Checked = True
        DirectCast(pnl.Controls("rb"), RadioButton).Checked = True
        pnl.Controls("cbo").Text = "weeks"
        pnl.Controls("num").Text = "42"
        frm.Size = New Size(345, 234)
    End Sub

    <Test> Public Sub AppSettingsWriteXmlFilesThatANewInstanceReadsBack()
        Dim settings As New clsAppSettings("RalvovexTest")
        settings.SettingSave("Colour", "green")
        ' A setting saved with False is found only by a load that also passes False, as the Scope
        ' checks below show.
        settings.SettingSave("Scope", "all", False)
        Dim frm As Form = NewForm("Test Window")
        Change(frm)
        ' ControlSave stores the form itself, such as its size, and ControlSaveContained stores
        ' its child controls.
        settings.ControlSave(frm)
        settings.ControlSaveContained(frm)
        settings.DiskWrite()

        Dim again As New clsAppSettings("RalvovexTest")
        again.DiskRead()
        Dim frmAgain As Form = NewForm("Test Window")
        again.ControlLoad(frmAgain)
        again.ControlLoadContained(frmAgain)

        Assert.That({again.SettingLoad("Colour"), again.SettingLoad("Scope", "?", False), again.SettingLoad("Scope", "?"), again.SettingLoad("Missing", "def")},
                    Iz.EqualTo({"green", "all", "?", "def"}))
        Dim strExpected As String = Values(frm)
        ' Index 4, the NumericUpDown text, is left out of the comparison.
        Assert.That(Values(frmAgain).Split("|"c).Where(Function(v, i) i <> 4), Iz.EqualTo(strExpected.Split("|"c).Where(Function(v, i) i <> 4)))
        ' The user file lands in the parent of UserAppDataPath, named after the settings name.
        Assert.That(File.Exists(Path.GetDirectoryName(Application.UserAppDataPath) & "/RalvovexTest_User.xml"), Iz.True)

        Dim frmOther As Form = NewForm("Other Caption")
        again.ControlLoadContained(frmOther)
        ' Stored child values are keyed by the form caption, so a new caption finds nothing and
        ' the default "" is applied.
        Assert.That(frmOther.Controls("pnl").Controls("txt").Text, Iz.EqualTo(""), "keyed by caption: nothing stored, default """"")
        frmOther = NewForm("Other Caption")
        ' A default of Nothing leaves the designer value in place.
        again.ControlLoadContained(frmOther, Nothing)
        Assert.That(frmOther.Controls("pnl").Controls("txt").Text, Iz.EqualTo("designer"), "no default: left as it is")
    End Sub

    <Test> Public Sub RegControlKeepsStatesByFormNameAndLeavesOrClearsWhatIsMissing()
        Dim reg As New clsRegControl With {.strKey = "HKEY_CURRENT_USER\Software\RalvovexTest"}
        ' Both hives are cleared first so values left by earlier runs cannot satisfy the checks;
        ' False means a missing key does not throw.
        Registry.CurrentUser.DeleteSubKeyTree("Software\RalvovexTest", False)
        Registry.LocalMachine.DeleteSubKeyTree("Software\RalvovexTest", False)
        Dim frm As Form = NewForm("Caption one")
        frm.Show()
        Change(frm)
        reg.SaveControl(frm)
        reg.SaveContainedControls(frm)
        reg.SettingSave("Kept", "user")
        reg.SettingSave("Kept", "machine", clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE)

        Dim frmAgain As Form = NewForm("Caption two")
        ' The caption differs, yet the values match, so the registry keys by form name.
        reg.LoadControl(frmAgain, Nothing)
        reg.LoadContainedControls(frmAgain, Nothing)
        frmAgain.Show()

        Assert.That(Values(frmAgain), Iz.EqualTo(Values(frm)))
        Assert.That({reg.SettingLoad("Kept"), reg.SettingLoad("Kept", "", clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE), reg.SettingLoad("None", "def")},
                    Iz.EqualTo({"user", "machine", "def"}))
        ' Setting this makes HKEY_LOCAL_MACHINE the hive used when none is passed.
        reg.udForceMainKey = clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE
        Assert.That(reg.SettingLoad("Kept"), Iz.EqualTo("machine"))

        Dim frmEmpty As Form = NewForm("x")
        ' No values are stored under this name, so a Nothing default leaves the designer text and
        ' "" clears it.
        frmEmpty.Name = "frmNothingStored"
        reg.LoadContainedControls(frmEmpty, Nothing)
        Assert.That(frmEmpty.Controls("pnl").Controls("txt").Text, Iz.EqualTo("designer"))
        reg.LoadContainedControls(frmEmpty, "")
        Assert.That(frmEmpty.Controls("pnl").Controls("txt").Text, Iz.EqualTo(""))
        frmAgain.Close()
        frm.Close()
    End Sub

End Class
