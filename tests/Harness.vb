' What the tests share: fresh event log and settings folders, and loopback servers.
Module Harness
    Public SettingsKey As String

    ' Points the event log and the registry stand-in at new folders; call it before a service is built.
    Sub Fresh()
        Dim Root As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Environment.SetEnvironmentVariable("MONO_EVENTLOG_TYPE", "local:" & IO.Path.Combine(Root, "log"))
        Environment.SetEnvironmentVariable("REGISTRY_HKLM", IO.Path.Combine(Root, "hklm"))
        SettingsKey = IO.Directory.CreateDirectory(IO.Path.Combine(Root, "hklm", "SOFTWARE", "WebCheck", "WebCheck 24x7")).FullName
    End Sub

    Sub SetValue(ByVal Name As String, ByVal Value As String)
        IO.File.WriteAllText(IO.Path.Combine(SettingsKey, Name), Value)
    End Sub

    Sub AddUrl(ByVal Url As String)
        IO.Directory.CreateDirectory(IO.Path.Combine(SettingsKey, Url.Replace("/", "%2F")))
    End Sub

    ' Each entry of the WebChkSrv log as "<type>: <message>".
    Function Entries() As String()
        Return New EventLog("WebChkSrv").Entries.Cast(Of EventLogEntry).Select(Function(E) E.EntryType.ToString() & ": " & E.Message).ToArray()
    End Function

    ' For an entry that another process writes.
    Sub WaitFor(ByVal Entry As String)
        Dim Until As Date = Now.AddSeconds(30)
        Do Until Written(Entry) OrElse Now > Until
            Threading.Thread.Sleep(200)
        Loop
        Assert.True(Written(Entry), Entry)
    End Sub

    Private Function Written(ByVal Entry As String) As Boolean
        Try
            Return Entries().Contains(Entry)
        Catch ex As FormatException ' an entry file that the other process is still writing
            Return False
        End Try
    End Function

    ' Calls a service's own handler, such as OnStart or T1_Tick, as its host or its timer would.
    Sub Invoke(ByVal Service As Object, ByVal Name As String, ParamArray Args() As Object)
        Service.GetType().GetMethod(Name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(Service, Args)
    End Sub

    Function FreePort() As Integer
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
    End Function

    ' Runs Job while an SMTP server on 127.0.0.1:25 takes one message, and returns that message.
    Function MailSentBy(ByVal Job As Action) As String
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 25)
        Listener.Start()
        Try
            Dim Received As Task(Of String) = Task.Run(Function() Receive(Listener))
            Job()
            Return If(Received.Wait(10000), Received.Result, "")
        Finally
            Listener.Stop()
        End Try
    End Function

    Private Function Receive(ByVal Listener As Net.Sockets.TcpListener) As String
        Dim Message As New Text.StringBuilder
        Using Client As Net.Sockets.TcpClient = Listener.AcceptTcpClient(), Reader As New IO.StreamReader(Client.GetStream()), Writer As New IO.StreamWriter(Client.GetStream())
            Writer.AutoFlush = True
            Writer.Write("220 ready" & vbCrLf)
            Dim Line As String = Reader.ReadLine()
            Dim InData As Boolean = False
            Do Until Line Is Nothing OrElse Line.StartsWith("QUIT")
                If InData Then
                    InData = Line <> "."
                    If InData Then Message.AppendLine(Line) Else Writer.Write("250 ok" & vbCrLf)
                Else
                    InData = Line.StartsWith("DATA")
                    Writer.Write(If(InData, "354 go on", "250 ok") & vbCrLf)
                End If
                Line = Reader.ReadLine()
            Loop
            If Line IsNot Nothing Then Writer.Write("221 bye" & vbCrLf)
        End Using
        Return Message.ToString()
    End Function
End Module
