''' <summary>
''' SMTP authentication for the log e-mail. The caller fills the fields, shows the dialog and
''' takes the values back only when bSaveChanges is True, which OK alone sets.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class frmSmtpAuth
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enter on the form also clicks OK (AcceptButton), while Cancel, Escape or the close box leave
    ''' this flag False.
    ''' </summary>
    Public bSaveChanges As Boolean = False

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        bSaveChanges = True
        ' Close sets the dialog result to Cancel, so ShowDialog returns Cancel even on OK; callers
        ' must check bSaveChanges instead.
        Me.Close()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components may stay Nothing, hence the check.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkSmtpAuth = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtSmtpUser = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtSmtpPassword = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'chkSmtpAuth
        '
        Me.chkSmtpAuth.Location = New System.Drawing.Point(12, 12)
        Me.chkSmtpAuth.Name = "chkSmtpAuth"
        Me.chkSmtpAuth.Size = New System.Drawing.Size(300, 20)
        Me.chkSmtpAuth.TabIndex = 0
        Me.chkSmtpAuth.Text = "The server requires authentication"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "User name"
        '
        'txtSmtpUser
        '
        Me.txtSmtpUser.Location = New System.Drawing.Point(86, 40)
        Me.txtSmtpUser.Name = "txtSmtpUser"
        Me.txtSmtpUser.Size = New System.Drawing.Size(226, 20)
        Me.txtSmtpUser.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Password"
        '
        'txtSmtpPassword
        '
        Me.txtSmtpPassword.Location = New System.Drawing.Point(86, 66)
        Me.txtSmtpPassword.Name = "txtSmtpPassword"
        Me.txtSmtpPassword.PasswordChar = "*"c
        Me.txtSmtpPassword.Size = New System.Drawing.Size(226, 20)
        Me.txtSmtpPassword.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(156, 100)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(237, 100)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'frmSmtpAuth
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(326, 136)
        Me.Controls.Add(Me.chkSmtpAuth)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSmtpUser)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtSmtpPassword)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSmtpAuth"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SMTP Authentication"
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Friend, so the caller can fill and read these controls directly.
    ''' </summary>
    Friend WithEvents chkSmtpAuth As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpUser As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
