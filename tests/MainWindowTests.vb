Imports System.Globalization
Imports Microsoft.Win32

''' <summary>
''' The jobs of the main window, each through frmMain as the program builds it, on a copy of the
''' WMI stand-in's data (on battery, 76 %, 11,85 V, 10,5 W, SOH 94 %).
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own copy of the WMI data file; the MainWindowSupport helpers edit it to
    ''' change power state or charge while the window runs.
    ''' </summary>
    Private ReadOnly _dataFile As String
    ''' <summary>
    ''' Set by each test that opens the main window, so Dispose can close it even when an assert
    ''' failed.
    ''' </summary>
    Private _window As frmMain

    Public Sub New()
        ResetUserData()
        _dataFile = UseWmiDataCopy()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' CloseMainWindow is used because a plain Close only hides the window to the tray, as the
        ' tray test shows. The IsDisposed check skips a window the test already closed.
        If _window IsNot Nothing AndAlso Not _window.IsDisposed Then CloseMainWindow(_window)
    End Sub

    Private Function Decimal_(name As String) As Decimal
        ' CDec converts the boxed private member, so this fails if the named member is not
        ' numeric.
        Return CDec(GetMember(_window, name))
    End Function

    Private Function HistoryEntries() As List(Of XElement)
        Dim historyFile = StorageFile("AkkuVerlauf.xml")
        ' A missing history file counts as no entries, so a test can assert emptiness before
        ' anything was written.
        If Not File.Exists(historyFile) Then Return New List(Of XElement)()
        Return XDocument.Load(historyFile).Root.Elements().ToList()
    End Function

    ''' <summary>Whether the storage file holds a backup interval's snapshot with consumed energy.</summary>
    Private Function HoldsIntervalValues(name As String) As Boolean
        Try
            Dim root = XDocument.Load(StorageFile(name)).Root
            ' Only a snapshot written at the backup interval (source Intervall) with consumed
            ' energy above zero counts. The energy value is stored with invariant decimals.
            Return root.Attribute("source").Value = "Intervall" AndAlso
                Decimal.Parse(root.Attribute("consumedWh").Value, CultureInfo.InvariantCulture) > 0D
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is Xml.XmlException
            Return False
        End Try
    End Function

    Private Sub WriteStorageFile(name As String, root As XElement)
        ' The folder may not exist before the window has run, and saving into a missing folder
        ' would throw.
        Directory.CreateDirectory(AppOptions.DefaultStorageFolder)
        root.Save(StorageFile(name))
    End Sub

    Private Sub Click(buttonName As String)
        ' PerformClick only raises Click on a button that can be selected, that is one that is
        ' visible and enabled.
        DirectCast(GetMember(_window, buttonName), Button).PerformClick()
    End Sub

    ''' <summary>The action buttons sit in the hint card's actions tab, which is opened first.</summary>
    Private Sub ClickAction(buttonName As String)
        ' Buttons on an unselected tab page are not visible, so without this click PerformClick on
        ' the action button would do nothing.
        Click("btnHintTabActions")
        Click(buttonName)
    End Sub

    <Fact>
    Public Sub Start_OpensTheDashboard_AndTheTrayArgumentStartsInTheTray()
        ' The application class is not public, so it is created by reflection, and
        ' OnCreateMainForm is run to check that the program's main form is a frmMain.
        Dim application = Activator.CreateInstance(GetType(frmMain).Assembly.GetType("NotebookBatterieTool.My.MyApplication"), nonPublic:=True)
        CallMember(application, "OnCreateMainForm")
        Dim mainForm = Assert.IsType(Of frmMain)(GetMember(application, "MainForm"))
        ' That form is never shown; a separate window is built below for the tray check.
        mainForm.Dispose()

        _window = New frmMain()
        ' Setting this flag before Show has the same effect as the tray argument: the window is
        ' expected to hide itself and create its tray icon.
        SetMember(_window, "_startHiddenToTray", True)
        _window.Show()

        Assert.True(PumpUntil(Function() Not _window.Visible))
        Assert.NotNull(GetMember(_window, "_trayIcon"))
        ' Default options register the autostart with the tray argument.
        Assert.Contains(StartupManager.TrayStartArgument, StartupManager.GetAutostartCommand())
    End Sub

    <Fact>
    Public Sub LiveMeasurement_ReadingsReachTheCardsAndKeepComing()
        _window = ShowMainWindow()

        ' The first reading must show the data file's voltage with a German decimal comma.
        Assert.True(PumpUntil(Function() ControlText(_window, "lblVoltageValue") = "11,85 V"))
        Assert.Equal("SOC" & Environment.NewLine & "76%", ControlText(_window, "lblSocText"))
        Assert.Equal("Entladestrom", ControlText(_window, "lblCurrentCaption"))
        Assert.True(PumpUntil(Function() ControlText(_window, "lblBatteryIdentity") = "Akku: 5B10W13975"))

        ' The file holds millivolts, so 12100 appears as 12,10 V. Each edit must reach the label
        ' on a later reading, which shows that readings keep coming.
        EditWmiData(_dataFile, "BatteryStatus", "Voltage=12100")
        Assert.True(PumpUntil(Function() ControlText(_window, "lblVoltageValue") = "12,10 V"))
        EditWmiData(_dataFile, "BatteryStatus", "Voltage=11500")
        Assert.True(PumpUntil(Function() ControlText(_window, "lblVoltageValue") = "11,50 V"))
    End Sub

    <Fact>
    Public Sub DischargeSession_UnpluggingStarts_PluggingInWritesTheHistoryEntry()
        ' On mains without charging no discharge session is active yet.
        SetOnMains(_dataFile, charging:=False)
        _window = ShowMainWindow()
        Assert.True(WaitForReading(_window, Function(m) m.PowerOnline))
        Assert.False(CBool(GetMember(_window, "_sessionActive")))
        ' A new session starts without the charge counted before it.
        SetMember(_window, "_chargedmAh", 500D)

        ' Unplugging starts the session: energy starts counting, and the charge counter set to 500
        ' just before is cleared.
        SetOnBattery(_dataFile)
        Assert.True(PumpUntil(Function() Decimal_("_consumedWh") > 0D))
        Assert.Equal(0D, Decimal_("_chargedmAh"))
        ' The active cycle file is written when the session starts, before any backup interval has
        ' passed.
        Assert.True(PumpUntil(Function() File.Exists(StorageFile("AkkuAktiverZyklus.xml"))))

        ' At the backup interval both the session backup and the active cycle are rewritten.
        SetMember(_window, "_sessionBackupSeconds", CInt(CallMember(_window, "GetBackupIntervalSeconds")) - 1)
        ' One below the interval makes the next reading reach it, so both files are rewritten with
        ' source Intervall without waiting out the full interval.
        Assert.True(PumpUntil(Function() HoldsIntervalValues("AkkuSessionBackup.xml") AndAlso HoldsIntervalValues("AkkuAktiverZyklus.xml")))

        SetCharge(_dataFile, 40)
        ' The test waits until 40 % is processed, so the session ends on that charge when power
        ' returns.
        Assert.True(WaitForReading(_window, Function(m) m.SocPercent = 40))
        ' Plugging in while charging ends the session. It writes one history entry with source
        ' Netzteil angeschlossen and deletes the active cycle file.
        SetOnMains(_dataFile, charging:=True)
        Assert.True(PumpUntil(Function() Not CBool(GetMember(_window, "_sessionActive"))))

        Dim entry = Assert.Single(HistoryEntries())
        Assert.Equal("Netzteil angeschlossen", entry.Attribute("source").Value)
        Assert.Equal("76", entry.Attribute("startSoc").Value)
        Assert.True(Decimal.Parse(entry.Attribute("consumedWh").Value, CultureInfo.InvariantCulture) > 0D)
        ' The estimate comes from the data file's SOH of 94 % and is written with one decimal in
        ' invariant format.
        Assert.Equal("94.0", entry.Attribute("estimatedSohPercent").Value)
        Assert.False(File.Exists(StorageFile("AkkuAktiverZyklus.xml")))

        ' The statistics read the entry as one discharge session.
        Dim rows = DirectCast(CallMember(_window, "BuildSessionStatisticRows"), List(Of SessionStatisticRow))
        ' Statistic values are text, so the count is compared as the string 1.
        Assert.Equal("1", rows.Single(Function(r) r.Kennwert = "Sessions Entladung").WertAlleSessions)
    End Sub

    <Fact>
    Public Sub DischargeSession_ASavedCycleIsResumedAfterARestart_AStaleOneIsDiscarded()
        ' The last charge of 77 % is one point above the reading of 76 %, within the 3-point
        ' limit, so this cycle is resumed with its start SOC and energy.
        WriteStorageFile("AkkuAktiverZyklus.xml", New XElement("AkkuAktiverZyklus",
            New XAttribute("cycleStartTime", DateTime.Now.AddHours(-1).ToString("o", CultureInfo.InvariantCulture)),
            New XAttribute("startSoc", "90"), New XAttribute("lastSoc", "77"),
            New XAttribute("consumedWh", "12.5"), New XAttribute("consumedmAh", "1050"),
            New XAttribute("sessionSeconds", "3000")))

        _window = ShowMainWindow()

        Assert.True(PumpUntil(Function() CBool(GetMember(_window, "_sessionActive"))))
        Assert.True(CBool(GetMember(_window, "_activeDischargeCycleLoaded")))
        Assert.Equal(90, CInt(GetMember(_window, "_startSoc")))
        ' Resumed energy is added to, not replaced, so it is at least the stored 12.5 Wh.
        Assert.True(Decimal_("_consumedWh") >= 12.5D)
        CloseMainWindow(_window)

        ' A cycle whose last charge lies more than 3 points below the reading was charged in between.
        WriteStorageFile("AkkuAktiverZyklus.xml", New XElement("AkkuAktiverZyklus",
            New XAttribute("startSoc", "90"), New XAttribute("lastSoc", "60"), New XAttribute("consumedWh", "12.5")))
        ' Here lastSoc 60 lies 16 points below 76, so the cycle is expected to be dropped.
        _window = ShowMainWindow()

        Assert.True(PumpUntil(Function() CBool(GetMember(_window, "_sessionActive"))))
        Assert.False(CBool(GetMember(_window, "_activeDischargeCycleLoaded")))
        ' The new session starts at the current 76 % and counts energy from zero; the bound of 1
        ' Wh allows for the readings taken since.
        Assert.Equal(76, CInt(GetMember(_window, "_startSoc")))
        Assert.True(Decimal_("_consumedWh") < 1D)
    End Sub

    <Fact>
    Public Sub Charging_CountsTheChargedEnergy_AndAFullBatteryOnMainsWritesItsSnapshot()
        ' Charging on mains from 50 % makes the charged counters rise and switches the energy
        ' caption, and no history entry is written during the charge.
        SetOnMains(_dataFile, charging:=True)
        SetCharge(_dataFile, 50)
        _window = ShowMainWindow()

        Assert.True(PumpUntil(Function() Decimal_("_chargedWh") > 0D AndAlso Decimal_("_chargedmAh") > 0D))
        Assert.True(PumpUntil(Function() ControlText(_window, "lblEnergyCaption") = "Eingeladene Energie"))
        Assert.Empty(HistoryEntries())

        ' When charging stops at 100 % on mains, one snapshot is expected whose start SOC is the
        ' 50 % where charging began.
        SetOnMains(_dataFile, charging:=False)
        SetCharge(_dataFile, 100)
        Assert.True(WaitForReading(_window, Function(m) m.SocPercent = 100))

        Dim entry = Assert.Single(HistoryEntries())
        Assert.Equal("Netzbetrieb bei 100 %", entry.Attribute("source").Value)
        Assert.Equal("50", entry.Attribute("startSoc").Value)
        Assert.True(Decimal.Parse(entry.Attribute("chargedWh").Value, CultureInfo.InvariantCulture) > 0D)
    End Sub

    <Fact>
    Public Sub LiveChart_GetsTheReadings_AndItsCheckBoxesAreSaved()
        _window = ShowMainWindow()
        ' Two points show that the chart keeps receiving readings, not only the first one.
        Assert.True(PumpUntil(Function() DirectCast(GetMember(_window, "dsSoc"), DataVisualization.Charting.Series).Points.Count >= 2))

        ' Unticking the box disables the series at once and writes 0 for voltage to
        ' ChartSettings.xml before the window closes.
        DirectCast(GetMember(_window, "chkVoltage"), CheckBox).Checked = False

        Assert.False(DirectCast(GetMember(_window, "dsVoltage"), DataVisualization.Charting.Series).Enabled)
        Assert.Equal("0", XDocument.Load(StorageFile("ChartSettings.xml")).Root.Attribute("voltage").Value)
        CloseMainWindow(_window)

        ' A new window must read the saved settings: voltage stays off, and SOC stays on.
        _window = ShowMainWindow()
        Assert.False(DirectCast(GetMember(_window, "chkVoltage"), CheckBox).Checked)
        Assert.True(DirectCast(GetMember(_window, "chkSoc"), CheckBox).Checked)
    End Sub

    <Fact>
    Public Sub BatteryRating_FromTheWmiCapacities_AndFromTheMeasuredDischarge()
        _window = ShowMainWindow()

        ' Before any measured discharge the rating comes from the WMI capacities. 79,0 Wh full
        ' charge of 84,0 Wh design gives the estimated 94 %, and the measured SOH shows a dash.
        Assert.Equal("Akkuzustand: Gut", ControlText(_window, "lblRatingValue"))
        Assert.Equal("Geschätzter SOH: 94 %", ControlText(_window, "lblRatingTrend"))
        Assert.StartsWith("Mess-SOH: -" & Environment.NewLine & "79,0 Wh von 84,0 Wh", ControlText(_window, "lblRatingInfo"))

        ' 6 Wh over 10 % of the charge are 60 Wh of 84 Wh nominal energy: a measured SOH of 71 %.
        Assert.True(PumpUntil(Function() CBool(GetMember(_window, "_sessionActive"))))
        ' The fields are set once the session is active, so the next reading recomputes the
        ' rating. The start of 86 % less the current 76 % gives the 10 points.
        SetMember(_window, "NominalEnergyWh", 84D)
        SetMember(_window, "_startSoc", 86)
        SetMember(_window, "_consumedWh", 6D)
        ' A measured 71 % moves the rating from Gut to Mittel.
        Assert.True(PumpUntil(Function() ControlText(_window, "lblRatingValue") = "Akkuzustand: Mittel"))
        Assert.StartsWith("Mess-SOH: 71 %", ControlText(_window, "lblRatingInfo"))
    End Sub

    <Fact>
    Public Sub HintTabs_SwitchShowTheSohBars_AndTheLastTabIsRemembered()
        ' The German date of the middle entry is 10 June, so the measured 91 % is the newest.
        WriteStorageFile("AkkuVerlauf.xml", New XElement("AkkuVerlauf",
            New XElement("Eintrag", New XAttribute("timestamp", "2026-01-10T10:00:00"), New XAttribute("estimatedSohPercent", "97.0")),
            New XElement("Eintrag", New XAttribute("timestamp", "10.06.2026 10:00:00"), New XAttribute("estimatedSohPercent", "95.5")),
            New XElement("Eintrag", New XAttribute("timestamp", "2026-08-10T10:00:00"), New XAttribute("measuredSohPercent", "91,0"))))
        ' The entries mix ISO and German timestamps and dot and comma decimals, and all three must
        ' be parsed for three bars to appear.
        _window = ShowMainWindow()

        ' Selecting the tab also saves its name as LastHintTabName at once, before the window
        ' closes.
        Click("btnHintTabAging")

        Dim tabs = DirectCast(GetMember(_window, "tabHint"), TabControl)
        Assert.Same(GetMember(_window, "tabPageAging"), tabs.SelectedTab)
        Assert.Equal("SOH-Verlauf", AppOptions.Load().LastHintTabName)
        Dim aging = DirectCast(GetMember(_window, "pnlHintAging"), Control)
        ' The bars are built after the tab opens, so the test waits for three controls whose names
        ' start with agingBar.
        Assert.True(PumpUntil(Function() aging.Controls.Cast(Of Control)().Count(Function(c) c.Name.StartsWith("agingBar")) = 3))
        ' Start is the oldest value, 97 %, and current is the newest, the measured 91 %.
        Assert.StartsWith("3 Werte angezeigt  •  Start 97 %  •  aktuell 91 %", ControlText(_window, "lblAgingInfo"))
        CloseMainWindow(_window)

        _window = ShowMainWindow()
        ' A new window reopens the tab that was remembered.
        Assert.Same(GetMember(_window, "tabPageAging"), DirectCast(GetMember(_window, "tabHint"), TabControl).SelectedTab)
    End Sub

    <Fact>
    Public Sub NominalData_FromTheDialogReachTheSettingsAndLabels_InvalidInputIsRefused()
        _window = ShowMainWindow()

        ' A zero capacity is refused with a message and the dialog opens again; cancelling it keeps
        ' the old values.
        Dim nominalDialogs As Integer = 0
        ' Three windows are expected: the nominal-data dialog, the error box and the dialog again.
        ' The counter cancels the second dialog so the sequence ends.
        Dim shown = AnswerDialogs(Sub() Click("btnEditNominal"),
            Function(dialog)
                Dim nominal = TryCast(dialog, frmAkkuNenndaten)
                ' Any other window, such as the error box, is closed with OK.
                If nominal Is Nothing Then Return DialogResult.OK
                nominalDialogs += 1
                If nominalDialogs > 1 Then Return DialogResult.Cancel
                nominal.txtNenn_Volt.Text = "11,4"
                ' Only the capacity is invalid, so the error message must come from the zero
                ' value.
                nominal.txtNenn_mAh.Text = "0"
                nominal.txtNenn_Wh.Text = "84,4"
                Return DialogResult.OK
            End Function, expectedDialogs:=3)
        Assert.Contains("Nennspannung, Nennkapazität und Nennenergie müssen größer als 0 sein.", shown(1))
        ' Cancelling keeps the earlier state, in which no nominal data are saved.
        Assert.Equal("k.A", ControlText(_window, "lblNominalVoltage"))

        AnswerDialogs(Sub() Click("btnEditNominal"),
            Function(dialog)
                Dim nominal = DirectCast(dialog, frmAkkuNenndaten)
                ' Voltage is typed with a dot and energy with a comma, and both must be read as
                ' decimals.
                nominal.txtNenn_Volt.Text = "11.4"
                nominal.txtNenn_mAh.Text = "7400"
                nominal.txtNenn_Wh.Text = "84,4"
                Return DialogResult.OK
            End Function)

        Assert.True(My.Settings.BatteryNominalSaved)
        Assert.Equal(11.4D, My.Settings.BatteryNominalVoltage)
        ' 7400 mAh is stored in ampere-hours: 7400 / 1000 = 7.4.
        Assert.Equal(7.4D, My.Settings.BatteryNominalAh)
        Assert.Equal(84.4D, My.Settings.BatteryNominalWh)
        Assert.Equal("11,4 V", ControlText(_window, "lblNominalVoltage"))
        Assert.Equal("7,4 Ah", ControlText(_window, "lblNominalCapacityAh"))
        ' 84,4 Wh is shown rounded to a whole number.
        Assert.Equal("84 Wh", ControlText(_window, "lblNominalDesignWh"))
        ' Reset so that the saved nominal data do not reach other tests.
        My.Settings.Reset()
    End Sub

    <Fact>
    Public Sub Options_ConfirmedInTheDialogAreApplied()
        _window = ShowMainWindow()

        AnswerDialogs(Sub() Click("btnOptions"),
            Function(dialog)
                Dim optionsDialog = DirectCast(dialog, frmOptionen)
                optionsDialog.txtMeasurementInterval.Text = "3"
                optionsDialog.chkStartWithWindows.Checked = False
                ' OK is clicked inside the answer, so the dialog's own validation and save run;
                ' its DialogResult is then returned unchanged.
                optionsDialog.btnOk.PerformClick()
                Return optionsDialog.DialogResult
            End Function)

        ' 3 seconds become a timer interval of 3000 ms.
        Assert.Equal(3000, DirectCast(GetMember(_window, "_measurementTimer"), Timer).Interval)
        ' Unticking autostart removes the Run entry at once, and tray mode is turned off with it.
        Assert.False(StartupManager.IsAutostartRegistered())
        Assert.False(CBool(GetMember(_window, "_trayModeEnabled")))
        Assert.Equal("Einstellungen wurden übernommen", GetMember(_window, "_lastHeaderStatusText"))

        ' Each reading now stands for 3 seconds of the session (10,5 W).
        Dim samples = CInt(GetMember(_window, "_dischargeStateSamples"))
        ' The counters are read before and after at least one more reading, so the check holds
        ' however many readings fall into the wait.
        Dim seconds = CInt(GetMember(_window, "_dischargeStateSeconds"))
        Dim energy = Decimal_("_consumedWh")
        Assert.True(PumpUntil(Function() CInt(GetMember(_window, "_dischargeStateSamples")) > samples))
        Dim readings = CInt(GetMember(_window, "_dischargeStateSamples")) - samples
        Assert.Equal(3 * readings, CInt(GetMember(_window, "_dischargeStateSeconds")) - seconds)
        ' Each reading adds 10,5 W × 3 s = 31,5 Ws, which is 0,00875 Wh; the difference is
        ' compared to six decimals.
        Assert.Equal(10.5D * 3D * readings / 3600D, Decimal_("_consumedWh") - energy, 6)
    End Sub

    <Fact>
    Public Sub SessionStatistics_OpenFromTheActionsTabAndTheInfoLabel()
        _window = ShowMainWindow()
        ' Waiting for counted charge gives the statistics a session with values.
        Assert.True(PumpUntil(Function() Decimal_("_consumedmAh") > 0D))

        Dim rowCount As Integer
        Dim shown = AnswerDialogs(Sub() ClickAction("btnActionOpenSessionStats"),
            Function(dialog)
                rowCount = DirectCast(dialog, frmSessionStats).dgvStats.Rows.Count
                Return DialogResult.Cancel
            End Function)
        ' The statistics dialog is expected to list 33 rows.
        Assert.Equal(33, rowCount)
        Assert.StartsWith("frmSessionStats", shown.Single())

        Dim info = DirectCast(GetMember(_window, "lblSessionStatsInfo"), Label)
        Assert.True(info.Visible)
        ' The label's click handler is private, so it is called by reflection with the label as
        ' sender.
        shown = AnswerDialogs(Sub() CallMember(_window, "lblSessionStatsInfo_Click", info, EventArgs.Empty),
                              Function(dialog) DialogResult.Cancel)
        Assert.StartsWith("frmSessionStats", shown.Single())
    End Sub

    <Fact>
    Public Sub ResetSession_ClearsTheValuesOnlyWhenConfirmed()
        _window = ShowMainWindow()
        Assert.True(PumpUntil(Function() Decimal_("_consumedWh") > 0D))

        ' Answering No must leave the counters unchanged.
        AnswerDialogs(Sub() ClickAction("btnActionResetCurrentSession"), Function(dialog) DialogResult.No)
        Assert.True(Decimal_("_consumedWh") > 0D)

        Dim shown = AnswerDialogs(Sub() ClickAction("btnActionResetCurrentSession"), Function(dialog) DialogResult.Yes)
        ' Only the confirmation box appears. After Yes the counters are zero and the start SOC is
        ' taken again from the current 76 %.
        Assert.StartsWith("Soll die aktuelle Session wirklich zurückgesetzt werden?", shown.Single())
        Assert.Equal(0D, Decimal_("_consumedmAh"))
        Assert.Equal(0, CInt(GetMember(_window, "_dischargeStateSamples")))
        Assert.Equal(76, CInt(GetMember(_window, "_startSoc")))
        Assert.Equal("Werte wurden zurückgesetzt", GetMember(_window, "_lastHeaderStatusText"))
    End Sub

    <Fact>
    Public Sub PrintOverview_OpensThePrintPreviewOfTheCapturedWindow()
        _window = ShowMainWindow()
        ' The preview's document and the bitmap size are read inside the answer, while the preview
        ' is still open.
        Dim previewDocument As Drawing.Printing.PrintDocument = Nothing
        Dim capturedSize As Drawing.Size

        ' Without a printer Mono's preview also opens its status window and "No printers are
        ' installed." boxes, in any order; each is answered as it comes.
        Dim shown = AnswerDialogs(Sub() ClickAction("btnActionPrintOverview"),
            Function(dialog)
                Dim preview = TryCast(dialog, PrintPreviewDialog)
                If preview IsNot Nothing Then
                    previewDocument = preview.Document
                    ' A missing bitmap gives Size.Empty, which fails the comparison with the
                    ' window size.
                    capturedSize = If(TryCast(GetMember(_window, "_printOverviewBitmap"), Drawing.Bitmap)?.Size, Drawing.Size.Empty)
                End If
                Return DialogResult.Cancel
            End Function)

        ' Other windows may open as well, so only the single preview is counted.
        Assert.Single(shown, Function(text) text.StartsWith("PrintPreviewDialog"))
        Assert.NotNull(previewDocument)
        Assert.Equal(_window.Size, capturedSize)
    End Sub

    <Fact>
    Public Sub OpenDataFolder_CreatesTheStorageFolderAndHandsItToTheShell()
        _window = ShowMainWindow()
        ' The folder is deleted after the window has opened, so the action itself must create it
        ' again.
        Directory.Delete(AppOptions.DefaultStorageFolder, True)

        ' Without a desktop shell the program says that the folder could not be opened.
        Dim shown = AnswerDialogs(Sub() ClickAction("btnActionOpenDataFolder"), Function(dialog) DialogResult.OK, expectedDialogs:=0)

        Assert.True(Directory.Exists(AppOptions.DefaultStorageFolder))
        ' With zero expected dialogs the wait ends once the action returns; any box that did open
        ' must carry the could-not-open message.
        Assert.All(shown, Sub(text) Assert.StartsWith("Der Datenordner konnte nicht geöffnet werden:", text))
    End Sub

    <Fact>
    Public Sub UpdateCheck_ShowsTheServedVersionWithItsChangelog_AndAnUnreachableServer()
        ' A local update server answers the first check, and it is killed in Finally so it never
        ' outlives the test.
        Dim server = StartUpdateServer()
        Dim shown As List(Of String)
        Try
            _window = ShowMainWindow()

            ' The offered update is declined with No. The box names the served and installed
            ' versions and lists the changelog lines.
            shown = AnswerDialogs(Sub() ClickAction("btnActionCheckUpdates"), Function(dialog) DialogResult.No)

            Assert.StartsWith("Version 1.1.0 ist verfügbar (installiert: Version 1.0).", shown.Single())
            Assert.Contains("• Stand-in for the update server", shown.Single())
        Finally
            server.Kill()
        End Try

        ' With the server gone the same action must report a failure in a message instead of
        ' throwing.
        shown = AnswerDialogs(Sub() ClickAction("btnActionCheckUpdates"), Function(dialog) DialogResult.OK)
        Assert.StartsWith("Die Update-Prüfung ist fehlgeschlagen:", shown.Single())
    End Sub

    <Fact>
    Public Sub LearningCycle_AResumedCycleThatCompletesWritesAndShowsItsResult()
        ' The saved cycle holds 80 Wh charged and 70 Wh discharged, which the evaluation turns
        ' into an energy balance of 70 / 80 = 87.5 %.
        WriteStorageFile("AkkuAktiverLernzyklus.xml", New XElement("AkkuAktiverLernzyklus",
            New XAttribute("startedAt", DateTime.Now.AddHours(-5).ToString("o", CultureInfo.InvariantCulture)),
            New XAttribute("lastSoc", "77"), New XAttribute("lastMode", "Entladen"),
            New XAttribute("chargeSocPercent", "100"), New XAttribute("dischargeSocPercent", "99"),
            New XAttribute("chargedWh", "80"), New XAttribute("dischargedWh", "70"),
            New XAttribute("chargeSeconds", "7200"), New XAttribute("dischargeSeconds", "10000")))
        ' The nominal energy is needed for the evaluation and is reset in Finally, so other tests
        ' start without it.
        My.Settings.BatteryNominalWh = 84D

        Dim shown As List(Of String)
        Try
            ' The result dialog opens while the window starts, so the window is created inside
            ' AnswerDialogs.
            shown = AnswerDialogs(Sub() _window = ShowMainWindow(), Function(dialog) DialogResult.OK)
        Finally
            My.Settings.Reset()
        End Try

        Assert.StartsWith("dlgLearningCycleResult", shown.Single())
        Dim result = XDocument.Load(StorageFile("AkkuZyklusAuswertungen.xml")).Root.Elements("Zyklus").Single()
        Assert.Equal("Sehr gut", result.Attribute("quality").Value)
        ' Only four characters are compared, so the number of stored decimals does not matter.
        Assert.Equal("87.5", result.Attribute("energyBalancePercent").Value.Substring(0, 4))
        Assert.False(File.Exists(StorageFile("AkkuAktiverLernzyklus.xml")))
        ' Once the cycle is completed its file is removed and its discharge counter cleared.
        Assert.Equal(0D, Decimal_("_cycleDischargeSocPercent"))
    End Sub

    <Fact>
    Public Sub InterruptedMeasurement_OfferedInTheTrayMenu_DiscardDeletesTheCycle()
        ' On mains, a cycle whose last charge of 55 % lies far below 76 % is not resumed; its file
        ' stays until the user decides in the tray menu.
        SetOnMains(_dataFile, charging:=False)
        WriteStorageFile("AkkuAktiverZyklus.xml", New XElement("AkkuAktiverZyklus",
            New XAttribute("startSoc", "90"), New XAttribute("lastSoc", "55"), New XAttribute("consumedWh", "30.2")))
        _window = ShowMainWindow()

        Dim menu = DirectCast(GetMember(_window, "_trayMenu"), ContextMenuStrip)
        Dim item = menu.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Letzte Messung anzeigen")
        ' Abort from the dialog means discard: the file is deleted and the header status says so.
        Dim shown = AnswerDialogs(Sub() item.PerformClick(), Function(dialog) DialogResult.Abort)

        Assert.StartsWith("frmInterruptedSession", shown.Single())
        Assert.False(File.Exists(StorageFile("AkkuAktiverZyklus.xml")))
        Assert.Equal("Unterbrochene Messung wurde verworfen", GetMember(_window, "_lastHeaderStatusText"))

        ' A second request finds nothing and only shows a message.
        shown = AnswerDialogs(Sub() item.PerformClick(), Function(dialog) DialogResult.OK)
        Assert.StartsWith("Es wurde keine unterbrochene Messung", shown.Single())
    End Sub

    <Fact>
    Public Sub UsageStatistics_AreCountedSavedAndReloaded()
        ' The stored times are loaded and then added to. On battery at the default 1-second
        ' interval, two readings take discharge seconds from 60 to at least 62.
        WriteStorageFile("AkkuNutzung.xml", New XElement("AkkuNutzung",
            New XAttribute("fullBatteryAcSeconds", "600"), New XAttribute("chargeSeconds", "120"), New XAttribute("dischargeSeconds", "60")))
        _window = ShowMainWindow()

        Assert.True(PumpUntil(Function() CLng(GetMember(_window, "_usageDischargeSeconds")) >= 62))
        ' Full-battery time on mains does not grow on battery, so it keeps its stored 600.
        Assert.Equal(600L, CLng(GetMember(_window, "_usageFullBatteryAcSeconds")))
        ' Closing writes the counters back; charge seconds, unchanged on battery, stay 120.
        CloseMainWindow(_window)

        Dim saved = XDocument.Load(StorageFile("AkkuNutzung.xml")).Root
        Assert.True(CLng(saved.Attribute("dischargeSeconds").Value) >= 62)
        Assert.Equal("120", saved.Attribute("chargeSeconds").Value)
    End Sub

    <Fact>
    Public Sub Tray_ClosingHidesTheWindow_DoubleClickRestores_MenuEnds()
        _window = ShowMainWindow()
        ' Tray mode is on with the default options, so closing only hides the window.
        Assert.True(CBool(GetMember(_window, "_trayModeEnabled")))

        _window.Close()
        Assert.True(PumpUntil(Function() Not _window.Visible))
        Assert.False(_window.IsDisposed)

        ' The double-click handler is private and is called directly.
        CallMember(_window, "TrayIcon_DoubleClick", Nothing, EventArgs.Empty)
        Assert.True(_window.Visible)

        Dim menu = DirectCast(GetMember(_window, "_trayMenu"), ContextMenuStrip)
        menu.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Beenden").PerformClick()
        ' Ending from the menu closes for real. Disposal and hiding are both accepted, and
        ' _isClosing shows that the exit path ran.
        Assert.True(PumpUntil(Function() _window.IsDisposed OrElse Not _window.Visible))
        Assert.True(CBool(GetMember(_window, "_isClosing")))
    End Sub

    <Fact>
    Public Sub Standby_AndAMeasurementGapPauseTheSessionTime()
        _window = ShowMainWindow()
        Assert.True(PumpUntil(Function() CBool(GetMember(_window, "_sessionActive"))))

        ' The suspend event is raised through the private handler. The pause start is then moved
        ' 30 s back, so when the pause ends it adds at least 30 seconds.
        CallMember(_window, "SystemEvents_PowerModeChanged", Nothing, New PowerModeChangedEventArgs(PowerModes.Suspend))
        SetMember(_window, "_standbyPauseStartedAt", CType(DateTime.Now.AddSeconds(-30), DateTime?))
        Assert.True(PumpUntil(Function() CInt(GetMember(_window, "_totalPausedSeconds")) >= 30))
        Assert.False(CBool(GetMember(_window, "_standbyPauseActive")))

        Dim pausedAfterStandby = CInt(GetMember(_window, "_totalPausedSeconds"))
        ' A last measurement 60 s ago counts as a gap in the readings and must add at least 60
        ' more paused seconds.
        SetMember(_window, "_lastMeasurementTime", CType(DateTime.Now.AddSeconds(-60), DateTime?))
        Assert.True(PumpUntil(Function() CInt(GetMember(_window, "_totalPausedSeconds")) >= pausedAfterStandby + 60))
    End Sub

    <Fact>
    Public Sub WindowSize_IsSavedOnCloseAndRestored()
        _window = ShowMainWindow()
        ' A size set in code is saved to the settings on close and restored by the next window.
        _window.Size = New Drawing.Size(1500, 1000)
        CloseMainWindow(_window)

        Assert.Equal(1500, My.Settings.Form_Width)
        Assert.Equal(1000, My.Settings.Form_Height)

        _window = ShowMainWindow()
        Assert.Equal(New Drawing.Size(1500, 1000), _window.Size)
        ' Reset so that the saved size does not reach other tests.
        My.Settings.Reset()
    End Sub

    <Fact>
    Public Sub PowerTest_OpensFromTheHelpTab()
        _window = ShowMainWindow()

        ' The help tab's button opens the power test dialog, which must be the only window
        ' answered.
        Dim shown = AnswerDialogs(Sub() Click("btnHelpPowerTest"), Function(dialog) DialogResult.Cancel)

        Assert.StartsWith("frmPowerMessung2", shown.Single())
    End Sub

End Class
