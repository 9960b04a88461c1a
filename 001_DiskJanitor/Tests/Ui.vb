Imports System.Reflection

<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' Drives forms under test: answers the windows that the code opens, in order, clicks buttons and
''' reaches private members by name.
''' </summary>
Public Module Ui

    ''' <summary>
    ''' Runs act. Each window that shows meanwhile goes in turn to the next handler, which runs
    ''' inside that window's message loop; a window hidden and shown again counts again. Returns
    ''' each window's caption and text. A window with no handler left is cancelled and noted as UNEXPECTED; a handler's
    ''' failure is thrown here.
    ''' </summary>
    Public Function Answering(ByVal act As Action, ByVal ParamArray handlers() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim shown As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible))
        For Each frm As Form In shown
            AddHandler frm.VisibleChanged, Sub(sender, e) If Not frm.Visible Then shown.Remove(frm)
        Next
        Dim queue As New Queue(Of Action(Of Form))(handlers)
        Dim failure As Exception = Nothing
        Dim tmr As New Timer With {.Interval = 50}
        Dim dtGiveUp As Date = Date.Now.AddMinutes(1)

        AddHandler tmr.Tick, Sub()
                                 If Date.Now > dtGiveUp Then
                                     failure = New TimeoutException("Still open: " & String.Join(" | ", shown.Select(AddressOf Describe)))
                                     For Each frm As Form In shown.ToArray()
                                         frm.Close()
                                     Next
                                 End If
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                     If frm.Visible AndAlso shown.Add(frm) Then
                                         AddHandler frm.VisibleChanged, Sub(sender, e) If Not frm.Visible Then shown.Remove(frm)
                                         seen.Add(Describe(frm))
                                         If queue.Count = 0 Then
                                             seen(seen.Count - 1) = "UNEXPECTED " & seen(seen.Count - 1)
                                             frm.DialogResult = DialogResult.Cancel
                                             frm.Close()
                                         Else
                                             Dim handler As Action(Of Form) = queue.Dequeue()
                                             frm.BeginInvoke(New MethodInvoker(Sub()
                                                                                   Try
                                                                                       handler(frm)
                                                                                   Catch ex As Exception
                                                                                       If failure Is Nothing Then failure = ex
                                                                                       frm.Close()
                                                                                   End Try
                                                                               End Sub))
                                         End If
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Try
            act()
            Pump(100)
        Finally
            tmr.Dispose()
        End Try
        If Not failure Is Nothing Then Throw New Exception("A window's handler failed: " & failure.Message, failure)
        Assert.That(queue.Count, Iz.EqualTo(0), "Windows expected but not seen; seen: " & String.Join(" | ", seen))
        Return seen
    End Function

    ''' <summary>
    ''' The window's caption, and the text of a message box.
    ''' </summary>
    Public Function Describe(ByVal frm As Form) As String
        Dim fld As FieldInfo = frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        If fld Is Nothing Then Return frm.Text
        Return frm.Text & ": " & CStr(fld.GetValue(frm))
    End Function

    ''' <summary>
    ''' Clicks the button whose caption, without its &amp;, is strText.
    ''' </summary>
    Public Sub Click(ByVal ctl As Control, ByVal strText As String)
        Dim btn As Button = Find(Of Button)(ctl, Function(b) b.Text.Replace("&", "") = strText)
        Assert.That(btn, Iz.Not.Null, "No button '" & strText & "' on " & ctl.Text)
        btn.PerformClick()
    End Sub

    Public Function Find(Of T As Control)(ByVal ctl As Control, ByVal match As Func(Of T, Boolean)) As T
        For Each child As Control In ctl.Controls
            If TypeOf child Is T AndAlso match(DirectCast(child, T)) Then Return DirectCast(child, T)
            Dim found As T = Find(Of T)(child, match)
            If Not found Is Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Runs act from the message loop once the current window's loop has ended, e.g. to end the
    ''' program after answering a message box.
    ''' </summary>
    Public Sub Later(ByVal act As Action)
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 tmr.Dispose()
                                 act()
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' The control named strName inside ctl.
    ''' </summary>
    Public Function Named(ByVal ctl As Control, ByVal strName As String) As Control
        Return Find(Of Control)(ctl, Function(c) c.Name = strName)
    End Function

    ''' <summary>
    ''' A new empty folder for a test's files.
    ''' </summary>
    Public Function NewFolder() As String
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "test-" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>
    ''' Lets queued window messages and timers run for about intMs milliseconds.
    ''' </summary>
    Public Sub Pump(ByVal intMs As Integer)
        Dim dtEnd As Date = Date.Now.AddMilliseconds(intMs)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Date.Now < dtEnd
    End Sub

    ''' <summary>
    ''' A non-public field of obj.
    ''' </summary>
    Public Function Member(ByVal obj As Object, ByVal strName As String) As Object
        Dim typ As Type = obj.GetType
        Do Until typ Is Nothing
            Dim fld As FieldInfo = typ.GetField(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
            If Not fld Is Nothing Then Return fld.GetValue(obj)
            typ = typ.BaseType
        Loop
        Throw New MissingFieldException(obj.GetType.Name, strName)
    End Function

    ''' <summary>
    ''' Calls a non-public method of obj.
    ''' </summary>
    Public Function Run(ByVal obj As Object, ByVal strName As String, ByVal ParamArray args() As Object) As Object
        Return obj.GetType.GetMethod(strName, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
    End Function

End Module

''' <summary>
''' Puts a recording explorer.exe first on the PATH, in strFolder; Calls gives the arguments of
''' each start. Dispose restores the PATH.
''' </summary>
Public Class ExplorerRecorder
    Implements IDisposable

    Private ReadOnly strLog As String
    Private ReadOnly strPath As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub New(ByVal strFolder As String)
        strLog = Path.Combine(strFolder, "explorer.txt")
        Dim strBin As String = Path.Combine(strFolder, "bin")
        Directory.CreateDirectory(strBin)
        File.WriteAllText(strBin & "/explorer.exe", "#!/bin/sh" & vbLf & "printf '%s\n' ""$*"" >> '" & strLog & "'" & vbLf)
        Process.Start("chmod", "+x " & strBin & "/explorer.exe").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", strBin & ":" & strPath)
    End Sub

    Public Function Calls() As String()
        For i As Integer = 1 To 50
            If File.Exists(strLog) Then Exit For
            Pump(100)
        Next
        Pump(200)
        Return File.ReadAllLines(strLog)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", strPath)
    End Sub

End Class
