Imports Microsoft.Win32
Imports Ralvovex

Public Class OptionsTests
    Inherits AppTest

    <Test> Public Sub OptionsShowTheStoredValuesAndSaveCancelsNothing()
        FirstStart()
        ' The first dialog checks the defaults FirstStart saved, then saves a new recipient with
        ' the delete-now action.
        WithOptions(NewMainForm, Sub(opt)
                                     Assert.That(opt.txtMoveToFolder.Text, Iz.EqualTo("C:\Disk Janitor Files"))
                                     Assert.That(opt.rbDelMove.Checked And opt.chkLogToFile.Checked And Not opt.chkSendMail.Checked, Iz.True)
                                     opt.txtEmailTo.Text = "ops@mail.example"
                                     opt.rbDelNow.Checked = True
                                     Click(opt, "Save")
                                 End Sub)
        ' The second dialog changes the recipient but cancels, so the stored value must stay the
        ' one saved before.
        WithOptions(NewMainForm, Sub(opt)
                                     opt.txtEmailTo.Text = "cancelled@mail.example"
                                     Click(opt, "Cancel")
                                 End Sub)
        Dim strShown As String = Nothing

        Dim frm As frmMain = NewMainForm()
        ' btnOptions opens the same dialog as the menu item, so the third check covers that route
        ' too.
        Answering(Sub() frm.btnOptions.PerformClick(), Sub(f)
                                                           Dim opt As frmOptions = DirectCast(f, frmOptions)
                                                           strShown = opt.txtEmailTo.Text & " " & opt.rbDelNow.Checked & " " & opt.rbDelMove.Checked
                                                           Click(opt, "Cancel")
                                                       End Sub)

        ' Delete-now checked and move unchecked shows that the radio choice was saved along with
        ' the text.
        Assert.That(strShown, Iz.EqualTo("ops@mail.example True False"))
    End Sub

    <Test> Public Sub DefaultsAskFirstAndResetOnlyOnYes()
        FirstStart()
        Dim strAfterNo As String = Nothing, strAfterYes As String = Nothing
        ' Each Defaults press asks first. seen(1) is the question answered No, which keeps the
        ' typed folder; the next is answered Yes, which restores the default folder.
        Dim seen As List(Of String) = WithOptions(NewMainForm,
            Sub(opt)
                opt.txtMoveToFolder.Text = "/srv/keep"
                opt.btnDefaults.PerformClick()
                strAfterNo = opt.txtMoveToFolder.Text
                opt.btnDefaults.PerformClick()
                strAfterYes = opt.txtMoveToFolder.Text
                Click(opt, "Cancel")
            End Sub,
            Sub(f) Click(f, "No"),
            Sub(f) Click(f, "Yes"))

        Assert.That(seen(1), Iz.EqualTo("Defaults: Are you sure?"))
        Assert.That(strAfterNo, Iz.EqualTo("/srv/keep"))
        Assert.That(strAfterYes, Iz.EqualTo("C:\Disk Janitor Files"))
    End Sub

    <Test> Public Sub SettingsScopeUserIsKeptAtTheNextStartAndForANewUser()
        FirstStart()
        ' Exit follows the Options click, which returns only once the second handler has saved and
        ' closed the dialog.
        StartProgram(Sub(f)
                         DirectCast(f, frmMain).mnuToolsOptions.PerformClick()
                         DirectCast(f, frmMain).mnuFileExit.PerformClick()
                     End Sub,
                     Sub(f)
                         Dim opt As frmOptions = DirectCast(f, frmOptions)
                         ' Choosing user scope sends this Save to the current user's hive, which
                         ' the next start must read back.
                         opt.rbSettingsUser.Checked = True
                         opt.txtEmailTo.Text = "user@mail.example"
                         Click(opt, "Save")
                     End Sub)
        Dim strShown As String = Nothing

        Dim seen As List(Of String) = StartProgram(Sub(f)
                                                       Pump(300) ' a first use would show the guide box meanwhile
                                                       DirectCast(f, frmMain).mnuToolsOptions.PerformClick()
                                                       DirectCast(f, frmMain).mnuFileExit.PerformClick()
                                                   End Sub,
                                                   Sub(f)
                                                       Dim opt As frmOptions = DirectCast(f, frmOptions)
                                                       strShown = opt.rbSettingsUser.Checked & " " & opt.rbSettingsMachine.Checked & " " & opt.txtEmailTo.Text
                                                       Click(opt, "Cancel")
                                                   End Sub)

        Assert.That(seen.Count, Iz.EqualTo(2), "not a first start: no guide")
        Assert.That(strShown, Iz.EqualTo("True False user@mail.example"))
        ' After Main, the settings object stays forced to the user hive. The machine hive keeps
        ' the recipient it held before, so user-scoped saves do not touch it.
        Assert.That(gApp.clsAppSettings.udForceMainKey, Iz.EqualTo(clsRegControl.ForceMainKey.HKEY_CURRENT_USER))
        Assert.That(ControlSetting("frmOptions", "txtEmailTo"), Iz.EqualTo("inform@mail.example"), "the machine's options stay")

        ' Another user, whose own hive is empty, starts on this machine.
        Registry.CurrentUser.DeleteSubKeyTree(ProductKey)
        ' With the user hive emptied, the start is a first use again: the guide box appears and
        ' its OK queues Exit.
        seen = StartProgram(Sub(f)
                            End Sub,
                            Sub(f)
                                Click(f, "OK")
                                Later(Sub() MainWindow.mnuFileExit.PerformClick())
                            End Sub)

        Assert.That(seen(1), Does.StartWith("Reference Guide"))
        ' The machine hive still says Machine Settings is False, and the new user's hive holds the
        ' machine's recipient.
        Assert.That(Setting("Machine Settings", clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE), Iz.EqualTo("False"))
        Assert.That(Registry.CurrentUser.OpenSubKey(ProductKey & "\Controls\frmOptions").GetValue("txtEmailTo"), Iz.EqualTo("inform@mail.example"))
    End Sub

    <Test> Public Sub SmtpAuthenticationComesBackOnlyOnOK()
        FirstStart()
        Dim strBefore As String = Nothing, strAfterCancel As String = Nothing, strAfterOK As String = Nothing
        WithOptions(NewMainForm,
            Sub(opt)
                strBefore = opt.chkSmtpAuth.Checked & " " & opt.txtSmtpUser.Text
                ' The first Auth press is cancelled, so what was typed there must not reach the
                ' Options fields.
                opt.btnAuth.PerformClick()
                strAfterCancel = opt.chkSmtpAuth.Checked & " " & opt.txtSmtpUser.Text
                ' The second press ends with OK and must bring the check, user name and password
                ' into the Options fields.
                opt.btnAuth.PerformClick()
                strAfterOK = opt.chkSmtpAuth.Checked & " " & opt.txtSmtpUser.Text & " " & opt.txtSmtpPassword.Text
                Click(opt, "Cancel")
            End Sub,
            Sub(f)
                Dim auth As frmSmtpAuth = DirectCast(f, frmSmtpAuth)
                auth.chkSmtpAuth.Checked = True
                auth.txtSmtpUser.Text = "ignored"
                Click(auth, "Cancel")
            End Sub,
            Sub(f)
                Dim auth As frmSmtpAuth = DirectCast(f, frmSmtpAuth)
                ' The password box must mask its text; a PasswordChar of Chr(0) would show it
                ' plainly.
                Assert.That(auth.txtSmtpPassword.PasswordChar, Iz.Not.EqualTo(Chr(0)))
                auth.chkSmtpAuth.Checked = True
                auth.txtSmtpUser.Text = "mailer"
                auth.txtSmtpPassword.Text = "secret"
                Click(auth, "OK")
            End Sub)

        Assert.That(strAfterCancel, Iz.EqualTo(strBefore))
        Assert.That(strAfterOK, Iz.EqualTo("True mailer secret"))
    End Sub

    <Test> Public Sub BrowseButtonsTakeTheChosenFolderOnlyOnOK()
        FirstStart()
        Dim strDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "browse")
        Directory.CreateDirectory(strDir)
        Dim arrResults() As String = Nothing
        WithOptions(NewMainForm,
            Sub(opt)
                opt.txtMoveToFolder.Text = strDir
                opt.txtLogFile.Text = strDir
                ' The move-to browse dialog is given Pump(1000) to open, then OK keeps the folder
                ' it started from. The log browse is cancelled.
                opt.btnBrowseMoveToFolder.PerformClick()
                ' A placeholder that no dialog would return makes any change by the cancelled
                ' browse visible.
                opt.txtLogFile.Text = "unchanged"
                opt.btnBrowseLogFile.PerformClick()
                arrResults = {opt.txtMoveToFolder.Text, opt.txtLogFile.Text}
                Click(opt, "Cancel")
            End Sub,
            Sub(f)
                Pump(1000)
                Click(f, "OK")
            End Sub,
            Sub(f) Click(f, "Cancel"))

        Assert.That(arrResults, Iz.EqualTo({strDir, "unchanged"}))
    End Sub

End Class
