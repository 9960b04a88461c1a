Imports Ralvovex

Public Class LogTests

    <Test> Public Sub LogLinesGoToTheWindowAFolderAndTheMailServer()
        Dim log As New frmLog
        log.Show()
        log.LogInit()
        log.LogAppend("stamped")
        log.LogAppend("plain", True, False)
        log.LogAppend(" continued", False)
        log.LogEnd()
        Dim lines() As String = log.txtLog.Lines

        ' The header holds three tokens, the version, the computer and user, and a run of dashes.
        Assert.That(lines(0), Does.Match("^\S+ \S+ \S+ v[0-9.]+ \(Computer=" & Environment.MachineName & ", User=" & Environment.UserName & "\) -+$"))
        Assert.That(lines(1), Does.Match("^\S+ \S+ stamped$"))
        ' The unstamped line and the line without a break join into "plain continued"; LogEnd then
        ' adds a dash line and a Finished line.
        Assert.That(lines.Skip(2).Take(2), Iz.EqualTo({"plain continued", "--------------------------------------------------------------"}))
        Assert.That(lines(4), Does.EndWith(" Finished"))

        Dim strDir As String = NewFolder() & "/logs"
        log.LogToFolder(strDir)
        log.LogToFolder(strDir)
        Dim files() As String = Directory.GetFiles(strDir).OrderBy(Function(f) f).ToArray()
        ' Both log files are written in the same minute, so the second one gets a version suffix.
        Assert.That(files.Length, Iz.EqualTo(2), "the second log in the same minute gets _v01")
        Assert.That(files(1), Does.EndWith("_v01.txt"))
        Assert.That(File.ReadAllText(files(1)), Does.Contain("stamped").And.Contains("LOGFILE="))

        ' Only text added after this length belongs to the mail sent next.
        Dim intBefore As Integer = File.ReadAllText(Environment.GetEnvironmentVariable("TEST_MAILLOG")).Length
        ' With False as the fifth argument, the "Outlook Users:" text is left out; the default
        ' call below includes it.
        log.LogToEmail("localhost", "log@mail.example", "ops@mail.example", "Ralvovex log test", False)
        Dim strMail As String = File.ReadAllText(Environment.GetEnvironmentVariable("TEST_MAILLOG")).Substring(intBefore)
        Assert.That(strMail, Does.Contain("Subject: Ralvovex log test").And.Contains("stamped").And.Not.Contains("Outlook Users:"))
        ' A successful send appends LOGFILESENT= followed by the recipient to the log.
        Assert.That(log.txtLog.Text, Does.EndWith("LOGFILESENT=ops@mail.example"))

        log.LogToEmail("localhost", "log@mail.example", "ops@mail.example", "Ralvovex log test 2")
        Assert.That(File.ReadAllText(Environment.GetEnvironmentVariable("TEST_MAILLOG")).Substring(intBefore), Does.Contain("Outlook Users:"))

        ' The fake server refuses STARTTLS, and the list must still contain both STARTTLS and
        ' DATA.
        Dim commands As List(Of String) = SmtpCommands(Sub() log.LogToEmail("127.0.0.2", "log@mail.example", "ops@mail.example", "signed in", False, "", True, "user", "secret"))
        Assert.That(commands, Has.Member("STARTTLS"), "the credentials only go over an encrypted connection")
        Assert.That(commands, Has.Member("DATA"))
        log.Close()
    End Sub

    ''' <summary>
    ''' The commands that send gives a mail server on 127.0.0.2:25, which takes the mail but offers
    ''' no TLS.
    ''' </summary>
    Private Function SmtpCommands(ByVal send As Action) As List(Of String)
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Parse("127.0.0.2"), 25)
        Dim commands As New List(Of String)
        listener.Start()
        Dim server As Threading.Tasks.Task = Threading.Tasks.Task.Run(
            Sub()
                ' The background task serves exactly one client connection.
                Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                    Dim reader As New StreamReader(client.GetStream())
                    Dim writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                    ' An SMTP client waits for the 220 greeting before sending any command.
                    writer.WriteLine("220 test")
                    Dim strLine As String = reader.ReadLine()
                    ' The loop ends at end of stream or at QUIT, and QUIT is not recorded.
                    Do Until strLine Is Nothing OrElse strLine = "QUIT"
                        commands.Add(strLine)
                        ' After 354, the message lines are read and discarded up to the lone "."
                        ' that ends them.
                        If strLine = "DATA" Then
                            writer.WriteLine("354 go on")
                            Do Until reader.ReadLine() = "."
                            Loop
                        End If
                        ' Every command gets 250, including the end of the message after DATA;
                        ' only STARTTLS is refused with 454.
                        writer.WriteLine(If(strLine = "STARTTLS", "454 no TLS here", "250 ok"))
                        strLine = reader.ReadLine()
                    Loop
                    writer.WriteLine("221 bye")
                End Using
            End Sub)
        send()
        ' Waiting for the task before returning means the list is read only after the server has
        ' finished writing it.
        server.Wait(5000)
        listener.Stop()
        Return commands
    End Function

    <Test> Public Sub ANonMailServerIsLoggedAsAnError()
        Dim log As New frmLog
        log.Show()
        log.LogInit()
        ' A host under the reserved .invalid name never resolves, so the failure must appear in
        ' the log instead of being thrown.
        log.LogToEmail("no-such-host.invalid", "log@mail.example", "ops@mail.example", "lost")
        Assert.That(log.txtLog.Text, Does.Contain("LOGFILESENT ERROR1="))
        log.Close()
    End Sub

    <Test> Public Sub TimedMessageEndsWithItsDefaultButtonUnlessStopped()
        Dim msg As New frmTimedMessage
        msg.SetInfo("Go on?", "Yes", "No")
        ' After one second the countdown picks the default Go button, giving OK with bResult True.
        msg.TimerStart(1)
        Dim res As DialogResult = msg.ShowDialog()
        Assert.That({res = DialogResult.OK, msg.bResult}, Iz.EqualTo({True, True}))
        Assert.That(msg.lblInfo.Text & "|" & msg.btnGo.Text & "|" & msg.btnCancel.Text, Iz.EqualTo("Go on?|Yes|No"))

        msg = New frmTimedMessage
        msg.SetInfo("Go on?")
        ' With Cancel as the default, timing out gives Cancel, and the countdown label names that
        ' button.
        msg.DefaultButton(frmTimedMessage.enumButton.Cancel)
        msg.TimerStart(1)
        Assert.That(msg.ShowDialog(), Iz.EqualTo(DialogResult.Cancel))
        Assert.That(msg.bResult, Iz.False)
        Assert.That(msg.lblSecDescription.Text, Iz.EqualTo("Time until 'Cancel'"))

        msg = New frmTimedMessage
        ' An empty cancel text hides the Cancel button.
        msg.SetInfo("Go on?", "OK", "")
        msg.TimerStart(1)
        Dim intLeft As Integer
        Answering(Sub() msg.ShowDialog(), Sub(f)
                                              Click(f, "Stop Timer")
                                              Pump(1500)
                                              intLeft = msg.intTimeLeft
                                              Click(f, "OK")
                                          End Sub)
        ' The timer was stopped, so 1.5 seconds later one second is still left.
        Assert.That(intLeft, Iz.EqualTo(1), "stopped: no tick")
        ' Stopping also disables the Stop button.
        Assert.That(msg.btnCancel.Visible Or msg.btnStop.Enabled, Iz.False)
        Assert.That(msg.bResult, Iz.True)

        Assert.That(clsUtils.TimedMessage("Sure?", "Question", 1), Iz.EqualTo(DialogResult.OK))
    End Sub

End Class
