' Collects live battery readings from WMI, plus CPU load and a thermal-zone temperature, into a
' BatteryMeasurement. Form fields hold timestamps, cached values and failure counters, so a slow
' or missing WMI class is queried less often instead of on every call.
' ReadCurrentBatteryMeasurement calls the readers in a fixed order: Win32_Battery charge and
' runtime, then BatteryStatus electrical values, CPU load and temperature. The same code builds
' state captions and a battery or notebook name, which is read once on a background task and
' passed back to the UI thread. It also rates battery health by comparing full-charge capacity
' with designed capacity; ReadBatterySohPercent fills the Wh properties that RefreshRatingDisplay
' later shows.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports System.Globalization
Imports System.Management
Imports System.Windows.Forms.DataVisualization.Charting
Imports FontAwesome.Sharp
Imports Guna.UI2.WinForms
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Chooses German captions from the charge state. Discharging is tested before charging, so a
    ''' reading that reports both gets the discharge captions. Each label is skipped when it is
    ''' Nothing.
    ''' </summary>
    Private Sub UpdateRuntimeCaptions(m As BatteryMeasurement)
        If lblCurrentCaption IsNot Nothing Then
            If m.IsDischarging Then
                lblCurrentCaption.Text = "Entladestrom"
            ElseIf m.IsCharging Then
                lblCurrentCaption.Text = "Ladestrom"
            ElseIf m.PowerOnline Then
                lblCurrentCaption.Text = "Erhaltung"
            Else
                lblCurrentCaption.Text = "Strom"
            End If
        End If

        If lblPowerCaption IsNot Nothing Then
            If m.IsDischarging Then
                lblPowerCaption.Text = "Entladeleistung"
            ElseIf m.IsCharging Then
                lblPowerCaption.Text = "Ladeleistung"
            Else
                lblPowerCaption.Text = "Leistung"
            End If
        End If

        If lblDurationCaption IsNot Nothing Then
            ' Shows discharge time while discharging, or when the machine is off mains power and
            ' not charging. In every other case, including mains power with no charging, it shows
            ' charge time.
            If m.IsDischarging OrElse (Not m.PowerOnline AndAlso Not m.IsCharging) Then
                lblDurationCaption.Text = "Entladezeit"
            Else
                lblDurationCaption.Text = "Ladezeit"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds one timestamped sample. Win32_Battery is read first for charge and runtime, then
    ''' BatteryStatus supplies power state, voltage, power and current.
    ''' </summary>
    Private Function ReadCurrentBatteryMeasurement() As BatteryMeasurement
        Dim m As New BatteryMeasurement With {.TimeStamp = DateTime.Now}

        ReadWin32BatteryRuntimeValues(m)
        ReadBatteryStatusValues(m)
        m.CpuLoadPercent = ReadCpuLoad()
        ReadTemperature(m)

        ' The sample counts as valid if at least one source produced data: a positive voltage from
        ' BatteryStatus or a non-negative charge percentage from Win32_Battery.
        m.IsValid = m.VoltageV > 0D OrElse m.SocPercent >= 0
        Return m
    End Function

    ''' <summary>
    ''' Rate-limits Win32_Battery queries. Inside the wait window, and after a failure, the last
    ''' cached charge and runtime are copied into the sample instead of querying again.
    ''' </summary>
    Private Sub ReadWin32BatteryRuntimeValues(m As BatteryMeasurement)
        Try
            Dim now = DateTime.Now
            If now < _nextWin32BatteryRead Then
                If _cachedSocPercent >= 0 Then
                    m.SocPercent = _cachedSocPercent
                End If
                If _cachedRunTimeMinutes >= 0 Then
                    m.EstimatedRunTimeMinutes = _cachedRunTimeMinutes
                End If
                Return
            End If

            ' The next slot is set before querying, so a query that throws still waits at least
            ' the 30 seconds set in the catch blocks.
            _nextWin32BatteryRead = now.AddSeconds(5)

            Using mc As New ManagementClass("Win32_Battery")
                Using moc = mc.GetInstances()
                    ' Only the first battery instance is used, because of the Exit For at the end
                    ' of the loop body.
                    For Each obj As ManagementObject In moc
                        Dim soc As Integer
                        If obj("EstimatedChargeRemaining") IsNot Nothing AndAlso Integer.TryParse(obj("EstimatedChargeRemaining").ToString(), soc) Then
                            ' Clamps the reported charge into 0..100 before using or caching it.
                            soc = Math.Max(0, Math.Min(100, soc))
                            m.SocPercent = soc
                            _cachedSocPercent = soc
                        End If

                        Dim runtime As Integer
                        If obj("EstimatedRunTime") IsNot Nothing AndAlso Integer.TryParse(obj("EstimatedRunTime").ToString(), runtime) Then
                            m.EstimatedRunTimeMinutes = runtime
                            _cachedRunTimeMinutes = runtime
                        End If
                        Exit For
                    Next
                End Using
            End Using
        Catch ex As ManagementException
            ' After a WMI failure the next attempt waits 30 seconds. Meanwhile the cached values
            ' keep the display filled.
            _nextWin32BatteryRead = DateTime.Now.AddSeconds(30)
            If _cachedSocPercent >= 0 Then
                m.SocPercent = _cachedSocPercent
            End If
            If _cachedRunTimeMinutes >= 0 Then
                m.EstimatedRunTimeMinutes = _cachedRunTimeMinutes
            End If
            ' WMI ist in diesem Modus optional.
        Catch ex As Exception
            _nextWin32BatteryRead = DateTime.Now.AddSeconds(30)
            If _cachedSocPercent >= 0 Then
                m.SocPercent = _cachedSocPercent
            End If
            If _cachedRunTimeMinutes >= 0 Then
                m.EstimatedRunTimeMinutes = _cachedRunTimeMinutes
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads electrical values from the root\wmi BatteryStatus class. Failures delay the next
    ''' attempt, and while that delay runs the sample keeps whatever the earlier readers put into
    ''' it.
    ''' </summary>
    Private Sub ReadBatteryStatusValues(m As BatteryMeasurement)
        Try
            If DateTime.Now < _nextBatteryStatusRetry Then
                Return
            End If

            Dim scope As New ManagementScope("\\.\root\wmi")
            scope.Connect()
            ' The WHERE Voltage > 0 filter skips status rows that carry no voltage, such as empty
            ' slots.
            Dim query As New ObjectQuery("SELECT PowerOnline, Discharging, Charging, RemainingCapacity, DischargeRate, ChargeRate, Voltage FROM BatteryStatus WHERE Voltage > 0")
            Using searcher As New ManagementObjectSearcher(scope, query)
                Using moc = searcher.Get()
                    For Each obj As ManagementObject In moc
                        m.PowerOnline = GetBooleanWmi(obj, "PowerOnline")
                        m.IsDischarging = GetBooleanWmi(obj, "Discharging")
                        m.IsCharging = GetBooleanWmi(obj, "Charging")
                        Dim voltageMv = GetDecimalWmi(obj, "Voltage")
                        Dim rateMw As Decimal
                        ' Picks the rate that matches the reported direction. When neither flag is
                        ' set, the larger of the two rates is used.
                        If m.IsDischarging Then
                            rateMw = GetDecimalWmi(obj, "DischargeRate")
                        ElseIf m.IsCharging Then
                            rateMw = GetDecimalWmi(obj, "ChargeRate")
                        Else
                            rateMw = Math.Max(GetDecimalWmi(obj, "DischargeRate"), GetDecimalWmi(obj, "ChargeRate"))
                        End If

                        If voltageMv > 0D Then
                            ' WMI reports millivolts and milliwatts. For example, 11400 mV becomes
                            ' 11.4 V, and 15000 mW becomes 15 W, which gives 15 / 11.4 ≈ 1.32 A.
                            m.VoltageV = voltageMv / 1000D
                        End If

                        If rateMw > 0D Then
                            m.PowerW = rateMw / 1000D
                            ' Current is only derived when a voltage is known, which prevents
                            ' dividing by zero.
                            If m.VoltageV > 0D Then
                                m.CurrentA = m.PowerW / m.VoltageV
                            End If
                        End If
                        ' A successful row clears the failure count and the retry delay. If the
                        ' query returns no rows, nothing changes and the next call queries again.
                        _batteryStatusWmiFailureCount = 0
                        _nextBatteryStatusRetry = DateTime.MinValue
                        Exit For
                    Next
                End Using
            End Using
        Catch ex As ManagementException
            ' Backs off 2 seconds for the first two consecutive WMI failures, then 10 seconds from
            ' the third failure until a success resets the count.
            _batteryStatusWmiFailureCount += 1
            If _batteryStatusWmiFailureCount >= 3 Then
                _nextBatteryStatusRetry = DateTime.Now.AddSeconds(10)
            Else
                _nextBatteryStatusRetry = DateTime.Now.AddSeconds(2)
            End If
        Catch ex As Exception
            ' Live-Werte optional; bei Fehler nach kurzer Pause erneut versuchen.
            _batteryStatusWmiFailureCount += 1
            ' Any other error always waits 10 seconds, whatever the failure count.
            _nextBatteryStatusRetry = DateTime.Now.AddSeconds(10)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for a missing property, a null value or a value that cannot be converted, so
    ''' callers never need exception handling.
    ''' </summary>
    Private Function GetBooleanWmi(mo As ManagementObject, propertyName As String) As Boolean
        Try
            If mo(propertyName) Is Nothing Then Return False
            Return Convert.ToBoolean(mo(propertyName))
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Parses the property text with invariant culture first, then German culture. Null values,
    ''' text that fails both parses, and exceptions all yield 0.
    ''' </summary>
    Private Function GetDecimalWmi(mo As ManagementObject, propertyName As String) As Decimal
        Try
            If mo(propertyName) Is Nothing Then Return 0D
            Dim v As Decimal
            If Decimal.TryParse(mo(propertyName).ToString(), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.InvariantCulture, v) Then Return v
            If Decimal.TryParse(mo(propertyName).ToString(), System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.GetCultureInfo("de-DE"), v) Then Return v
        Catch
        End Try
        Return 0D
    End Function

    ''' <summary>
    ''' Returns "" for a null object, a missing value or an error; any other value goes through
    ''' NormalizeHardwareText.
    ''' </summary>
    Private Function GetStringWmi(mo As ManagementObject, propertyName As String) As String
        Try
            If mo Is Nothing Then Return ""
            If mo(propertyName) Is Nothing Then Return ""
            Return NormalizeHardwareText(mo(propertyName).ToString())
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Starts the name lookup only once per form. The flag is set before the task runs, so a failed
    ''' lookup is not repeated.
    ''' </summary>
    Private Sub StartBatteryIdentityRead()
        Try
            If _batteryIdentityReadStarted Then Return
            _batteryIdentityReadStarted = True

            If lblBatteryIdentity IsNot Nothing Then
                ' Shows the current text at once, while the slow WMI lookup runs in the
                ' background.
                lblBatteryIdentity.Text = _batteryIdentityText
            End If

            Task.Run(
                Sub()
                    Dim identityText = ReadBatteryOrNotebookDisplayName()

                    Try
                        ' The form may have closed while WMI was busy. In that case there is no
                        ' handle to post to, so the result is dropped.
                        If IsDisposed OrElse Not IsHandleCreated Then
                            Return
                        End If

                        ' BeginInvoke moves the field and label update onto the UI thread that
                        ' owns the label.
                        BeginInvoke(
                            New Action(
                                Sub()
                                    _batteryIdentityText = identityText

                                    If lblBatteryIdentity IsNot Nothing Then
                                        lblBatteryIdentity.Text = _batteryIdentityText
                                    End If
                                End Sub))
                    Catch ex As Exception
                        ' Formular wurde gerade geschlossen; langsame WMI-Antwort wird nicht mehr gebraucht.
                    End Try
                End Sub)
        Catch ex As Exception
            ' Akku-Name ist optional; UI darf deshalb nicht blockieren.
        End Try
    End Sub

    ''' <summary>
    ''' Prefers a real battery name, falls back to the notebook manufacturer and model, and
    ''' otherwise returns a fixed "not determinable" text.
    ''' </summary>
    Private Function ReadBatteryOrNotebookDisplayName() As String
        Try
            Dim batteryName = TryReadBatteryDisplayName()
            If IsMeaningfulBatteryName(batteryName) Then
                Return "Akku: " & batteryName
            End If

            Dim notebookName = TryReadNotebookDisplayName()
            If Not String.IsNullOrWhiteSpace(notebookName) Then
                Return "Notebook: " & notebookName
            End If
        Catch ex As Exception
            ' Name ist optional; keine Laufzeitunterbrechung im UI.
        End Try

        Return "Akku/Notebook: nicht ermittelbar"
    End Function

    ''' <summary>
    ''' Collects candidate names in priority order: the BatteryStaticData DeviceName first, then
    ''' Name, DeviceID, Description and PNPDeviceID of each Win32_Battery. The first candidate that
    ''' passes IsMeaningfulBatteryName wins. Each source fails on its own, so one missing class does
    ''' not block the other.
    ''' </summary>
    Private Function TryReadBatteryDisplayName() As String
        Dim candidates As New List(Of String)

        Try
            Dim scope As New ManagementScope("\\.\root\wmi")
            scope.Connect()
            Using searcher As New ManagementObjectSearcher(scope, New ObjectQuery("SELECT DeviceName FROM BatteryStaticData"))
                Using moc = searcher.Get()
                    For Each obj As ManagementObject In moc
                        candidates.Add(GetStringWmi(obj, "DeviceName"))
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' Name ist optional; alternative WMI-Quellen anschließend versuchen.
        End Try

        Try
            Using searcher As New ManagementObjectSearcher("SELECT Name, DeviceID, Description, PNPDeviceID FROM Win32_Battery")
                Using moc = searcher.Get()
                    For Each obj As ManagementObject In moc
                        candidates.Add(GetStringWmi(obj, "Name"))
                        candidates.Add(GetStringWmi(obj, "DeviceID"))
                        candidates.Add(GetStringWmi(obj, "Description"))
                        candidates.Add(GetStringWmi(obj, "PNPDeviceID"))
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' Win32_Battery-Name ist optional.
        End Try

        For Each candidate In candidates
            Dim normalized = NormalizeHardwareText(candidate)
            If IsMeaningfulBatteryName(normalized) Then
                Return normalized
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Builds "manufacturer model" from Win32_ComputerSystem, after firmware placeholder strings
    ''' have been blanked.
    ''' </summary>
    Private Function TryReadNotebookDisplayName() As String
        Dim manufacturer = ""
        Dim model = ""

        Try
            Using searcher As New ManagementObjectSearcher("SELECT Manufacturer, Model FROM Win32_ComputerSystem")
                Using moc = searcher.Get()
                    For Each obj As ManagementObject In moc
                        manufacturer = NormalizeManufacturerName(GetStringWmi(obj, "Manufacturer"))
                        model = NormalizeNotebookModelName(GetStringWmi(obj, "Model"))
                        Exit For
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' Notebook-Name ist optional.
        End Try

        ' Win32_ComputerSystemProduct is queried only when no model was found. Its Vendor only
        ' fills a manufacturer that is still empty, and Version is used when Name is a
        ' placeholder.
        If String.IsNullOrWhiteSpace(model) Then
            Try
                Using searcher As New ManagementObjectSearcher("SELECT Vendor, Name, Version FROM Win32_ComputerSystemProduct")
                    Using moc = searcher.Get()
                        For Each obj As ManagementObject In moc
                            If String.IsNullOrWhiteSpace(manufacturer) Then
                                manufacturer = NormalizeManufacturerName(GetStringWmi(obj, "Vendor"))
                            End If
                            model = NormalizeNotebookModelName(GetStringWmi(obj, "Name"))
                            If String.IsNullOrWhiteSpace(model) Then
                                model = NormalizeNotebookModelName(GetStringWmi(obj, "Version"))
                            End If
                            Exit For
                        Next
                    End Using
                End Using
            Catch ex As Exception
                ' Weitere Notebook-Identität ist optional.
            End Try
        End If

        If String.IsNullOrWhiteSpace(manufacturer) AndAlso String.IsNullOrWhiteSpace(model) Then
            Return ""
        End If

        If String.IsNullOrWhiteSpace(manufacturer) Then
            Return model
        End If

        If String.IsNullOrWhiteSpace(model) Then
            Return manufacturer
        End If

        ' Avoids doubled text when both fields hold the same value in different case; "LENOVO" and
        ' "20XY" give "LENOVO 20XY".
        If String.Equals(manufacturer, model, StringComparison.OrdinalIgnoreCase) Then
            Return model
        End If

        Return manufacturer & " " & model
    End Function

    ''' <summary>
    ''' Removes null characters and collapses runs of spaces, tabs, CR and LF into single spaces.
    ''' For example, "  Dell" + null char + tab + "Inc. " becomes "Dell Inc.".
    ''' </summary>
    Private Function NormalizeHardwareText(value As String) As String
        If String.IsNullOrWhiteSpace(value) Then Return ""
        Dim cleaned = value.Replace(vbNullChar, "").Trim()
        Dim parts = cleaned.Split(New Char() {" "c, ChrW(9), ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
        Return String.Join(" ", parts).Trim()
    End Function

    ''' <summary>
    ''' Blanks common firmware placeholder manufacturer strings, compared in lower case after
    ''' whitespace collapsing, so they never reach the display.
    ''' </summary>
    Private Function NormalizeManufacturerName(value As String) As String
        Dim clean = NormalizeHardwareText(value)
        If String.IsNullOrWhiteSpace(clean) Then Return ""

        Dim lower = clean.ToLowerInvariant()
        If lower = "system manufacturer" OrElse
           lower = "to be filled by o.e.m." OrElse
           lower = "default string" OrElse
           lower = "o.e.m." Then
            Return ""
        End If

        Return clean
    End Function

    ''' <summary>
    ''' Blanks generic or placeholder model strings in the same way, so the caller can fall back to
    ''' another WMI source.
    ''' </summary>
    Private Function NormalizeNotebookModelName(value As String) As String
        Dim clean = NormalizeHardwareText(value)
        If String.IsNullOrWhiteSpace(clean) Then Return ""

        Dim lower = clean.ToLowerInvariant()
        If lower = "system product name" OrElse
           lower = "to be filled by o.e.m." OrElse
           lower = "default string" OrElse
           lower = "none" OrElse
           lower = "not available" Then
            Return ""
        End If

        Return clean
    End Function

    ''' <summary>
    ''' Rejects names shorter than 3 characters, generic words such as "battery" or "primary", and
    ''' driver or placeholder identifiers, so that only a specific device name is shown.
    ''' </summary>
    Private Function IsMeaningfulBatteryName(value As String) As Boolean
        Dim clean = NormalizeHardwareText(value)
        If String.IsNullOrWhiteSpace(clean) Then Return False
        If clean.Length < 3 Then Return False

        Dim lower = clean.ToLowerInvariant()

        If lower = "battery" OrElse
           lower = "batterie" OrElse
           lower = "primary" OrElse
           lower = "internal battery" OrElse
           lower = "standardakku" OrElse
           lower = "smart battery" Then
            Return False
        End If

        ' Microsoft-Akku ist der ACPI/Battery-Miniport-Platzhalter,
        ' kein echter Gerätename. Solche Namen niemals in der Akkuübersicht anzeigen.
        If lower.Contains("microsoft") AndAlso lower.Contains("battery") Then
            Return False
        End If

        If lower.Contains("acpi") AndAlso lower.Contains("battery") Then
            Return False
        End If

        ' Rejects raw PnP device IDs, such as ACPI\ paths or the PNP0C0A battery ID, which
        ' Win32_Battery may return as DeviceID or PNPDeviceID.
        If lower.StartsWith("acpi\") OrElse lower.Contains("pnp0c0a") Then
            Return False
        End If

        If lower.Contains("control method") Then
            Return False
        End If

        If lower.Contains("composite battery") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns -1 when no counter exists or reading fails. Otherwise it rounds and clamps to
    ''' 0..100; Math.Round uses banker's rounding, so 50.5 gives 50.
    ''' </summary>
    Private Function ReadCpuLoad() As Integer
        Try
            If _perfCounter Is Nothing Then Return -1
            Dim v = _perfCounter.NextValue()
            Return Math.Max(0, Math.Min(100, CInt(Math.Round(CDbl(v), 0))))
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Once disabled, temperature is never queried again for the lifetime of the form.
    ''' </summary>
    Private Sub ReadTemperature(m As BatteryMeasurement)
        If _temperatureWmiDisabled Then
            m.HasTemperature = False
            Return
        End If

        Try
            Using searcher As New ManagementObjectSearcher("root\WMI", "SELECT CurrentTemperature FROM MSAcpi_ThermalZoneTemperature"), moc = searcher.Get()
                For Each obj As ManagementObject In moc
                    Dim raw As Decimal
                    If obj("CurrentTemperature") IsNot Nothing AndAlso Decimal.TryParse(obj("CurrentTemperature").ToString(), raw) Then
                        ' The thermal zone value is in tenths of Kelvin. A raw value of 3082 gives
                        ' (3082 - 2732) / 10 = 35.0 °C.
                        Dim celsius = (raw - 2732D) / 10D
                        ' Values outside -20..120 °C are skipped, and the next zone is tried. If
                        ' no zone is in range, HasTemperature is not set here.
                        If celsius > -20D AndAlso celsius < 120D Then
                            m.TemperatureC = celsius
                            m.HasTemperature = True
                            _temperatureWmiFailureCount = 0
                            Exit For
                        End If
                    End If
                Next
            End Using
        Catch ex As ManagementException
            ' Auf vielen Notebooks ist diese WMI-Klasse nicht vorhanden; nicht ständig erneut spammen.
            _temperatureWmiFailureCount += 1
            ' A WMI exception usually means the class is missing, so the reader is disabled after
            ' the first such failure.
            _temperatureWmiDisabled = True
            m.HasTemperature = False
        Catch ex As Exception
            _temperatureWmiFailureCount += 1
            ' Other errors disable the reader after two failures. The count resets only when a
            ' valid reading arrives.
            If _temperatureWmiFailureCount >= 2 Then
                _temperatureWmiDisabled = True
            End If
            m.HasTemperature = False
        End Try
    End Sub

    ''' <summary>
    ''' Always stores the text and mode, so a later apply can show them. The UI is updated only when
    ''' live refresh is allowed at this moment.
    ''' </summary>
    Private Sub SetHeaderStatus(text As String, activeBatteryMode As Boolean)
        _lastHeaderStatusText = text
        _lastHeaderStatusActive = activeBatteryMode

        If IsUiLiveRefreshAllowed() Then
            ApplyHeaderStatusToUi()
        End If
    End Sub

    ''' <summary>
    ''' Formats as hh:mm:ss with floored total hours, so values past a day keep counting. 3725 gives
    ''' "01:02:05" and 90000 gives "25:00:00"; negative input gives "00:00:00".
    ''' </summary>
    Private Function FormatDuration(totalSeconds As Integer) As String
        If totalSeconds < 0 Then totalSeconds = 0
        Dim ts = TimeSpan.FromSeconds(totalSeconds)
        Return CInt(Math.Floor(ts.TotalHours)).ToString("00") & ":" & ts.Minutes.ToString("00") & ":" & ts.Seconds.ToString("00")
    End Function

    ''' <summary>
    ''' The read must come before RefreshRatingDisplay, because it fills WindowsSohPercent and the
    ''' Wh properties. A snapshot is saved only when a SOH value was obtained.
    ''' </summary>
    Private Sub LoadWindowsSoh()
        Dim sohPercent = ReadBatterySohPercent()
        WindowsSohPercent = sohPercent
        RefreshRatingDisplay()
        If sohPercent.HasValue Then
            SaveBackupSnapshot("System")
        End If
        RefreshHistoryToggleVisibility()
    End Sub

    ''' <summary>
    ''' Needs all three labels. The rating uses the measured SOH when present and the Windows
    ''' estimate otherwise.
    ''' </summary>
    Private Sub RefreshRatingDisplay()
        If lblRatingValue Is Nothing OrElse lblRatingTrend Is Nothing OrElse lblRatingInfo Is Nothing Then Return

        Dim ratingSohPercent As Decimal? = Nothing
        If MeasuredSohPercent.HasValue Then
            ratingSohPercent = MeasuredSohPercent.Value
        ElseIf WindowsSohPercent.HasValue Then
            ratingSohPercent = WindowsSohPercent.Value
        End If

        If Not ratingSohPercent.HasValue Then
            lblRatingValue.Text = "Akkuzustand: wird ermittelt"
            lblRatingTrend.Text = "Geschätzter SOH: -"
            lblRatingTrend.ForeColor = _muted
            lblRatingInfo.Text = "Mess-SOH: -"
            Return
        End If

        Dim condition As String
        Dim statusColor As Color
        ' At 80 % and above the rating is good, from 60 % it is medium, below that weak. A SOH of
        ' 84 shows "Gut" in green.
        If ratingSohPercent.Value >= 80D Then
            condition = "Akkuzustand: Gut"
            statusColor = _green
        ElseIf ratingSohPercent.Value >= 60D Then
            condition = "Akkuzustand: Mittel"
            statusColor = _orange
        Else
            condition = "Akkuzustand: Schwach"
            statusColor = _red
        End If

        lblRatingValue.Text = condition
        If WindowsSohPercent.HasValue Then
            ' The trend label always shows the Windows estimate, but it takes the colour of the
            ' rating, which may come from the measured SOH.
            lblRatingTrend.Text = "Geschätzter SOH: " & WindowsSohPercent.Value.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " %"
            lblRatingTrend.ForeColor = statusColor
        Else
            lblRatingTrend.Text = "Geschätzter SOH: -"
            lblRatingTrend.ForeColor = _muted
        End If

        Dim measuredText = "Mess-SOH: "
        If MeasuredSohPercent.HasValue Then
            measuredText &= MeasuredSohPercent.Value.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " %"
        Else
            measuredText &= "-"
        End If

        ' The Wh line is added only when both capacities were read. For example, it shows "42,0 Wh
        ' von 50,0 Wh" in German number format.
        If WindowsDesignedWh > 0D AndAlso WindowsFullChargedWh > 0D Then
            measuredText &= Environment.NewLine &
                WindowsFullChargedWh.ToString("N1", CultureInfo.GetCultureInfo("de-DE")) &
                " Wh von " &
                WindowsDesignedWh.ToString("N1", CultureInfo.GetCultureInfo("de-DE")) &
                " Wh"
        End If

        lblRatingInfo.Text = measuredText
    End Sub

    ''' <summary>
    ''' Clears the Wh properties first, so a failed read cannot leave old capacities for the
    ''' display.
    ''' </summary>
    Private Function ReadBatterySohPercent() As Decimal?
        Try
            WindowsDesignedWh = 0D
            WindowsFullChargedWh = 0D

            Dim designedCapacity = ReadDesignedCapacityMWh()
            Dim fullChargeCapacity = ReadFullChargedCapacityMWh()

            If designedCapacity <= 0D OrElse fullChargeCapacity <= 0D Then Return Nothing

            WindowsDesignedWh = designedCapacity / 1000D
            WindowsFullChargedWh = fullChargeCapacity / 1000D

            ' Full-charge capacity divided by design capacity. 42000 / 50000 mWh gives 84 %;
            ' results at or below 0 or above 150 % are discarded.
            Dim percent = (fullChargeCapacity / designedCapacity) * 100D

            If percent <= 0D OrElse percent > 150D Then Return Nothing
            Return percent
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Tries three sources in order and returns the first positive value: BatteryStaticData, then
    ''' Win32_PortableBattery DesignCapacity, then NominalEnergyWh.
    ''' </summary>
    Private Function ReadDesignedCapacityMWh() As Decimal
        Try
            Dim scope As New ManagementScope("\\.\root\wmi")
            scope.Connect()
            Dim query As New ObjectQuery("SELECT DesignedCapacity FROM BatteryStaticData")

            Using searcher As New ManagementObjectSearcher(scope, query)
                For Each obj As ManagementObject In searcher.Get()
                    Dim v = GetDecimalWmi(obj, "DesignedCapacity")
                    If v > 0D Then Return v
                Next
            End Using
        Catch
            ' Fallback unten versuchen
        End Try

        Try
            Using mc As New ManagementClass("Win32_PortableBattery")
                Using moc = mc.GetInstances()
                    For Each obj As ManagementObject In moc
                        Dim v = GetDecimalWmi(obj, "DesignCapacity")
                        If v > 0D Then Return v
                    Next
                End Using
            End Using
        Catch
        End Try

        ' NominalEnergyWh is in Wh, so it is multiplied by 1000 to match the mWh unit of the WMI
        ' values.
        If NominalEnergyWh > 0D Then Return NominalEnergyWh * 1000D

        Return 0D
    End Function
End Class
