''' <summary>
''' Drives the main window's Delete button end to end against real files. It checks the confirmation
''' text, what becomes of the files, each row's status, the log window and log file, and mailed
''' logs. Prepare runs a first start and makes two files of 10 and 20 bytes. It saves options
''' through frmOptions with file logging off unless configure turns it back on, then searches the
''' folder from a main window set to delete all. Delete presses the button and answers the windows
''' in order. Mails reads the mail capture, and tests count messages before acting so only new ones
''' are checked.
''' </summary>
Public Class DeleteTests
    Inherits AppTest

    Private strRoot As String
    Private frm As frmMain

    ''' <summary>
    ''' Two files searched and all checked; the options are saved as the Options dialog does.
    ''' </summary>
    Private Sub Prepare(ByVal configure As Action(Of frmOptions))
        FirstStart()
        strRoot = NewFolder()
        MakeFile(strRoot & "/a.log", 10)
        MakeFile(strRoot & "/b.log", 20)
        Dim opt As New frmOptions
        opt.FormLoad()
        opt.chkLogToFile.Checked = False
        ' configure runs after logging to file is turned off, so a test can turn it back on.
        configure(opt)
        opt.FormSave()
        frm = NewMainForm()
        ' Delete-all makes both files match whatever their age, giving 10 + 20 = 30 bytes in 2
        ' files for the confirmation and the log totals.
        frm.rbDelAll.Checked = True
        Search(frm, strRoot)
    End Sub

    ''' <summary>
    ''' Presses Delete and answers the confirmation; returns the windows seen and the log's text.
    ''' </summary>
    Private Function Delete(ByRef strLog As String, Optional ByVal strAnswer As String = "OK") As List(Of String)
        Dim log As Form = Nothing
        ' The first handler answers the confirmation; only after OK does a log window follow. The
        ' second handler keeps that window so its text can be read once Answering returns, and
        ' after Cancel strLog is left as passed.
        Dim handlers As New List(Of Action(Of Form)) From {Sub(f) Click(f, strAnswer)}
        If strAnswer = "OK" Then handlers.Add(Sub(f) log = f)
        Dim seen As List(Of String) = Answering(Sub() DirectCast(Named(frm, "btnDelete"), Button).PerformClick(), handlers.ToArray())
        If Not log Is Nothing Then strLog = Named(log, "txtLog").Text
        Return seen
    End Function

    ''' <summary>
    ''' The messages that the SMTP server of the test run has taken (it prints each line as a
    ''' Python bytes literal).
    ''' </summary>
    Private Function Mails() As String()
        ' Doubled backslashes from the bytes-literal output are collapsed so the text compares as
        ' written.
        Dim strLog As String = File.ReadAllText(Environment.GetEnvironmentVariable("TEST_MAILLOG")).Replace("\\", "\")
        ' Skip(1) drops what precedes the first separator, leaving one entry per message.
        Return strLog.Split({"---------- MESSAGE FOLLOWS ----------"}, StringSplitOptions.None).Skip(1).ToArray()
    End Function

    <Test> Public Sub ListOnlyLogsEachFileAndWritesTheLogToTheFolder()
        Dim strLogDir As String = NewFolder()
        Prepare(Sub(opt)
                    opt.rbDelNothing.Checked = True
                    opt.chkLogToFile.Checked = True
                    opt.txtLogFile.Text = strLogDir
                End Sub)
        ' A second search adds a folder that does not exist. It must show as a search warning
        ' while the real folder still yields both files.
        Search(frm, strRoot & ";" & strRoot & "/missing")
        Dim strLog As String = Nothing

        Dim seen As List(Of String) = Delete(strLog)

        Assert.That(seen(0), Does.StartWith("Delete Files: This will scan 30 bytes (2 files)").And.Contains("only listed").And.Contains("Actions will be logged to '" & strLogDir & "'"))
        Assert.That(seen(1), Iz.EqualTo("Log"))
        Dim lines() As String = strLog.Split({Environment.NewLine}, StringSplitOptions.None)
        Assert.That(lines(0), Does.Contain(" " & Product & " v1.0 (Computer=" & Environment.MachineName & ", User=" & Environment.UserName & ") ---"))
        Assert.That(lines, Has.Member("FOLDERS=" & strRoot & ";" & strRoot & "/missing(+ Subfolders)").And.Member("FILES=*.*").And.Member("CRITERIA=Delete all files") _
                    .And.Member("ACTION=Files will be not be deleted, only listed.").And.Member("SEARCHWARNINGS=Directory not found: '" & strRoot & "/missing'") _
                    .And.Member("DELETEFILES=30 bytes (2 files)").And.Member("The following files have been deleted:"))
        ' File lines read name , size , ..., so the two files are found by name and byte count.
        Assert.That(lines.Where(Function(l) l.Contains("a.log , 10 bytes , ") Or l.Contains("b.log , 20 bytes , ")).Count, Iz.EqualTo(2))
        Assert.That(File.Exists(strRoot & "/a.log") And File.Exists(strRoot & "/b.log"), Iz.True)
        ' With list-only nothing is removed; each row's fifth column reads Listed instead.
        Assert.That(Results(frm).Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(4).Text), Iz.EqualTo({"Listed", "Listed"}))
        Dim strLogFile As String = Directory.GetFiles(strLogDir).Single
        Assert.That(Path.GetFileName(strLogFile), Does.Match("^" & Product & " \d{4}-\d\d-\d\d \d\d-\d\d\.txt$"))
        ' The file's LOGFILE line names its own path, with the folder and file name joined by a
        ' backslash.
        Assert.That(File.ReadAllText(strLogFile), Does.Contain("The following files have been deleted:").And.Contains("LOGFILE=" & strLogDir & "\" & Path.GetFileName(strLogFile)))
    End Sub

    <Test> Public Sub MoveGoesUnderTheComputerNameFolder()
        Dim strMoveTo As String = NewFolder()
        Prepare(Sub(opt)
                    opt.rbDelMove.Checked = True
                    opt.chkIncludeComputer.Checked = True
                    opt.txtMoveToFolder.Text = strMoveTo
                End Sub)
        Dim strLog As String = Nothing

        Dim seen As List(Of String) = Delete(strLog)

        Assert.That(seen(0), Does.Contain("Files will be moved to : " & strMoveTo))
        Assert.That(File.Exists(strRoot & "/a.log"), Iz.False)
        ' Moved files keep their source path below a folder named after the machine, so strRoot
        ' reappears under MachineName. The 10-byte length shows the content moved too.
        Assert.That(File.ReadAllBytes(strMoveTo & "/" & Environment.MachineName & strRoot & "/a.log").Length, Iz.EqualTo(10))
        Assert.That(File.Exists(strMoveTo & "/" & Environment.MachineName & strRoot & "/b.log"), Iz.True)
        Assert.That(Results(frm).Items(0).SubItems(4).Text, Iz.EqualTo("Moved"))
    End Sub

    <Test> Public Sub DeleteRemovesTheFilesLogsAFailureAndMailsTheLog()
        Prepare(Sub(opt)
                    opt.rbDelNow.Checked = True
                    opt.chkSendMail.Checked = True
                    opt.txtEmailServer.Text = "localhost"
                    opt.txtEmailTo.Text = "ops@mail.example"
                End Sub)
        ' b.log is removed outside the program after the search, so deleting it fails and is
        ' logged as an error. Its 20 bytes still count in the mail subject.
        File.Delete(strRoot & "/b.log")
        Dim intMailsBefore As Integer = Mails.Length
        Dim strLog As String = Nothing

        Dim seen As List(Of String) = Delete(strLog)

        Assert.That(seen(0), Does.Contain("Files will be deleted permanently.").And.Contains("Actions will be e-mailed to 'ops@mail.example'"))
        Assert.That(File.Exists(strRoot & "/a.log"), Iz.False)
        Assert.That(strLog, Does.Contain("b.log , 20 bytes , ").And.Contains(" ERROR:"))
        Assert.That(strLog, Does.Contain("LOGFILESENT=ops@mail.example").And.Not.Contains("LOGFILESENT ERROR"))
        ' Single with the recipient filter requires exactly one new message to that address.
        Dim strMail As String = Mails.Skip(intMailsBefore).Single(Function(m) m.Contains("ops@mail.example"))
        Assert.That(strMail, Does.Contain("Subject: DiskJanitor Log (" & Environment.MachineName & "\" & Environment.UserName & ") 30 bytes (2 files)"))
        Assert.That(strMail, Does.Contain("The following files have been deleted:").And.Contains("ops@mail.example"))
    End Sub

    <Test> Public Sub CancelAtTheConfirmationChangesNothing()
        Prepare(Sub(opt) opt.rbDelNow.Checked = True)
        Dim strLog As String = Nothing

        Delete(strLog, "Cancel")

        Assert.That(File.Exists(strRoot & "/a.log") And File.Exists(strRoot & "/b.log"), Iz.True)
        Assert.That(Results(frm).Items(0).SubItems(4).Text, Iz.EqualTo(""))
    End Sub

    <Test> Public Sub MailIsSuppressedWhenOnlyOnDeletesAndNothingIsChecked()
        Prepare(Sub(opt)
                    opt.rbDelNothing.Checked = True
                    opt.chkSendMail.Checked = True
                    opt.chkOnlyOnDeletes.Checked = True
                    opt.txtEmailServer.Text = "localhost"
                End Sub)
        ' Unchecking every row leaves no file to act on. Together with the only-on-deletes option,
        ' that must keep the log from being mailed.
        frm.btnChecknone.PerformClick()
        Pump(300)
        Dim intMailsBefore As Integer = Mails.Length
        Dim strLog As String = Nothing

        Delete(strLog)

        Assert.That(strLog, Does.Contain("E-mail supressed since no files deleted."))
        Assert.That(Mails.Skip(intMailsBefore).Where(Function(m) m.Contains("DiskJanitor Log")), Iz.Empty)
    End Sub

    <Test> Public Sub OptionsTestSendsATestMessage()
        ' Only the server is saved; the recipient is typed in the dialog before the test send, and
        ' Cancel shows the send does not need the options saved. The empty last handler stands for
        ' the one further window the test send brings up.
        Prepare(Sub(opt) opt.txtEmailServer.Text = "localhost")
        Dim intMailsBefore As Integer = Mails.Length

        WithOptions(frm, Sub(opt)
                             opt.txtEmailTo.Text = "test@mail.example"
                             opt.btnTestEmail.PerformClick()
                             Click(opt, "Cancel")
                         End Sub,
                    Sub(f)
                    End Sub)

        Dim strMail As String = Mails.Skip(intMailsBefore).Single(Function(m) m.Contains("test@mail.example"))
        Assert.That(strMail, Does.Contain(" : TEST MESSAGE").And.Contains("Test Message").And.Contains("test@mail.example"))
    End Sub

End Class
