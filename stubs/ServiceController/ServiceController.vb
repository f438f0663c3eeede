' Stand-in for the Windows service manager's System.ServiceProcess.ServiceController (this machine
' has no service manager), referenced by the desktop program instead of the framework's. The
' program of a service comes from the appSettings entry named after the service (a path relative
' to the desktop program's folder); a service with no entry is not installed. Start runs that
' program under mono-service with the lock file "<program>.lock", Status reads that lock file and
' whether its process lives (Start first removes a lock file whose process is gone), Stop sends
' it SIGTERM, on which mono-service runs the service's OnStop.
Imports System.Configuration
Imports System.IO

Namespace Global.System.ServiceProcess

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

        Public Property ServiceName As String = ""

        Private ReadOnly Property Programa As String
            Get
                Dim s As String = ConfigurationManager.AppSettings(ServiceName)
                If String.IsNullOrEmpty(s) Then Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '.'.")
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, s)
            End Get
        End Property

        Public Sub Refresh()
            ' Status is read anew on every call; nothing is cached.
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return If(ProcessoID() > 0, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
            End Get
        End Property

        Private Function ProcessoID() As Integer
            Dim sLock As String = Programa & ".lock"
            If Not File.Exists(sLock) Then Return 0
            Try
                Dim pid As Integer = CInt(File.ReadAllText(sLock).Trim())
                Return If(Process.GetProcessById(pid).HasExited, 0, pid)
            Catch ex As ArgumentException
                Return 0
            End Try
        End Function

        Public Sub Start()
            Dim sProg As String = Programa
            If ProcessoID() > 0 Then Throw New InvalidOperationException("An instance of the service is already running.")
            ' A lock file left by a process that is gone would stop mono-service from starting.
            File.Delete(sProg & ".lock")
            Process.Start("mono-service", String.Format("-l:""{0}.lock"" -d:""{1}"" ""{0}""", sProg, Path.GetDirectoryName(sProg))).WaitForExit()
        End Sub

        Public Sub [Stop]()
            Dim pid As Integer = ProcessoID()
            If pid = 0 Then Throw New InvalidOperationException("Cannot stop service " & ServiceName & ": it is not started.")
            Process.Start("kill", "-TERM " & pid.ToString).WaitForExit()
        End Sub

    End Class

End Namespace
