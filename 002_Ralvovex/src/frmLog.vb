' Keeps a running text log in the form's text box and exports it. LogInit clears the box and
' writes a header with the product, machine and user. LogAppend adds timestamped lines and LogEnd
' writes a closing rule and "Finished". LogToFolder writes the whole text to a file named after
' the current time, and LogToEmail sends it as a plain-text mail body through System.Web.Mail. All
' output goes through LogAppend, which rewrites txtLog.Text and scrolls to the newest line.
Imports System.Web.Mail 'Needed for SMTP email interaction, generally found in System.Web.dll

Public Class frmLog

    ''' <summary>
    ''' This Win32 call freezes painting of this window while LogAppend rewrites the text box, and
    ''' passing 0 releases the lock.
    ''' </summary>
    Private Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    '====================================================================================
    Public Sub LogInit()
        Dim strTemp As String

        txtLog.Clear()
        strTemp = Application.ProductName & " v" & clsStringUtils.StringBefore(Application.ProductVersion.ToString, ".", True, 2)
        strTemp &= " (Computer=" & System.Environment.MachineName & ", User=" & System.Environment.UserName & ") "
        ' The header is written as one stamped line, with the dashes trailing on that same line.
        strTemp &= "--------------------------------------------------------------"
        LogAppend(strTemp)
    End Sub
    '====================================================================================
    Public Sub LogAppend(ByVal strMsg As String, Optional ByVal bNewline As Boolean = True, Optional ByVal bStampDate As Boolean = True)
        ' Each call reassigns the full Text, so painting is held off until the text is complete.
        ' DoEvents afterwards lets the window repaint while the caller keeps working.
        LockWindowUpdate(Me.Handle.ToInt32)

        ' With bNewline False the message is joined onto the end of the current line and
        ' bStampDate has no effect.
        If bNewline Then
            ' No line break is added before the very first entry, so the box never starts with a
            ' blank line. For example, text "a" followed by LogAppend("b") gives "a", a line
            ' break, the current date and time, a space, then "b".
            If txtLog.Text.Length > 0 Then
                txtLog.Text &= System.Environment.NewLine
            End If

            If bStampDate Then
                txtLog.Text &= Now() & " "
            End If

            txtLog.Text &= strMsg
        Else
            txtLog.Text &= strMsg
        End If

        Call MoveToEnd()

        LockWindowUpdate(0)
        Application.DoEvents()
    End Sub
    '====================================================================================
    Public Sub LogEnd()
        ' The rule starts a new line but carries no timestamp, while "Finished" is stamped. Its
        ' trailing NewLine means the next LogAppend leaves a blank line before its entry.
        LogAppend("--------------------------------------------------------------", , False)
        Dim strMsg As String = "Finished" & System.Environment.NewLine
        Me.LogAppend(strMsg)

        Call MoveToEnd()
    End Sub
    '====================================================================================

    '====================================================================================
    Public Sub LogToFolder(ByVal strFoldername As String)
        Dim strLogFilename As String

        If clsFileUtils.FileExists(strFoldername) = False Then
            Call clsFileUtils.FolderCreate(strFoldername)
        End If

        ' Names have minute resolution and use hyphens in the time because colons are not allowed
        ' in Windows file names. Two logs made in the same minute share a base name before
        ' clsFileUtils.FileUniqueName is applied with "_v".
        strLogFilename = strFoldername & "\" & Application.ProductName & " " & Format(Now, "yyyy-MM-dd HH-mm") & ".txt"
        strLogFilename = clsFileUtils.FileUniqueName(strLogFilename, "_v")

        ' This line is appended before the write, so the file's last line records its own path.
        Call LogAppend("LOGFILE=" & strLogFilename, , False)

        clsFileUtils.FileWrite(strLogFilename, txtLog.Text)
    End Sub
    '====================================================================================
    Public Sub LogToEmail(ByVal strServer As String, ByVal strFrom As String, ByVal strTo As String, ByVal strSubject As String, _
                Optional ByVal bIncludeFooter As Boolean = True, Optional ByVal strAttachfile As String = "", _
                Optional ByVal bSmtpAuth As Boolean = False, Optional ByVal strSmtpUser As String = "", Optional ByVal strSmtpPassword As String = "")

        Dim emailMessage As MailMessage
        Dim strFooter As String

        ' This footer gives instructions for Outlook readers and is added only when bIncludeFooter
        ' is True.
        strFooter = System.Environment.NewLine
        strFooter &= "" & System.Environment.NewLine
        strFooter &= "------------------------" & System.Environment.NewLine
        strFooter &= "Outlook Users:" & System.Environment.NewLine
        strFooter &= "" & System.Environment.NewLine
        strFooter &= "To improve the line break format of these messages:" & System.Environment.NewLine
        strFooter &= "1. Tools... Options (menu)" & System.Environment.NewLine
        strFooter &= "2. Preferences (tab)... Email Options (button)" & System.Environment.NewLine
        strFooter &= "3. Uncheck 'Remove extra line breaks in plain text messages'" & System.Environment.NewLine

        emailMessage = New MailMessage

        With emailMessage
            .To = strTo
            .From = strFrom
            .Subject = strSubject
            ' When authentication is requested, CDO configuration fields are set on the message.
            ' They select basic authentication (1) with the given user and password and sending
            ' over the network (2) to strServer on port 25, with a 10-second connection timeout
            ' and SSL on. Without bSmtpAuth, only SmtpMail.SmtpServer chooses the server.
            If bSmtpAuth Then ' new code to accommodate servers requiring authentication.
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpauthenticate", 1)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusername", strSmtpUser)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendpassword", strSmtpPassword)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusing", 2)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserver", strServer)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpconnectiontimeout", 10)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserverport", 25) 'other ports can be used, check with your network administrator
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpusessl", True) 'the user name and password go only over an encrypted connection
            End If
        End With

        ' This line is appended before the body is copied from txtLog, so the subject appears in
        ' the mailed log. The LOGFILESENT line and any error lines come later and appear only in
        ' the window.
        Me.LogAppend("LOGFILESUBJECT=" & strSubject, , False)

        If bIncludeFooter Then
            emailMessage.Body = txtLog.Text & strFooter
        Else
            emailMessage.Body = txtLog.Text
        End If

        ' A blank or nonexistent attachment path is skipped without any log entry.
        If (strAttachfile <> "") AndAlso (System.IO.File.Exists(strAttachfile)) Then
            Dim attFile As MailAttachment
            attFile = New MailAttachment(strAttachfile)
            emailMessage.Attachments.Add(attFile)
        End If

        Me.LogAppend("LOGFILESENT=" & strTo, , False)

        ' SmtpMail reports send failures as HttpException. Those are written to the log as message
        ' and full text, and the method returns normally, while other exception types propagate.
        Try ' send
            SmtpMail.SmtpServer = strServer
            SmtpMail.Send(emailMessage)
        Catch exc As System.Web.HttpException
            Me.LogAppend("LOGFILESENT ERROR1=" & exc.Message, , False)
            Me.LogAppend("LOGFILESENT ERROR2=" & exc.ToString, , False)
        End Try

    End Sub
    '====================================================================================
    Public Sub LogToEmail_Old(ByVal strServer As String, ByVal strFrom As String, ByVal strTo As String, ByVal strSubject As String, _
                Optional ByVal bIncludeFooter As Boolean = True, Optional ByVal strAttachfile As String = "", _
                Optional ByVal bSmtpAuth As Boolean = False, Optional ByVal strSmtpUser As String = "", Optional ByVal strSmtpPassword As String = "")

        ' Performs the same steps as LogToEmail, line for line, so a change made to one is not
        ' carried into the other.
        Dim emailMessage As MailMessage
        Dim strFooter As String

        strFooter = System.Environment.NewLine
        strFooter &= "" & System.Environment.NewLine
        strFooter &= "------------------------" & System.Environment.NewLine
        strFooter &= "Outlook Users:" & System.Environment.NewLine
        strFooter &= "" & System.Environment.NewLine
        strFooter &= "To improve the line break format of these messages:" & System.Environment.NewLine
        strFooter &= "1. Tools... Options (menu)" & System.Environment.NewLine
        strFooter &= "2. Preferences (tab)... Email Options (button)" & System.Environment.NewLine
        strFooter &= "3. Uncheck 'Remove extra line breaks in plain text messages'" & System.Environment.NewLine

        emailMessage = New MailMessage

        With emailMessage
            .To = strTo
            .From = strFrom
            .Subject = strSubject
            If bSmtpAuth Then ' new code to accommodate servers requiring authentication.
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpauthenticate", 1)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusername", strSmtpUser)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendpassword", strSmtpPassword)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusing", 2)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserver", strServer)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpconnectiontimeout", 10)
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserverport", 25) 'other ports can be used, check with your network administrator
                .Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpusessl", True) 'the user name and password go only over an encrypted connection
            End If
        End With

        Me.LogAppend("LOGFILESUBJECT=" & strSubject, , False)

        If bIncludeFooter Then
            emailMessage.Body = txtLog.Text & strFooter
        Else
            emailMessage.Body = txtLog.Text
        End If

        If (strAttachfile <> "") AndAlso (System.IO.File.Exists(strAttachfile)) Then
            Dim attFile As MailAttachment
            attFile = New MailAttachment(strAttachfile)
            emailMessage.Attachments.Add(attFile)
        End If

        Me.LogAppend("LOGFILESENT=" & strTo, , False)

        Try ' send
            SmtpMail.SmtpServer = strServer
            SmtpMail.Send(emailMessage)
        Catch exc As System.Web.HttpException
            Me.LogAppend("LOGFILESENT ERROR1=" & exc.Message, , False)
            Me.LogAppend("LOGFILESENT ERROR2=" & exc.ToString, , False)
        End Try

    End Sub
    '====================================================================================
    Private Sub MoveToEnd()
        txtLog.Focus()
        ' A zero-length selection at Text.Length puts the caret after the last character, so
        ' ScrollToCaret brings the newest entry into view.
        txtLog.Select(txtLog.Text.Length, 0)
        txtLog.ScrollToCaret()
    End Sub
    '====================================================================================
    Private Sub frmLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
