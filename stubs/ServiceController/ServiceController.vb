' Stand-in for System.ServiceProcess.ServiceController (Windows' service manager), which throws
' NotImplementedException under Mono. The five services run here as mono-service processes: a
' service is installed when its exe is in Folder (the tool's own folder), and running while the
' pid in its lock file <LockFolder>/<exe name>.lock is alive.
Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController
        Implements IDisposable

        Public Shared Folder As String = AppDomain.CurrentDomain.BaseDirectory
        Public Shared LockFolder As String = IO.Path.GetTempPath()
        Private Shared ReadOnly Names() As String = {"PMPtnData", "PMPtnEngine", "PMPtnExpert", "PMPtnRate", "PMPtnSimu"}

        Public ReadOnly Property ServiceName As String

        Public Sub New(ByVal name As String)
            ServiceName = name
        End Sub

        Public Shared Function GetServices() As ServiceController()
            Return (From n In Names Where IO.File.Exists(ExeFile(n)) Select New ServiceController(n)).ToArray()
        End Function

        Private Shared Function ExeFile(ByVal name As String) As String
            Return IO.Path.Combine(Folder, If(name = "PMPtnData", "PMDataCollect", name) & ".exe")
        End Function

        Private Function LockFile() As String
            Return IO.Path.Combine(LockFolder, IO.Path.GetFileNameWithoutExtension(ExeFile(ServiceName)) & ".lock")
        End Function

        ' The pid of the running service, 0 when it is not running.
        Private Function Pid() As Integer
            Dim id As Integer
            If IO.File.Exists(LockFile()) AndAlso Integer.TryParse(IO.File.ReadAllText(LockFile()).Trim(), id) AndAlso IO.Directory.Exists("/proc/" & id) Then Return id
            Return 0
        End Function

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If Not IO.File.Exists(ExeFile(ServiceName)) Then Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '.'.")
                Return If(Pid() = 0, ServiceControllerStatus.Stopped, ServiceControllerStatus.Running)
            End Get
        End Property

        Public Sub Start()
            If Status = ServiceControllerStatus.Running Then Throw New InvalidOperationException("An instance of the service is already running.")
            ' mono-service refuses to start while a lock file is left over from a dead process.
            IO.File.Delete(LockFile())
            Run("mono-service", """-d:" & IO.Path.GetDirectoryName(ExeFile(ServiceName)) & "/"" ""-l:" & LockFile() & """ """ & ExeFile(ServiceName) & """")
        End Sub

        Public Sub [Stop]()
            If Status <> ServiceControllerStatus.Running Then Throw New InvalidOperationException("The service has not been started.")
            Run("kill", Pid().ToString())
        End Sub

        ' mono-service resumes a paused service on SIGUSR2.
        Public Sub [Continue]()
            Run("kill", "-USR2 " & Pid().ToString())
        End Sub

        Public Sub Refresh()
        End Sub

        Public Sub WaitForStatus(ByVal desiredStatus As ServiceControllerStatus, ByVal timeout As TimeSpan)
            Dim deadline As Date = Now + timeout
            While Status <> desiredStatus
                If Now > deadline Then Throw New TimeoutException("Service " & ServiceName & " did not reach " & desiredStatus.ToString() & " in time.")
                Threading.Thread.Sleep(250)
            End While
        End Sub

        ' Nothing is held open between calls.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Private Shared Sub Run(ByVal file As String, ByVal args As String)
            Using p As Process = Process.Start(New ProcessStartInfo(file, args) With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
        End Sub
    End Class
End Namespace
