' Runs and evaluates a battery discharge test on this form. A timer tick calls CaptureSample,
' which reads a battery snapshot, integrates consumed Wh and Ah, and tracks minimum and maximum
' values. It then stores a PowerTestSample, refreshes the labels, chart and HTML summary, and
' writes the result file when ShouldWritePowerTestFile allows. A test ends in StopPowerTest when
' mains power appears, when the selected stop SOC is reached, or when another caller stops it;
' StopPowerTest records a final sample and then shuts down the helpers started for the run. The
' rating functions share the running totals (_consumedWh, _consumedAh, _startSoc, _endSoc,
' _samples) and extrapolate them to a full charge by dividing by the fraction of SOC used.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmPowerMessung2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stops the timer first so no tick can run during teardown, and captures the final sample
    ''' while the performance counter still exists. Later steps refresh the summary and save the
    ''' file.
    ''' </summary>
    Private Sub StopPowerTest(ByVal reason As String)
        ' A repeated call after the test has ended does nothing, so a stop raised from inside
        ' CaptureSample cannot run the teardown twice.
        If Not _powerTestRunning Then Return

        ' Set before the final capture so the HTML summary refreshed inside CaptureSample already
        ' shows the stop reason.
        _abortReason = reason

        _sampleTimer.Stop()

        ' A failing final reading is swallowed so the helpers below are still released and the UI
        ' is still reset.
        Try
            CaptureFinalSample(reason)
        Catch
        End Try

        ' Cleared only here, because CaptureFinalSample restores the flag to its earlier value
        ' after capturing.
        _powerTestRunning = False

        SetRuntimeInfoPanelsVisible(False)
        StopCpuStress()
        StopStandbyProtection()
        StopPerformanceCounter()
        RestoreDisplayBrightness()

        LockControlsForRunning(False)
        SetStartButtonReady()

        lblStatus.Text = "Power-Test beendet"
        lblStatusSub.Text = reason

        lblResult.Text = "beendet"
        lblResult.ForeColor = Color.FromArgb(170, 25, 25)

        ' Refreshed after the flag is cleared, so the status reads "Messung vorhanden" when
        ' samples exist and "Bereit" otherwise.
        AktualisiereHtmlAuswertung()

        ' Written here whether or not the throttling in CaptureSample wrote a file for the final
        ' sample.
        SaveResultFile("Final: " & reason)
        UpdatePowerStateFromBattery()

        SetPowerTestWindowTitleFromDate(GetPowerTestStartDateForTitle())
        ShowFinishedAssessmentPanel()
    End Sub

    ''' <summary>
    ''' The stop-SOC, CPU-load and save-interval choices are locked while a test runs, and so is
    ''' opening another test. Save-as stays enabled in both states.
    ''' </summary>
    Private Sub LockControlsForRunning(ByVal isRunning As Boolean)
        cboStop_SOC.Enabled = Not isRunning
        cboCPU_Last.Enabled = Not isRunning
        cboSpeicher_Intervall.Enabled = Not isRunning

        btnPowerSaveAs.Enabled = True
        btnPowerOpenTest.Enabled = Not isRunning
    End Sub

    ''' <summary>
    ''' Any failure is swallowed and the test runs without standby protection. StopStandbyProtection
    ''' disposes whatever object was assigned.
    ''' </summary>
    Private Sub StartStandbyProtection()
        Try
            _executionState = New PowerExecutionState()
            _executionState.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StopStandbyProtection()
        Try
            If _executionState IsNot Nothing Then
                _executionState.Dispose()
                _executionState = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The load percent is read when the test starts. Changing the combo box later has no effect,
    ''' and it is locked during the run anyway.
    ''' </summary>
    Private Sub StartCpuStress()
        Try
            _cpuStress = New CpuStressWorker()
            _cpuStress.Start(GetSelectedCpuLoadPercent())
        Catch ex As Exception
        End Try
    End Sub

    Private Sub StopCpuStress()
        Try
            If _cpuStress IsNot Nothing Then
                _cpuStress.Dispose()
                _cpuStress = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The first NextValue of a rate counter such as % Processor Time returns 0, so this priming
    ''' call makes the first real sample meaningful. If the counter cannot be created, the field
    ''' stays Nothing and ReadCpuPercent reports 0.
    ''' </summary>
    Private Sub StartPerformanceCounter()
        Try
            _perfCounter = New PerformanceCounter("Processor", "% Processor Time", "_Total")
            _perfCounter.NextValue()
        Catch ex As Exception
            _perfCounter = Nothing
        End Try
    End Sub

    Private Sub StopPerformanceCounter()
        Try
            If _perfCounter IsNot Nothing Then
                _perfCounter.Dispose()
                _perfCounter = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current brightness before forcing 100. The changed flag is set only when
    ''' SetBrightness reports success, so a failed attempt is never undone later.
    ''' </summary>
    Private Sub TrySetMaximumDisplayBrightness()
        Try
            _brightnessManager = New DisplayBrightnessManager()
            _oldBrightness = _brightnessManager.GetCurrentBrightness()

            If _brightnessManager.SetBrightness(100) Then
                _brightnessChanged = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restores the brightness only if a successful change and a known old value exist. The Finally
    ''' block clears all three fields, so a second call or the next run starts clean.
    ''' </summary>
    Private Sub RestoreDisplayBrightness()
        Try
            If _brightnessManager Is Nothing Then Return
            If _brightnessChanged = False Then Return
            If _oldBrightness Is Nothing Then Return

            _brightnessManager.SetBrightness(_oldBrightness.Value)
        Catch ex As Exception
        Finally
            _brightnessChanged = False
            _oldBrightness = Nothing
            _brightnessManager = Nothing
        End Try
    End Sub

    Private Sub SampleTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        CaptureSample("Intervall")
    End Sub

    ''' <summary>
    ''' Sampling core, used both by the timer and by CaptureFinalSample, with the source text stored
    ''' in the sample. An invalid snapshot leaves _lastSampleAt unchanged, so the next valid reading
    ''' integrates across the whole gap.
    ''' </summary>
    Private Sub CaptureSample(ByVal source As String)
        Dim snapshot As PowerBatterySnapshot = _batteryReader.ReadSnapshot()

        If snapshot Is Nothing OrElse snapshot.IsValid = False Then
            lblStatus.Text = "Akkuwerte nicht verfügbar"
            lblStatusSub.Text = "Messung wartet"
            Return
        End If

        ' End values are updated before the mains check, so a stop caused by this reading still
        ' reports its SOC and voltage.
        _lastPowerOnline = snapshot.IsPowerOnline
        _endSoc = snapshot.SocPercent
        _endVoltageV = snapshot.VoltageV

        ' Non-positive voltages are ignored, and a minimum of 0 or less means no minimum has been
        ' recorded yet.
        If snapshot.VoltageV > 0D Then
            If _minVoltageV <= 0D OrElse snapshot.VoltageV < _minVoltageV Then
                _minVoltageV = snapshot.VoltageV
            End If
        End If

        ' When the charger is plugged in, the test stops and no sample is added for this reading.
        ' During the final capture the flag is False, so the final sample is still recorded with
        ' IsPowerOnline set.
        If snapshot.IsPowerOnline AndAlso _powerTestRunning Then
            StopPowerTest("Netzteil wurde angesteckt")
            Return
        End If

        Dim now As Date = Date.Now
        ' CInt rounds the elapsed seconds to the nearest integer, with ties going to the even
        ' value.
        Dim seconds As Integer = CInt((now - _sessionStartedAt).TotalSeconds)

        If _lastSampleAt IsNot Nothing Then
            ' Rectangle integration: the current power is applied to the whole interval since the
            ' previous sample. For example, 12 W over 60 s gives 12 × 60/3600 = 0.2 Wh, and at
            ' 11.1 V that is 1.081 A × 0.01667 h ≈ 0.018 Ah.
            Dim dtHours As Decimal = CDec((now - _lastSampleAt.Value).TotalSeconds) / 3600D

            ' The first sample has no previous timestamp and adds no energy. Intervals on mains
            ' power, or with non-positive power, add nothing either.
            If dtHours > 0D AndAlso snapshot.IsPowerOnline = False AndAlso snapshot.PowerW > 0D Then
                _consumedWh += snapshot.PowerW * dtHours

                If snapshot.VoltageV > 0D Then
                    _consumedAh += (snapshot.PowerW / snapshot.VoltageV) * dtHours
                End If
            End If
        End If

        _lastSampleAt = now

        ' Only positive readings count, and a minimum of 0 or less means unset, just like the
        ' voltage minimum.
        If snapshot.PowerW > 0D Then
            If _minPowerW <= 0D OrElse snapshot.PowerW < _minPowerW Then _minPowerW = snapshot.PowerW
            If snapshot.PowerW > _maxPowerW Then _maxPowerW = snapshot.PowerW
        End If

        If snapshot.CurrentA > _maxCurrentA Then _maxCurrentA = snapshot.CurrentA

        Dim cpuPercent As Decimal = ReadCpuPercent()

        ' ConsumedWh and ConsumedmAh hold running totals up to this sample, not the amounts for
        ' this interval.
        Dim sample As New PowerTestSample() With {
            .Timestamp = now,
            .Seconds = seconds,
            .SocPercent = snapshot.SocPercent,
            .VoltageV = snapshot.VoltageV,
            .CurrentA = snapshot.CurrentA,
            .PowerW = snapshot.PowerW,
            .ConsumedWh = _consumedWh,
            .ConsumedmAh = _consumedAh * 1000D,
            .CpuPercent = cpuPercent,
            .IsPowerOnline = snapshot.IsPowerOnline,
            .Source = source
        }

        _samples.Add(sample)

        UpdateUi(sample)
        AddChartPoint(sample)
        AktualisiereHtmlAuswertung()

        ' Disk writes are throttled by ShouldWritePowerTestFile, and the last-write time moves
        ' only when a file was actually written.
        If ShouldWritePowerTestFile(now, source) Then
            SaveResultFile(source)
            _lastDiskWriteAt = now
        End If

        Dim stopSoc As Integer = GetSelectedStopSocPercent()

        ' A negative SOC means unknown and never stops the test. For example, with a stop SOC of
        ' 5, a reading of 5 % stops it. The running check prevents a second stop during the final
        ' capture.
        If snapshot.SocPercent >= 0 AndAlso snapshot.SocPercent <= stopSoc AndAlso _powerTestRunning Then
            StopPowerTest("Stop-SOC erreicht")
        End If
    End Sub

    ''' <summary>
    ''' Clears the running flag so the stop checks in CaptureSample cannot call StopPowerTest again
    ''' while it is already active. The Finally block restores the flag even if capturing throws.
    ''' </summary>
    Private Sub CaptureFinalSample(ByVal reason As String)
        Dim wasRunning As Boolean = _powerTestRunning
        _powerTestRunning = False

        Try
            CaptureSample("Final: " & reason)
        Finally
            _powerTestRunning = wasRunning
        End Try
    End Sub

    ''' <summary>
    ''' A missing or failing counter gives 0, which looks the same as an idle CPU.
    ''' </summary>
    Private Function ReadCpuPercent() As Decimal
        Try
            If _perfCounter Is Nothing Then Return 0D
            Return CDec(_perfCounter.NextValue())
        Catch ex As Exception
            Return 0D
        End Try
    End Function

    ''' <summary>
    ''' Elapsed seconds below 0 are clamped to 0 for the duration and average calculations.
    ''' </summary>
    Private Sub UpdateUi(ByVal s As PowerTestSample)
        Dim elapsedSeconds As Integer = Math.Max(0, s.Seconds)

        lblResult_Akkuspannung.Text = FormatDecimal(s.VoltageV, 2) & " V"
        lblResult_Entladestrom.Text = FormatDecimal(s.CurrentA, 2) & " A"
        lblResult_Watt.Text = FormatDecimal(s.PowerW, 2) & " W"

        lblResult_entnommene_Ah.Text = FormatDecimal(_consumedAh, 2) & " Ah"
        lblResult_entnommene_Ah_Prozent.Text = FormatPercent(GetCapacityPercent())

        lblResult_entnommene_Wh.Text = FormatDecimal(_consumedWh, 2) & " Wh"
        lblResult_entnommene_Wh_Prozent.Text = FormatPercent(GetEnergyPercent(_consumedWh))

        Dim calculatedTotalWh As Decimal = GetCalculatedTotalWh(s)
        lblResult_calculierte_Wh.Text = FormatDecimal(calculatedTotalWh, 1) & " Wh"
        lblResult_calculierte_Wh_Prozent.Text = FormatPercent(GetEnergyPercent(calculatedTotalWh))

        lblRight_Entladezeit.Text = FormatDuration(elapsedSeconds)

        ' Averages come from the running totals divided by elapsed hours, not from averaging
        ' samples. For example, 6 Wh after 1800 s is 6 / 0.5 h = 12 W. _avgPowerW must be set
        ' before GetEstimatedRuntimeText reads it below.
        If elapsedSeconds > 0 AndAlso _consumedWh > 0D Then
            _avgPowerW = _consumedWh / (CDec(elapsedSeconds) / 3600D)
        Else
            _avgPowerW = 0D
        End If

        If elapsedSeconds > 0 AndAlso _consumedAh > 0D Then
            _avgCurrentA = _consumedAh / (CDec(elapsedSeconds) / 3600D)
        Else
            _avgCurrentA = 0D
        End If

        lblRight_AVG_Leistung.Text = FormatDecimal(_avgPowerW, 2) & " Watt"
        lblRight_Max_Leistung.Text = FormatDecimal(_maxPowerW, 2) & " Watt"
        lblRight_CPU_Last.Text = FormatDecimal(s.CpuPercent, 0) & " %"

        lblRight_Restlaufzeit.Text = GetEstimatedRuntimeText()

        UpdateSocDisplay(s.SocPercent)
    End Sub

    ''' <summary>
    ''' Does nothing until the HTML target exists. Rating texts are encoded, but numeric texts are
    ''' built here from formatted numbers and inserted as they are. Each colour function matches the
    ''' exact words of its own rating function.
    ''' </summary>
    Public Sub AktualisiereHtmlAuswertung()
        If _htmlPowerAuswertung Is Nothing Then Return

        Dim ratingText As String = GetBatteryRatingText()
        Dim qualityText As String = GetTestQualityText()
        Dim sohRatingText As String = GetSohRatingText()
        Dim capacityRatingText As String = GetProjectedCapacityRatingText()

        Dim ratingColor As String = GetRatingHtmlColor(ratingText)
        Dim qualityColor As String = GetQualityHtmlColor(qualityText)
        Dim sohColor As String = GetSohHtmlColor(sohRatingText)
        Dim capacityColor As String = GetCapacityRatingHtmlColor(capacityRatingText)

        ' "Messung läuft" while running, "Messung vorhanden" once samples exist, otherwise
        ' "Bereit".
        Dim statusText As String = If(_powerTestRunning, "Messung läuft", If(_samples.Count > 0, "Messung vorhanden", "Bereit"))
        Dim abortText As String = If(String.IsNullOrWhiteSpace(_abortReason), "-", _abortReason)

        Dim measuredSohPercent As Decimal = GetMeasuredSohPercent()
        Dim projectedSohPercent As Decimal = GetProjectedSohPercent()

        ' Each figure shows "-" until samples exist and the value is positive. This avoids
        ' printing 0 % before any data exists.
        Dim sohText As String = If(_samples.Count = 0 OrElse measuredSohPercent <= 0D, "-", FormatDecimal(measuredSohPercent, 1) & " %")
        Dim projectedSohText As String = If(_samples.Count = 0 OrElse projectedSohPercent <= 0D, "-", FormatDecimal(projectedSohPercent, 1) & " %")

        Dim capacityText As String = If(_samples.Count = 0 OrElse _consumedAh <= 0D, "-", FormatDecimal(_consumedAh, 2) & " Ah")

        Dim projectedCapacityAh As Decimal = GetProjectedCapacityAh()
        Dim projectedCapacitymAh As Decimal = GetProjectedCapacitymAh()
        Dim projectedCapacityPercent As Decimal = GetProjectedCapacityPercent()

        Dim projectedCapacityAhText As String = If(_samples.Count = 0 OrElse projectedCapacityAh <= 0D, "-", FormatDecimal(projectedCapacityAh, 2) & " Ah")
        Dim projectedCapacitymAhText As String = If(_samples.Count = 0 OrElse projectedCapacitymAh <= 0D, "-", FormatDecimal(projectedCapacitymAh, 0) & " mAh")
        Dim projectedCapacityPercentText As String = If(_samples.Count = 0 OrElse projectedCapacityPercent <= 0D, "-", FormatDecimal(projectedCapacityPercent, 1) & " %")


        ' Both SOH lines and the SOH rating share one colour, which comes from the SOH rating
        ' text.
        Dim html As String =
        "<div style='font-family:Segoe UI; font-size:9pt; color:#2d343e;'>" &
        "<b>Auswertung</b><br>" &
        "Status: <b>" & HtmlEncode(statusText) & "</b><br>" &
        "Qualität: <b><font color='" & qualityColor & "'>" & HtmlEncode(qualityText) & "</font></b><br>" &
        "Bewertung: <b><font color='" & ratingColor & "'>" & HtmlEncode(ratingText) & "</font></b><br>" &
        "SOH gemessen: <b><font color='" & sohColor & "'>" & sohText & "</font></b><br>" &
        "SOH hochgerechnet: <b><font color='" & sohColor & "'>" & projectedSohText & "</font></b><br>" &
        "SOH-Bewertung: <b><font color='" & sohColor & "'>" & HtmlEncode(sohRatingText) & "</font></b><br>" &
        "Kapazität gemessen: <b>" & capacityText & "</b><br>" &
        "Kapazität hochgerechnet: <b><font color='" & capacityColor & "'>" & projectedCapacityAhText & " / " & projectedCapacitymAhText & "</font></b><br>" &
        "Kapazität in %: <b><font color='" & capacityColor & "'>" & projectedCapacityPercentText & "</font></b><br>" &
        "Kapazität-Bewertung: <b><font color='" & capacityColor & "'>" & HtmlEncode(capacityRatingText) & "</font></b><br>" &
        "Start/Ende SOC: <b>" & FormatSoc(_startSoc) & " / " & FormatSoc(_endSoc) & "</b><br>" &
        "SOC-Diff.: <b>" & GetSocDifference().ToString(_de) & " %</b><br>" &
        "Min. Spannung: <b>" & FormatDecimal(_minVoltageV, 2) & " V</b><br>" &
        "Ø Strom: <b>" & FormatDecimal(_avgCurrentA, 2) & " A</b><br>" &
        "Max. Strom: <b>" & FormatDecimal(_maxCurrentA, 2) & " A</b><br>" &
        "Abbruch: <b>" & HtmlEncode(abortText) & "</b></div>"

        _htmlPowerAuswertung.Text = html
    End Sub

    ''' <summary>
    ''' The ampersand is replaced first; otherwise the entities produced by the later replacements
    ''' would be escaped a second time. Nothing becomes an empty string.
    ''' </summary>
    Private Function HtmlEncode(ByVal value As String) As String
        If value Is Nothing Then Return ""

        Return value.
            Replace("&", "&amp;").
            Replace("<", "&lt;").
            Replace(">", "&gt;").
            Replace("""", "&quot;")
    End Function

    ''' <summary>
    ''' A negative SOC is treated as unknown and shown as "-".
    ''' </summary>
    Private Function FormatSoc(ByVal value As Integer) As String
        If value < 0 Then Return "-"
        Return value.ToString(_de) & " %"
    End Function

    ''' <summary>
    ''' Matches the words of GetBatteryRatingText, which uses "ausreichend" rather than "brauchbar".
    ''' Any other text, including "-", gets grey.
    ''' </summary>
    Private Function GetRatingHtmlColor(ByVal rating As String) As String
        Select Case rating
            Case "sehr gut" : Return "#2a8a36"
            Case "gut" : Return "#18548d"
            Case "ausreichend" : Return "#b87900"
            Case "schwach" : Return "#aa1919"
            Case "kritisch" : Return "#7a0000"
            Case Else : Return "#5c626c"
        End Select
    End Function

    ''' <summary>
    ''' Prefix matching is needed because quality texts carry suffixes such as "sehr gut /
    ''' vollständiger Test". "kurze Teilmessung" and "-" fall through to red.
    ''' </summary>
    Private Function GetQualityHtmlColor(ByVal quality As String) As String
        If quality.StartsWith("sehr gut", StringComparison.OrdinalIgnoreCase) Then Return "#2a8a36"
        If quality.StartsWith("gut", StringComparison.OrdinalIgnoreCase) Then Return "#18548d"
        If quality.StartsWith("brauchbare", StringComparison.OrdinalIgnoreCase) Then Return "#b87900"
        Return "#aa1919"
    End Function

    ''' <summary>
    ''' Extrapolates the energy used so far to a full charge, using this sample's SOC. For example,
    ''' 20 Wh used while SOC fell from 90 to 50 gives 20 / 0.40 = 50 Wh. It returns 0 when the start
    ''' SOC is unknown or zero, or when no SOC has been used yet.
    ''' </summary>
    Private Function GetCalculatedTotalWh(ByVal s As PowerTestSample) As Decimal
        If _startSoc <= 0 Then Return 0D
        If s.SocPercent < 0 Then Return 0D

        Dim usedSocPct As Integer = _startSoc - s.SocPercent
        If usedSocPct <= 0 Then Return 0D
        If _consumedWh <= 0D Then Return 0D

        Return _consumedWh / (CDec(usedSocPct) / 100D)
    End Function

    ''' <summary>
    ''' Remaining energy is the nominal Wh minus the consumed Wh, never below 0, divided by the
    ''' average power. For example, (50 − 20) Wh / 10 W = 3 h, shown as 03:00:00 through
    ''' FormatDuration(10800).
    ''' </summary>
    Private Function GetEstimatedRuntimeText() As String
        If _avgPowerW <= 0D Then Return "00:00:00"
        If _nominalWh <= 0D Then Return "00:00:00"

        Dim remainingWh As Decimal = Math.Max(0D, _nominalWh - _consumedWh)
        Dim hours As Decimal = remainingWh / _avgPowerW
        Dim seconds As Integer = CInt(hours * 3600D)

        Return FormatDuration(seconds)
    End Function

    ''' <summary>
    ''' Share of the nominal Ah already taken out, or 0 when no nominal capacity is set.
    ''' </summary>
    Private Function GetCapacityPercent() As Decimal
        If _nominalCapacityAh <= 0D Then Return 0D
        Return (_consumedAh / _nominalCapacityAh) * 100D
    End Function

    Private Function GetEnergyPercent(ByVal valueWh As Decimal) As Decimal
        If _nominalWh <= 0D Then Return 0D
        Return (valueWh / _nominalWh) * 100D
    End Function

    ''' <summary>
    ''' 0 when either SOC is unknown, and never negative if the SOC rose.
    ''' </summary>
    Private Function GetSocDifference() As Integer
        If _startSoc < 0 OrElse _endSoc < 0 Then Return 0
        Return Math.Max(0, _startSoc - _endSoc)
    End Function

    ''' <summary>
    ''' Voltage drop from start to end, or 0 when either voltage is unknown or the voltage rose.
    ''' </summary>
    Private Function GetVoltageDifference() As Decimal
        If _startVoltageV <= 0D OrElse _endVoltageV <= 0D Then Return 0D
        Return Math.Max(0D, _startVoltageV - _endVoltageV)
    End Function

    Private Function GetMeasuredEnergyPercent() As Decimal
        If _nominalWh <= 0D Then Return 0D
        Return (_consumedWh / _nominalWh) * 100D
    End Function

    ''' <summary>
    ''' Same ratio as GetMeasuredEnergyPercent, but 0 until some energy has been consumed.
    ''' </summary>
    Private Function GetMeasuredSohPercent() As Decimal
        If _nominalWh <= 0D Then Return 0D
        If _consumedWh <= 0D Then Return 0D
        Return (_consumedWh / _nominalWh) * 100D
    End Function

    ''' <summary>
    ''' Like GetCalculatedTotalWh, but uses the stored start and end SOC through GetSocDifference.
    ''' </summary>
    Private Function GetProjectedFullWh() As Decimal
        Dim usedSocPct As Integer = GetSocDifference()
        If usedSocPct <= 0 Then Return 0D
        If _consumedWh <= 0D Then Return 0D

        Return _consumedWh / (CDec(usedSocPct) / 100D)
    End Function

    Private Function GetProjectedSohPercent() As Decimal
        If _nominalWh <= 0D Then Return 0D

        Dim projectedWh As Decimal = GetProjectedFullWh()
        If projectedWh <= 0D Then Return 0D

        Return (projectedWh / _nominalWh) * 100D
    End Function

    ''' <summary>
    ''' Charge counterpart of GetProjectedFullWh. For example, 1.8 Ah over 40 % of SOC gives 4.5 Ah,
    ''' which GetProjectedCapacitymAh shows as 4500 mAh.
    ''' </summary>
    Private Function GetProjectedCapacityAh() As Decimal
        Dim usedSocPct As Integer = GetSocDifference()
        If usedSocPct <= 0 Then Return 0D
        If _consumedAh <= 0D Then Return 0D

        Return _consumedAh / (CDec(usedSocPct) / 100D)
    End Function

    Private Function GetProjectedCapacitymAh() As Decimal
        Return GetProjectedCapacityAh() * 1000D
    End Function

    Private Function GetProjectedCapacityPercent() As Decimal
        If _nominalCapacityAh <= 0D Then Return 0D

        Dim projectedAh As Decimal = GetProjectedCapacityAh()
        If projectedAh <= 0D Then Return 0D

        Return (projectedAh / _nominalCapacityAh) * 100D
    End Function

    ''' <summary>
    ''' Falls back to the measured capacity percent while no projection exists. Uses the same
    ''' 85/75/60/45 bands and wording as the SOH rating.
    ''' </summary>
    Private Function GetProjectedCapacityRatingText() As String
        If _samples.Count = 0 Then Return "-"

        Dim v As Decimal = GetProjectedCapacityPercent()

        If v <= 0D Then
            v = GetCapacityPercent()
        End If

        If v >= 85D Then Return "sehr gut"
        If v >= 75D Then Return "gut"
        If v >= 60D Then Return "brauchbar"
        If v >= 45D Then Return "schwach"
        Return "kritisch"
    End Function

    Private Function GetCapacityRatingHtmlColor(ByVal rating As String) As String
        Select Case rating
            Case "sehr gut" : Return "#2a8a36"
            Case "gut" : Return "#18548d"
            Case "brauchbar" : Return "#b87900"
            Case "schwach" : Return "#aa1919"
            Case "kritisch" : Return "#7a0000"
            Case Else : Return "#5c626c"
        End Select
    End Function

    ''' <summary>
    ''' Uses the same bands as the capacity rating, so both can share one colour mapping.
    ''' </summary>
    Private Function GetSohRatingText() As String
        If _samples.Count = 0 Then Return "-"

        Dim v As Decimal = GetProjectedSohPercent()

        ' Falls noch keine hochgerechnete SOH vorhanden ist,
        ' fällt die Auswertung auf die gemessene SOH zurück.
        If v <= 0D Then
            v = GetMeasuredSohPercent()
        End If

        If v >= 85D Then Return "sehr gut"
        If v >= 75D Then Return "gut"
        If v >= 60D Then Return "brauchbar"
        If v >= 45D Then Return "schwach"
        Return "kritisch"
    End Function

    Private Function GetSohHtmlColor(ByVal rating As String) As String
        Select Case rating
            Case "sehr gut" : Return "#2a8a36"
            Case "gut" : Return "#18548d"
            Case "brauchbar" : Return "#b87900"
            Case "schwach" : Return "#aa1919"
            Case "kritisch" : Return "#7a0000"
            Case Else : Return "#5c626c"
        End Select
    End Function


    ''' <summary>
    ''' Based only on the measured energy share of the nominal Wh, with lower bands (80/65/50/35)
    ''' and the word "ausreichend".
    ''' </summary>
    Private Function GetBatteryRatingText() As String
        If _samples.Count = 0 Then Return "-"

        Dim energyPercent As Decimal = GetMeasuredEnergyPercent()

        If energyPercent >= 80D Then Return "sehr gut"
        If energyPercent >= 65D Then Return "gut"
        If energyPercent >= 50D Then Return "ausreichend"
        If energyPercent >= 35D Then Return "schwach"
        Return "kritisch"
    End Function

    ''' <summary>
    ''' Rates how complete the discharge was, not the battery itself. Start 97 and end 8 gives "sehr
    ''' gut / vollständiger Test", start 85 and end 15 gives "gut", and start 70 and end 25 (a
    ''' 45-point difference) gives "brauchbare Teilmessung".
    ''' </summary>
    Private Function GetTestQualityText() As String
        If _samples.Count = 0 Then Return "-"

        If _startSoc >= 95 AndAlso _endSoc >= 0 AndAlso _endSoc <= 10 Then Return "sehr gut / vollständiger Test"
        If _startSoc >= 80 AndAlso _endSoc >= 0 AndAlso _endSoc <= 20 Then Return "gut"
        If GetSocDifference() >= 40 Then Return "brauchbare Teilmessung"
        Return "kurze Teilmessung"
    End Function

    ''' <summary>
    ''' The series and chart area names must match the chart setup, and the X value is elapsed
    ''' seconds. Any failure is swallowed so sampling continues without the chart.
    ''' </summary>
    Private Sub AddChartPoint(ByVal s As PowerTestSample)
        Try
            Chart1.Series("Akkuspannung V").Points.AddXY(CDbl(s.Seconds), CDbl(s.VoltageV))
            Chart1.Series("Strom A").Points.AddXY(CDbl(s.Seconds), CDbl(s.CurrentA))

            UpdateChartAxisRanges(s)

            Chart1.ChartAreas("PowerArea").RecalculateAxesScale()
            Chart1.Invalidate()
        Catch ex As Exception
        End Try
    End Sub


End Class
