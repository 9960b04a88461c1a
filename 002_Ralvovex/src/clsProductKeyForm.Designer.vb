<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class clsProductKeyForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lnkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblKeyInfo As System.Windows.Forms.Label
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents txtRegCode As System.Windows.Forms.TextBox
    Friend WithEvents pnlKeyInfo As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(clsProductKeyForm))
		Me.picLogo = New System.Windows.Forms.PictureBox
		Me.lblVersion = New System.Windows.Forms.Label
		Me.btnOK = New System.Windows.Forms.Button
		Me.lblProductName = New System.Windows.Forms.Label
		Me.picIcon = New System.Windows.Forms.PictureBox
		Me.lnkLabel = New System.Windows.Forms.LinkLabel
		Me.lblDescription = New System.Windows.Forms.Label
		Me.pnlKeyInfo = New System.Windows.Forms.Panel
		Me.Label1 = New System.Windows.Forms.Label
		Me.txtRegCode = New System.Windows.Forms.TextBox
		Me.lblKeyInfo = New System.Windows.Forms.Label
		Me.btnRegister = New System.Windows.Forms.Button
		Me.pnlKeyInfo.SuspendLayout()
		Me.SuspendLayout()
		'
		'picLogo
		'
		Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
		Me.picLogo.Location = New System.Drawing.Point(64, 56)
		Me.picLogo.Name = "picLogo"
		Me.picLogo.Size = New System.Drawing.Size(160, 40)
		Me.picLogo.TabIndex = 8
		Me.picLogo.TabStop = False
		'
		'lblVersion
		'
		Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.Location = New System.Drawing.Point(64, 40)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(224, 16)
		Me.lblVersion.TabIndex = 14
		Me.lblVersion.Text = "lblProductVersion"
		'
		'btnOK
		'
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOK.Location = New System.Drawing.Point(128, 264)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(64, 24)
		Me.btnOK.TabIndex = 12
		Me.btnOK.Text = "OK"
		'
		'lblProductName
		'
		Me.lblProductName.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProductName.Location = New System.Drawing.Point(64, 8)
		Me.lblProductName.Name = "lblProductName"
		Me.lblProductName.Size = New System.Drawing.Size(232, 32)
		Me.lblProductName.TabIndex = 11
		Me.lblProductName.Text = "lblProductName"
		'
		'picIcon
		'
		Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
		Me.picIcon.Location = New System.Drawing.Point(8, 8)
		Me.picIcon.Name = "picIcon"
		Me.picIcon.Size = New System.Drawing.Size(48, 48)
		Me.picIcon.TabIndex = 10
		Me.picIcon.TabStop = False
		'
		'lnkLabel
		'
		Me.lnkLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lnkLabel.Location = New System.Drawing.Point(64, 96)
		Me.lnkLabel.Name = "lnkLabel"
		Me.lnkLabel.Size = New System.Drawing.Size(104, 16)
		Me.lnkLabel.TabIndex = 9
		Me.lnkLabel.TabStop = True
		Me.lnkLabel.Text = "www.ralvovex.example"
		'
		'lblDescription
		'
		Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDescription.Location = New System.Drawing.Point(64, 120)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(216, 45)
		Me.lblDescription.TabIndex = 15
		Me.lblDescription.Text = "lblDescription"
		'
		'pnlKeyInfo
		'
		Me.pnlKeyInfo.Controls.Add(Me.Label1)
		Me.pnlKeyInfo.Controls.Add(Me.txtRegCode)
		Me.pnlKeyInfo.Controls.Add(Me.lblKeyInfo)
		Me.pnlKeyInfo.Controls.Add(Me.btnRegister)
		Me.pnlKeyInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pnlKeyInfo.Location = New System.Drawing.Point(51, 176)
		Me.pnlKeyInfo.Name = "pnlKeyInfo"
		Me.pnlKeyInfo.Size = New System.Drawing.Size(232, 80)
		Me.pnlKeyInfo.TabIndex = 16
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(8, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(68, 17)
		Me.Label1.TabIndex = 15
		Me.Label1.Text = "Product Key:"
		'
		'txtRegCode
		'
		Me.txtRegCode.Location = New System.Drawing.Point(80, 0)
		Me.txtRegCode.Name = "txtRegCode"
		Me.txtRegCode.Size = New System.Drawing.Size(72, 21)
		Me.txtRegCode.TabIndex = 3
		Me.txtRegCode.Text = "txtRegCode"
		'
		'lblKeyInfo
		'
		Me.lblKeyInfo.Location = New System.Drawing.Point(80, 24)
		Me.lblKeyInfo.Name = "lblKeyInfo"
		Me.lblKeyInfo.Size = New System.Drawing.Size(144, 40)
		Me.lblKeyInfo.TabIndex = 0
		Me.lblKeyInfo.Text = "lblKeyInfo"
		'
		'btnRegister
		'
		Me.btnRegister.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnRegister.Location = New System.Drawing.Point(160, 0)
		Me.btnRegister.Name = "btnRegister"
		Me.btnRegister.Size = New System.Drawing.Size(64, 24)
		Me.btnRegister.TabIndex = 2
		Me.btnRegister.Text = "Register"
		'
		'clsProductKeyForm
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(304, 294)
		Me.ControlBox = False
		Me.Controls.Add(Me.pnlKeyInfo)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.picLogo)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lblProductName)
		Me.Controls.Add(Me.picIcon)
		Me.Controls.Add(Me.lnkLabel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "clsProductKeyForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Form1"
		Me.pnlKeyInfo.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
