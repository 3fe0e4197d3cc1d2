''' <summary>
''' Checks how the options round-trip through their XML file: Load writes a default file when none
''' exists, Save followed by Load returns the saved values, and Load repairs a hand-written file.
''' The constructor calls ResetUserData, so each test starts from the state that call leaves. The
''' third test writes raw XML whose values are out of range, text or blank, and expects Load to
''' clamp the numbers (120 becomes 60, and 5 becomes 10). The same test expects Load to use the
''' defaults 180 and 85 for the unreadable numbers. It also expects nein to read as False, on to
''' read as True, and a blank folder to fall back to the default folder. The history file path is
''' expected to follow the storage folder.
''' </summary>
Public Class AppOptionsTests

    Public Sub New()
        ResetUserData()
    End Sub

    <Fact>
    Public Sub Load_CreatesMissingFileWithDefaults()
        Dim options = AppOptions.Load()

        Assert.True(File.Exists(AppOptions.DefaultOptionsFilePath))
        Assert.Equal(1, options.MeasurementIntervalSeconds)
        Assert.Equal(AppOptions.DefaultStorageFolder, options.StorageFolder)
    End Sub

    <Fact>
    Public Sub Save_ThenLoad_ReturnsTheSavedValues()
        Dim options = AppOptions.CreateDefault()
        options.MeasurementIntervalSeconds = 5
        options.PreventStandbyDuringMeasurement = True
        options.LastHintTabName = "Aktionen"
        options.StorageFolder = Path.Combine(AppOptions.DefaultStorageFolder, "Daten")
        options.Save()

        Dim loaded = AppOptions.Load()

        Assert.Equal(5, loaded.MeasurementIntervalSeconds)
        Assert.True(loaded.PreventStandbyDuringMeasurement)
        Assert.Equal("Aktionen", loaded.LastHintTabName)
        Assert.Equal(options.StorageFolder, loaded.StorageFolder)
        Assert.Equal(Path.Combine(options.StorageFolder, "AkkuVerlauf.xml"), loaded.HistoryFilePath)
    End Sub

    <Fact>
    Public Sub Load_ClampsNumbersAndFallsBackOnBlankOrBadValues()
        Directory.CreateDirectory(AppOptions.DefaultStorageFolder)
        File.WriteAllText(AppOptions.DefaultOptionsFilePath,
            "<ProgrammOptionen>" &
            "<MeasurementIntervalSeconds>120</MeasurementIntervalSeconds>" &
            "<BackupIntervalSeconds>5</BackupIntervalSeconds>" &
            "<MaxChartPoints>abc</MaxChartPoints>" &
            "<ChargeEfficiencyPercent> </ChargeEfficiencyPercent>" &
            "<StartWithWindows>nein</StartWithWindows>" &
            "<SaveHistoryOnFullCharge>on</SaveHistoryOnFullCharge>" &
            "<StorageFolder>   </StorageFolder>" &
            "</ProgrammOptionen>")

        Dim loaded = AppOptions.Load()

        Assert.Equal(60, loaded.MeasurementIntervalSeconds)
        Assert.Equal(10, loaded.BackupIntervalSeconds)
        Assert.Equal(180, loaded.MaxChartPoints)
        Assert.Equal(85, loaded.ChargeEfficiencyPercent)
        Assert.False(loaded.StartWithWindows)
        Assert.True(loaded.SaveHistoryOnFullCharge)
        Assert.Equal(AppOptions.DefaultStorageFolder, loaded.StorageFolder)
    End Sub

End Class
