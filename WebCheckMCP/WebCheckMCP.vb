' Keeps another Windows service running or stopped to match a registry flag, checking once a
' minute, and reports through the event log and optional e-mail. OnStart arms the timer T1, and
' each tick passes the FTPActive setting to ControlService. ControlService calls Service_Start or
' Service_Stop, and it sends a notice only when one of them reports that it issued a command.
' Every setting is read through GetAppSetting. LastIntError is shared so that a failure inside a
' helper can be shown in a later log entry.
Imports System.Configuration.Install
Imports System.Timers
Imports System.ServiceProcess
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Net.Mail

Public Class WebCheckMCP
    ''' <summary>
    ''' Holds the message and stack trace of the latest failure in Send_EMail, Service_Stop or
    ''' Service_Start, and ControlService appends it when a notice e-mail fails.
    ''' </summary>
    Dim LastIntError As String = ""

    Protected Overrides Sub OnStart(ByVal args() As String)
        WLog("WebCheckMCP Service Started", True)
        T1.Interval = 60000
        T1.Enabled = True
        AddHandler T1.Elapsed, AddressOf T1_Tick
    End Sub

    Private Sub T1_Tick(sender As System.Object, e As System.Timers.ElapsedEventArgs)
        '
        'Event Raised when 1 minute passes
        '
        WLog("Timer went off for WebCheckMCP", True)
        Try
            ' The timer is disabled while the service call runs so ticks cannot overlap; if
            ' anything throws before it is re-enabled, the timer stays off.
            T1.Enabled = False
            ' For example, FTPActive "True" starts WebCheckSrv if it is stopped, and a missing
            ' value gives "False", which stops it if it is running.
            ControlService("WebCheckSrv", CBool(GetAppSetting("FTPActive", "False")))
            T1.Enabled = True
        Catch ex As Exception
            WLog("Error in Timer1_Elapsed of WebCheckMCP" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, False)
        End Try
    End Sub
    Private Sub ControlService(ByVal ServiceName As String, ByVal IsActive As Boolean)
        '
        '   Procedure to restart the WebCheckSrv Service
        '
        Dim SC As New System.ServiceProcess.ServiceController
        Try
            If IsActive Then
                ' Service_Start returns True only when it actually requested a start, so the
                ' notice goes out once per change rather than every minute.
                If Service_Start(ServiceName, SC) Then
                    WLog(ServiceName & " Started by WebCheckMCP Service Controller", True, True)
                    If CBool(GetAppSetting("SCEMail_Active", "True")) Then
                        ' The default 0 becomes "0", and CBool("0") is False, so these e-mails
                        ' stay off unless EMMCP is set.
                        If CBool(GetAppSetting("EMMCP", 0)) Then
                            If Send_EMail(ServiceName & " Started by WebCheckMCP Service Controller", "WebCheck 24x7 Service Notice", GetAppSetting("SysAdminEMail", "")) = False Then
                                WLog("Start Service Send E-Mail Failed" & vbCrLf & LastIntError, True, True)
                            End If
                        End If
                    End If
                End If
            Else
                If Service_Stop(ServiceName, SC) Then
                    WLog(ServiceName & " Stopped By WebCheckMCP Service Controller", True, True)
                    ' Registry value names are case-insensitive, so this reads the same value as
                    ' the check in the start branch.
                    If CBool(GetAppSetting("SCEmail_Active", "True")) Then
                        If CBool(GetAppSetting("EMMCP", 0)) Then
                            If Send_EMail(ServiceName & " Stopped By WebCheckMCP Service Controller", "WebCheck 24x7 Service Notice", GetAppSetting("SysAdminEMail", "")) = False Then
                                WLog("Stop Service Send E-Mail Failed" & vbCrLf & LastIntError, True, True)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WLog("WebCheckMCP - Error in ProcProc" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, False)
        Finally
            ' The controller is disposed on every path, including after an exception.
            SC.Dispose()
        End Try
    End Sub
    Protected Overrides Sub OnStop()
        WLog("WebCheckMCP Service Is Stopping", True, True)

    End Sub


    ''' <summary>
    ''' Info entries are written only while Trace is on, and warnings are always written. Errors are
    ''' written, optionally e-mailed, and then this service stops itself. Creating a missing event
    ''' source needs administrative rights.
    ''' </summary>
    Public Sub WLog(ByVal msg As String, ByVal Isinfo As Boolean, Optional ByVal IsWarning As Boolean = False)
        Try

            If Not System.Diagnostics.EventLog.SourceExists(EL.Source) Then
                System.Diagnostics.EventLog.CreateEventSource(EL.Source, EL.Log)
            End If

            If Isinfo Then
                If IsWarning Then
                    EL.WriteEntry(msg, EventLogEntryType.Warning)
                Else
                    If CBool(GetAppSetting("Trace", "True")) Then EL.WriteEntry(msg)
                End If
            Else
                EL.WriteEntry(msg, EventLogEntryType.Error)
                If CBool(GetAppSetting("SendEMail", "False")) Then Send_EMail(msg, "An Error Occurred In WebCheckMCP Process", GetAppSetting("SysAdminEMail", "admin@company.example"))
                Service_Stop("WebCheckMCP", New System.ServiceProcess.ServiceController) 'Something went wrong. Lets stop the service so it can be looked into.
            End If
        Catch ex As Exception
            EL.WriteEntry(ex.Message & vbCrLf & ex.StackTrace, EventLogEntryType.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns False on any send failure, and the exception is kept in LastIntError.
    ''' </summary>
    Public Function Send_EMail(ByVal TxtBody As String, ByVal TxtSubject As String, ByVal EMTo As String) As Boolean
        Dim RV As Boolean = True
        Try
            Using message As New MailMessage(GetAppSetting("EMailSender", "admin@company.example"), EMTo, TxtSubject, TxtBody)
                message.IsBodyHtml = False
                Using smtp As New SmtpClient(GetAppSetting("EMailSerNam", "mail.company.example"))
                    smtp.Send(message)
                End Using
            End Using
        Catch ex As Exception
            LastIntError = ex.Message & vbCrLf & ex.StackTrace
            RV = False
        End Try
        Return RV
    End Function
    ''' <summary>
    ''' Returns True only when the service was Running and Stop was issued, without waiting for it
    ''' to finish stopping. Failures are logged as warnings, so WLog's error branch, which stops
    ''' this service, is never reached from here.
    ''' </summary>
    Public Function Service_Stop(ByVal SerName As String, ByRef SC As System.ServiceProcess.ServiceController) As Boolean
        Try
            Service_Stop = False
            SC.ServiceName = SerName
            ' Refresh is needed because the controller is reused and its cached Status could be
            ' stale.
            SC.Refresh()
            If SC.Status = ServiceProcess.ServiceControllerStatus.Running Then
                SC.Stop()
                Service_Stop = True
            End If
        Catch ex As Exception
            LastIntError = ex.Message & vbCrLf & ex.StackTrace
            WLog("Stop " & SerName & " Failed" & vbCrLf & LastIntError, True, True)
        End Try
    End Function

    Public Function Service_Start(ByVal SerName As String, ByRef SC As System.ServiceProcess.ServiceController) As Boolean
        Try
            Service_Start = False
            SC.ServiceName = SerName
            SC.Refresh()
            ' Only a Stopped service is started, so pending states return False and are retried on
            ' the next tick.
            If SC.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                SC.Start()
                Service_Start = True
            End If
        Catch ex As Exception
            LastIntError = ex.Message & vbCrLf & ex.StackTrace
            WLog("Start " & SerName & " Failed" & vbCrLf & LastIntError, True, True)
        End Try
    End Function
    '
    '       Registry Application Settings
    '

    Public Function GetAppSetting(ByVal Keyname As String, Optional ByVal DefVal As String = "") As String
        Try
            ' CreateSubKey opens the key, or creates it if absent, at
            ' HKLM\SOFTWARE\CompanyName\ProductName, taking both names from the assembly
            ' attributes.
            Using SoftwareKey As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE"), CompanyKey As RegistryKey = SoftwareKey.CreateSubKey(Application.CompanyName),
                  ProductKey As RegistryKey = CompanyKey.CreateSubKey(Application.ProductName)
                Return ProductKey.GetValue(Keyname, DefVal)
            End Using
        Catch
            ' If the registry cannot be opened, for example without write access to HKLM, the
            ' caller receives its default as though the value were missing.
            Return DefVal
        End Try

    End Function
End Class
