' Stand-in for the Windows Service Control Manager, compiled into both services when they are not
' built on Windows. A service is installed when <ServiceName>.exe stands beside the running service.
' Start runs it under mono-service with the lock file <ServiceName>.lock beside it, first removing
' a lock file left by a process that is gone; Stop sends SIGTERM to the pid in that lock file, and
' the service is Running while that pid lives.
Namespace Global.System.ServiceProcess

    Public Class ServiceController
        Inherits ComponentModel.Component
        Public Property ServiceName As String

        Public Sub Refresh()
        End Sub

        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                Return If(Pid() = 0, ServiceControllerStatus.Stopped, ServiceControllerStatus.Running)
            End Get
        End Property

        Public Sub Start()
            If Pid() = 0 Then IO.File.Delete(LockFile())
            Run("mono-service", "-l:" & LockFile() & " " & ExePath())
        End Sub

        Public Sub [Stop]()
            Run("kill", "-TERM " & Pid())
        End Sub

        Private Function ExePath() As String
            Dim Path As String = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), ServiceName & ".exe")
            If Not IO.File.Exists(Path) Then Throw New InvalidOperationException("Service " & ServiceName & " was not found.")
            Return Path
        End Function

        Private Function LockFile() As String
            Return IO.Path.ChangeExtension(ExePath(), ".lock")
        End Function

        Private Function Pid() As Integer
            Dim Lock As String = LockFile()
            If Not IO.File.Exists(Lock) Then Return 0
            Dim Id As Integer = CInt(IO.File.ReadAllText(Lock).Trim())
            Return If(IO.Directory.Exists("/proc/" & Id), Id, 0)
        End Function

        Private Shared Sub Run(ByVal FileName As String, ByVal Arguments As String)
            Process.Start(New ProcessStartInfo(FileName, Arguments) With {.UseShellExecute = False}).WaitForExit()
        End Sub
    End Class
End Namespace
