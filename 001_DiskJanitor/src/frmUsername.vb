''' <summary>
''' Asks for the account that the scheduled task runs as: the system account, or this user with
''' a name and password. OK and Cancel give the DialogResult.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class frmUsername
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Disposes the designer's component container only when called with disposing True, then lets
    ''' the base Form release the controls and window handle.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Holds non-control designer components; InitializeComponent never assigns it, so it stays
    ''' Nothing and the check in Dispose is what guards it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.rbSettingsMachine = New System.Windows.Forms.RadioButton
        Me.rbSettingsUser = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtUsername = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rbSettingsMachine
        '
        Me.rbSettingsMachine.Checked = True
        Me.rbSettingsMachine.Location = New System.Drawing.Point(12, 12)
        Me.rbSettingsMachine.Name = "rbSettingsMachine"
        Me.rbSettingsMachine.Size = New System.Drawing.Size(300, 20)
        Me.rbSettingsMachine.TabIndex = 0
        Me.rbSettingsMachine.TabStop = True
        Me.rbSettingsMachine.Text = "Run as the system account"
        '
        'rbSettingsUser
        '
        Me.rbSettingsUser.Location = New System.Drawing.Point(12, 36)
        Me.rbSettingsUser.Name = "rbSettingsUser"
        Me.rbSettingsUser.Size = New System.Drawing.Size(300, 20)
        Me.rbSettingsUser.TabIndex = 1
        Me.rbSettingsUser.Text = "Run as this user"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(30, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 20)
        Me.Label1.Text = "User name"
        '
        'txtUsername
        '
        Me.txtUsername.Location = New System.Drawing.Point(104, 62)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.Size = New System.Drawing.Size(208, 20)
        Me.txtUsername.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(30, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 20)
        Me.Label2.Text = "Password"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(104, 88)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = "*"c
        Me.txtPassword.Size = New System.Drawing.Size(208, 20)
        Me.txtPassword.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(156, 122)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(237, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'frmUsername
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(326, 158)
        Me.Controls.Add(Me.rbSettingsMachine)
        Me.Controls.Add(Me.rbSettingsUser)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtUsername)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUsername"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scheduled Task Account"
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' The two radio buttons share the form as their container, so checking one clears the other;
    ''' the system-account button starts checked.
    ''' </summary>
    Friend WithEvents rbSettingsMachine As System.Windows.Forms.RadioButton
    Friend WithEvents rbSettingsUser As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Its DialogResult of OK closes the modal form with that result, and as AcceptButton the Enter
    ''' key clicks it.
    ''' </summary>
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
