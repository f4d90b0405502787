''' <summary>
''' Loads WebCheckMCP.exe and WebCheckSrv.exe from the test output folder, finds the single type
''' marked RunInstaller in each, and creates it as installutil would. Each installer must hold
''' exactly one ServiceInstaller, named as its exe, with Automatic start for WebCheckMCP and Manual
''' start for WebCheckSrv, and exactly one ServiceProcessInstaller that runs as LocalSystem.
''' </summary>
Public Class InstallerTests
    ' What installutil finds in each exe: its RunInstaller class and the service that it registers.
    <Theory>
    <InlineData("WebCheckMCP", ServiceProcess.ServiceStartMode.Automatic)>
    <InlineData("WebCheckSrv", ServiceProcess.ServiceStartMode.Manual)>
    Sub EachExeInstallsItsServiceUnderLocalSystem(ByVal Name As String, ByVal StartType As ServiceProcess.ServiceStartMode)
        Dim Exe As Assembly = Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Name & ".exe"))
        ' Single throws when no type, or more than one, carries RunInstaller, which fails the
        ' test.
        Dim Installer As Configuration.Install.Installer = Exe.GetTypes().Where(Function(T) T.GetCustomAttributes(GetType(ComponentModel.RunInstallerAttribute), False).Any()).Select(Function(T) CType(Activator.CreateInstance(T), Configuration.Install.Installer)).Single()
        Dim Service As ServiceProcess.ServiceInstaller = Installer.Installers.OfType(Of ServiceProcess.ServiceInstaller).Single()
        Assert.Equal(Name, Service.ServiceName)
        Assert.Equal(StartType, Service.StartType)
        Assert.Equal(ServiceProcess.ServiceAccount.LocalSystem, Installer.Installers.OfType(Of ServiceProcess.ServiceProcessInstaller).Single().Account)
    End Sub
End Class
