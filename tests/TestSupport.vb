Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Points the per-user folders (options, storage, settings, registry) of the test run at a temporary folder,
''' so that no test touches the user's own data, and finds the stand-ins in stubs/.
''' </summary>
Friend Module TestSupport

    Private ReadOnly _home As String = CreateTestHome()

    Private Function CreateTestHome() As String
        Dim folder = Path.Combine(Path.GetTempPath(), "nbt-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(folder, "config"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(folder, "data"))
        Return folder
    End Function

    ''' <summary>
    ''' The folder that holds HKEY_CURRENT_USER for this test run, or Nothing when the registry could
    ''' not be redirected (then no test may write to it).
    ''' </summary>
    Public ReadOnly RegistryFolder As String = RedirectRegistry(Path.Combine(_home, "registry"))

    ''' <summary>
    ''' Mono keeps HKEY_CURRENT_USER in files under ~/.mono/registry, with the home folder read once
    ''' at process start, so setting HOME here would come too late. Its internal class
    ''' Microsoft.Win32.KeyHandler takes that folder from the static field user_store, filled on the
    ''' first registry access; setting the field before that access moves the registry of the whole
    ''' test run into the temporary folder. The field does not exist on .NET Framework (Windows).
    ''' </summary>
    Private Function RedirectRegistry(folder As String) As String
        Dim handlerType = GetType(Microsoft.Win32.RegistryKey).Assembly.GetType("Microsoft.Win32.KeyHandler")
        Dim storeField = handlerType?.GetField("user_store", BindingFlags.Static Or BindingFlags.NonPublic)
        If storeField Is Nothing Then Return Nothing

        storeField.SetValue(Nothing, folder)
        Return folder
    End Function

    ''' <summary>Removes the options file and the storage folder, so the next test starts fresh.</summary>
    Public Sub ResetUserData()
        If Directory.Exists(AppOptions.DefaultStorageFolder) Then
            Directory.Delete(AppOptions.DefaultStorageFolder, True)
        End If
    End Sub

    Public ReadOnly Property RepositoryRoot As String
        Get
            Dim folder = AppDomain.CurrentDomain.BaseDirectory
            While folder IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(folder, "stubs"))
                folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
            End While
            Return folder
        End Get
    End Property

    ''' <summary>
    ''' Copies the WMI stand-in's sample data (stubs/wmi/battery.xml: on battery, 76 %) to a new
    ''' temporary file, points NBT_WMI_DATA at it and returns its path; a test edits the copy to
    ''' change the battery state.
    ''' </summary>
    Public Function UseWmiDataCopy() As String
        Dim copy = Path.Combine(_home, "wmi-" & Guid.NewGuid().ToString("N") & ".xml")
        File.Copy(Path.Combine(RepositoryRoot, "stubs", "wmi", "battery.xml"), copy)
        Environment.SetEnvironmentVariable("NBT_WMI_DATA", copy)
        Return copy
    End Function

    ''' <summary>Starts the update server's stand-in (python3 -m http.server on 127.0.0.1).</summary>
    Public Function StartUpdateServer() As Process
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()

        Dim server = Process.Start(New ProcessStartInfo("python3",
            "-m http.server --bind 127.0.0.1 " & port & " --directory " & Path.Combine(RepositoryRoot, "stubs", "update")) With {
            .UseShellExecute = False,
            .RedirectStandardError = True,
            .RedirectStandardOutput = True
        })

        Dim deadline = DateTime.Now.AddSeconds(15)
        Do
            Try
                Using client As New TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As SocketException
                If DateTime.Now > deadline Then Throw
                Threading.Thread.Sleep(100)
            End Try
        Loop

        Environment.SetEnvironmentVariable("NBT_UPDATE_URL", "http://127.0.0.1:" & port & "/update.json")
        Return server
    End Function

End Module
