Imports System.Net.Http
Imports System.Text.Json

Public Class UpdateService

    Private Const UpdateJsonUrl As String =
        "https://updates.example/downloads/notebook-batterie-tool/update.json"

    Public Shared Function GetCurrentVersion() As Version
        Try
            Dim asmVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version
            If asmVersion IsNot Nothing Then
                Return ToComparableVersion(asmVersion)
            End If
        Catch
        End Try

        Return New Version(0, 0, 0, 0)
    End Function

    Public Shared Function GetCurrentVersionText() As String
        Dim v = GetCurrentVersion()

        If v.Revision > 0 Then
            Return v.ToString()
        End If

        If v.Build > 0 Then
            Return v.Major.ToString() & "." & v.Minor.ToString() & "." & v.Build.ToString()
        End If

        Return v.Major.ToString() & "." & v.Minor.ToString()
    End Function

    Public Shared Function IsNewerVersion(latestVersionText As String) As Boolean
        ' Blank or unparseable text returns False rather than throwing, so a bad feed value never
        ' reports an update.
        If String.IsNullOrWhiteSpace(latestVersionText) Then
            Return False
        End If

        Dim latest As Version = Nothing
        If Not Version.TryParse(NormalizeVersionText(latestVersionText), latest) Then
            Return False
        End If

        Dim current = GetCurrentVersion()
        Return ToComparableVersion(latest) > current
    End Function

    Private Shared Function NormalizeVersionText(value As String) As String
        ' Trims whitespace and one leading "v" or "V", so " V2.1 " becomes "2.1".
        Dim s = If(value, "").Trim()

        If s.StartsWith("v", StringComparison.OrdinalIgnoreCase) Then
            s = s.Substring(1).Trim()
        End If

        Return s
    End Function

    Private Shared Function ToComparableVersion(v As Version) As Version
        If v Is Nothing Then
            Return New Version(0, 0, 0, 0)
        End If

        Dim major = Math.Max(0, v.Major)
        Dim minor = If(v.Minor < 0, 0, v.Minor)
        Dim build = If(v.Build < 0, 0, v.Build)
        Dim revision = If(v.Revision < 0, 0, v.Revision)

        Return New Version(major, minor, build, revision)
    End Function

    Public Shared Sub OpenDownload(downloadUrl As String)
        If String.IsNullOrWhiteSpace(downloadUrl) Then
            Throw New ArgumentException("Es wurde keine Download-Adresse übergeben.")
        End If

        ' UseShellExecute must be True on .NET 8, whose default is False, or a URL cannot be
        ' opened in the default browser.
        Dim psi As New ProcessStartInfo() With {
            .FileName = downloadUrl,
            .UseShellExecute = True
        }

        Process.Start(psi)
    End Sub

    Public Shared Async Function CheckForUpdatesAsync() As Task(Of UpdateInfo)
        Using http As New HttpClient()
            ' The 12-second timeout covers the whole request. A non-null NBT_UPDATE_URL value,
            ' even an empty one, replaces the built-in URL.
            http.Timeout = TimeSpan.FromSeconds(12)

            ' Network errors, error status codes and the timeout throw to the caller; JSON "null"
            ' yields Nothing.
            Dim json As String = Await http.GetStringAsync(If(Environment.GetEnvironmentVariable("NBT_UPDATE_URL"), UpdateJsonUrl))

            ' Case-insensitive matching lets JSON keys in any letter case fill the UpdateInfo
            ' properties.
            Dim options As New JsonSerializerOptions() With {
                .PropertyNameCaseInsensitive = True
            }

            Return JsonSerializer.Deserialize(Of UpdateInfo)(json, options)
        End Using
    End Function

End Class
