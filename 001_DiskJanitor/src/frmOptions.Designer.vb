Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents rbDelNow As System.Windows.Forms.RadioButton
    Friend WithEvents rbDelMove As System.Windows.Forms.RadioButton
    Friend WithEvents chkIncludeComputer As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtMoveToFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseMoveToFolder As System.Windows.Forms.Button
    Friend WithEvents btnTestEmail As System.Windows.Forms.Button
    Friend WithEvents txtLogFile As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseLogFile As System.Windows.Forms.Button
    Friend WithEvents txtEmailServer As System.Windows.Forms.TextBox
    Friend WithEvents txtEmailTo As System.Windows.Forms.TextBox
    Friend WithEvents chkSendMail As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogToFile As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
    Friend WithEvents btnLogView As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents rbSettingsUser As System.Windows.Forms.RadioButton
    Friend WithEvents rbSettingsMachine As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtEmailFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnDelView As System.Windows.Forms.Button
    Friend WithEvents rbDelNothing As System.Windows.Forms.RadioButton
    Friend WithEvents btnSchedView As System.Windows.Forms.Button
    Friend WithEvents chkSchedEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblSchedStatus As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnSchedRunNow As System.Windows.Forms.Button
    Friend WithEvents btnSchedRefresh As System.Windows.Forms.Button
    Friend WithEvents btnSchedDel As System.Windows.Forms.Button
    Friend WithEvents txtSmtpUser As System.Windows.Forms.TextBox
    Friend WithEvents btnAuth As System.Windows.Forms.Button
    Friend WithEvents chkSmtpAuth As System.Windows.Forms.CheckBox
    Friend WithEvents txtSmtpPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkOnlyOnDeletes As System.Windows.Forms.CheckBox
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.rbDelNothing = New System.Windows.Forms.RadioButton
        Me.btnDelView = New System.Windows.Forms.Button
        Me.chkIncludeComputer = New System.Windows.Forms.CheckBox
        Me.txtMoveToFolder = New System.Windows.Forms.TextBox
        Me.btnBrowseMoveToFolder = New System.Windows.Forms.Button
        Me.rbDelNow = New System.Windows.Forms.RadioButton
        Me.rbDelMove = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.txtEmailFrom = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnLogView = New System.Windows.Forms.Button
        Me.btnTestEmail = New System.Windows.Forms.Button
        Me.txtLogFile = New System.Windows.Forms.TextBox
        Me.btnBrowseLogFile = New System.Windows.Forms.Button
        Me.txtEmailServer = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtEmailTo = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkSendMail = New System.Windows.Forms.CheckBox
        Me.chkLogToFile = New System.Windows.Forms.CheckBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.btnSchedRefresh = New System.Windows.Forms.Button
        Me.btnSchedDel = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblSchedStatus = New System.Windows.Forms.Label
        Me.btnSchedView = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkSchedEnabled = New System.Windows.Forms.CheckBox
        Me.btnSchedRunNow = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.rbSettingsUser = New System.Windows.Forms.RadioButton
        Me.rbSettingsMachine = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtSmtpUser = New System.Windows.Forms.TextBox
        Me.btnAuth = New System.Windows.Forms.Button
        Me.chkSmtpAuth = New System.Windows.Forms.CheckBox
        Me.txtSmtpPassword = New System.Windows.Forms.TextBox
        Me.chkOnlyOnDeletes = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.rbDelNothing)
        Me.Panel1.Controls.Add(Me.btnDelView)
        Me.Panel1.Controls.Add(Me.chkIncludeComputer)
        Me.Panel1.Controls.Add(Me.txtMoveToFolder)
        Me.Panel1.Controls.Add(Me.btnBrowseMoveToFolder)
        Me.Panel1.Controls.Add(Me.rbDelNow)
        Me.Panel1.Controls.Add(Me.rbDelMove)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(8, 86)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(310, 104)
        Me.Panel1.TabIndex = 29
        '
        'rbDelNothing
        '
        Me.rbDelNothing.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelNothing.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelNothing.Location = New System.Drawing.Point(16, 20)
        Me.rbDelNothing.Name = "rbDelNothing"
        Me.rbDelNothing.Size = New System.Drawing.Size(232, 16)
        Me.rbDelNothing.TabIndex = 0
        Me.rbDelNothing.Text = "Don't delete anything, just list files"
        '
        'btnDelView
        '
        Me.btnDelView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelView.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDelView.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelView.Location = New System.Drawing.Point(263, 63)
        Me.btnDelView.Name = "btnDelView"
        Me.btnDelView.Size = New System.Drawing.Size(40, 19)
        Me.btnDelView.TabIndex = 5
        Me.btnDelView.Text = "View"
        '
        'chkIncludeComputer
        '
        Me.chkIncludeComputer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkIncludeComputer.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.chkIncludeComputer.Location = New System.Drawing.Point(80, 87)
        Me.chkIncludeComputer.Name = "chkIncludeComputer"
        Me.chkIncludeComputer.Size = New System.Drawing.Size(216, 16)
        Me.chkIncludeComputer.TabIndex = 6
        Me.chkIncludeComputer.Text = "Use this computer name as first folder level"
        '
        'txtMoveToFolder
        '
        Me.txtMoveToFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMoveToFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMoveToFolder.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMoveToFolder.Location = New System.Drawing.Point(87, 63)
        Me.txtMoveToFolder.Name = "txtMoveToFolder"
        Me.txtMoveToFolder.Size = New System.Drawing.Size(145, 19)
        Me.txtMoveToFolder.TabIndex = 3
        Me.txtMoveToFolder.Text = "txtMoveToFolder"
        '
        'btnBrowseMoveToFolder
        '
        Me.btnBrowseMoveToFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseMoveToFolder.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.btnBrowseMoveToFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseMoveToFolder.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseMoveToFolder.Location = New System.Drawing.Point(235, 63)
        Me.btnBrowseMoveToFolder.Name = "btnBrowseMoveToFolder"
        Me.btnBrowseMoveToFolder.Size = New System.Drawing.Size(24, 19)
        Me.btnBrowseMoveToFolder.TabIndex = 4
        Me.btnBrowseMoveToFolder.Text = "..."
        '
        'rbDelNow
        '
        Me.rbDelNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelNow.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelNow.Location = New System.Drawing.Point(16, 42)
        Me.rbDelNow.Name = "rbDelNow"
        Me.rbDelNow.Size = New System.Drawing.Size(232, 16)
        Me.rbDelNow.TabIndex = 1
        Me.rbDelNow.Text = "Delete files immediately"
        '
        'rbDelMove
        '
        Me.rbDelMove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbDelMove.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbDelMove.Location = New System.Drawing.Point(16, 64)
        Me.rbDelMove.Name = "rbDelMove"
        Me.rbDelMove.Size = New System.Drawing.Size(56, 16)
        Me.rbDelMove.TabIndex = 2
        Me.rbDelMove.Text = "Move to "
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 15)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Delete Protection"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(62, 475)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 20)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(134, 475)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 20)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.chkOnlyOnDeletes)
        Me.Panel2.Controls.Add(Me.txtSmtpUser)
        Me.Panel2.Controls.Add(Me.btnAuth)
        Me.Panel2.Controls.Add(Me.chkSmtpAuth)
        Me.Panel2.Controls.Add(Me.txtSmtpPassword)
        Me.Panel2.Controls.Add(Me.txtEmailFrom)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.btnLogView)
        Me.Panel2.Controls.Add(Me.btnTestEmail)
        Me.Panel2.Controls.Add(Me.txtLogFile)
        Me.Panel2.Controls.Add(Me.btnBrowseLogFile)
        Me.Panel2.Controls.Add(Me.txtEmailServer)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.txtEmailTo)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.chkSendMail)
        Me.Panel2.Controls.Add(Me.chkLogToFile)
        Me.Panel2.Location = New System.Drawing.Point(8, 198)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(310, 122)
        Me.Panel2.TabIndex = 55
        '
        'txtEmailFrom
        '
        Me.txtEmailFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmailFrom.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailFrom.Location = New System.Drawing.Point(160, 47)
        Me.txtEmailFrom.Name = "txtEmailFrom"
        Me.txtEmailFrom.Size = New System.Drawing.Size(102, 19)
        Me.txtEmailFrom.TabIndex = 2
        Me.txtEmailFrom.Text = "txtEmailFrom"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(120, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 15)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "From"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLogView
        '
        Me.btnLogView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogView.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLogView.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogView.Location = New System.Drawing.Point(263, 92)
        Me.btnLogView.Name = "btnLogView"
        Me.btnLogView.Size = New System.Drawing.Size(40, 19)
        Me.btnLogView.TabIndex = 8
        Me.btnLogView.Text = "View"
        '
        'btnTestEmail
        '
        Me.btnTestEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestEmail.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTestEmail.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestEmail.Location = New System.Drawing.Point(265, 26)
        Me.btnTestEmail.Name = "btnTestEmail"
        Me.btnTestEmail.Size = New System.Drawing.Size(40, 20)
        Me.btnTestEmail.TabIndex = 4
        Me.btnTestEmail.Text = "Test"
        '
        'txtLogFile
        '
        Me.txtLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLogFile.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogFile.Location = New System.Drawing.Point(87, 92)
        Me.txtLogFile.Name = "txtLogFile"
        Me.txtLogFile.Size = New System.Drawing.Size(145, 19)
        Me.txtLogFile.TabIndex = 6
        Me.txtLogFile.Text = "txtLogFile"
        '
        'btnBrowseLogFile
        '
        Me.btnBrowseLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLogFile.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.btnBrowseLogFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseLogFile.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseLogFile.Location = New System.Drawing.Point(235, 92)
        Me.btnBrowseLogFile.Name = "btnBrowseLogFile"
        Me.btnBrowseLogFile.Size = New System.Drawing.Size(24, 19)
        Me.btnBrowseLogFile.TabIndex = 7
        Me.btnBrowseLogFile.Text = "..."
        '
        'txtEmailServer
        '
        Me.txtEmailServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmailServer.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailServer.Location = New System.Drawing.Point(160, 68)
        Me.txtEmailServer.Name = "txtEmailServer"
        Me.txtEmailServer.Size = New System.Drawing.Size(102, 19)
        Me.txtEmailServer.TabIndex = 3
        Me.txtEmailServer.Text = "txtEmailServer"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(120, 70)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 15)
        Me.Label5.TabIndex = 54
        Me.Label5.Text = "Server"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEmailTo
        '
        Me.txtEmailTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmailTo.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmailTo.Location = New System.Drawing.Point(160, 26)
        Me.txtEmailTo.Name = "txtEmailTo"
        Me.txtEmailTo.Size = New System.Drawing.Size(102, 19)
        Me.txtEmailTo.TabIndex = 1
        Me.txtEmailTo.Text = "txtEmailTo"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(120, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 15)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "To"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(184, 15)
        Me.Label2.TabIndex = 51
        Me.Label2.Text = "Activity Logging"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSendMail
        '
        Me.chkSendMail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSendMail.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.chkSendMail.Location = New System.Drawing.Point(20, 27)
        Me.chkSendMail.Name = "chkSendMail"
        Me.chkSendMail.Size = New System.Drawing.Size(88, 16)
        Me.chkSendMail.TabIndex = 0
        Me.chkSendMail.Text = "Send e-mail"
        '
        'chkLogToFile
        '
        Me.chkLogToFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkLogToFile.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.chkLogToFile.Location = New System.Drawing.Point(20, 94)
        Me.chkLogToFile.Name = "chkLogToFile"
        Me.chkLogToFile.Size = New System.Drawing.Size(65, 14)
        Me.chkLogToFile.TabIndex = 5
        Me.chkLogToFile.Text = "Log folder"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.btnSchedRefresh)
        Me.Panel3.Controls.Add(Me.btnSchedDel)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.lblSchedStatus)
        Me.Panel3.Controls.Add(Me.btnSchedView)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.chkSchedEnabled)
        Me.Panel3.Controls.Add(Me.btnSchedRunNow)
        Me.Panel3.Location = New System.Drawing.Point(8, 330)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(310, 136)
        Me.Panel3.TabIndex = 56
        '
        'btnSchedRefresh
        '
        Me.btnSchedRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSchedRefresh.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSchedRefresh.Location = New System.Drawing.Point(31, 93)
        Me.btnSchedRefresh.Name = "btnSchedRefresh"
        Me.btnSchedRefresh.Size = New System.Drawing.Size(56, 20)
        Me.btnSchedRefresh.TabIndex = 65
        Me.btnSchedRefresh.Text = "Refresh"
        '
        'btnSchedDel
        '
        Me.btnSchedDel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSchedDel.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSchedDel.Location = New System.Drawing.Point(208, 32)
        Me.btnSchedDel.Name = "btnSchedDel"
        Me.btnSchedDel.Size = New System.Drawing.Size(80, 20)
        Me.btnSchedDel.TabIndex = 64
        Me.btnSchedDel.Text = "Del Schedule..."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Enabled = False
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(87, 96)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 15)
        Me.Label7.TabIndex = 63
        Me.Label7.Text = "Last Status"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSchedStatus
        '
        Me.lblSchedStatus.AutoSize = True
        Me.lblSchedStatus.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSchedStatus.Location = New System.Drawing.Point(143, 96)
        Me.lblSchedStatus.Name = "lblSchedStatus"
        Me.lblSchedStatus.Size = New System.Drawing.Size(65, 15)
        Me.lblSchedStatus.TabIndex = 62
        Me.lblSchedStatus.Text = "lblSchedStatus"
        Me.lblSchedStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSchedView
        '
        Me.btnSchedView.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSchedView.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSchedView.Location = New System.Drawing.Point(32, 56)
        Me.btnSchedView.Name = "btnSchedView"
        Me.btnSchedView.Size = New System.Drawing.Size(80, 20)
        Me.btnSchedView.TabIndex = 1
        Me.btnSchedView.Text = "Edit Schedule..."
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(184, 15)
        Me.Label9.TabIndex = 57
        Me.Label9.Text = "Schedule"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSchedEnabled
        '
        Me.chkSchedEnabled.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSchedEnabled.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.chkSchedEnabled.Location = New System.Drawing.Point(32, 32)
        Me.chkSchedEnabled.Name = "chkSchedEnabled"
        Me.chkSchedEnabled.Size = New System.Drawing.Size(168, 16)
        Me.chkSchedEnabled.TabIndex = 0
        Me.chkSchedEnabled.Text = "Run in background on a schedule"
        '
        'btnSchedRunNow
        '
        Me.btnSchedRunNow.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnSchedRunNow.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSchedRunNow.Location = New System.Drawing.Point(120, 56)
        Me.btnSchedRunNow.Name = "btnSchedRunNow"
        Me.btnSchedRunNow.Size = New System.Drawing.Size(80, 20)
        Me.btnSchedRunNow.TabIndex = 4
        Me.btnSchedRunNow.Text = "Run Now..."
        '
        'btnDefaults
        '
        Me.btnDefaults.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnDefaults.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDefaults.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefaults.Location = New System.Drawing.Point(206, 475)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(64, 20)
        Me.btnDefaults.TabIndex = 7
        Me.btnDefaults.Text = "Defaults"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.rbSettingsUser)
        Me.Panel4.Controls.Add(Me.rbSettingsMachine)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Location = New System.Drawing.Point(8, 8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(310, 72)
        Me.Panel4.TabIndex = 58
        '
        'rbSettingsUser
        '
        Me.rbSettingsUser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbSettingsUser.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbSettingsUser.Location = New System.Drawing.Point(16, 24)
        Me.rbSettingsUser.Name = "rbSettingsUser"
        Me.rbSettingsUser.Size = New System.Drawing.Size(232, 16)
        Me.rbSettingsUser.TabIndex = 0
        Me.rbSettingsUser.Text = "Save settings per user"
        '
        'rbSettingsMachine
        '
        Me.rbSettingsMachine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbSettingsMachine.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.rbSettingsMachine.Location = New System.Drawing.Point(16, 49)
        Me.rbSettingsMachine.Name = "rbSettingsMachine"
        Me.rbSettingsMachine.Size = New System.Drawing.Size(288, 16)
        Me.rbSettingsMachine.TabIndex = 1
        Me.rbSettingsMachine.Text = "Save settings per machine (necessary for service operation)"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 15)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Settings Scope"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSmtpUser
        '
        Me.txtSmtpUser.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSmtpUser.Location = New System.Drawing.Point(296, 72)
        Me.txtSmtpUser.Name = "txtSmtpUser"
        Me.txtSmtpUser.Size = New System.Drawing.Size(128, 19)
        Me.txtSmtpUser.TabIndex = 78
        Me.txtSmtpUser.Text = "txtSmtpUser"
        Me.txtSmtpUser.Visible = False
        '
        'btnAuth
        '
        Me.btnAuth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAuth.BackColor = System.Drawing.SystemColors.Control
        Me.btnAuth.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAuth.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAuth.Location = New System.Drawing.Point(272, 68)
        Me.btnAuth.Name = "btnAuth"
        Me.btnAuth.Size = New System.Drawing.Size(24, 19)
        Me.btnAuth.TabIndex = 77
        Me.btnAuth.Text = "..."
        '
        'chkSmtpAuth
        '
        Me.chkSmtpAuth.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkSmtpAuth.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.chkSmtpAuth.Location = New System.Drawing.Point(296, 48)
        Me.chkSmtpAuth.Name = "chkSmtpAuth"
        Me.chkSmtpAuth.Size = New System.Drawing.Size(56, 24)
        Me.chkSmtpAuth.TabIndex = 80
        Me.chkSmtpAuth.Text = "chkSmtpAuth"
        Me.chkSmtpAuth.Visible = False
        '
        'txtSmtpPassword
        '
        Me.txtSmtpPassword.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSmtpPassword.Location = New System.Drawing.Point(296, 88)
        Me.txtSmtpPassword.Name = "txtSmtpPassword"
        Me.txtSmtpPassword.Size = New System.Drawing.Size(128, 19)
        Me.txtSmtpPassword.TabIndex = 79
        Me.txtSmtpPassword.Text = "txtSmtpPassword"
        Me.txtSmtpPassword.Visible = False
        '
        'chkOnlyOnDeletes
        '
        Me.chkOnlyOnDeletes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chkOnlyOnDeletes.Font = New System.Drawing.Font("Tahoma", 7.0!)
        Me.chkOnlyOnDeletes.Location = New System.Drawing.Point(32, 48)
        Me.chkOnlyOnDeletes.Name = "chkOnlyOnDeletes"
        Me.chkOnlyOnDeletes.Size = New System.Drawing.Size(88, 16)
        Me.chkOnlyOnDeletes.TabIndex = 81
        Me.chkOnlyOnDeletes.Text = "Only on deletes"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(328, 509)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.btnDefaults)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1000, 536)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(336, 536)
        Me.Name = "frmOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DiskJanitor Options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
