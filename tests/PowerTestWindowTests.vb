Imports System.Globalization
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' The power test window (jobs 22 to 24) on a copy of the WMI stand-in's battery data: the window
''' is shown and driven through its buttons and combo boxes, and its timers tick on the message
''' loop that the test pumps.
''' </summary>
Public Class PowerTestWindowTests

    ''' <summary>
    ''' Formats the expected Wh label the way the form shows it, with a comma as decimal separator,
    ''' e.g. 0.0333 as "0,03".
    ''' </summary>
    Private Shared ReadOnly De As CultureInfo = CultureInfo.GetCultureInfo("de-DE")

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the storage folder is deleted before every
    ''' test.
    ''' </summary>
    Public Sub New()
        ResetUserData()
    End Sub

    ''' <summary>
    ''' Runs once per stop reason. Each string is also the reason the evaluation HTML must name.
    ''' </summary>
    <Theory>
    <InlineData("Stop-SOC erreicht")>
    <InlineData("Netzteil wurde angesteckt")>
    Public Sub TestRun_OnBattery_CountsSamplesStopsAndWritesResultFiles(stopReason As String)
        ' The copy and NBT_WMI_DATA let the test change the battery state without touching
        ' stubs/wmi/battery.xml.
        Dim data = UseWmiDataCopy()
        ' 80 % on battery keeps the run going, since the stop level chosen below is 10 %.
        SetBattery(data, soc:=80, onMains:=False)

        Using form As New frmPowerMessung2()
            StartTest(form, stopSoc:="10%")
            ' The timers tick only while the message loop is pumped, so at least three readings
            ' are charted before the battery changes.
            Assert.True(PumpUntil(Function() VoltagePoints(form) >= 3, 15))

            ' Either the charge drops to the chosen stop level of 10 %, or the charge stays at 80
            ' % and mains power comes on.
            If stopReason = "Stop-SOC erreicht" Then
                SetBattery(data, soc:=10, onMains:=False)
            Else
                SetBattery(data, soc:=80, onMains:=True)
            End If
            ' The button text returning to "Test starten" marks the end of the run.
            Assert.True(PumpUntil(Function() form.btnPowerStartStop.Text = "Test starten", 15))

            Assert.Equal("beendet", form.lblResult.Text)
            Assert.Contains("Abbruch: <b>" & stopReason & "</b>", form._htmlPowerAuswertung.Text)

            ' The results land in the test's own folder (XDG_CONFIG_HOME), not in the user's.
            Assert.StartsWith(Path.GetTempPath(), frmPowerMessung2.GetDefaultPowerTestFolder())
            ' Single fails if the run wrote no result file or more than one.
            Dim xmlPath = Directory.GetFiles(frmPowerMessung2.GetDefaultPowerTestFolder(), "PowerTest_*.xml").Single()
            Dim samples = XDocument.Load(xmlPath).Root.Element("Samples").Elements("Sample").ToList()
            Assert.Equal(VoltagePoints(form), samples.Count)
            ' At least three readings came before the change, plus at least one after it.
            Assert.True(samples.Count >= 4)
            ' The CSV must have one line more than there are samples, e.g. 5 samples give 6 lines.
            Assert.Equal(samples.Count + 1, File.ReadAllLines(Path.ChangeExtension(xmlPath, ".csv")).Length)

            ' On battery every reading is DischargeRate 15000 mW at 11400 mV; the energy is each
            ' reading's power over the time since the one before, as long as the battery is used.
            Dim expectedWh = 0D
            ' Starts at 1 because each interval needs the previous sample's timestamp, so the
            ' first sample adds no energy.
            For i = 1 To samples.Count - 1
                ' Samples taken on mains add no energy and lack the 15 W battery values.
                If samples(i).@IsPowerOnline = "true" Then Continue For
                Assert.Equal(15D, XmlConvert.ToDecimal(samples(i).@PowerW))
                ' 15 W at 11.4 V gives about 1.315789 A, compared to six decimals.
                Assert.Equal(15D / 11.4D, XmlConvert.ToDecimal(samples(i).@CurrentA), 6)
                ' E.g. samples 2 s apart add 15 × 2 / 3600 ≈ 0.008333 Wh.
                Dim dt = TimeOf(samples(i)) - TimeOf(samples(i - 1))
                expectedWh += 15D * CDec(dt.TotalSeconds) / 3600D
            Next
            Assert.True(expectedWh > 0D)
            ' The last sample's ConsumedWh holds the running total over all battery intervals.
            Assert.Equal(expectedWh, XmlConvert.ToDecimal(samples.Last().@ConsumedWh), 6)
            Assert.Equal(expectedWh.ToString("N2", De) & " Wh", form.lblResult_entnommene_Wh.Text)
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub WrittenResultFile_OpenedAgain_RestoresItsValues()
        Dim data = UseWmiDataCopy()
        SetBattery(data, soc:=80, onMains:=False)

        Using measured As New frmPowerMessung2()
            StartTest(measured, stopSoc:="5%")
            Assert.True(PumpUntil(Function() VoltagePoints(measured) >= 3, 15))
            ' After StartTest the button reads "Test stoppen", so a second click stops the run by
            ' hand. The 5 % stop level cannot be reached at 80 %.
            measured.btnPowerStartStop.PerformClick()
            Assert.Contains("Abbruch: <b>Manuell gestoppt</b>", measured._htmlPowerAuswertung.Text)

            Dim xmlPath = Directory.GetFiles(frmPowerMessung2.GetDefaultPowerTestFolder(), "PowerTest_*.xml").Single()
            ' The path constructor opens the saved test. Its restored title, chart, HTML and
            ' labels must equal those of the window that measured it.
            Using opened As New frmPowerMessung2(xmlPath)
                opened.Show()
                Application.DoEvents()

                Assert.StartsWith("Akku-Power Test vom: ", opened.Text)
                Assert.Equal(measured.Text, opened.Text)
                Assert.Equal(VoltagePoints(measured), VoltagePoints(opened))
                Assert.Equal(measured._htmlPowerAuswertung.Text, opened._htmlPowerAuswertung.Text)
                ' Find with True also searches nested containers. Single requires exactly one
                ' control of each name.
                For Each name In {"lblResult_Akkuspannung", "lblResult_Watt", "lblResult_Entladestrom",
                                  "lblResult_entnommene_Wh", "lblResult_entnommene_Ah", "lblRight_SOC",
                                  "lblRight_Entladezeit", "lblRight_AVG_Leistung", "lblRight_Max_Leistung", "cboCPU_Last"}
                    Assert.Equal(measured.Controls.Find(name, True).Single().Text, opened.Controls.Find(name, True).Single().Text)
                Next
                opened.Close()
            End Using
            measured.Close()
        End Using
    End Sub

    <Fact>
    Public Sub FileThatIsNoPowerTest_IsRefusedWithItsMessage()
        ' The GUID keeps the name unique, and the file lies outside the test's result folder.
        Dim fileName = Path.Combine(Path.GetTempPath(), "nbt-no-powertest-" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(fileName, "<AkkuVerlauf><Eintrag /></AkkuVerlauf>")
        Dim message As String = ""

        Assert.False(frmPowerMessung2.IsValidPowerTestFile(fileName, message))
        Assert.Equal("Die Datei ist keine Power-Test-Datei. Erwartet wird der XML-Root <PowerTest>.", message)

        ' The root is now <PowerTest>, so the refusal comes from the format check on fileArtGuid.
        ' StartsWith is used because the message goes on past this sentence.
        File.WriteAllText(fileName, "<PowerTest fileArtGuid=""00000000-0000-0000-0000-000000000000""><Summary /><Samples /></PowerTest>")
        Assert.False(frmPowerMessung2.IsValidPowerTestFile(fileName, message))
        Assert.StartsWith("Die Datei gehört nicht zu diesem Power-Test-Format.", message)
        File.Delete(fileName)
    End Sub

    ''' <summary>
    ''' The combo boxes are set only after Show and DoEvents. The button text switching to "Test
    ''' stoppen" proves the run started.
    ''' </summary>
    Private Shared Sub StartTest(form As frmPowerMessung2, stopSoc As String)
        form.Show()
        Application.DoEvents()
        form.cboStop_SOC.SelectedItem = stopSoc
        form.cboCPU_Last.SelectedItem = "20%"
        form.btnPowerStartStop.PerformClick()
        Assert.Equal("Test stoppen", form.btnPowerStartStop.Text)
    End Sub

    ''' <summary>
    ''' RoundtripKind keeps the kind the timestamp text states, so the differences between samples
    ''' are taken consistently.
    ''' </summary>
    Private Shared Function TimeOf(sample As XElement) As DateTime
        Return XmlConvert.ToDateTime(sample.@Timestamp, XmlDateTimeSerializationMode.RoundtripKind)
    End Function

    ''' <summary>
    ''' The point count of the "Akkuspannung V" series stands for the number of readings and is
    ''' compared with the XML samples.
    ''' </summary>
    Private Shared Function VoltagePoints(form As frmPowerMessung2) As Integer
        Return form.Chart1.Series("Akkuspannung V").Points.Count
    End Function

    ''' <summary>Sets the charge and mains or battery (discharging at 15 W, 11.4 V) in the data copy.</summary>
    Private Shared Sub SetBattery(dataFile As String, soc As Integer, onMains As Boolean)
        ' On mains the copy reports charging with ChargeRate 20000 and DischargeRate 0, so no
        ' battery energy is counted.
        EditWmiData(dataFile, "BatteryStatus", "PowerOnline=" & If(onMains, "true", "false"), "Discharging=" & If(onMains, "false", "true"),
                    "Charging=" & If(onMains, "true", "false"), "DischargeRate=" & If(onMains, "0", "15000"),
                    "ChargeRate=" & If(onMains, "20000", "0"), "Voltage=11400")
        SetCharge(dataFile, soc)
    End Sub

End Class
