' Stand-in for the Windows registry, compiled into both services when they are not built on Windows.
' HKEY_LOCAL_MACHINE is the folder that the REGISTRY_HKLM environment variable names; a key is a
' folder under it and a value is a text file in its key's folder. A '/' or '%' in a key name is
' written as %2F or %25 in the folder name. Names match without regard to case, as on Windows.
Namespace Global.Microsoft.Win32

    Public Class Registry
        Public Shared ReadOnly Property LocalMachine As RegistryKey
            Get
                Return New RegistryKey(IO.Directory.CreateDirectory(Environment.GetEnvironmentVariable("REGISTRY_HKLM")).FullName)
            End Get
        End Property
    End Class

    Public Class RegistryKey
        Implements IDisposable
        Private ReadOnly Folder As String

        Friend Sub New(ByVal Folder As String)
            Me.Folder = Folder
        End Sub

        ' A key holds no handle here, so there is nothing to release.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Public Function CreateSubKey(ByVal Name As String) As RegistryKey
            Dim Path As String = Find(IO.Directory.GetDirectories(Folder), Name)
            If Path Is Nothing Then Path = IO.Directory.CreateDirectory(IO.Path.Combine(Folder, Name.Replace("%", "%25").Replace("/", "%2F"))).FullName
            Return New RegistryKey(Path)
        End Function

        Public Function GetValue(ByVal Name As String, ByVal DefaultValue As Object) As Object
            Dim Path As String = Find(IO.Directory.GetFiles(Folder), Name)
            If Path Is Nothing Then Return DefaultValue
            Return IO.File.ReadAllText(Path).Trim()
        End Function

        Public Function GetSubKeyNames() As String()
            Return IO.Directory.GetDirectories(Folder).Select(Function(P) KeyName(P)).ToArray()
        End Function

        Private Shared Function KeyName(ByVal Path As String) As String
            Return Uri.UnescapeDataString(IO.Path.GetFileName(Path))
        End Function

        Private Shared Function Find(ByVal Paths As String(), ByVal Name As String) As String
            Return Paths.FirstOrDefault(Function(P) String.Equals(KeyName(P), Name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class
End Namespace
