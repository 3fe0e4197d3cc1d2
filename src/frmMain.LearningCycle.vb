' Runs a battery learning cycle by adding up per-tick charge and discharge statistics from
' measurements, and reads options with lower bounds. TrackLearningCycle is the entry point for
' each measurement: it sorts the measurement into a mode, counts a segment when the mode changes,
' and hands the tick to the charge or discharge method that updates the shared _cycle* fields. It
' then triggers a periodic backup, refreshes the footer and finishes the cycle once both SOC sums
' reach 100. The derived getters (averages, equivalent Wh, SoH, balance, quality) read only those
' fields, and LoadActiveLearningCycle restores them from the active-cycle XML. QueueXmlFileWrite
' writes XML through one background loop that keeps only the newest text per path.
Imports System.Globalization
Imports System.IO
Imports System.Management

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the first positive FullChargedCapacity from the WMI root\wmi namespace. Returns 0 when
    ''' the connection or query fails, when there are no instances, or when none reports a positive
    ''' value, so callers can treat 0 as unknown.
    ''' </summary>
    Private Function ReadFullChargedCapacityMWh() As Decimal
        Try
            Dim scope As New ManagementScope("\\.\root\wmi")
            scope.Connect()

            Using searcher As New ManagementObjectSearcher(scope, New ObjectQuery("SELECT FullChargedCapacity FROM BatteryFullChargedCapacity"))
                ' Instances reporting 0 or less are skipped, so a later instance can still supply
                ' the value.
                For Each obj As ManagementObject In searcher.Get()
                    Dim fullCapacity As Decimal = GetDecimalWmi(obj, "FullChargedCapacity")
                    If fullCapacity > 0D Then
                        Return fullCapacity
                    End If
                Next
            End Using
        Catch ex As Exception

            ' bewusst leer: einzelne Fehlerquellen sollen die Messung nicht blockieren
        End Try

        Return 0D
    End Function

    ''' <summary>
    ''' These getters fall back to the class constants while _options is not loaded; those constants
    ''' are not clamped. Loaded values are raised to a floor, so a stored backup interval of 5 gives
    ''' 10.
    ''' </summary>
    Private Function GetBackupIntervalSeconds() As Integer
        If _options Is Nothing Then Return BackupIntervalSeconds
        Return Math.Max(10, _options.BackupIntervalSeconds)
    End Function

    Private Function GetChartUpdateEverySeconds() As Integer
        If _options Is Nothing Then Return ChartUpdateEverySeconds
        Return Math.Max(1, _options.ChartUpdateEverySeconds)
    End Function

    Private Function GetMaxChartPoints() As Integer
        If _options Is Nothing Then Return MaxChartPoints
        Return Math.Max(60, _options.MaxChartPoints)
    End Function

    ''' <summary>
    ''' With no options loaded, the thresholds default to 10 % here and 30 % for history.
    ''' </summary>
    Private Function GetMinSocDeltaForMeasuredSoh() As Integer
        If _options Is Nothing Then Return 10
        Return Math.Max(1, _options.MinSocDeltaForMeasuredSohPercent)
    End Function

    Private Function GetMinSocDeltaForHistory() As Integer
        If _options Is Nothing Then Return 30
        Return Math.Max(1, _options.MinSocDeltaForHistoryPercent)
    End Function

    ''' <summary>
    ''' Returns 0 while either SOC is still negative (-1 marks unset). Direction is ignored: start
    ''' 80 and current 45 give 35, and so do start 45 and current 80.
    ''' </summary>
    Private Function GetCurrentSocDeltaAbs() As Integer
        If _startSoc < 0 OrElse _currentSoc < 0 Then Return 0
        Return Math.Abs(_startSoc - _currentSoc)
    End Function

    ''' <summary>
    ''' A full-charge reason is accepted whatever the SOC change. Otherwise, with the default
    ''' threshold, a change of 35 points qualifies and 25 does not.
    ''' </summary>
    Private Function IsValidForHistory(reason As String) As Boolean
        If String.Equals(reason, FullChargeReason, StringComparison.OrdinalIgnoreCase) Then Return True
        Return GetCurrentSocDeltaAbs() >= GetMinSocDeltaForHistory()
    End Function

    ''' <summary>
    ''' The registry check comes after ApplyWindowsAutostart and the tray-argument step, so tray
    ''' mode follows the autostart state just applied. An existing tray icon is reused and not
    ''' created again.
    ''' </summary>
    Private Sub ReloadOptions()
        _options = AppOptions.Load()
        StartupManager.ApplyWindowsAutostart(_options)
        EnsureAutostartCommandHasTrayArgumentSafe()
        If StartupManager.IsAutostartRegistered() Then
            _trayModeEnabled = True
            If _trayIcon Is Nothing Then
                SetupTrayIcon()
            End If
        Else
            DisableTrayModeForCurrentInstance()
        End If

        ' The timer may not exist yet; in that case only the options are stored. The seconds are
        ' clamped to at least 1 and converted to milliseconds.
        If _measurementTimer IsNot Nothing Then
            Dim interval As Integer = Math.Max(1, _options.MeasurementIntervalSeconds)
            _measurementTimer.Interval = interval * 1000
        End If

        UpdateHeaderOptionText()
        RefreshHistoryToggleVisibility()
    End Sub

    Private Sub UpdateHeaderOptionText()
        If lblInterval IsNot Nothing Then
            ' Shows the raw stored values, not the clamped ones the getters return, and the label
            ' is then hidden.
            Dim measureSeconds As Integer = If(_options IsNot Nothing, _options.MeasurementIntervalSeconds, MeasurementIntervalSeconds)
            Dim backupSeconds As Integer = If(_options IsNot Nothing, _options.BackupIntervalSeconds, BackupIntervalSeconds)
            lblInterval.Text = $"Messintervall {measureSeconds} s  •  Backup {backupSeconds} s"
            lblInterval.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Options and chart checkboxes are reloaded only when the dialog closes with OK.
    ''' UpdateHintCardMode runs on cancel as well.
    ''' </summary>
    Private Sub btnOptions_Click(sender As Object, e As EventArgs)
        Using dlg As New frmOptionen()
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ReloadOptions()
                If _options Is Nothing OrElse _options.SaveChartCheckboxes Then
                    LoadChartCheckboxSettings()
                    ApplyChartVisibility()
                End If
                SetHeaderStatus("Einstellungen wurden übernommen", False)
            End If
        End Using

        UpdateHintCardMode()
    End Sub

    Private Sub QueueXmlFileWrite(filePath As String, xmlText As String)
        ' Empty or whitespace path or XML is ignored without queuing.
        If String.IsNullOrWhiteSpace(filePath) OrElse String.IsNullOrWhiteSpace(xmlText) Then Return

        ' The lock guards both the dictionary and the busy flag. Only the caller that finds the
        ' flag false starts the loop; later callers just replace or add their entry.
        SyncLock _fileWriteLock
            _pendingXmlWrites(filePath) = xmlText
            If _fileWriteBusy Then Return
            _fileWriteBusy = True
        End SyncLock

        ' Writes are coalesced per file: only the newest XML of each path waits, and a single
        ' background loop writes them, so a write queued while one is in progress replaces an
        ' unwritten one of the same file instead of queuing behind it; other files keep theirs.
        Task.Run(Sub()
                     Do
                         Dim currentPath As String = Nothing
                         Dim currentXml As String = Nothing

                         ' The busy flag is cleared under the same lock as the emptiness check. A
                         ' write queued right after is therefore either picked up by this loop or
                         ' starts a new one, never stranded.
                         SyncLock _fileWriteLock
                             If _pendingXmlWrites.Count = 0 Then
                                 _fileWriteBusy = False
                                 Exit Do
                             End If

                             ' The entry is removed before the write starts, so a newer XML for
                             ' the same path that arrives during the write stays queued for a
                             ' later pass.
                             currentPath = _pendingXmlWrites.Keys.First()
                             currentXml = _pendingXmlWrites(currentPath)
                             _pendingXmlWrites.Remove(currentPath)
                         End SyncLock

                         Try
                             ' Missing directories are created first. A failed write is dropped
                             ' and only happens again if that path is queued again.
                             Dim directoryName As String = Path.GetDirectoryName(currentPath)
                             If Not String.IsNullOrWhiteSpace(directoryName) Then
                                 Directory.CreateDirectory(directoryName)
                             End If
                             File.WriteAllText(currentPath, currentXml, System.Text.Encoding.UTF8)
                         Catch ex As Exception

                             ' Datei kann kurzzeitig durch Excel/Antivirus gesperrt sein.
                             ' Die Messung darf dadurch nicht abbrechen.
                         End Try
                     Loop
                 End Sub)
    End Sub

    ''' <summary>
    ''' Called once per measurement. A null or invalid measurement, or one with a negative SOC, only
    ''' refreshes the footer and leaves all cycle state untouched.
    ''' </summary>
    Private Sub TrackLearningCycle(m As BatteryMeasurement)
        Try
            If m Is Nothing OrElse Not m.IsValid OrElse m.SocPercent < 0 Then
                UpdateCycleFooterProgress()
                Return
            End If

            ' Waiting ticks still record SOC, mode and time, so the next charging tick sees
            ' "Warten" as its previous mode and adds no SOC delta.
            Dim mode As String = GetLearningCycleMode(m)
            If mode = "Warten" Then
                _cycleLastSoc = m.SocPercent
                _cycleLastMode = mode
                _cycleLastUpdateAt = m.TimeStamp
                UpdateCycleFooterProgress()
                Return
            End If

            ' The start time is taken from the first charging or discharging tick, not from a
            ' waiting one.
            If Not _cycleStartedAt.HasValue Then
                _cycleStartedAt = m.TimeStamp
            End If

            Dim previousMode As String = Me._cycleLastMode
            Dim previousSoc As Integer = Me._cycleLastSoc

            ' A segment is counted on every switch into a mode, including after waiting: Laden,
            ' Warten, Laden counts two charge segments.
            If Not String.Equals(previousMode, mode, StringComparison.OrdinalIgnoreCase) Then
                If mode = "Laden" Then _cycleChargeSegments += 1
                If mode = "Entladen" Then _cycleDischargeSegments += 1
            End If

            If mode = "Laden" Then
                ' The tick methods need the previous SOC and mode, so the last-state fields are
                ' only overwritten after them.
                TrackLearningChargeTick(m, previousMode, previousSoc)
            ElseIf mode = "Entladen" Then
                TrackLearningDischargeTick(m, previousMode, previousSoc)
            End If

            _cycleLastSoc = m.SocPercent
            _cycleLastMode = mode
            _cycleLastUpdateAt = m.TimeStamp

            ' Each tick adds one measurement interval towards the backup interval.
            _cycleSaveSeconds += CurrentOptions.MeasurementIntervalSeconds
            ' The counter resets to 0 and drops any remainder. With a 7 s interval and a 10 s
            ' backup, the counter goes 7, then 14, then a save and a reset to 0.
            If _cycleSaveSeconds >= GetBackupIntervalSeconds() Then
                _cycleSaveSeconds = 0
                SaveActiveLearningCycle("AutoBackup")
            End If

            UpdateCycleFooterProgress()

            ' Completion is checked after the footer update, so the footer shows the final values
            ' before FinishLearningCycle runs.
            If IsLearningCycleComplete() Then
                FinishLearningCycle()
            End If
        Catch ex As Exception

            ' bewusst leer: einzelne Fehlerquellen sollen die Messung nicht blockieren
        End Try
    End Sub

    ''' <summary>
    ''' Charging is checked before discharging. The returned German strings are compared literally
    ''' by TrackLearningCycle and the tick methods.
    ''' </summary>
    Private Function GetLearningCycleMode(m As BatteryMeasurement) As String
        If m Is Nothing Then Return "Warten"
        If m.IsCharging Then Return "Laden"
        If m.IsDischarging Then Return "Entladen"
        Return "Warten"
    End Function

    ''' <summary>
    ''' Adds one tick to the charge totals. Samples are counted even when power or current is 0,
    ''' which pulls the averages down for such ticks.
    ''' </summary>
    Private Sub TrackLearningChargeTick(m As BatteryMeasurement, previousMode As String, previousSoc As Integer)
        Dim deltaSoc As Integer
        Dim tickSeconds As Integer = CurrentOptions.MeasurementIntervalSeconds

        _cycleChargeSeconds += tickSeconds
        _cycleChargeSamples += 1

        ' SOC progress counts only between two consecutive charging ticks with a known previous
        ' SOC. Rises from 1 to 5 points are added: 40 to 43 adds 3, while a jump from 40 to 50 or
        ' a fall adds nothing.
        If previousSoc >= 0 AndAlso String.Equals(previousMode, "Laden", StringComparison.OrdinalIgnoreCase) Then
            deltaSoc = m.SocPercent - previousSoc
            If deltaSoc > 0 AndAlso deltaSoc <= 5 Then
                _cycleChargeSocPercent += deltaSoc
            End If
        End If

        If m.PowerW > 0D Then
            ' Each tick is counted as one measurement interval, so 45 W on one 1 s tick adds 45 × 1 /
            ' 3600 = 0.0125 Wh. The same interval drives the seconds counters.
            _cycleChargedWh += m.PowerW * tickSeconds / 3600D
            _cycleChargePowerSumW += m.PowerW
            If m.PowerW > _cycleMaxChargePowerW Then _cycleMaxChargePowerW = m.PowerW
        End If

        If m.CurrentA > 0D Then
            ' A current of 2 A on a 1 s tick adds 2000 × 1 / 3600 ≈ 0.556 mAh.
            _cycleChargedmAh += (m.CurrentA * 1000D) * tickSeconds / 3600D
            _cycleChargeCurrentSumA += m.CurrentA
            If m.CurrentA > _cycleMaxChargeCurrentA Then _cycleMaxChargeCurrentA = m.CurrentA
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the charge tick. The SOC delta is previous minus current, and power and current must
    ''' be reported positive to be counted while discharging.
    ''' </summary>
    Private Sub TrackLearningDischargeTick(m As BatteryMeasurement, previousMode As String, previousSoc As Integer)
        Dim deltaSoc As Integer
        Dim tickSeconds As Integer = CurrentOptions.MeasurementIntervalSeconds

        _cycleDischargeSeconds += tickSeconds
        _cycleDischargeSamples += 1

        If previousSoc >= 0 AndAlso String.Equals(previousMode, "Entladen", StringComparison.OrdinalIgnoreCase) Then
            deltaSoc = previousSoc - m.SocPercent
            If deltaSoc > 0 AndAlso deltaSoc <= 5 Then
                _cycleDischargeSocPercent += deltaSoc
            End If
        End If

        If m.PowerW > 0D Then
            _cycleDischargedWh += m.PowerW * tickSeconds / 3600D
            _cycleDischargePowerSumW += m.PowerW
            If m.PowerW > _cycleMaxDischargePowerW Then _cycleMaxDischargePowerW = m.PowerW
        End If

        If m.CurrentA > 0D Then
            _cycleDischargedmAh += (m.CurrentA * 1000D) * tickSeconds / 3600D
            _cycleDischargeCurrentSumA += m.CurrentA
            If m.CurrentA > _cycleMaxDischargeCurrentA Then _cycleMaxDischargeCurrentA = m.CurrentA
        End If
    End Sub

    Private Function IsLearningCycleComplete() As Boolean
        ' The sums are not capped, so both can exceed 100 before this check first passes.
        Return _cycleChargeSocPercent >= 100D AndAlso _cycleDischargeSocPercent >= 100D
    End Function

    ''' <summary>
    ''' Each side is capped at 100 before averaging: charge 120 and discharge 40 give (100 + 40) / 2
    ''' = 70.
    ''' </summary>
    Private Function GetLearningCycleOverallProgressPercent() As Decimal
        Dim chargePart As Decimal = Math.Min(100D, _cycleChargeSocPercent)
        Dim dischargePart As Decimal = Math.Min(100D, _cycleDischargeSocPercent)
        Return (chargePart + dischargePart) / 2D
    End Function

    Private Function GetAverageCycleChargePowerW() As Decimal
        ' These averages divide by all counted samples and return 0 when there are none.
        If _cycleChargeSamples <= 0 Then Return 0D
        Return _cycleChargePowerSumW / CDec(_cycleChargeSamples)
    End Function

    Private Function GetAverageCycleDischargePowerW() As Decimal
        If _cycleDischargeSamples <= 0 Then Return 0D
        Return _cycleDischargePowerSumW / CDec(_cycleDischargeSamples)
    End Function

    Private Function GetAverageCycleChargeCurrentA() As Decimal
        If _cycleChargeSamples <= 0 Then Return 0D
        Return _cycleChargeCurrentSumA / CDec(_cycleChargeSamples)
    End Function

    Private Function GetAverageCycleDischargeCurrentA() As Decimal
        If _cycleDischargeSamples <= 0 Then Return 0D
        Return _cycleDischargeCurrentSumA / CDec(_cycleDischargeSamples)
    End Function

    ''' <summary>
    ''' Scales the discharged energy up to a full 100 % swing: 20 Wh over 40 % gives 20 / 0.4 = 50
    ''' Wh. Returns 0 when either input is not positive.
    ''' </summary>
    Private Function GetCycleEquivalentFullDischargeWh() As Decimal
        If _cycleDischargeSocPercent <= 0D OrElse _cycleDischargedWh <= 0D Then Return 0D
        Return _cycleDischargedWh / (_cycleDischargeSocPercent / 100D)
    End Function

    Private Function GetCycleEquivalentFullChargeWh() As Decimal
        If _cycleChargeSocPercent <= 0D OrElse _cycleChargedWh <= 0D Then Return 0D
        Return _cycleChargedWh / (_cycleChargeSocPercent / 100D)
    End Function

    ''' <summary>
    ''' Compares the equivalent full discharge with NominalEnergyWh: 50 Wh against 60 Wh gives about
    ''' 83.3 %, which GetSohRatingText rates "gut".
    ''' </summary>
    Private Function GetCycleSohPercent() As Decimal
        Dim equivalentFullDischargeWh As Decimal = GetCycleEquivalentFullDischargeWh()
        If equivalentFullDischargeWh <= 0D OrElse NominalEnergyWh <= 0D Then Return 0D
        Return (equivalentFullDischargeWh / NominalEnergyWh) * 100D
    End Function

    ''' <summary>
    ''' Discharged divided by charged energy: 45 Wh out and 50 Wh in give 90 %, rated "unauffällig".
    ''' </summary>
    Private Function GetCycleEnergyBalancePercent() As Decimal
        If _cycleChargedWh <= 0D OrElse _cycleDischargedWh <= 0D Then Return 0D
        Return (_cycleDischargedWh / _cycleChargedWh) * 100D
    End Function

    ''' <summary>
    ''' Both SOC sums must reach 100 for "Gut". Below that, an overall progress of at least 50 %
    ''' still gives "Teilweise verwertbar".
    ''' </summary>
    Private Function GetLearningCycleQualityText() As String
        Dim totalSeconds As Integer = _cycleChargeSeconds + _cycleDischargeSeconds
        ' "Sehr gut" also needs at least 3600 counted seconds across charging and discharging.
        If _cycleChargeSocPercent >= 100D AndAlso _cycleDischargeSocPercent >= 100D AndAlso totalSeconds >= 3600 Then
            Return "Sehr gut"
        ElseIf _cycleChargeSocPercent >= 100D AndAlso _cycleDischargeSocPercent >= 100D Then
            Return "Gut"
        ElseIf GetLearningCycleOverallProgressPercent() >= 50D Then
            Return "Teilweise verwertbar"
        Else
            Return "Zu wenig Daten"
        End If
    End Function

    ''' <summary>
    ''' 0 or below is the "not computable" result returned by the SoH getter, so it is checked
    ''' before the bands.
    ''' </summary>
    Private Function GetSohRatingText(sohPercent As Decimal) As String
        If sohPercent <= 0D Then Return "nicht berechenbar"
        If sohPercent >= 80D Then Return "gut"
        If sohPercent >= 60D Then Return "mittel"
        Return "schwach"
    End Function

    Private Function GetEnergyBalanceRatingText(balancePercent As Decimal) As String
        If balancePercent <= 0D Then Return "nicht berechenbar"
        If balancePercent >= 85D Then Return "unauffällig"
        If balancePercent >= 70D Then Return "leicht erhöht"
        Return "auffällig"
    End Function

    Private Sub UpdateCycleFooterProgress()
        Try
            If prgCycleTotal Is Nothing Then Exit Sub

            Dim overallPercent As Decimal = GetLearningCycleOverallProgressPercent()
            ' Math.Round on a decimal rounds half to even, so 62.5 shows as 62. The value is
            ' clamped to 0–100 for the progress bar.
            Dim progressValue As Integer = Convert.ToInt32(Math.Max(0D, Math.Min(100D, Math.Round(overallPercent, 0))))
            prgCycleTotal.Value = progressValue

            ' German formatting is fixed regardless of the system culture, so 1234.5 Wh shows as
            ' "1.234,5".
            Dim culture As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
            Dim chargePercentText As String = Math.Min(100D, _cycleChargeSocPercent).ToString("N0", culture) & " %"
            Dim dischargePercentText As String = Math.Min(100D, _cycleDischargeSocPercent).ToString("N0", culture) & " %"

            If lblCycleFooterTitle IsNot Nothing Then
                lblCycleFooterTitle.Text = "Automatische Akku-Lernmessung: " & progressValue.ToString(culture) & " %"
            End If
            If lblCycleFooterDetails IsNot Nothing Then
                lblCycleFooterDetails.Text = "Laden " & chargePercentText & " · Entladen " & dischargePercentText &
                                             " · geladen " & _cycleChargedWh.ToString("N1", culture) & " Wh" &
                                             " · entnommen " & _cycleDischargedWh.ToString("N1", culture) & " Wh"
            End If
            If lblCycleFooterHint IsNot Nothing Then
                If _cycleStartedAt.HasValue Then
                    lblCycleFooterHint.Text = "Start " & _cycleStartedAt.Value.ToString("dd.MM.yyyy HH:mm", culture) & " · Ziel: 100 % Laden + 100 % Entladen. Auswertung öffnet automatisch."
                Else
                    lblCycleFooterHint.Text = "Wartet auf Lade- oder Entladeabschnitte. Teilzyklen werden automatisch im Hintergrund addiert."
                End If
            End If

        Catch ex As Exception
            ' bewusst leer
        End Try
    End Sub

    ''' <summary>
    ''' Restores the cycle fields from the active-cycle file. A missing file or a different root
    ''' name leaves the current state unchanged.
    ''' </summary>
    Private Sub LoadActiveLearningCycle()
        Try
            If Not System.IO.File.Exists(ActiveLearningCycleFilePath) Then Return

            Dim doc As XDocument = XDocument.Load(ActiveLearningCycleFilePath)
            Dim root As XElement = doc.Root
            If root Is Nothing OrElse root.Name.LocalName <> "AkkuAktiverLernzyklus" Then Return

            Dim parsedDate As DateTime

            ' Dates are parsed with the invariant culture and round-trip kind. An unparsable or
            ' missing date leaves the current field value as it is.
            If DateTime.TryParse(GetXmlString(root, "startedAt", ""), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, parsedDate) Then
                _cycleStartedAt = parsedDate
            End If
            If DateTime.TryParse(GetXmlString(root, "lastUpdateAt", ""), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, parsedDate) Then
                _cycleLastUpdateAt = parsedDate
            End If

            ' Absent elements fall back to unset defaults: -1 for the last SOC and 0 for the
            ' counters. If an exception occurs partway through, the fields already assigned keep
            ' their loaded values.
            _cycleLastSoc = GetXmlInt(root, "lastSoc", -1)
            _cycleLastMode = GetXmlString(root, "lastMode", "")
            _cycleChargeSocPercent = GetXmlDecimal(root, "chargeSocPercent", 0D)
            _cycleDischargeSocPercent = GetXmlDecimal(root, "dischargeSocPercent", 0D)
            _cycleChargedWh = GetXmlDecimal(root, "chargedWh", 0D)
            _cycleChargedmAh = GetXmlDecimal(root, "chargedmAh", 0D)
            _cycleDischargedWh = GetXmlDecimal(root, "dischargedWh", 0D)
            _cycleDischargedmAh = GetXmlDecimal(root, "dischargedmAh", 0D)
            _cycleChargeSeconds = GetXmlInt(root, "chargeSeconds", 0)
            _cycleDischargeSeconds = GetXmlInt(root, "dischargeSeconds", 0)
            _cycleChargeSamples = GetXmlInt(root, "chargeSamples", 0)
            _cycleDischargeSamples = GetXmlInt(root, "dischargeSamples", 0)
            _cycleChargeSegments = GetXmlInt(root, "chargeSegments", 0)
            _cycleDischargeSegments = GetXmlInt(root, "dischargeSegments", 0)
            _cycleChargePowerSumW = GetXmlDecimal(root, "chargePowerSumW", 0D)
            _cycleDischargePowerSumW = GetXmlDecimal(root, "dischargePowerSumW", 0D)
            _cycleChargeCurrentSumA = GetXmlDecimal(root, "chargeCurrentSumA", 0D)
            _cycleDischargeCurrentSumA = GetXmlDecimal(root, "dischargeCurrentSumA", 0D)
            _cycleMaxChargePowerW = GetXmlDecimal(root, "maxChargePowerW", 0D)
            _cycleMaxDischargePowerW = GetXmlDecimal(root, "maxDischargePowerW", 0D)
            _cycleMaxChargeCurrentA = GetXmlDecimal(root, "maxChargeCurrentA", 0D)
            _cycleMaxDischargeCurrentA = GetXmlDecimal(root, "maxDischargeCurrentA", 0D)
        Catch ex As Exception

            ' bewusst leer: einzelne Fehlerquellen sollen die Messung nicht blockieren
        End Try
    End Sub

End Class
