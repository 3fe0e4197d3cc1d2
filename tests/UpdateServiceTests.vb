''' <summary>
''' Tests UpdateService: one test reads update info from a local python3 http.server that
''' StartUpdateServer starts over stubs/update, and the other compares version texts with the
''' current version "1.0".
''' </summary>
Public Class UpdateServiceTests

    <Fact>
    Public Async Function CheckForUpdatesAsync_ReadsTheServedUpdateInfo() As Task
        Dim server = StartUpdateServer()
        Try
            Dim info = Await UpdateService.CheckForUpdatesAsync()

            Assert.Equal("1.1.0", info.GetLatestVersionText())
            Assert.StartsWith("http://", info.GetDownloadUrl())
            Assert.NotEmpty(info.changelog)
            Assert.True(UpdateService.IsNewerVersion(info.GetLatestVersionText()))
        Finally
            ' Killing the server in Finally ends the python3 process even when an assertion or the
            ' await fails.
            server.Kill()
        End Try
    End Function

    <Fact>
    Public Sub IsNewerVersion_ComparesWithTheAssemblyVersion()
        Assert.Equal("1.0", UpdateService.GetCurrentVersionText())
        Assert.True(UpdateService.IsNewerVersion("v1.0.1"))
        ' This text names the same version as the current "1.0", so it does not count as newer.
        Assert.False(UpdateService.IsNewerVersion("1.0.0.0"))
        Assert.False(UpdateService.IsNewerVersion("0.9"))
        Assert.False(UpdateService.IsNewerVersion("neu"))
        Assert.False(UpdateService.IsNewerVersion(" "))
    End Sub

End Class
