Imports System.Globalization
Imports System.IO

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' SaveHistorySnapshot compares a reason against this text, ignoring case, so a full-charge
    ''' entry is still written after the current discharge already has its history entry.
    ''' </summary>
    Private Const FullChargeReason As String = "Netzbetrieb bei 100 %"

#Region "Dateien"

    ''' <summary>
    ''' Every path and interval below goes through this property, so they resolve even while
    ''' _options is still Nothing, for example before ReloadOptions has run.
    ''' </summary>
    Private ReadOnly Property CurrentOptions As AppOptions
        Get
            Return If(_options, AppOptions.CreateDefault())
        End Get
    End Property

    Private ReadOnly Property HistoryFolder As String
        Get
            Return CurrentOptions.StorageFolder
        End Get
    End Property

    Private ReadOnly Property BackupFilePath As String
        Get
            Return CurrentOptions.BackupFilePath
        End Get
    End Property

    Private ReadOnly Property ChartSettingsFilePath As String
        Get
            Return CurrentOptions.ChartSettingsFilePath
        End Get
    End Property

    ''' <summary>
    ''' These four files have fixed names inside HistoryFolder, so changing StorageFolder moves all
    ''' of them together.
    ''' </summary>
    Private ReadOnly Property ActiveDischargeCycleFilePath As String
        Get
            Return Path.Combine(HistoryFolder, "AkkuAktiverZyklus.xml")
        End Get
    End Property

    Private ReadOnly Property ActiveLearningCycleFilePath As String
        Get
            Return Path.Combine(HistoryFolder, "AkkuAktiverLernzyklus.xml")
        End Get
    End Property

    Private ReadOnly Property CycleResultsFilePath As String
        Get
            Return Path.Combine(HistoryFolder, "AkkuZyklusAuswertungen.xml")
        End Get
    End Property

    Private ReadOnly Property UsageStatisticsFilePath As String
        Get
            Return Path.Combine(HistoryFolder, "AkkuNutzung.xml")
        End Get
    End Property

#End Region

#Region "Akkudaten"

    ''' <summary>
    ''' These properties only wrap their backing fields and do not validate, so zero stays possible;
    ''' RecalculateBatteryRating checks NominalEnergyWh &gt; 0 before dividing by it.
    ''' </summary>
    Private Property NominalVoltageV As Decimal
        Get
            Return _NominalVoltageV
        End Get
        Set(value As Decimal)
            _NominalVoltageV = value
        End Set
    End Property

    Private Property NominalCapacityAh As Decimal
        Get
            Return _NominalCapacityAh
        End Get
        Set(value As Decimal)
            _NominalCapacityAh = value
        End Set
    End Property

    Private Property NominalEnergyWh As Decimal
        Get
            Return _NominalEnergyWh
        End Get
        Set(value As Decimal)
            _NominalEnergyWh = value
        End Set
    End Property

    ''' <summary>
    ''' Nullable, so a missing value can be told apart from 0 %.
    ''' </summary>
    Private Property WindowsSohPercent As Decimal?
        Get
            Return _WindowsSohPercent
        End Get
        Set(value As Decimal?)
            _WindowsSohPercent = value
        End Set
    End Property

    Private Property WindowsFullChargedWh As Decimal
        Get
            Return _WindowsFullChargedWh
        End Get
        Set(value As Decimal)
            _WindowsFullChargedWh = value
        End Set
    End Property

    Private Property WindowsDesignedWh As Decimal
        Get
            Return _WindowsDesignedWh
        End Get
        Set(value As Decimal)
            _WindowsDesignedWh = value
        End Set
    End Property

    ''' <summary>
    ''' Only RecalculateBatteryRating sets this here, and only to a value in the range (0, 150]; an
    ''' implausible result leaves the previous value in place.
    ''' </summary>
    Private Property MeasuredSohPercent As Decimal?
        Get
            Return _MeasuredSohPercent
        End Get
        Set(value As Decimal?)
            _MeasuredSohPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Reads German input such as "11,1" or "1.234,5"; text without a comma is read with a decimal
    ''' point, so "11.1" is 11.1 and not 111.
    ''' </summary>
    Private Function TryParseDecimalGerman(text As String, ByRef value As Decimal) As Boolean
        ' Nothing becomes an empty string, which fails to parse instead of throwing.
        Dim s As String = If(text, "").Trim()
        ' "1.234,5" contains a comma and is read with de-DE, where the dot groups thousands,
        ' giving 1234.5; "1.234" has no comma and is read invariantly as 1.234.
        Dim culture As CultureInfo = If(s.Contains(","), CultureInfo.GetCultureInfo("de-DE"), CultureInfo.InvariantCulture)
        ' On failure Decimal.TryParse returns False and sets value to 0.
        Return Decimal.TryParse(s, NumberStyles.Number, culture, value)
    End Function

#End Region

#Region "Messablauf"

    ''' <summary>
    ''' A reading that is invalid is treated the same as no reading at all.
    ''' </summary>
    Private Function TryGetValidMeasurementForDisplay(m As BatteryMeasurement) As BatteryMeasurement
        If m IsNot Nothing AndAlso m.IsValid Then Return m
        Return Nothing
    End Function

    ''' <summary>
    ''' Handles one reading: pauses, the start and end of discharge and charge sessions, the
    ''' counters, the learning cycle, backups and the measured SOH, then the dashboard.
    ''' </summary>
    Private Sub ProcessMeasurementTick(m As BatteryMeasurement)
        ' Readings that arrive while the form is closing are dropped, so no session changes or
        ' saves start during shutdown.
        If m Is Nothing OrElse _isClosing Then Return

        ' An unreadable battery neither starts nor ends a session.
        If Not m.IsValid Then
            ShowNoBatteryFound()
            Return
        End If

        ' Invalid readings return before this call and leave _lastMeasurementTime alone, so a run
        ' of unreadable readings shows up as one gap at the next valid reading.
        TrackMeasurementPause(m)
        ' Each reading stands for one measurement interval.
        Dim tickSeconds As Integer = CurrentOptions.MeasurementIntervalSeconds

        ' The start and end follow the current state against _sessionActive, not against the
        ' previous reading. The final snapshot is saved before FinishDischargeSession, so it still
        ' sees the values of the session that is ending.
        If m.IsDischarging AndAlso Not _sessionActive Then
            StartDischargeSession(m)
        ElseIf Not m.IsDischarging AndAlso _sessionActive Then
            ' Without loaded options the snapshot is saved, as if the option were on.
            If _options Is Nothing OrElse _options.SaveHistoryOnPowerChange Then
                SaveFinalSnapshotOnStatusChange(m, "Netzteil angeschlossen")
            End If
            FinishDischargeSession()
        End If

        ' A new charge counts from its own start: SOC delta, charge time and charged energy.
        If m.IsCharging AndAlso Not _lastIsCharging.GetValueOrDefault() Then
            _startSoc = m.SocPercent
            _sessionSeconds = 0
            _chargedWh = 0D
            _chargedmAh = 0D
        End If

        ' Each reading adds its interval to exactly one usage counter, or to none. Idle time
        ' counts only on mains at 100 %; for example, ten idle readings at a 30 s interval add 300
        ' s to _usageFullBatteryAcSeconds.
        If m.IsDischarging Then
            AddMeasurementToSession(m)
            _usageDischargeSeconds += tickSeconds
        ElseIf m.IsCharging Then
            AddChargeMeasurement(m)
            _usageChargeSeconds += tickSeconds
        Else
            _currentSoc = m.SocPercent
            If m.PowerOnline AndAlso m.SocPercent >= 100 Then _usageFullBatteryAcSeconds += tickSeconds
        End If

        ' This acts as a latch: the snapshot is written once per arrival at 100 % on mains. Only a
        ' SOC below 100 clears it, so unplugging at 100 % keeps it set, and a drop to 99 % clears
        ' it for the next full charge.
        If m.PowerOnline AndAlso m.SocPercent >= 100 Then
            If Not _fullChargeSnapshotSaved AndAlso (_options Is Nothing OrElse _options.SaveHistoryOnFullCharge) Then
                SaveFinalSnapshotOnStatusChange(m, FullChargeReason)
            End If
            _fullChargeSnapshotSaved = True
        ElseIf m.SocPercent < 100 Then
            _fullChargeSnapshotSaved = False
        End If

        ' This counter and the backup counter add one interval per reading, not wall-clock time,
        ' so a pause in readings delays both saves.
        _usageSaveSeconds += tickSeconds
        If _usageSaveSeconds >= UsageSaveIntervalSeconds Then
            _usageSaveSeconds = 0
            SaveUsageStatistics()
        End If

        TrackLearningCycle(m)

        ' The backup snapshot and the active discharge cycle are always saved together, both with
        ' the reason "Intervall".
        _sessionBackupSeconds += tickSeconds
        If _sessionBackupSeconds >= GetBackupIntervalSeconds() Then
            _sessionBackupSeconds = 0
            SaveBackupSnapshot("Intervall")
            SaveActiveDischargeCycle("Intervall")
        End If

        ' This runs after the session start or end above, so standby prevention follows the
        ' _sessionActive state that this reading produced.
        UpdateStandbyPrevention()
        ' The dashboard update recalculates the rating itself; a hidden window still needs the
        ' measured SOH for its history entries.
        If Not IsUiLiveRefreshAllowed() Then RecalculateBatteryRating()

        ' The previous-state fields are updated only after every comparison above. Setting them
        ' earlier would make the new-charge check always see the current state, and it would never
        ' reset the counters.
        _lastPowerOnline = m.PowerOnline
        _lastIsDischarging = m.IsDischarging
        _lastIsCharging = m.IsCharging

        UpdateDashboardFromMeasurement(m)
    End Sub

    ''' <summary>
    ''' Standby, or a gap clearly longer than the measurement interval, is added to the paused time.
    ''' </summary>
    Private Sub TrackMeasurementPause(m As BatteryMeasurement)
        ' The standby time runs from the suspend notice to this reading; for example, a suspend at
        ' 10:00:00 and a reading at 10:20:05 add 1205 s. Math.Max keeps a clock step backwards
        ' from subtracting time. This branch skips the gap check, so standby is not counted twice.
        If _standbyPauseActive Then
            If _standbyPauseStartedAt.HasValue Then
                _totalPausedSeconds += CInt(Math.Max(0, (m.TimeStamp - _standbyPauseStartedAt.Value).TotalSeconds))
            End If
            _standbyPauseActive = False
            _standbyPauseStartedAt = Nothing
        ElseIf _lastMeasurementTime.HasValue Then
            ' With an interval of 30 s and a warning margin of 60 s, a 95 s gap adds all 95 s,
            ' including the normal interval, while a 90 s gap adds nothing.
            Dim gapSeconds As Integer = CInt((m.TimeStamp - _lastMeasurementTime.Value).TotalSeconds)
            If gapSeconds > MeasurementGapWarningSeconds + CurrentOptions.MeasurementIntervalSeconds Then
                _totalPausedSeconds += gapSeconds
            End If
        End If

        ' This is set after every valid reading, so the next gap is measured from here.
        _lastMeasurementTime = m.TimeStamp
    End Sub

    Private Sub UpdateStandbyPrevention()
        ' Standby prevention is on only during an active discharge session with the option set;
        ' without loaded options it stays off.
        Dim preventStandby As Boolean = _sessionActive AndAlso _options IsNot Nothing AndAlso _options.PreventStandbyDuringMeasurement

        ' The object is created once and kept while prevention is wanted. If Start fails, it stays
        ' assigned, so Start is not tried again until prevention has been switched off and on.
        If preventStandby AndAlso _powerExecutionState Is Nothing Then
            _powerExecutionState = New PowerExecutionState()
            Try
                _powerExecutionState.Start()
            Catch ex As Exception
                ' Ohne Windows-Energieverwaltung läuft die Messung ohne Standby-Schutz weiter.
            End Try
        ElseIf Not preventStandby AndAlso _powerExecutionState IsNot Nothing Then
            ' Disposing ends the prevention, and Nothing lets a later session create a new object.
            _powerExecutionState.Dispose()
            _powerExecutionState = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Once the discharge has covered GetMinSocDeltaForMeasuredSoh percent, the consumed energy
    ''' scaled to 100 % against the nominal energy gives the measured SOH.
    ''' </summary>
    Private Sub RecalculateBatteryRating()
        Dim socDelta As Integer = GetCurrentSocDeltaAbs()

        If _sessionActive AndAlso socDelta >= GetMinSocDeltaForMeasuredSoh() AndAlso _consumedWh > 0D AndAlso NominalEnergyWh > 0D Then
            ' The energy per SOC percent is scaled to 100 % and then compared with the nominal
            ' energy. For example, 20 Wh over 40 % gives 50 Wh; against 60 Wh nominal that is
            ' about 83.3 %.
            Dim sohPercent As Decimal = (_consumedWh * 100D / socDelta) / NominalEnergyWh * 100D
            If sohPercent > 0D AndAlso sohPercent <= 150D Then MeasuredSohPercent = sohPercent
        End If

        ' The display is refreshed even when no new SOH was accepted.
        RefreshRatingDisplay()
    End Sub

    Private Sub UpdateSessionInfoLabels(m As BatteryMeasurement, socDeltaPercent As Integer)
        ' This returns while the session cards are not built yet; the other session labels are
        ' checked only through this one.
        If lblSessionStartSoc Is Nothing Then Return

        Dim culture As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
        ' The direction comes from the current reading, so an idle reading shows the consumed
        ' energy.
        Dim energyWh As Decimal = If(m.IsCharging, _chargedWh, _consumedWh)

        ' -1 marks an unknown SOC and is shown as "-".
        lblSessionStartSoc.Text = If(_startSoc >= 0, _startSoc.ToString(culture) & " %", "-")
        lblSessionCurrentSoc.Text = If(m.SocPercent >= 0, m.SocPercent.ToString(culture) & " %", "-")
        lblSessionSocUsed.Text = Math.Max(0, socDeltaPercent).ToString(culture) & " %"
        ' The energy of the covered SOC range, scaled to 100 %.
        lblSessionEstimatedWh.Text = If(socDeltaPercent > 0 AndAlso energyWh > 0D,
            (energyWh * 100D / socDeltaPercent).ToString("N1", culture) & " Wh", "-")
    End Sub

#End Region

#Region "Statistik"

    ''' <summary>
    ''' Returns True as soon as any time, charge or sample counter has moved away from zero.
    ''' </summary>
    Private Function HasAnySessionStatisticValues() As Boolean
        Return _sessionSeconds > 0 OrElse _consumedmAh > 0D OrElse _chargedmAh > 0D OrElse
               _dischargeStateSamples > 0 OrElse _chargeStateSamples > 0
    End Function

    ''' <summary>
    ''' Only the current and power averages, the peaks and the state time and sample counts are
    ''' cleared; _consumedmAh, _chargedmAh and _sessionSeconds keep their values.
    ''' </summary>
    Private Sub ResetLoadStatisticValues()
        _dischargeCurrentSumA = 0D
        _dischargeCurrentSamples = 0
        _dischargePowerSumW = 0D
        _dischargePowerSamples = 0
        _maxDischargeCurrentA = 0D
        _maxDischargePowerW = 0D
        _dischargeStateSeconds = 0
        _dischargeStateSamples = 0
        _chargeCurrentSumA = 0D
        _chargeCurrentSamples = 0
        _chargePowerSumW = 0D
        _chargePowerSamples = 0
        _maxChargeCurrentA = 0D
        _maxChargePowerW = 0D
        _chargeStateSeconds = 0
        _chargeStateSamples = 0
    End Sub

    ''' <summary>
    ''' Averages are 0 until the first sample, not a division error. Integer sample counts widen to
    ''' Decimal here.
    ''' </summary>
    Private Shared Function DivideOrZero(numerator As Decimal, denominator As Decimal) As Decimal
        If denominator <= 0D Then Return 0D
        Return numerator / denominator
    End Function

    Private Function GetAverageDischargeCurrentA() As Decimal
        Return DivideOrZero(_dischargeCurrentSumA, _dischargeCurrentSamples)
    End Function

    Private Function GetAverageDischargeCurrentmA() As Decimal
        Return GetAverageDischargeCurrentA() * 1000D
    End Function

    Private Function GetAverageDischargePowerW() As Decimal
        Return DivideOrZero(_dischargePowerSumW, _dischargePowerSamples)
    End Function

    Private Function GetAverageDischargeSampleSeconds() As Decimal
        Return DivideOrZero(_dischargeStateSeconds, _dischargeStateSamples)
    End Function

    ''' <summary>
    ''' This divides by time in the discharge state, not by sample count; for example, 600 mAh over
    ''' 1800 s gives 0.333 mAh/s, or 20 mAh per minute.
    ''' </summary>
    Private Function GetAverageDischargemAhPerSecond() As Decimal
        Return DivideOrZero(_consumedmAh, _dischargeStateSeconds)
    End Function

    Private Function GetAverageDischargemAhPerMinute() As Decimal
        Return GetAverageDischargemAhPerSecond() * 60D
    End Function

    Private Function GetAverageChargeCurrentA() As Decimal
        Return DivideOrZero(_chargeCurrentSumA, _chargeCurrentSamples)
    End Function

    Private Function GetAverageChargeCurrentmA() As Decimal
        Return GetAverageChargeCurrentA() * 1000D
    End Function

    Private Function GetAverageChargePowerW() As Decimal
        Return DivideOrZero(_chargePowerSumW, _chargePowerSamples)
    End Function

    Private Function GetAverageChargeSampleSeconds() As Decimal
        Return DivideOrZero(_chargeStateSeconds, _chargeStateSamples)
    End Function

    Private Function GetAverageChargemAhPerSecond() As Decimal
        Return DivideOrZero(_chargedmAh, _chargeStateSeconds)
    End Function

    Private Function GetAverageChargemAhPerMinute() As Decimal
        Return GetAverageChargemAhPerSecond() * 60D
    End Function

#End Region

#Region "Verlauf und Nutzung"

    ''' <summary>
    ''' A missing file, a file without a root and an unreadable file all give an empty list, so
    ''' callers cannot tell them apart.
    ''' </summary>
    Private Function LoadHistoryEntries() As List(Of XElement)
        Try
            Dim historyPath As String = CurrentOptions.HistoryFilePath
            If Not File.Exists(historyPath) Then Return New List(Of XElement)()
            Dim root = XDocument.Load(historyPath).Root
            If root Is Nothing Then Return New List(Of XElement)()
            Return root.Elements().ToList()
        Catch ex As Exception
            Return New List(Of XElement)()
        End Try
    End Function

    ''' <summary>
    ''' Appends one entry to AkkuVerlauf.xml. A discharge gets a single entry, so a second status
    ''' change of the same discharge adds none; the full-charge snapshot is always written.
    ''' </summary>
    Private Sub SaveHistorySnapshot(reason As String)
        Try
            Dim isFullCharge As Boolean = String.Equals(reason, FullChargeReason, StringComparison.OrdinalIgnoreCase)
            ' Once the flag is set, further reasons other than the full charge are skipped until
            ' the flag is cleared.
            If _historySavedForCurrentDischarge AndAlso Not isFullCharge Then Return

            Dim historyPath As String = CurrentOptions.HistoryFilePath
            Dim doc As XDocument = Nothing
            ' A file that exists but fails to load throws into the Catch, so the entry is lost and
            ' the file is not overwritten with a new document.
            If File.Exists(historyPath) Then doc = XDocument.Load(historyPath)
            If doc Is Nothing OrElse doc.Root Is Nothing Then
                doc = New XDocument(New XDeclaration("1.0", "utf-8", "yes"), New XElement("AkkuVerlauf"))
            End If

            doc.Root.Add(CreateSessionSnapshotElement("Eintrag", reason))
            ' CreateDirectory does nothing if the folder already exists.
            Directory.CreateDirectory(HistoryFolder)
            doc.Save(historyPath)

            ' The flag is set only after a successful save, so a failed write lets the next status
            ' change try again.
            If Not isFullCharge Then _historySavedForCurrentDischarge = True
        Catch ex As Exception
            ' Verlauf ist Zusatzinformation; die Messung läuft weiter.
        End Try
    End Sub

    Private Sub LoadUsageStatistics()
        Dim root As XElement = TryLoadRecoveryXmlRoot(UsageStatisticsFilePath, "AkkuNutzung")
        ' Without a readable file the counters keep their current values.
        If root Is Nothing Then Return

        ' Missing attributes read as 0, and Math.Max turns negative stored values into 0.
        _usageFullBatteryAcSeconds = Math.Max(0L, CLng(GetXmlDecimal(root, "fullBatteryAcSeconds", 0D)))
        _usageChargeSeconds = Math.Max(0L, CLng(GetXmlDecimal(root, "chargeSeconds", 0D)))
        _usageDischargeSeconds = Math.Max(0L, CLng(GetXmlDecimal(root, "dischargeSeconds", 0D)))
    End Sub

    ''' <summary>
    ''' The whole file is rewritten with the running totals, not with increments. Invariant culture
    ''' keeps the numbers readable by LoadUsageStatistics whatever the system locale is.
    ''' </summary>
    Private Sub SaveUsageStatistics()
        Try
            Directory.CreateDirectory(HistoryFolder)
            Dim doc As New XDocument(
                New XDeclaration("1.0", "utf-8", "yes"),
                New XElement("AkkuNutzung",
                    New XAttribute("savedAt", DateTime.Now.ToString("o", CultureInfo.InvariantCulture)),
                    New XAttribute("fullBatteryAcSeconds", _usageFullBatteryAcSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("chargeSeconds", _usageChargeSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeSeconds", _usageDischargeSeconds.ToString(CultureInfo.InvariantCulture))
                )
            )
            doc.Save(UsageStatisticsFilePath)
        Catch ex As Exception
            ' Nutzungszeiten werden beim nächsten Intervall erneut gespeichert.
        End Try
    End Sub

#End Region

End Class
