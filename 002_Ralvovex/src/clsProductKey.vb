''' <summary>
''' Decides whether the product is licensed from a key stored in the registry, and tracks a trial
''' allowance of uses or days for copies without a license. Callers configure the public fields
''' first. IsRegistered and ShowRegForm both evaluate the key through GetProdKey. ShowRegForm also
''' asks UsesLeft for the remaining allowance and its message, and uses them to decide whether the
''' dialog appears and whether the caller may continue. Only UsesLeft writes to the registry, and
''' only when asked to decrement.
''' </summary>
Public Class clsProductKey
    Public UsesMethod As UseMethods = UseMethods.Uses
    ''' <summary>
    ''' A value of -1 disables the trial entirely, and UsesLeft then returns 10001.
    ''' </summary>
    Public numUsesMax As Integer = -1
    ''' <summary>
    ''' A value of -1 means only expiry forces the form. Otherwise an unlicensed copy shows the form
    ''' once the remaining count is at or below this value.
    ''' </summary>
    Public numUsesWarn As Integer = -1
    Public bUserRegistryBased As Boolean = True
    ''' <summary>
    ''' An empty value means no license is needed. A non-numeric value is accepted as a site license
    ''' name. A numeric value is the divisor that valid keys must be a multiple of.
    ''' </summary>
    Public strKeyBase As String = ""
    Public imgIcon As Image
    Public icoIcon As Icon
    Public strDescription As String = ""


    '---------------------------------------------------------------------------------------
    ' Procedure : IsRegistered
    ' Purpose   : Returns true if registered
    '---------------------------------------------------------------------------------------
    '
    Public Function IsRegistered() As Boolean
        Dim strThrowaway As String = ""
        Dim strKeyinreg As String = ""
        Dim bValid As Boolean

        GetProdKey(strKeyinreg, strThrowaway, bValid)
        Return bValid

    End Function

    ''' <summary>
    ''' Reports through its ByRef arguments. A valid key is "S" or "L" followed by a nonzero
    ''' multiple of strKeyBase. With a base of "7", "S21" is valid (21 Mod 7 = 0) and "S22" is
    ''' rejected.
    ''' </summary>
    Public Sub GetProdKey(Optional ByRef strKeyinreg As String = "", Optional ByRef strKeyDescription As String = "", Optional ByRef bIsvalid As Boolean = False)
        Dim strType As String
        Dim dblNumberKey As Long
        Dim dblNumberBase As Long

        If strKeyBase = "" Then
            strKeyDescription = "No License Required"
            bIsvalid = True
            Exit Sub
        End If

        If Not IsNumeric(strKeyBase) Then
            strKeyDescription = "Site license for " & strKeyBase
            bIsvalid = True
            Exit Sub
        End If

        Dim reg As New clsRegControl

        ' get the key from the registry
        If bUserRegistryBased Then
            strKeyinreg = reg.SettingLoad("RegKey", "", clsRegControl.ForceMainKey.HKEY_CURRENT_USER)
        Else
            strKeyinreg = reg.SettingLoad("RegKey", "", clsRegControl.ForceMainKey.HKEY_CURRENT_USER)
        End If

        If strKeyinreg = "" Then
            strKeyDescription = "No key found"
            bIsvalid = False
            Exit Sub
        End If

        ' Empty keys have already returned, so the first character always exists. Upper-casing
        ' lets "s21" pass.
        strType = strKeyinreg.Substring(0, 1).ToUpper()

        If strType <> "S" And strType <> "L" Then
            strKeyDescription = "Invalid key"
            bIsvalid = False
            Exit Sub
        End If

        ' A lone "S", or a tail that is not numeric, becomes 0 and is rejected below.
        If IsNumeric(strKeyinreg.Substring(1)) Then
            dblNumberKey = CLng(strKeyinreg.Substring(1))
        Else
            dblNumberKey = 0
        End If

        If dblNumberKey = 0 Then
            strKeyDescription = "Invalid key"
            bIsvalid = False
            Exit Sub
        End If

        ' A numeric strKeyBase must be nonzero, since Long Mod by zero throws.
        dblNumberBase = CLng(strKeyBase)

        If Not (dblNumberKey Mod dblNumberBase) = 0 Then
            strKeyDescription = "Invalid key"
            bIsvalid = False
            Exit Sub
        End If

        bIsvalid = True

        If strType = "L" Then
            strKeyDescription = " Site License"
        Else
            strKeyDescription = "Licensed"
        End If

    End Sub

    ''' <summary>
    ''' Returns sentinel values: 10001 when there is no expiration, 10000 when registered, and -1
    ''' when expired. Otherwise it returns the remaining count, and strMessage describes it.
    ''' </summary>
    Public Function UsesLeft(Optional ByVal bDecrement As Boolean = False, Optional ByRef strMessage As String = "") As Integer

        If numUsesMax = -1 Then ' no expiration
            UsesLeft = 10001
            strMessage = "no expiration"
            Exit Function
        End If

        If IsRegistered() Then
            UsesLeft = 10000
            strMessage = "registered"
            Exit Function
        End If


        Dim reg As New clsRegControl
        Dim bKeyExists As Boolean
        Dim strKey As String
        Dim strUsesLeftDescrip As String
        Dim strFixedKey As String
        Dim uselevel As clsRegControl.ForceMainKey

        If bUserRegistryBased Then
            uselevel = clsRegControl.ForceMainKey.HKEY_CURRENT_USER
        Else
            uselevel = clsRegControl.ForceMainKey.HKEY_LOCAL_MACHINE
        End If

        reg.strKey = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\TikNighter"

        ' The registry value name is built from the product name plus the part of ProductVersion
        ' that StringBefore returns, then encoded the same way as the stored value.
        strFixedKey = Application.ProductName & clsStringUtils.StringBefore(Application.ProductVersion(), ".", False, 1)
        strFixedKey = clsUtils.Encode(strFixedKey, 22, "<encoding-key>")

        Dim strUsesLeft As String
        strUsesLeft = reg.SettingLoad(strFixedKey, "", uselevel)

        strUsesLeft = clsUtils.Decode(strUsesLeft, 22, "<encoding-key>")

        Dim strNewKey As String
        strNewKey = ""
        ' In Days mode the stored value is an expiry date, and the result is the number of days
        ' from today to it. The first decrementing call with no stored date saves today +
        ' numUsesMax, which starts the window.
        If UsesMethod = UseMethods.Days Then
            strUsesLeftDescrip = "day"
            If IsDate(strUsesLeft) Then
                UsesLeft = DateDiff(DateInterval.Day, Date.Today, CDate(strUsesLeft))
            Else
                UsesLeft = numUsesMax
                If bDecrement Then
                    strNewKey = DateAdd(DateInterval.Day, numUsesMax, Date.Today).ToShortDateString
                End If
            End If
        Else
            strUsesLeftDescrip = "use"
            ' In Uses mode the result is the stored count, or numUsesMax if none is stored. A
            ' decrement saves one less than the returned value, so the first call with numUsesMax
            ' 30 returns 30 and stores 29.
            If IsNumeric(strUsesLeft) Then
                UsesLeft = CInt(strUsesLeft)
            Else
                UsesLeft = numUsesMax
            End If
            If bDecrement Then
                strNewKey = (UsesLeft - 1)
            End If
        End If

        ' Any negative count is reported as -1, which ShowRegForm treats as expired.
        If UsesLeft < 0 Then
            UsesLeft = -1
            strMessage = "Expired after " & Format(numUsesMax, "#,###") & " " & _
                strUsesLeftDescrip & "s!"
        ElseIf UsesLeft = 0 Then
               strMessage = "This is the last " & strUsesLeftDescrip & " of " & _
                            Format(numUsesMax, "#,###") & "!"
        ElseIf UsesLeft = 1 Then
            strMessage = "1 " & strUsesLeftDescrip & " left of " & _
                Format(numUsesMax, "#,###") & "!"
        Else
        ' The "#,###" format groups thousands, so 1500 becomes "1,500".
        strMessage = Format(UsesLeft, "#,###") & " " & strUsesLeftDescrip & "s left"
        strMessage = strMessage & " of " & Format(numUsesMax, "#,###")
        End If

        If Not strNewKey = "" Then
            strNewKey = clsUtils.Encode(strNewKey, 22, "<encoding-key>")
            reg.SettingSave(strFixedKey, strNewKey, uselevel)
        End If

    End Function


    ''' <summary>
    ''' Returns whether the caller may continue. The result stays True unless the dialog is shown
    ''' and leaves bCanContinue False. With bOnlyIfPastWarning, the dialog appears only at the
    ''' warning threshold or on expiry.
    ''' </summary>
    Public Function ShowRegForm(Optional ByVal bOnlyIfPastWarning As Boolean = False) As Boolean
        ShowRegForm = True ' innocent until proven guilty
        Dim frmProductKey As New clsProductKeyForm

        Dim bShow As Boolean = True

        bShow = Not bOnlyIfPastWarning

        frmProductKey.Icon = icoIcon
        frmProductKey.picIcon.Image = imgIcon
        frmProductKey.bUserRegistryBased = bUserRegistryBased
        frmProductKey.lblDescription.Text = strDescription

        If strKeyBase = "" Then ' no key required
            frmProductKey.pnlKeyInfo.Hide()
        Else
            frmProductKey.pnlKeyInfo.Show()

            Dim strKeyDescription As String
            Dim strKeyinreg As String
            Dim bIsValid As Boolean

            GetProdKey(strKeyinreg, strKeyDescription, bIsValid)

            If bIsValid Then
                frmProductKey.txtRegCode.Text = strKeyinreg
                frmProductKey.lblKeyInfo.Text = "(" & strKeyDescription & ")"
                frmProductKey.btnRegister.Enabled = False
                frmProductKey.txtRegCode.Enabled = False
            Else
                Dim intUsesLeft As Integer
                Dim strMessage As String
                frmProductKey.txtRegCode.Text = strKeyinreg
                frmProductKey.lblKeyInfo.Text = "(not licensed)"
                intUsesLeft = UsesLeft(False, strMessage)
                frmProductKey.lblKeyInfo.Text = frmProductKey.lblKeyInfo.Text & vbCrLf & strMessage

                ' With numUsesWarn 5 and 3 remaining, the form is forced and the status text turns
                ' red.
                If (Not (numUsesWarn = -1)) AndAlso intUsesLeft <= numUsesWarn Then
                    bShow = True
                    frmProductKey.lblKeyInfo.ForeColor = Color.Red
                End If

                ' Once expired, the dialog's OK button becomes Exit and continuing is refused.
                If intUsesLeft < 0 Then
                    bShow = True
                    frmProductKey.bCanContinue = False
                    frmProductKey.btnOK.Text = "Exit"
                End If

            End If
        End If

        If bShow Then
            ' The dialog reopens after each rejected key. A valid key, or closing without entering
            ' one, ends the loop.
            Do
                frmProductKey.bNewKeyEntered = False
                frmProductKey.ShowDialog()
                If frmProductKey.bNewKeyEntered Then
                    If IsRegistered() Then
                        MsgBox("Thanks for registering")
                        frmProductKey.bNewKeyEntered = False
                    Else
                        MsgBox("Invalid key")
                    End If
                End If
            Loop While frmProductKey.bNewKeyEntered
            ShowRegForm = frmProductKey.bCanContinue
        End If

        frmProductKey = Nothing

    End Function

    ''' <summary>
    ''' Days counts calendar days until the stored expiry date, while Uses counts down one per
    ''' decrementing call.
    ''' </summary>
    Public Enum UseMethods
        Days = 0
        Uses = 1
    End Enum


End Class
