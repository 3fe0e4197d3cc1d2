''' <summary>
''' Checks that brightness set through DisplayBrightnessManager is read back and written into the
''' copied WMI data file, which starts at 60. Values above 100 or below 0 are expected to be clamped
''' to 100 and 0, and SetBrightness still returns True for them.
''' </summary>
Public Class DisplayBrightnessManagerTests

    <Fact>
    Public Sub SetBrightness_ThenGetCurrentBrightness_ReadsTheNewValue()
        Dim dataFile = UseWmiDataCopy()
        Dim manager As New DisplayBrightnessManager()
        Assert.Equal(60, manager.GetCurrentBrightness())

        Assert.True(manager.SetBrightness(35))

        Assert.Equal(35, manager.GetCurrentBrightness())
        Assert.Contains("CurrentBrightness=""35""", File.ReadAllText(dataFile))
    End Sub

    <Fact>
    Public Sub SetBrightness_ClampsOutOfRangeValues()
        UseWmiDataCopy()
        Dim manager As New DisplayBrightnessManager()

        Assert.True(manager.SetBrightness(150))
        Assert.Equal(100, manager.GetCurrentBrightness())

        Assert.True(manager.SetBrightness(-20))
        Assert.Equal(0, manager.GetCurrentBrightness())
    End Sub

End Class
