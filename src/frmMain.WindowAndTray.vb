Imports FontAwesome.Sharp
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Nothing until the first result; ShowNoBatteryFound sets False, and
    ''' UpdateHeaderStatusIfAllowed treats Nothing as present.
    ''' </summary>
    Private _batteryPresent As Boolean?
    Private _batteryRemovalConfirmed As Boolean
    Private _batteryChanging As Boolean
    Private _meldungBatteriewechselGezeigt As String = ""
    Private _latestMeasurementReceivedAt As DateTime
    ''' <summary>
    ''' Nothing whenever standby is not being prevented; UpdateStandbyPrevention creates and
    ''' disposes it.
    ''' </summary>
    Private _powerExecutionState As PowerExecutionState

    ''' <summary>
    ''' DateTime.MinValue until the first reading, which ApplyHeaderStatusToUi shows as "Noch keine
    ''' Messung".
    ''' </summary>
    Private Property LastUpdateTime As DateTime

    Public Sub New()
        InitializeComponent()

        ' The colours are set before any Build method runs, because the builders read them, for
        ' example _bg, _text and _muted in BuildHeader.
        _bg = Color.FromArgb(236, 234, 232)
        _card = Color.White
        _border = Color.FromArgb(218, 224, 230)
        _text = Color.FromArgb(45, 52, 62)
        _muted = Color.FromArgb(90, 96, 105)
        _green = Color.FromArgb(42, 138, 54)
        _blue = Color.FromArgb(18, 84, 141)
        _orange = Color.FromArgb(238, 128, 20)
        _purple = Color.FromArgb(112, 72, 160)
        _red = Color.FromArgb(170, 25, 25)
        _teal = Color.FromArgb(20, 130, 130)
        _socNeutralColor = Color.FromArgb(75, 172, 69)
        _socChargeColor = _blue
        _socDischargeColor = _orange
        _colSoc = _green
        _colVoltage = _blue
        _colCurrent = _purple
        _colPower = _orange
        _colCpu = Color.FromArgb(92, 98, 108)
        _colTemp = _red

        ' The write lock and the pending-write table exist before anything below loads or saves.
        _fileWriteLock = New Object()
        _pendingXmlWrites = New Dictionary(Of String, String)()
        ' -1 marks unknown values until the first reading, as the measurement code tests.
        _cachedSocPercent = -1
        _cachedRunTimeMinutes = -1
        _startSoc = -1
        _currentSoc = -1
        ' Skip(1) leaves out the program path, and the tray argument is matched ignoring case.
        _startHiddenToTray = Environment.GetCommandLineArgs().Skip(1).Any(
            Function(arg) String.Equals(arg, StartupManager.TrayStartArgument, StringComparison.OrdinalIgnoreCase))

        ' The options come first: the cards read the last hint tab and the chart settings.
        ReloadOptions()
        ' These loads come after ReloadOptions because their file paths come from CurrentOptions.
        LoadActiveLearningCycle()
        LoadUsageStatistics()

        BuildHeader()
        BuildTopCards()
        BuildMetricCards()
        BuildRightInfoCards()
        BuildChartCard()
        BuildFooter()
        ' The designer panel only carried the action buttons, which now sit in the actions tab.
        pnlActionButtonDesignerHost.Visible = False
        ' The flag is set only after every card is built, so IsUiLiveRefreshAllowed stays False
        ' while the controls are being built.
        _isBuilt = True

        ' The resize timer delays layout until resizing pauses for 150 ms; the restore timer below
        ' repaints 250 ms after a restore.
        _resizeTimer = New Timer() With {.Interval = 150}
        AddHandler _resizeTimer.Tick, AddressOf ResizeTimer_Tick
        SetupMeasurementTimer()
        SetupUiRefreshTimer()
        _restoreRepaintTimer = New Timer() With {.Interval = 250}
        AddHandler _restoreRepaintTimer.Tick, AddressOf RestoreRepaintTimer_Tick

        AddHandler Resize, AddressOf frmMain_Resize
        AddHandler Load, AddressOf frmMain_Load
        AddHandler Shown, AddressOf frmMain_Shown
        AddHandler FormClosing, AddressOf frmMain_FormClosing
        AddHandler FormClosed, AddressOf frmMain_FormClosed
        AddHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged

        ' The first layout runs once all cards, timers and handlers are in place.
        LayoutDashboard()
    End Sub

    Private Sub BuildHeader()
        ' The panel fills the form and holds every header control added below.
        pnlRoot = New Guna.UI2.WinForms.Guna2Panel With {
            .Name = "pnlRoot",
            .Dock = DockStyle.Fill,
            .FillColor = _bg,
            .BackColor = _bg,
            .Padding = New Padding(24, 30, 30, 16)
        }
        Controls.Add(pnlRoot)

        lblTitle = New Label With {
            .Name = "lblTitle",
            .AutoSize = False,
            .Font = New Font("Segoe UI", 20.0F, FontStyle.Bold),
            .ForeColor = _text,
            .Text = "Notebook Batterie Tool",
            .TextAlign = ContentAlignment.MiddleLeft
        }
        lblSubTitle = New Label With {
            .Name = "lblSubTitle",
            .AutoSize = False,
            .Font = New Font("Segoe UI", 10.0F, FontStyle.Regular),
            .ForeColor = _muted,
            .Text = "Akkuzustand, Verbrauch und Kapazität live gemessen",
            .TextAlign = ContentAlignment.MiddleLeft
        }
        picLogo = New PictureBox With {.Name = "picLogo", .SizeMode = PictureBoxSizeMode.Zoom}
        ' Both labels stay hidden; ApplyHeaderStatusToUi copies the text of lblInterval into the
        ' status info line.
        lblStatus = New Label With {.Name = "lblStatus", .Visible = False}
        lblInterval = New Label With {.Name = "lblInterval", .Visible = False}

        pnlHeaderStatus = CreateCard("pnlHeaderStatus")
        icoHeaderStatus = New IconPictureBox With {
            .Name = "icoHeaderStatus",
            .BackColor = Color.Transparent,
            .IconChar = IconChar.CircleQuestion,
            .IconColor = _muted,
            .IconSize = 40
        }
        lblHeaderStatusTitle = New Label With {
            .Name = "lblHeaderStatusTitle",
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold),
            .ForeColor = _text,
            .Text = "Messung wird gestartet",
            .TextAlign = ContentAlignment.MiddleLeft
        }
        lblHeaderStatusInfo = New Label With {
            .Name = "lblHeaderStatusInfo",
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 8.8F, FontStyle.Regular),
            .ForeColor = _muted,
            .TextAlign = ContentAlignment.MiddleLeft
        }
        pnlHeaderStatus.Controls.Add(icoHeaderStatus)
        pnlHeaderStatus.Controls.Add(lblHeaderStatusTitle)
        pnlHeaderStatus.Controls.Add(lblHeaderStatusInfo)

        btnOptions = New Guna.UI2.WinForms.Guna2Button With {
            .Name = "btnOptions",
            .Text = "⚙",
            .Font = New Font("Segoe UI", 14.0F, FontStyle.Bold),
            .ForeColor = _text,
            .FillColor = Color.White,
            .BorderColor = _border,
            .BorderThickness = 1,
            .BorderRadius = 8,
            .Animated = False,
            .Cursor = Cursors.Hand
        }
        AddHandler btnOptions.Click, AddressOf btnOptions_Click

        pnlRoot.Controls.AddRange(New Control() {lblTitle, lblSubTitle, picLogo, lblStatus, lblInterval, pnlHeaderStatus, btnOptions})
        ' This is called only after btnOptions exists.
        UpdateHeaderOptionText()
    End Sub

    Private Sub ResizeTimer_Tick(sender As Object, e As EventArgs)
        ' The timer stops itself, so each burst of resize events leads to a single layout.
        _resizeTimer.Stop()
        LayoutDashboard()
    End Sub

    Private Sub frmMain_Resize(sender As Object, e As EventArgs)
        ' No layout is done for the minimised size; the method only records the state and, in tray
        ' mode, hides the window.
        If WindowState = FormWindowState.Minimized Then
            _wasMinimized = True
            If _trayModeEnabled AndAlso Not _isClosing Then HideToTray()
            Return
        End If

        ' Controls hidden while minimised are repainted once the restore has settled.
        If _wasMinimized Then
            _wasMinimized = False
            _restoreRepaintTimer.Start()
        End If

        ' Restarting the timer resets the 150 ms wait, so continuous dragging lays out once, after
        ' the last event.
        _resizeTimer.Stop()
        _resizeTimer.Start()
    End Sub

    Private Sub RestoreRepaintTimer_Tick(sender As Object, e As EventArgs)
        _restoreRepaintTimer.Stop()
        ' The busy flag keeps a repaint from starting inside another one, and a hidden or
        ' minimised window is skipped.
        If _forceRepaintBusy OrElse Not IsUiLiveRefreshAllowed() Then Return

        _forceRepaintBusy = True
        Try
            LayoutDashboard()
            ApplyHeaderStatusToUi()
            UpdateDashboardIfAllowed(_latestProcessedMeasurement)
            Refresh()
        Finally
            ' This runs even if the layout throws, so later repaints are not blocked.
            _forceRepaintBusy = False
        End Try
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs)
        ' This runs only once the window has been shown, not in the constructor.
        EnsureNominalDataOnStartup()
        ' The autostart command carries the tray argument: the window then waits in the tray.
        If _startHiddenToTray AndAlso _trayModeEnabled Then HideToTray()
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs)
        ' RestoreBounds gives the normal size when the window is maximised or minimised, so that
        ' size is stored.
        Dim size As Size = If(WindowState = FormWindowState.Normal, Me.Size, RestoreBounds.Size)
        My.Settings.Form_Width = size.Width
        My.Settings.Form_Height = size.Height
        My.Settings.Save()
    End Sub

    Private Sub SystemEvents_PowerModeChanged(sender As Object, e As PowerModeChangedEventArgs)
        ' The time in standby is added to the paused time by the first reading after the resume.
        If e.Mode = PowerModes.Suspend Then
            _standbyPauseActive = True
            _standbyPauseStartedAt = DateTime.Now
            SaveActiveDischargeCycle("Standby")
            SaveUsageStatistics()
        End If
    End Sub

    Private Function IsUiLiveRefreshAllowed() As Boolean
        ' Live updates need built controls, no closing in progress, a visible window and a window
        ' that is not minimised.
        Return _isBuilt AndAlso Not _isClosing AndAlso Visible AndAlso WindowState <> FormWindowState.Minimized
    End Function

    Private Sub UpdateDashboardIfAllowed(m As BatteryMeasurement)
        If m IsNot Nothing AndAlso IsUiLiveRefreshAllowed() Then UpdateDashboardFromMeasurement(m)
    End Sub

    ''' <summary>
    ''' Replaces the header status with the ready text after a session has ended or when the
    ''' battery is found again. A running session, a missing battery and other notices keep their
    ''' text; only the time of the last reading is refreshed.
    ''' </summary>
    Private Sub UpdateHeaderStatusIfAllowed(readyText As String)
        Dim latest = _latestProcessedMeasurement
        Dim batteryReadable = latest IsNot Nothing AndAlso latest.IsValid
        ' The ready text replaces the header only while the battery is readable and no session
        ' runs, and only if the header is empty, still shows active session text, or last reported
        ' a missing battery. GetValueOrDefault(True) makes only an explicit False count as
        ' missing.
        If batteryReadable AndAlso Not _sessionActive AndAlso
           (String.IsNullOrEmpty(_lastHeaderStatusText) OrElse _lastHeaderStatusActive OrElse _batteryPresent.GetValueOrDefault(True) = False) Then
            SetHeaderStatus(readyText, False)
        ElseIf IsUiLiveRefreshAllowed() Then
            ApplyHeaderStatusToUi()
        End If
    End Sub

    Private Sub ApplyHeaderStatusToUi()
        If lblHeaderStatusTitle Is Nothing Then Return

        Dim latest = _latestProcessedMeasurement
        Dim onMains = latest IsNot Nothing AndAlso latest.IsValid AndAlso latest.PowerOnline
        ' Orange marks active session text, green a reading on mains, and grey anything else,
        ' including no reading yet.
        Dim statusColor As Color = If(_lastHeaderStatusActive, _orange, If(onMains, _green, _muted))

        lblHeaderStatusTitle.Text = If(_lastHeaderStatusText, "")
        ' For example: "Letzte Messung 14:03:21  •  Netzbetrieb", followed by the text of
        ' lblInterval when that label exists.
        lblHeaderStatusInfo.Text = If(LastUpdateTime = DateTime.MinValue, "Noch keine Messung",
            "Letzte Messung " & LastUpdateTime.ToString("HH:mm:ss") & "  •  " & If(onMains, "Netzbetrieb", "Akkubetrieb")) &
            If(lblInterval IsNot Nothing, "  •  " & lblInterval.Text, "")
        icoHeaderStatus.IconChar = If(_lastHeaderStatusActive, IconChar.BatteryHalf, If(onMains, IconChar.Plug, IconChar.CircleQuestion))
        icoHeaderStatus.IconColor = statusColor
        pnlHeaderStatus.BorderColor = statusColor
    End Sub

    Private Sub ShowNoBatteryFound()
        ' Setting False lets UpdateHeaderStatusIfAllowed replace "Kein Akku gefunden" once a
        ' readable reading arrives.
        _batteryPresent = False
        SetHeaderStatus("Kein Akku gefunden", False)
        If IsUiLiveRefreshAllowed() Then
            ' The session time is kept; the other values show "k.A.".
            UpdateDashboardValues(0, "k.A.", "k.A.", "k.A.", "k.A.", FormatDuration(_sessionSeconds), "k.A.", "k.A.", "k.A.")
        End If
    End Sub

    Private Function GetProgramVersionText() As String
        Return "Version " & UpdateService.GetCurrentVersionText()
    End Function

    Private Async Sub btnActionCheckUpdates_Click(sender As Object, e As EventArgs)
        ' The button stays disabled while the check is awaited, so a second check cannot start;
        ' Finally enables it again, even after an error.
        btnActionCheckUpdates.Enabled = False
        Try
            Dim info = Await UpdateService.CheckForUpdatesAsync()
            ' A missing answer is passed on as an empty version text.
            Dim latestVersion As String = If(info Is Nothing, "", info.GetLatestVersionText())

            If Not UpdateService.IsNewerVersion(latestVersion) Then
                MessageBox.Show("Es ist kein Update verfügbar. Sie verwenden die aktuelle " & GetProgramVersionText() & ".",
                                "Nach Updates suchen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Dim message As String = "Version " & latestVersion & " ist verfügbar (installiert: " & GetProgramVersionText() & ")."
            If info.changelog IsNot Nothing AndAlso info.changelog.Count > 0 Then
                message &= Environment.NewLine & Environment.NewLine & "Änderungen:" & Environment.NewLine &
                           String.Join(Environment.NewLine, info.changelog.Select(Function(line) "• " & line))
            End If
            message &= Environment.NewLine & Environment.NewLine & "Jetzt herunterladen?"

            ' The download opens only after Yes.
            If MessageBox.Show(message, "Update verfügbar", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                UpdateService.OpenDownload(info.GetDownloadUrl())
            End If
        Catch ex As Exception
            MessageBox.Show("Die Update-Prüfung ist fehlgeschlagen:" & Environment.NewLine & ex.Message,
                            "Nach Updates suchen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            btnActionCheckUpdates.Enabled = True
        End Try
    End Sub

    Private Sub lblSessionStatsInfo_Click(sender As Object, e As EventArgs)
        ShowSessionStatisticsMessage()
    End Sub

    Private Sub ShowSessionStatisticsMessage()
        Try
            ' The dialog gets the usage counters as they are when it opens.
            Dim usage As New UsageStatisticSummary With {
                .FullBatteryAcSeconds = _usageFullBatteryAcSeconds,
                .ChargeSeconds = _usageChargeSeconds,
                .DischargeSeconds = _usageDischargeSeconds
            }
            ' Using disposes the dialog after the modal ShowDialog returns.
            Using frm As New frmSessionStats(BuildSessionStatisticRows(), _sessionActive, _activeDischargeCycleLoaded, usage)
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            MessageBox.Show("Die Statistik konnte nicht angezeigt werden:" & Environment.NewLine & ex.Message, "Statistik anzeigen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#Region "Tray"

    Private Sub SetupTrayIcon()
        _trayMenu = New ContextMenuStrip()
        ' "Fenster öffnen" reuses the double-click handler.
        _trayMenu.Items.Add("Fenster öffnen", Nothing, AddressOf TrayIcon_DoubleClick)
        _trayMenu.Items.Add("Letzte Messung anzeigen", Nothing, Sub() ShowInterruptedSessionDialogFromAction())
        ' The flag is set before Close, so it is already True while the closing events run.
        _trayMenu.Items.Add("Beenden", Nothing, Sub()
                                                   _allowRealClose = True
                                                   Close()
                                               End Sub)

        _trayIcon = New NotifyIcon() With {
            .Icon = Icon,
            .Text = "Notebook Batterie Tool",
            .ContextMenuStrip = _trayMenu,
            .Visible = True
        }
        AddHandler _trayIcon.DoubleClick, AddressOf TrayIcon_DoubleClick
    End Sub

    Private Sub TrayIcon_DoubleClick(sender As Object, e As EventArgs)
        ' Show alone would leave a minimised window minimised, so the window is also restored to
        ' normal and activated; the timer then repaints the controls once the restore has settled.
        Show()
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        Activate()
        _restoreRepaintTimer.Start()
    End Sub

    Private Sub HideToTray()
        ' The tray icon and its menu are created on the first hide.
        If _trayIcon Is Nothing Then SetupTrayIcon()
        _trayIcon.Visible = True
        Hide()
        ShowTrayInfoOnce()
    End Sub

    ''' <summary>
    ''' Turning tray mode off also stops frmMain_Resize and frmMain_Shown from hiding to the tray.
    ''' The icon is hidden before Dispose, so it leaves the notification area immediately.
    ''' </summary>
    Private Sub DisableTrayModeForCurrentInstance()
        _trayModeEnabled = False
        If _trayIcon IsNot Nothing Then
            _trayIcon.Visible = False
            RemoveHandler _trayIcon.DoubleClick, AddressOf TrayIcon_DoubleClick
            _trayIcon.Dispose()
            _trayIcon = Nothing
        End If
        If _trayMenu IsNot Nothing Then
            _trayMenu.Dispose()
            _trayMenu = Nothing
        End If
    End Sub

    ''' <summary>
    ''' An autostart entry from before the tray option lacks the tray argument: it is written anew.
    ''' </summary>
    Private Sub EnsureAutostartCommandHasTrayArgumentSafe()
        Try
            ' This acts only when autostart and autostart in the tray are both switched on.
            If _options Is Nothing OrElse Not _options.StartWithWindows OrElse Not _options.StartWithWindowsInTray Then Return
            ' The stored command is checked for the tray argument as plain text, and the autostart
            ' entry is rewritten from the current options.
            If Not StartupManager.GetAutostartCommand().Contains(StartupManager.TrayStartArgument) Then
                StartupManager.ApplyWindowsAutostart(_options)
            End If
        Catch ex As Exception
            ' Autostart ist Komfort; die Messung läuft auch ohne.
        End Try
    End Sub

#End Region

End Class
