''' <summary>
''' Drives the WebCheckMCP service by calling its handlers through reflection, after Fresh gives
''' each test empty settings and event log folders. One test checks the start and stop entries and
''' the one-minute timer; one sets FTPActive so that ticks start WebCheckSrv as a separate process,
''' mail the administrator, avoid a second start and finally stop it; one checks that a non-boolean
''' FTPActive is logged, mailed and disables the timer.
''' </summary>
Public Class WebCheckMCPTests
    <Fact> Sub OnStartStartsTheMinuteTimerAndOnStopWarns()
        Fresh()
        Dim Service As New WebCheckMCP.WebCheckMCP
        Invoke(Service, "OnStart", New Object() {New String() {}})
        Assert.True(Service.T1.Enabled)
        ' Disabled at once so the timer cannot fire on its own while the test runs.
        Service.T1.Enabled = False
        Assert.Equal(60000.0, Service.T1.Interval)
        Invoke(Service, "OnStop")
        Assert.Contains("Information: WebCheckMCP Service Started", Entries())
        Assert.Contains("Warning: WebCheckMCP Service Is Stopping", Entries())
    End Sub

    <Fact> Sub TicksStartWebCheckSrvOnceAndStopIt()
        Fresh()
        SetValue("FTPActive", "True")
        SetValue("FTPTime", "60")
        SetValue("EMMCP", "True")
        SetValue("SysAdminEMail", "admin@test.example")
        SetValue("EMailSerNam", "127.0.0.1")
        Dim Service As New WebCheckMCP.WebCheckMCP
        Try
            Dim Mail As String = MailSentBy(Sub() Invoke(Service, "T1_Tick", Nothing, Nothing))
            ' WebCheckSrv writes this entry from its own process, so it is polled for up to 30
            ' seconds.
            WaitFor("Information: WebCheckSrv Service Started")
            Assert.Contains("To: admin@test.example", Mail)
            Assert.Contains("WebCheckSrv Started by WebCheckMCP Service Controller", Mail)
            Invoke(Service, "T1_Tick", Nothing, Nothing)
            ' Exactly one start warning after two ticks shows the second tick found WebCheckSrv
            ' running and left it alone.
            Assert.Single(Entries(), "Warning: WebCheckSrv Started by WebCheckMCP Service Controller")
        Finally
            ' Run even when an assertion fails, so the started WebCheckSrv process is always
            ' stopped by this last tick.
            SetValue("FTPActive", "False")
            Invoke(Service, "T1_Tick", Nothing, Nothing)
            Service.T1.Enabled = False
        End Try
        WaitFor("Warning: WebCheckSrv Service Stopped")
        Assert.Contains("Warning: WebCheckSrv Stopped By WebCheckMCP Service Controller", Entries())
    End Sub

    <Fact> Sub FTPActiveThatIsNoBooleanIsAnErrorThatIsMailed()
        Fresh()
        SetValue("FTPActive", "maybe")
        SetValue("SendEMail", "True")
        SetValue("EMailSerNam", "127.0.0.1")
        Dim Service As New WebCheckMCP.WebCheckMCP
        Dim Mail As String = MailSentBy(Sub() Invoke(Service, "T1_Tick", Nothing, Nothing))
        Assert.Contains(Entries(), Function(E) E.StartsWith("Error: Error in Timer1_Elapsed of WebCheckMCP"))
        Assert.Contains("Subject: An Error Occurred In WebCheckMCP Process", Mail)
        Assert.False(Service.T1.Enabled)
    End Sub
End Class
