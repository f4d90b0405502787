' Runs as a Windows service that regularly requests each URL listed as a registry subkey under
' HKLM\SOFTWARE\<CompanyName>\<ProductName> and writes the results to an event log. OnStart starts
' timer T1 at an interval read from that key. Each T1_Tick reloads the URL list into Dt through
' LoadData, probes each row with CheckIt, and mails an alert for every site that fails. All
' settings are values on the same product key, read through GetAppSetting. WLog is called from
' every method, and its error path also requests a stop of the service.
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class WebChecksrv
    Inherits System.ServiceProcess.ServiceBase

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Log and source names are set in InitializeComponent. WLog creates the source on first use if
    ''' it does not exist.
    ''' </summary>
    Friend WithEvents EL As System.Diagnostics.EventLog
    ''' <summary>
    ''' Elapsed on a System.Timers.Timer runs on a thread-pool thread. Its handler is attached in
    ''' OnStart, not through Handles.
    ''' </summary>
    Public WithEvents T1 As New System.Timers.Timer
    ''' <summary>
    ''' One column of URLs, rebuilt on every tick by LoadData.
    ''' </summary>
    Public Dt As New System.Data.DataTable
    Dim myReq As System.Net.HttpWebRequest
    Dim MyResp As System.Net.HttpWebResponse
    ''' <summary>
    ''' Holds the last exception caught in CheckIt, so T1_Tick can put its message in the alert
    ''' right after CheckIt returns True.
    ''' </summary>
    Dim Exx As Exception


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Add initialization code after the call to MyBase.New()
    End Sub

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' The main entry point for the process
    <MTAThread()> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' The array holds a single service instance, and Run blocks until that service stops.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New WebChecksrv}

        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.EL = New System.Diagnostics.EventLog
        CType(Me.EL, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'EL
        '
        Me.EL.Log = "WebChkSrv"
        Me.EL.Source = "WebChkSrv"
        '
        'WebChecksrv
        '
        Me.ServiceName = "WebCheckSrv"
        CType(Me.EL, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        Try
            ' The column is added once per start. LoadData and T1_Tick address it by index 0.
            Dt.Columns.Add("SiteToCheck")

            WLog("WebCheckSrv Service Started", True)
            AddHandler Me.T1.Elapsed, AddressOf T1_Tick
            ' Example: FTPTime = 5 gives 5 * 60000 = 300000 ms, so one tick every five minutes. An
            ' empty value fails to convert, and the Catch then logs an error.
            T1.Interval = GetAppSetting("FTPTime") * 60000
            T1.Enabled = True
        Catch ex As Exception
            WLog("Error in OnStart " & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, False)
        End Try

    End Sub

    Sub LoadData()
        Dim Str As Array
        Dim I As Integer

        Str = GetUrlList()

        ' Clearing before refilling stops deleted registry subkeys from being checked again.
        Dt.Rows.Clear()


        Dim R As DataRow

        ' If GetUrlList returned Nothing, Str.Length throws, and T1_Tick logs the error and
        ' the service stops.
        For I = 0 To Str.Length - 1
            R = Dt.NewRow
            R.Item(0) = Str.GetValue(I)
            Dt.Rows.Add(R)
        Next

    End Sub
    ''' <summary>
    ''' Reads a value from the subkey named by TheUrl, creating missing keys along the way. Any
    ''' exception yields DefVal.
    ''' </summary>
    Function GetUrlSetting(ByVal TheUrl As String, ByVal Keyname As String, Optional ByVal DefVal As String = "") As String
        Dim Ret As String
        Try
            Using SoftwareKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE"), CompanyKey As RegistryKey = SoftwareKey.CreateSubKey(Application.CompanyName),
                  ProductKey As RegistryKey = CompanyKey.CreateSubKey(Application.ProductName)

                Using UrlKey As RegistryKey = ProductKey.CreateSubKey(TheUrl)

                    Ret = UrlKey.GetValue(Keyname, DefVal)
                End Using
            End Using

        Catch ex As Exception
            Ret = DefVal

        End Try
        Return Ret

    End Function
    Function GetUrlList() As Array
        Dim ret As Array
        Try
            Using SoftwareKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE"), CompanyKey As RegistryKey = SoftwareKey.CreateSubKey(Application.CompanyName),
                  ProductKey As RegistryKey = CompanyKey.CreateSubKey(Application.ProductName)

                ' Each subkey name under the product key is taken as one URL to check.
                ret = ProductKey.GetSubKeyNames
            End Using
        Catch ex As Exception
            ret = Nothing
        End Try
        Return ret
    End Function
    Private Sub T1_Tick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            WLog("T1 Timer Fired", True)
            LoadData()
            ' Keeps another Elapsed from starting while slow requests are still running. T1 is
            ' enabled again from FTPActive below.
            T1.Enabled = False 'Disable The T1 Timer While WE check
            WLog("Registry List Read", True)
            Dim R As DataRow
            Dim DoStop As Boolean = False
            For Each R In Dt.Rows
                WLog("Start Check For Site: " & R(0), True)
                ' CheckIt returns True when the request threw.
                Dim HasFailed = CheckIt(R(0))

                If HasFailed Then
                    WLog("T1 Did Not Find URL for " & R(0), True, True)
                    Send_EMail("Error contacting URL at " & R(0) & vbCrLf & Exx.Message, "WebCheck 24x7 Alert", GetAppSetting("SysAdminEMail", "admin@company.example"))
                    DoStop = True
                Else
                    WLog("T1 Found URL for " & R(0), True)
                End If

            Next
            ' The loop is not cut short, so every failing site gets its alert before one stop is
            ' requested.
            If DoStop Then Service_Stop("WebCheckSrv", New System.ServiceProcess.ServiceController)
            T1.Interval = GetAppSetting("FTPTime") * 60000
            ' FTPActive is read on each tick. "False" leaves T1 off, and the next line then stops
            ' the service.
            T1.Enabled = CBool(GetAppSetting("FTPActive"))
            If T1.Enabled = False Then Service_Stop("WebCheckSrv", New System.ServiceProcess.ServiceController)
        Catch ex As Exception
            WLog("Error in T1_Tick " & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, False)
        End Try
    End Sub
    Private Function CheckIt(ByVal URL As String) As Boolean
        Dim Ret As Boolean = False
        Try
            myReq = System.Net.WebRequest.Create(URL)
            If Not IsNothing(myReq) Then
                ' Example: TimeOut = 30 gives a 30000 ms timeout. An empty value throws inside the
                ' Try and is counted as a failed site.
                myReq.Timeout = CDbl(GetAppSetting("TimeOut")) * 1000
                ' GetResponse throws for error HTTP statuses as well as for network failures.
                ' Closing the response releases the connection.
                MyResp = myReq.GetResponse
                MyResp.Close()
            End If
        Catch ex As Exception
            Exx = ex
            Ret = True
        Finally
            myReq = Nothing
            MyResp = Nothing
        End Try
        Return Ret
    End Function
    Protected Overrides Sub OnStop()
        ' Logged as a warning, so it is written whatever the Trace setting is.
        WLog("WebCheckSrv Service Stopped", True, True)

    End Sub
    Public Sub WLog(ByVal msg As String, ByVal Isinfo As Boolean, Optional ByVal IsWarning As Boolean = False)
        Try


            If EventLog.SourceExists(EL.Source) = False Then
                EventLog.CreateEventSource(EL.Source, EL.Log)
            End If
            If Isinfo Then
                If IsWarning Then
                    EL.WriteEntry(msg, EventLogEntryType.Warning)
                Else
                    ' Trace defaults to "True", so informational messages are written unless the
                    ' setting converts to False.
                    If GetAppSetting("Trace", "True") Then
                        EL.WriteEntry(msg)
                    End If
                End If
                ' Keeps informational messages off the error path below.
                Exit Sub
            End If
            EL.WriteEntry(msg, EventLogEntryType.Error)
            If GetAppSetting("SendEMail", "False") Then
                Send_EMail(msg, "WebCheck 24x7 Service Alert - An Error Occurred In WebCheckSrv Process", GetAppSetting("SysAdminEMail", "admin@company.example"))
            End If
            ' Every error-level message ends by requesting a stop of this service.
            Service_Stop("WebCheckSrv", New System.ServiceProcess.ServiceController)
        Catch ex As Exception
            ' Writes straight to EL instead of calling WLog, so a failure here does not call WLog
            ' again.
            EL.WriteEntry(ex.Message & vbCrLf & ex.StackTrace, EventLogEntryType.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True unless building or sending the message threw. A failed send is logged as a
    ''' warning, which neither mails nor stops the service, so WLog and Send_EMail do not call each
    ''' other in a loop.
    ''' </summary>
    Function Send_EMail(ByVal TxtBody As String, ByVal TxtSubject As String, ByVal EMTo As String) As Boolean
        Send_EMail = True
        Try
            Using oMessage As New System.Net.Mail.MailMessage( _
                           GetAppSetting("EMailSender", "admin@company.example"), EMTo, TxtSubject, TxtBody)
                oMessage.IsBodyHtml = False


                ' EMailSerNam gives the SMTP host name.
                Using Smtp As New System.Net.Mail.SmtpClient(GetAppSetting("EMailSerNam", "mail.company.example"))
                    Smtp.Send(oMessage)
                End Using
            End Using

        Catch ex As Exception
            Send_EMail = False
            WLog("Send E-Mail Failed" & vbCrLf & ex.Message, True, True)
        End Try

    End Function
    ''' <summary>
    ''' Returns True only when the named service was Running and Stop was issued. Any exception
    ''' leaves the result False.
    ''' </summary>
    Public Function Service_Stop(ByVal SerName As String, ByRef SC As System.ServiceProcess.ServiceController) As Boolean
        Try
            Service_Stop = False
            SC.ServiceName = SerName
            ' Refresh makes Status reflect the service named just above.
            SC.Refresh()
            If SC.Status = ServiceProcess.ServiceControllerStatus.Running Then
                SC.Stop()
                Service_Stop = True
            End If
        Catch ex As Exception
            'Do Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads a named value from the product key, creating missing keys along the way. Returns
    ''' DefVal when the value is absent or any exception occurs. Callers rely on implicit conversion
    ''' of the returned string.
    ''' </summary>
    Function GetAppSetting(ByVal Keyname As String, Optional ByVal DefVal As String = "") As String
        Try
            Using SoftwareKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE"), CompanyKey As RegistryKey = SoftwareKey.CreateSubKey(Application.CompanyName),
                  ProductKey As RegistryKey = CompanyKey.CreateSubKey(Application.ProductName)
                GetAppSetting = ProductKey.GetValue(Keyname, DefVal)
            End Using
        Catch ex As Exception
            GetAppSetting = DefVal
        End Try

    End Function
End Class
