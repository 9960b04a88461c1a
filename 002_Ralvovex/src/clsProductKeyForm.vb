' Shows the product name and version, a web link, and a box for a registration code. Typing in the
' box makes Enter press Register instead of OK, and leaving the box with two or more non-blank
' characters sets bNewKeyEntered. Both buttons call CloseForm, which saves the trimmed code as
' "RegKey" under HKEY_CURRENT_USER when that flag is set, then hides the form.
Option Strict Off
Option Explicit On 
Imports System.Windows.Forms
Public Class clsProductKeyForm

    Inherits System.Windows.Forms.Form
    Private Sub clsProductKeyForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Collect information about the Application

        Me.Text = "About " & Application.ProductName

        lblProductName.Text = Application.ProductName
        lblVersion.Text = "v" & clsStringUtils.StringBefore(Application.ProductVersion.ToString, ".", True, 0)
        lnkLabel.Links.Item(0).LinkData = "http://www.ralvovex.example"

        ' Until a key is pressed in the code box, both Enter and Escape act as OK.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnOK

    End Sub

    Private Sub lnkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkLabel.LinkClicked

        Dim Link As String

        ' Marks the clicked link visited, then opens its data with Process.Start unless that data
        ' is empty.
        lnkLabel.Links.Item(lnkLabel.Links.IndexOf(e.Link)).Visited = True
        Link = e.Link.LinkData

        If Link <> vbNullString Then
            System.Diagnostics.Process.Start(Link)
        End If

    End Sub


    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click

        CloseForm()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        CloseForm()

    End Sub

    Private Sub CloseForm()

        If bNewKeyEntered = True Then

            'set the registry key

            Dim theReg As New clsRegControl
            Dim theKey As String
            theKey = txtRegCode.Text.Trim

            If bUserRegistryBased = True Then
                theReg.SettingSave("RegKey", theKey, clsRegControl.ForceMainKey.HKEY_CURRENT_USER)
            Else
                theReg.SettingSave("RegKey", theKey, clsRegControl.ForceMainKey.HKEY_CURRENT_USER)

            End If


        End If

        ' Hide rather than Close leaves the form undisposed, so its public flags stay readable.
        Me.Hide()

    End Sub

    Private Sub txtRegCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRegCode.Validating

        Dim keyLength As Integer

        keyLength = txtRegCode.Text.Trim.Length

        ' A single character is ignored, e.g. " 7 " trims to length 1. Once set, the flag is never
        ' cleared here.
        If keyLength > 1 Then
            bNewKeyEntered = True
        End If

    End Sub
    Private Sub txtRegCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRegCode.KeyDown

        Me.AcceptButton = btnRegister

    End Sub


    Public bUserRegistryBased As Boolean = True
    Public bNewKeyEntered As Boolean = False
    Public bCanContinue As Boolean = True


End Class
