' Tracks a battery discharge session on the main form. It starts and finishes the session, adds
' energy, capacity and load statistics for each measurement, and keeps the running state in an XML
' file so an interrupted run can resume. StartDischargeSession first tries
' TryLoadActiveDischargeCycle and otherwise zeroes the counters. AddMeasurementToSession
' accumulates into the shared session fields, SaveActiveDischargeCycle writes them out, and
' FinishDischargeSession saves a snapshot and deletes the file. The GetXml helpers read root
' attributes with invariant culture and defaults, while GetAllSessionAttributeNames and
' TryReadHistoryDecimal look up one statistic in a saved history item by display label.
Imports System.Globalization
Imports System.IO
Imports System.Net.Http
Imports System.Text.Json
Imports System.Xml.Linq
Imports Guna.UI2.WinForms
Imports System.Windows
Imports FontAwesome.Sharp


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


#Region "Session"

    ''' <summary>
    ''' Builds the key from area, metric and unit joined by "|", and returns the attribute names to
    ''' try in order. Trim only removes outer whitespace, so each part must match exactly. An
    ''' unknown key returns an empty array, which makes TryReadHistoryDecimal return False.
    ''' </summary>
    Private Function GetAllSessionAttributeNames(bereich As String, kennwert As String, einheit As String) As String()
        Dim key = $"{bereich}|{kennwert}|{einheit}".Trim()

        Select Case key
            Case "Allgemein|Sessionzeit gesamt|s"
                Return New String() {"sessionSeconds"}

            Case "Allgemein|Pausierte Zeit|s"
                Return New String() {"pausedSeconds"}

            Case "Entladung|Entnommene Kapazität|mAh"
                Return New String() {"consumedmAh"}

            Case "Entladung|Entnommene Energie|Wh"
                Return New String() {"consumedWh"}

            Case "Entladung|Entladezeit|s"
                ' If an item has no usable dischargeStateSeconds, the second name makes
                ' sessionSeconds the value read instead.
                Return New String() {"dischargeStateSeconds", "sessionSeconds"}

            ' The sample-count rows have no unit, so their key ends with a bare "|".
            Case "Entladung|Messpunkte|"
                Return New String() {"dischargeStateSamples", "dischargeCurrentSamples"}

            Case "Entladung|Ø Zeit je Messpunkt|s"
                Return New String() {"avgDischargeSampleSeconds"}

            Case "Entladung|Ø Entladestrom|A"
                Return New String() {"avgDischargeCurrentA"}

            Case "Entladung|Ø Entladestrom|mA"
                Return New String() {"avgDischargeCurrentmA"}

            Case "Entladung|Ø mAh pro Sekunde|mAh/s"
                Return New String() {"avgDischargemAhPerSecond"}

            Case "Entladung|Ø mAh pro Minute|mAh/min"
                Return New String() {"avgDischargemAhPerMinute"}

            Case "Entladung|Ø Entladeleistung|W"
                Return New String() {"avgDischargePowerW"}

            Case "Entladung|Max. Entladestrom|A"
                Return New String() {"maxDischargeCurrentA"}

            Case "Entladung|Max. Entladeleistung|W"
                Return New String() {"maxDischargePowerW"}

            Case "Laden|Eingeladene Kapazität|mAh"
                Return New String() {"chargedmAh"}

            Case "Laden|Eingeladene Energie|Wh"
                Return New String() {"chargedWh"}

            Case "Laden|Ladezeit|s"
                Return New String() {"chargeStateSeconds"}

            Case "Laden|Messpunkte|"
                Return New String() {"chargeStateSamples", "chargeCurrentSamples"}

            Case "Laden|Ø Zeit je Messpunkt|s"
                Return New String() {"avgChargeSampleSeconds"}

            Case "Laden|Ø Ladestrom|A"
                Return New String() {"avgChargeCurrentA"}

            Case "Laden|Ø Ladestrom|mA"
                Return New String() {"avgChargeCurrentmA"}

            Case "Laden|Ø mAh pro Sekunde|mAh/s"
                Return New String() {"avgChargemAhPerSecond"}

            Case "Laden|Ø mAh pro Minute|mAh/min"
                Return New String() {"avgChargemAhPerMinute"}

            Case "Laden|Ø Ladeleistung|W"
                Return New String() {"avgChargePowerW"}

            Case "Laden|Max. Ladestrom|A"
                Return New String() {"maxChargeCurrentA"}

            Case "Laden|Max. Ladeleistung|W"
                Return New String() {"maxChargePowerW"}

            Case Else
                Return Array.Empty(Of String)()
        End Select
    End Function


    ''' <summary>
    ''' Tries each name in order, first as an attribute, then as a child element if the attribute is
    ''' missing or blank. The first value that parses wins. A failed parse overwrites the ByRef
    ''' value with 0, so callers should not rely on its earlier content when False is returned.
    ''' </summary>
    Private Function TryReadHistoryDecimal(item As XElement, attrNames As IEnumerable(Of String), ByRef value As Decimal) As Boolean
        If item Is Nothing OrElse attrNames Is Nothing Then
            Return False
        End If

        For Each attrName In attrNames
            Dim raw As String = item.Attribute(attrName)?.Value
            If String.IsNullOrWhiteSpace(raw) Then
                raw = item.Element(attrName)?.Value
            End If

            If Not String.IsNullOrWhiteSpace(raw) Then
                ' Normalizes display-style text before parsing: "12,5 %" becomes "12.5 ", which
                ' NumberStyles.Number accepts with its trailing space as 12.5.
                raw = raw.Trim().Replace("%", "").Replace(",", ".")
                If Decimal.TryParse(raw, NumberStyles.Number, CultureInfo.InvariantCulture, value) Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Formats with a dot separator and, by default, up to three decimals without trailing zeros:
    ''' 1.23456 gives "1.235" and 2 gives "2".
    ''' </summary>
    Private Function GetDecimalInvariant(value As Decimal, Optional format As String = "0.###") As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Restores the discharge counters from the file only if every check passes. Apart from a null
    ''' or unknown-SoC measurement or a missing file, a failed check deletes the file so it is not
    ''' tried again. An exception returns False and leaves the file in place.
    ''' </summary>
    Private Function TryLoadActiveDischargeCycle(m As BatteryMeasurement) As Boolean
        Try
            If m Is Nothing OrElse m.SocPercent < 0 Then
                Return False
            End If

            If Not File.Exists(ActiveDischargeCycleFilePath) Then
                Return False
            End If

            Dim root = XDocument.Load(ActiveDischargeCycleFilePath).Root
            If root Is Nothing OrElse root.Name.LocalName <> "AkkuAktiverZyklus" Then
                DeleteActiveDischargeCycle()
                Return False
            End If

            Dim savedStartSoc = GetXmlInt(root, "startSoc", -1)
            Dim savedLastSoc = GetXmlInt(root, "lastSoc", -1)

            ' Both saved SoC values must lie in 0..100; a missing or non-numeric attribute falls
            ' back to -1 and fails this check.
            If savedStartSoc < 0 OrElse savedStartSoc > 100 OrElse savedLastSoc < 0 OrElse savedLastSoc > 100 Then
                DeleteActiveDischargeCycle()
                Return False
            End If

            ' A rise of up to 3 points over the last saved SoC still resumes. With lastSoc 40 and
            ' startSoc 80, a reading of 42 or 43 resumes and 44 discards the file.
            If m.SocPercent > savedLastSoc + 3 Then
                DeleteActiveDischargeCycle()
                Return False
            End If

            If m.SocPercent > savedStartSoc Then
                DeleteActiveDischargeCycle()
                Return False
            End If

            ' The current SoC comes from the live measurement, not from lastSoc, so the check
            ' above is the only link between them.
            _startSoc = savedStartSoc
            _currentSoc = m.SocPercent

            _consumedWh = GetXmlDecimal(root, "consumedWh", 0D)
            _consumedmAh = GetXmlDecimal(root, "consumedmAh", 0D)
            _sessionSeconds = GetXmlInt(root, "sessionSeconds", 0)
            _totalPausedSeconds = GetXmlInt(root, "pausedSeconds", 0)

            ' Charged totals are not written by SaveActiveDischargeCycle, so a resumed cycle
            ' always restarts them at zero.
            _chargedWh = 0D
            _chargedmAh = 0D

            _dischargeCurrentSumA = GetXmlDecimal(root, "dischargeCurrentSumA", 0D)
            _dischargeCurrentSamples = GetXmlInt(root, "dischargeCurrentSamples", 0)
            _dischargePowerSumW = GetXmlDecimal(root, "dischargePowerSumW", 0D)
            _dischargePowerSamples = GetXmlInt(root, "dischargePowerSamples", 0)
            _maxDischargeCurrentA = GetXmlDecimal(root, "maxDischargeCurrentA", 0D)
            _maxDischargePowerW = GetXmlDecimal(root, "maxDischargePowerW", 0D)

            ' These fallbacks use values loaded just above, so sessionSeconds and
            ' dischargeCurrentSamples must be read before these two lines.
            _dischargeStateSeconds = GetXmlInt(root, "dischargeStateSeconds", _sessionSeconds)
            _dischargeStateSamples = GetXmlInt(root, "dischargeStateSamples", _dischargeCurrentSamples)

            Dim savedStartTime As DateTime
            ' Parses the "o" round-trip text written on save. If it is missing or unreadable, the
            ' cycle start becomes the current measurement's timestamp.
            If DateTime.TryParse(GetXmlString(root, "cycleStartTime", ""), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, savedStartTime) Then
                _activeDischargeCycleStartedAt = savedStartTime
            Else
                _activeDischargeCycleStartedAt = m.TimeStamp
            End If

            ' Stored later as loadedFromPreviousRun and cleared again in FinishDischargeSession.
            _activeDischargeCycleLoaded = True

            Return True

        Catch ex As Exception

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes only while a session is active and both SoC values are known. It stores the raw sums
    ''' and sample counts that resume needs, plus derived averages for display. The write is handed
    ''' to QueueXmlFileWrite, and any exception while building the document is swallowed.
    ''' </summary>
    Private Sub SaveActiveDischargeCycle(source As String)
        Try
            If Not _sessionActive Then Exit Sub
            If _startSoc < 0 OrElse _currentSoc < 0 Then Exit Sub

            Directory.CreateDirectory(HistoryFolder)

            ' If no start time was recorded, the save time stands in as the cycle start.
            Dim cycleStart = If(_activeDischargeCycleStartedAt.HasValue, _activeDischargeCycleStartedAt.Value, DateTime.Now)

            Dim doc = New XDocument(
                New XDeclaration("1.0", "utf-8", "yes"),
                New XElement("AkkuAktiverZyklus",
                    New XAttribute("status", "EntladungAktiv"),
                    New XAttribute("source", source),
                    New XAttribute("cycleStartTime", cycleStart.ToString("o", CultureInfo.InvariantCulture)),
                    New XAttribute("lastUpdateTime", DateTime.Now.ToString("o", CultureInfo.InvariantCulture)),
                    New XAttribute("startSoc", _startSoc.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("lastSoc", _currentSoc.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("socDelta", GetCurrentSocDeltaAbs().ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("consumedWh", _consumedWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("consumedmAh", _consumedmAh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("avgDischargeCurrentA", GetDecimalInvariant(GetAverageDischargeCurrentA())),
                    New XAttribute("avgDischargeCurrentmA", GetDecimalInvariant(GetAverageDischargeCurrentmA(), "0.#")),
                    New XAttribute("avgDischargePowerW", GetDecimalInvariant(GetAverageDischargePowerW())),
                    New XAttribute("avgDischargemAhPerSecond", GetDecimalInvariant(GetAverageDischargemAhPerSecond(), "0.######")),
                    New XAttribute("avgDischargemAhPerMinute", GetDecimalInvariant(GetAverageDischargemAhPerMinute())),
                    New XAttribute("dischargeStateSeconds", _dischargeStateSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeStateSamples", _dischargeStateSamples.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("avgDischargeSampleSeconds", GetDecimalInvariant(GetAverageDischargeSampleSeconds())),
                    New XAttribute("maxDischargeCurrentA", GetDecimalInvariant(_maxDischargeCurrentA)),
                    New XAttribute("maxDischargePowerW", GetDecimalInvariant(_maxDischargePowerW)),
                    New XAttribute("dischargeCurrentSumA", GetDecimalInvariant(_dischargeCurrentSumA)),
                    New XAttribute("dischargeCurrentSamples", _dischargeCurrentSamples.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("dischargePowerSumW", GetDecimalInvariant(_dischargePowerSumW)),
                    New XAttribute("dischargePowerSamples", _dischargePowerSamples.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("sessionSeconds", _sessionSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("pausedSeconds", _totalPausedSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("nominalWh", NominalEnergyWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("nominalAh", NominalCapacityAh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("nominalVoltage", NominalVoltageV.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("loadedFromPreviousRun", _activeDischargeCycleLoaded.ToString())
                )
            )

            ' DisableFormatting writes the whole document on one line without indentation.
            QueueXmlFileWrite(ActiveDischargeCycleFilePath, doc.ToString(SaveOptions.DisableFormatting))

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DeleteActiveDischargeCycle()
        Try
            If File.Exists(ActiveDischargeCycleFilePath) Then
                File.Delete(ActiveDischargeCycleFilePath)
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' A missing or whitespace-only attribute gives the default; otherwise the value is trimmed. A
    ''' null root throws inside the Try and also yields the default.
    ''' </summary>
    Private Function GetXmlString(root As XElement, attrName As String, defaultValue As String) As String
        Try
            Dim attr = root.Attribute(attrName)
            If attr Is Nothing Then Return defaultValue
            If String.IsNullOrWhiteSpace(attr.Value) Then Return defaultValue
            Return attr.Value.Trim()
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Blank and missing values fail the parse and give the default. NumberStyles.Integer also
    ''' rejects "12.0", so that returns the default too.
    ''' </summary>
    Private Function GetXmlInt(root As XElement, attrName As String, defaultValue As Integer) As Integer
        Dim value As Integer
        If Integer.TryParse(GetXmlString(root, attrName, ""), NumberStyles.Integer, CultureInfo.InvariantCulture, value) Then
            Return value
        End If
        Return defaultValue
    End Function

    ''' <summary>
    ''' Parses with invariant culture and thousands separators allowed, so a comma is read as a
    ''' group separator, not a decimal point. Values written by this file use a dot and read back
    ''' unchanged.
    ''' </summary>
    Private Function GetXmlDecimal(root As XElement, attrName As String, defaultValue As Decimal) As Decimal
        Dim value As Decimal
        If Decimal.TryParse(GetXmlString(root, attrName, ""), NumberStyles.Number, CultureInfo.InvariantCulture, value) Then
            Return value
        End If
        Return defaultValue
    End Function

    Private Sub ShowInterruptedSessionDialogIfNeeded()
        Try

            _interruptedSessionDialogShown = True

        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Returns a copy of the root when the path is non-blank, the file exists and parses, and the
    ''' root name matches ignoring case. Any other case, including a parse error, returns Nothing.
    ''' Unlike TryLoadActiveDischargeCycle, it never deletes the file.
    ''' </summary>
    Private Function TryLoadRecoveryXmlRoot(filePath As String, expectedRootName As String) As XElement
        Try
            If String.IsNullOrWhiteSpace(filePath) Then
                Return Nothing
            End If

            If Not File.Exists(filePath) Then
                Return Nothing
            End If

            Dim doc = XDocument.Load(filePath)
            If doc.Root Is Nothing Then
                Return Nothing
            End If

            If Not String.Equals(doc.Root.Name.LocalName, expectedRootName, StringComparison.OrdinalIgnoreCase) Then
                Return Nothing
            End If

            Return New XElement(doc.Root)
        Catch ex As Exception

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A single sign of progress is enough. A root holding only startSoc="80" counts as usable,
    ''' even with no time or consumption. SoC values here are not range-checked against 100.
    ''' </summary>
    Private Function HasUsableInterruptedActiveCycle(root As XElement) As Boolean
        Try
            If root Is Nothing Then Return False

            Dim startSoc = GetXmlInt(root, "startSoc", -1)
            Dim lastSoc = GetXmlInt(root, "lastSoc", -1)
            Dim sessionSeconds = GetXmlInt(root, "sessionSeconds", 0)
            Dim consumedWh = GetXmlDecimal(root, "consumedWh", 0D)
            Dim consumedmAh = GetXmlDecimal(root, "consumedmAh", 0D)

            Return startSoc >= 0 OrElse
               lastSoc >= 0 OrElse
               sessionSeconds > 0 OrElse
               consumedWh > 0D OrElse
               consumedmAh > 0D
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unlike the active-cycle check, SoC alone is not enough; some elapsed time or energy in
    ''' either direction is needed. A root whose time and energy attributes are all zero or missing
    ''' returns False.
    ''' </summary>
    Private Function HasUsableSessionBackup(root As XElement) As Boolean
        Try
            If root Is Nothing Then Return False

            Dim sessionSeconds = GetXmlInt(root, "sessionSeconds", 0)
            Dim consumedWh = GetXmlDecimal(root, "consumedWh", 0D)
            Dim consumedmAh = GetXmlDecimal(root, "consumedmAh", 0D)
            Dim chargedWh = GetXmlDecimal(root, "chargedWh", 0D)
            Dim chargedmAh = GetXmlDecimal(root, "chargedmAh", 0D)

            Return sessionSeconds > 0 OrElse
               consumedWh > 0D OrElse
               consumedmAh > 0D OrElse
               chargedWh > 0D OrElse
               chargedmAh > 0D
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resets the per-session flags first, then either resumes the saved cycle or zeroes every
    ''' counter. _sessionActive must be True before SaveActiveDischargeCycle runs, or that call
    ''' exits without writing. An unknown SoC sets the start to -1, and the save at the end is then
    ''' skipped.
    ''' </summary>
    Private Sub StartDischargeSession(m As BatteryMeasurement)
        _sessionActive = True
        _sessionBackupSeconds = 0
        _historySavedForCurrentDischarge = False
        _lastMeasuredSohSaved = Nothing
        _lastMeasurementTime = m.TimeStamp
        _standbyPauseActive = False
        _standbyPauseStartedAt = Nothing
        _fullChargeSnapshotSaved = False

        If Not TryLoadActiveDischargeCycle(m) Then
            _sessionSeconds = 0
            _consumedWh = 0D
            _consumedmAh = 0D
            _chargedWh = 0D
            _chargedmAh = 0D
            ResetLoadStatisticValues()
            _totalPausedSeconds = 0
            _startSoc = If(m.SocPercent >= 0, m.SocPercent, -1)
            _currentSoc = _startSoc
            _activeDischargeCycleLoaded = False
            _activeDischargeCycleStartedAt = m.TimeStamp
        End If

        SetHeaderStatus("Akkubetrieb erkannt – Messung läuft", True)
        ResetLiveChart()

        ' Writes the file right away, whether the cycle is new or resumed, so an interruption
        ' before the next save can still be recovered.
        SaveActiveDischargeCycle("Start")


    End Sub

    ''' <summary>
    ''' Saves the final history snapshot when there are no options or the option is set, and a
    ''' backup snapshot otherwise. Both happen before the session state is cleared. The active-cycle
    ''' file is then deleted, so the next start begins a fresh cycle.
    ''' </summary>
    Private Sub FinishDischargeSession()
        If _options Is Nothing OrElse _options.SaveHistoryOnDischargeFinished Then
            SaveFinalSnapshotOnStatusChange(Nothing, "EntladungAbgeschlossen")
        Else
            SaveBackupSnapshot("SessionEnde")
        End If

        DeleteActiveDischargeCycle()

        _activeDischargeCycleLoaded = False
        _activeDischargeCycleStartedAt = Nothing
        _sessionActive = False
        _sessionBackupSeconds = 0
    End Sub

    ''' <summary>
    ''' Each call counts as one measurement interval of discharge. Energy and capacity add value ×
    ''' interval / 3600. For example, at 1 s 15 W adds about 0.00417 Wh and 1.2 A adds 1200/3600 ≈
    ''' 0.333 mAh.
    ''' </summary>
    Private Sub AddMeasurementToSession(m As BatteryMeasurement)
        ' Time advances by the configured interval on each call, not by measured elapsed time. The
        ' state sample count rises on every call, while the current and power sample counts rise
        ' only for positive readings.
        Dim tickSeconds As Integer = CurrentOptions.MeasurementIntervalSeconds
        _sessionSeconds += tickSeconds
        _dischargeStateSeconds += tickSeconds
        _dischargeStateSamples += 1
        _currentSoc = m.SocPercent

        ' Only positive power counts. Zero or negative readings add no energy and stay out of the
        ' power average and maximum.
        If m.PowerW > 0D Then
            _consumedWh += (m.PowerW * tickSeconds) / 3600D
            _dischargePowerSumW += m.PowerW
            _dischargePowerSamples += 1

            If m.PowerW > _maxDischargePowerW Then
                _maxDischargePowerW = m.PowerW
            End If
        End If

        If m.CurrentA > 0D Then
            ' With 0.5 A over 5 s, this adds 500 × 5 / 3600 ≈ 0.694 mAh. Non-positive current is
            ' skipped in the same way as power.
            _consumedmAh += ((m.CurrentA * 1000D) * tickSeconds) / 3600D
            _dischargeCurrentSumA += m.CurrentA
            _dischargeCurrentSamples += 1

            If m.CurrentA > _maxDischargeCurrentA Then
                _maxDischargeCurrentA = m.CurrentA
            End If
        End If

    End Sub

#End Region

End Class
