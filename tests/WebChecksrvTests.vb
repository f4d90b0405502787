''' <summary>
''' Tests the WebCheckSrv service by calling its handlers through reflection on fresh settings and
''' log folders. It checks that OnStart sets the timer from FTPTime in minutes and logs an error
''' when FTPTime is missing, and that a tick checks every URL key, logs found and missing sites,
''' mails the failing one, rereads FTPTime and disables the timer when FTPActive is False.
''' </summary>
Public Class WebChecksrvTests
    <Fact> Sub OnStartSetsTheTimerToFTPTimeMinutes()
        Fresh()
        SetValue("FTPTime", "2")
        Dim Service As New WebCheckSrv.WebChecksrv
        Invoke(Service, "OnStart", New Object() {New String() {}})
        Assert.True(Service.T1.Enabled)
        Service.T1.Enabled = False
        ' FTPTime of 2 minutes gives 2 × 60000 = 120000 milliseconds.
        Assert.Equal(120000.0, Service.T1.Interval)
        Invoke(Service, "OnStop")
        Assert.Contains("Information: WebCheckSrv Service Started", Entries())
        Assert.Contains("Warning: WebCheckSrv Service Stopped", Entries())
    End Sub

    <Fact> Sub OnStartWithoutFTPTimeIsAnError()
        Fresh()
        Dim Service As New WebCheckSrv.WebChecksrv
        Invoke(Service, "OnStart", New Object() {New String() {}})
        Assert.Contains(Entries(), Function(E) E.StartsWith("Error: Error in OnStart"))
        ' OnStart fails before enabling the timer, so the service never ticks.
        Assert.False(Service.T1.Enabled)
    End Sub

    <Fact> Sub TickFindsTheServedSiteAndMailsTheFailingOne()
        Fresh()
        Dim Found As String = "http://127.0.0.1:" & FreePort() & "/"
        Using Web As New Net.HttpListener
            Web.Prefixes.Add(Found)
            Web.Start()
            ' Answers a single request with an empty response, which is enough for the check to
            ' count the site as found.
            Task.Run(Sub() Web.GetContext().Response.Close())
            ' Nothing listens on this second free port, so contacting the URL fails.
            Dim Failed As String = "http://127.0.0.1:" & FreePort() & "/Index.html"
            AddUrl(Found)
            AddUrl(Failed)
            SetValue("FTPTime", "60")
            SetValue("TimeOut", "5")
            SetValue("SysAdminEMail", "admin@test.example")
            SetValue("EMailSerNam", "127.0.0.1")
            Dim Service As New WebCheckSrv.WebChecksrv
            Invoke(Service, "OnStart", New Object() {New String() {}})
            ' Changed after OnStart so the tick's reread is visible: 3 minutes becomes 180000
            ' milliseconds below.
            SetValue("FTPTime", "3")
            SetValue("FTPActive", "False")
            Dim Mail As String = MailSentBy(Sub() Invoke(Service, "T1_Tick", Nothing, Nothing))
            Assert.Contains("Information: T1 Found URL for " & Found, Entries())
            Assert.Contains("Warning: T1 Did Not Find URL for " & Failed, Entries())
            Assert.Contains("To: admin@test.example", Mail)
            Assert.Contains("Subject: WebCheck 24x7 Alert", Mail)
            Assert.Contains("Error contacting URL at " & Failed, Mail)
            Assert.Equal(180000.0, Service.T1.Interval)
            Assert.False(Service.T1.Enabled)
        End Using
    End Sub
End Class
