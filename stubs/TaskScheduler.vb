' STAND-IN for the Windows task scheduler library (namespace TaskScheduler), which can't run
' here. Tasks are kept as "<name>.job" text files in one folder (TASKSCHEDULER_DIR, else
' ~/.local/share/TaskScheduler), so they survive a restart. Nothing fires a trigger at its time:
' a task runs when Run is called.
Imports System.IO

Namespace TaskScheduler

    Public Enum TaskFlags
        ''' <summary>
        ''' Only Disabled is defined here, while the real TaskFlags enum also holds the library's
        ''' other task flags.
        ''' </summary>
        Disabled = &H4
    End Enum

    Public Enum TaskStatus
        Ready = &H41300
        Running = &H41301
        NeverRun = &H41303
    End Enum

    Public Class ScheduledTasks
        Implements IDisposable

        Private Shared Function Folder() As String
            Dim strFolder As String = Environment.GetEnvironmentVariable("TASKSCHEDULER_DIR")
            If String.IsNullOrEmpty(strFolder) Then
                strFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "TaskScheduler")
            End If
            Directory.CreateDirectory(strFolder)
            Return strFolder
        End Function

        Friend Shared Function FilePath(ByVal strName As String) As String
            Return Path.Combine(Folder(), strName & ".job")
        End Function

        ''' <summary>
        ''' File names of the tasks, "<name>.job".
        ''' </summary>
        Public Function GetTaskNames() As String()
            Dim arrFiles() As String = Directory.GetFiles(Folder(), "*.job")
            For i As Integer = 0 To arrFiles.Length - 1
                arrFiles(i) = Path.GetFileName(arrFiles(i))
            Next
            Return arrFiles
        End Function

        Public Function OpenTask(ByVal strName As String) As Task
            If Not File.Exists(FilePath(strName)) Then Throw New ArgumentException("The task '" & strName & "' doesn't exist.")
            Return New Task(strName)
        End Function

        Public Function CreateTask(ByVal strName As String) As Task
            If File.Exists(FilePath(strName)) Then Throw New ArgumentException("The task '" & strName & "' already exists.")
            Return New Task(strName)
        End Function

        Public Function DeleteTask(ByVal strName As String) As Boolean
            If Not File.Exists(FilePath(strName)) Then Return False
            File.Delete(FilePath(strName))
            Return True
        End Function

        ''' <summary>
        ''' Nothing is held open between calls here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class DailyTrigger
        Public ReadOnly Hour, Minute, DaysInterval As Integer

        Public Sub New(ByVal intHour As Integer, ByVal intMinute As Integer, ByVal intDays As Integer)
            Hour = intHour : Minute = intMinute : DaysInterval = intDays
        End Sub

        Public Overrides Function ToString() As String
            Return String.Format("Daily at {0:00}:{1:00}, every {2} day(s)", Hour, Minute, DaysInterval)
        End Function
    End Class

    ''' <summary>
    ''' One task; its file is read when it is opened and written by Save.
    ''' </summary>
    Public Class Task
        Private ReadOnly strName As String
        Public ApplicationName As String = ""
        Public Parameters As String = ""
        Public Comment As String = ""
        Public MaxRunTime As TimeSpan = TimeSpan.FromHours(72)
        Public Priority As ProcessPriorityClass = ProcessPriorityClass.Normal
        Public Flags As TaskFlags = 0
        Public ReadOnly Triggers As New List(Of DailyTrigger)
        Private strAccount As String = ""
        Private intStatus As TaskStatus = TaskStatus.NeverRun
        Private dtLastRun As Date = Date.MinValue
        Private intExitCode As Integer

        Friend Sub New(ByVal strTaskName As String)
            strName = strTaskName
            If Not File.Exists(ScheduledTasks.FilePath(strName)) Then Exit Sub
            For Each strLine As String In File.ReadAllLines(ScheduledTasks.FilePath(strName))
                Dim strValue As String = strLine.Substring(strLine.IndexOf("=") + 1)
                Select Case strLine.Substring(0, strLine.IndexOf("="))
                    Case "ApplicationName" : ApplicationName = strValue
                    Case "Parameters" : Parameters = strValue
                    Case "Comment" : Comment = strValue
                    Case "AccountName" : strAccount = strValue
                    Case "MaxRunTime" : MaxRunTime = TimeSpan.Parse(strValue)
                    Case "Priority" : Priority = CType(CInt(strValue), ProcessPriorityClass)
                    Case "Flags" : Flags = CType(CInt(strValue), TaskFlags)
                    Case "Status" : intStatus = CType(CInt(strValue), TaskStatus)
                    Case "MostRecentRunTime" : dtLastRun = Date.Parse(strValue, Globalization.CultureInfo.InvariantCulture)
                    Case "ExitCode" : intExitCode = CInt(strValue)
                    Case "Trigger"
                        Dim arrParts() As String = strValue.Split(","c)
                        Triggers.Add(New DailyTrigger(CInt(arrParts(0)), CInt(arrParts(1)), CInt(arrParts(2))))
                End Select
            Next
        End Sub

        ''' <summary>
        ''' The password is not kept: nothing here signs in as the account.
        ''' </summary>
        Public Sub SetAccountInformation(ByVal strAccountName As String, ByVal strPassword As String)
            strAccount = strAccountName
        End Sub

        Public ReadOnly Property AccountName() As String
            Get
                Return strAccount
            End Get
        End Property

        Public ReadOnly Property Status() As TaskStatus
            Get
                Return intStatus
            End Get
        End Property

        Public ReadOnly Property MostRecentRunTime() As Date
            Get
                Return dtLastRun
            End Get
        End Property

        Public ReadOnly Property ExitCode() As Integer
            Get
                Return intExitCode
            End Get
        End Property

        Public Sub Save()
            Dim lines As New List(Of String)
            lines.Add("ApplicationName=" & ApplicationName)
            lines.Add("Parameters=" & Parameters)
            lines.Add("Comment=" & Comment)
            lines.Add("AccountName=" & strAccount)
            lines.Add("MaxRunTime=" & MaxRunTime.ToString())
            lines.Add("Priority=" & CInt(Priority))
            lines.Add("Flags=" & CInt(Flags))
            lines.Add("Status=" & CInt(intStatus))
            lines.Add("MostRecentRunTime=" & dtLastRun.ToString("o"))
            lines.Add("ExitCode=" & intExitCode)
            For Each trg As DailyTrigger In Triggers
                lines.Add("Trigger=" & trg.Hour & "," & trg.Minute & "," & trg.DaysInterval)
            Next
            File.WriteAllLines(ScheduledTasks.FilePath(strName), lines.ToArray())
        End Sub

        ''' <summary>
        ''' This Close does nothing. In the real library, Close releases the task's underlying COM
        ''' object.
        ''' </summary>
        Public Sub Close()
        End Sub

        ''' <summary>
        ''' Starts ApplicationName with Parameters now. The run time is saved at once; the exit
        ''' code and the Ready status once the program ends.
        ''' </summary>
        Public Sub Run()
            ' This stub starts the program directly from the calling process. The real Task.Run
            ' asks the Windows Task Scheduler service to start the task, which runs it under the
            ' task's own account.
            Dim prc As Process = Process.Start(ApplicationName, Parameters)
            intStatus = TaskStatus.Running
            dtLastRun = Date.Now
            Save()
            prc.EnableRaisingEvents = True
            AddHandler prc.Exited, AddressOf RunEnded
            If prc.HasExited Then RunEnded(prc, EventArgs.Empty)
        End Sub

        Private Sub RunEnded(ByVal sender As Object, ByVal e As EventArgs)
            SyncLock Me
                If intStatus <> TaskStatus.Running Then Exit Sub
                Dim tskNow As New Task(strName)
                tskNow.intExitCode = DirectCast(sender, Process).ExitCode
                tskNow.intStatus = TaskStatus.Ready
                tskNow.Save()
                intStatus = TaskStatus.Ready
            End SyncLock
        End Sub

        ''' <summary>
        ''' Shows the task's settings with OK and Cancel; True when OK was pressed.
        ''' </summary>
        Public Function DisplayPropertySheet() As Boolean
            ' The real DisplayPropertySheet opens the Windows task property sheet, where the
            ' settings can be changed. This stub only lists them in a message box, so pressing OK
            ' changes nothing.
            Dim strText As String = "Run: " & ApplicationName & " " & Parameters & Environment.NewLine & _
                "Comment: " & Comment & Environment.NewLine & "Account: " & strAccount & Environment.NewLine & _
                "Enabled: " & ((Flags And TaskFlags.Disabled) = 0).ToString() & Environment.NewLine & _
                "Maximum run time: " & MaxRunTime.ToString() & Environment.NewLine & "Priority: " & Priority.ToString()
            For Each trg As DailyTrigger In Triggers
                strText &= Environment.NewLine & "Trigger: " & trg.ToString()
            Next
            Return System.Windows.Forms.MessageBox.Show(strText, strName, System.Windows.Forms.MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.OK
        End Function

    End Class

End Namespace
