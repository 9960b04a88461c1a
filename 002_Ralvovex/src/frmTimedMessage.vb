''' <summary>
''' A countdown dialog that triggers its default button on its own when time runs out. The caller
''' sets the text with SetInfo, picks the default with DefaultButton and starts counting with
''' TimerStart. Each tmrSecond tick lowers intTimeLeft and, at zero, runs Go or Cancel, the same
''' paths the buttons use. The choice is reported through bResult and DialogResult, and the Stop
''' button ends the countdown so that only a click closes the form.
''' </summary>
Public Class frmTimedMessage

    Public intTimeLeft As Integer
    Dim btnDefault As enumButton = enumButton.OK
    ''' <summary>
    ''' Set True only when Go runs, and stays False on Cancel or when the form is closed any other
    ''' way.
    ''' </summary>
    Public bResult As Boolean = False
    Enum enumButton
        OK
        Cancel
    End Enum

    '====================================================================================
    Private Sub tmrSecond_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSecond.Tick
        intTimeLeft -= 1

        lblSeconds.Text = intTimeLeft.ToString & " secs"

        ' The test uses <= so that a start value of 0 or less still fires on the first tick
        ' instead of counting into negatives.
        If intTimeLeft <= 0 Then
            If btnDefault = enumButton.OK Then
                'timeout
                Go()
            Else
                'timeout
                Cancel()
            End If
        End If
    End Sub
    '====================================================================================
    Public Sub TimerStart(Optional ByVal intSecs As Integer = 10)
        intTimeLeft = intSecs
        tmrSecond.Enabled = True
    End Sub

    '==============================================================================
    Private Sub btnGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGo.Click
        'user clicks go.
        Go()
    End Sub
    '==============================================================================
    Public Sub DefaultButton(ByVal tmdButton As enumButton)
        btnDefault = tmdButton
        If btnDefault = enumButton.OK Then
            Me.AcceptButton = btnGo
            lblSecDescription.Text = "Time until 'OK'"
        Else
            lblSecDescription.Text = "Time until 'Cancel'"
            Me.AcceptButton = btnCancel
        End If
        ' Draws the chosen button as the default, matching the Enter key set through AcceptButton.
        Me.AcceptButton.NotifyDefault(True)
    End Sub
    '==============================================================================
    Private Sub Go()
        ' The timer is stopped first so that no later tick can run Go or Cancel a second time.
        tmrSecond.Enabled = False
        bResult = True
        Me.Close()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    '==============================================================================
    Private Sub Cancel()
        tmrSecond.Enabled = False
        bResult = False
        Me.Close()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    '==============================================================================
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        'user clicks cancel
        Cancel()
    End Sub
    '==============================================================================
    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        'user clicks Stop button, to halt the timer
        tmrSecond.Enabled = False
        btnStop.Enabled = False
    End Sub
    '==============================================================================
    Public Sub SetInfo(ByVal strMsg As String, Optional ByVal strOK As String = "OK", _
                Optional ByVal strCancel As String = "Cancel")
        btnGo.Text = strOK

        ' An empty Cancel caption hides the button, though a Cancel default still cancels when
        ' time runs out.
        If strCancel = "" Then
            btnCancel.Visible = False
        Else
            btnCancel.Text = strCancel
        End If

        lblInfo.Text = strMsg
        ' Overwrites the label that DefaultButton sets, so DefaultButton should be called after
        ' SetInfo when Cancel is the default.
        lblSecDescription.Text = "Time until '" & strOK & "'"
    End Sub
    '==============================================================================
End Class
