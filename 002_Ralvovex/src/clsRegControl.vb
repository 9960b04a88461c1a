Imports Microsoft.Win32

''' <summary>
''' Settings and control states in the registry, kept under strKey. The hive is the one a call
''' forces, else udForceMainKey, else the hive named at the start of strKey.
''' </summary>
''' <remarks>
''' Control states are keyed by the form's Name, not its caption, under strKey\Controls\FormName
''' with one value per control Name.
''' </remarks>
Public Class clsRegControl

    Public Enum ForceMainKey
        None = 0
        HKEY_LOCAL_MACHINE = 1
        HKEY_CURRENT_USER = 2
    End Enum

    Public strKey As String = "HKEY_CURRENT_USER\Software\" & Application.ProductName
    Public udForceMainKey As ForceMainKey = ForceMainKey.None

#Region "Settings"

    ''' <summary>
    ''' Returns the stored value, or strDefault when the key or the value is missing.
    ''' </summary>
    Public Function SettingLoad(ByVal strName As String, Optional ByVal strDefault As String = "", _
                Optional ByVal udForce As ForceMainKey = ForceMainKey.None) As String

        Dim rkThis As RegistryKey = OpenKey("", udForce, False)

        If rkThis Is Nothing Then Return strDefault
        SettingLoad = CStr(rkThis.GetValue(strName, strDefault))
        rkThis.Close()

    End Function

    Public Sub SettingSave(ByVal strName As String, ByVal strValue As String, _
                Optional ByVal udForce As ForceMainKey = ForceMainKey.None)

        Dim rkThis As RegistryKey = OpenKey("", udForce, True)

        rkThis.SetValue(strName, strValue)
        rkThis.Close()

    End Sub

    ''' <summary>
    ''' Opens strKey (and strSubKey below it) in the chosen hive; bWrite creates what is missing.
    ''' </summary>
    Private Function OpenKey(ByVal strSubKey As String, ByVal udForce As ForceMainKey, ByVal bWrite As Boolean) As RegistryKey

        Dim rkHive As RegistryKey
        Dim strHive As String = clsStringUtils.StringBefore(strKey, "\", False, 1)
        Dim strPath As String = Mid(strKey, strHive.Length + 2)

        If strSubKey <> "" Then strPath &= "\" & strSubKey

        If udForce = ForceMainKey.None Then udForce = udForceMainKey
        If udForce = ForceMainKey.None Then
            If strHive.ToUpper = "HKEY_LOCAL_MACHINE" Then udForce = ForceMainKey.HKEY_LOCAL_MACHINE Else udForce = ForceMainKey.HKEY_CURRENT_USER
        End If

        If udForce = ForceMainKey.HKEY_LOCAL_MACHINE Then rkHive = Registry.LocalMachine Else rkHive = Registry.CurrentUser

        If bWrite Then Return rkHive.CreateSubKey(strPath)
        Return rkHive.OpenSubKey(strPath)

    End Function

#End Region

#Region "Controls"

    Public Sub SaveControl(ByVal ctlThis As Control)
        ControlSaveLoad(ctlThis, True, Nothing)
    End Sub

    ''' <summary>
    ''' strDefault "" means a control with nothing stored gets the default (empty text,
    ''' unchecked). Nothing leaves such a control as it is.
    ''' </summary>
    Public Sub LoadControl(ByVal ctlThis As Control, Optional ByVal strDefault As String = "")
        ControlSaveLoad(ctlThis, False, strDefault)
    End Sub

    Public Sub SaveContainedControls(ByVal ctlThis As Control)
        ContainedSaveLoad(ctlThis, True, Nothing)
    End Sub

    Public Sub LoadContainedControls(ByVal ctlThis As Control, Optional ByVal strDefault As String = "")
        ContainedSaveLoad(ctlThis, False, strDefault)
    End Sub

    ''' <summary>
    ''' A control of a stored type is handled as one value; any other control is searched for
    ''' stored controls inside it. A NumericUpDown is thus never split into its inner parts, whose
    ''' types differ between runtimes.
    ''' </summary>
    Private Sub ContainedSaveLoad(ByVal ctlThis As Control, ByVal bSave As Boolean, ByVal strDefault As String)

        Dim child As Control

        For Each child In ctlThis.Controls
            If IsStored(child) Then
                ControlSaveLoad(child, bSave, strDefault)
            Else
                ContainedSaveLoad(child, bSave, strDefault)
            End If
        Next

    End Sub

    Private Function IsStored(ByVal ctlThis As Control) As Boolean
        Return TypeOf ctlThis Is TextBox OrElse TypeOf ctlThis Is ComboBox OrElse TypeOf ctlThis Is NumericUpDown _
            OrElse TypeOf ctlThis Is CheckBox OrElse TypeOf ctlThis Is RadioButton
    End Function

    ''' <summary>
    ''' Values: text for TextBox, ComboBox and NumericUpDown; CheckState as a number for CheckBox;
    ''' "True" or "False" for RadioButton; "state|width|height" for a shown Form in Normal state,
    ''' else just the state. A saved Minimized state is not restored.
    ''' </summary>
    Private Sub ControlSaveLoad(ByVal ctlThis As Control, ByVal bSave As Boolean, ByVal strDefault As String)

        Dim strValue As String = Nothing
        Dim rkForm As RegistryKey

        If Not (TypeOf ctlThis Is Form OrElse IsStored(ctlThis)) Then Exit Sub

        If bSave Then
            If TypeOf ctlThis Is Form Then
                ' A form that hasn't been shown has no size of its own yet, so only its state is kept.
                With DirectCast(ctlThis, Form)
                    strValue = CStr(CInt(.WindowState))
                    If .WindowState = FormWindowState.Normal AndAlso .IsHandleCreated Then strValue &= "|" & .Width & "|" & .Height
                End With
            ElseIf TypeOf ctlThis Is CheckBox Then
                strValue = CStr(CInt(DirectCast(ctlThis, CheckBox).CheckState))
            ElseIf TypeOf ctlThis Is RadioButton Then
                strValue = CStr(DirectCast(ctlThis, RadioButton).Checked)
            Else
                strValue = ctlThis.Text
            End If
            rkForm = OpenKey("Controls\" & ctlThis.TopLevelControl.Name, ForceMainKey.None, True)
            rkForm.SetValue(ctlThis.Name, strValue)
            rkForm.Close()
            Exit Sub
        End If

        rkForm = OpenKey("Controls\" & ctlThis.TopLevelControl.Name, ForceMainKey.None, False)
        If Not rkForm Is Nothing Then
            strValue = CStr(rkForm.GetValue(ctlThis.Name, Nothing))
            rkForm.Close()
        End If
        If strValue Is Nothing Then strValue = strDefault
        If strValue Is Nothing Then Exit Sub

        ' A value that doesn't convert leaves the control as it is.
        Try
            If TypeOf ctlThis Is Form Then
                ' A form that hasn't loaded yet is still scaled to its font when it loads. The
                ' stored size was taken after that scaling, so it is applied once the form loads.
                Dim frm As Form = DirectCast(ctlThis, Form)
                If frm.IsHandleCreated Then
                    FormStateLoad(frm, strValue)
                Else
                    AddHandler frm.Load, Sub() FormStateLoad(frm, strValue)
                End If
            ElseIf TypeOf ctlThis Is CheckBox Then
                If strValue = "" Then strValue = "0"
                DirectCast(ctlThis, CheckBox).CheckState = CInt(strValue)
            ElseIf TypeOf ctlThis Is RadioButton Then
                If strValue = "" Then strValue = "False"
                DirectCast(ctlThis, RadioButton).Checked = CBool(strValue)
            Else
                ctlThis.Text = strValue
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub FormStateLoad(ByVal frm As Form, ByVal strValue As String)
        Dim strData() As String = Split(strValue, "|")
        Try
            If IsNumeric(strData(0)) AndAlso CInt(strData(0)) <> FormWindowState.Minimized Then frm.WindowState = CInt(strData(0))
            If strData.Length = 3 Then frm.Size = New Size(CInt(strData(1)), CInt(strData(2)))
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
