Imports System.Globalization
Imports System.IO
Imports System.Text

Partial Public Class frmPowerMessung2
    Inherits Form

#Region "Formatierung und Auswahl"
    ''' <summary>
    ''' German number text with group separators, for example 1234.5 with one decimal gives
    ''' "1.234,5".
    ''' </summary>
    Private Function FormatDecimal(value As Decimal, decimals As Integer) As String
        ' The "N" format plus a digit count gives group separators from _de. A negative count is
        ' clamped, giving "N0". The count itself is turned into text with the invariant culture.
        Return value.ToString("N" & Math.Max(0, decimals).ToString(CultureInfo.InvariantCulture), _de)
    End Function

    ''' <summary>
    ''' A value that is already a percentage, with one decimal: 12.34 gives "12,3 %". This member
    ''' hides the VB FormatPercent, which would multiply by 100.
    ''' </summary>
    Private Function FormatPercent(value As Decimal) As String
        Return FormatDecimal(value, 1) & " %"
    End Function

    ''' <summary>
    ''' "hh:mm:ss"; hours are not wrapped at 24, negative values show "00:00:00".
    ''' </summary>
    Private Function FormatDuration(seconds As Integer) As String
        ' For example, 90061 s gives TotalHours 25.017, so the result is "25:01:01". A day never
        ' rolls over into a separate field.
        Dim ts = TimeSpan.FromSeconds(Math.Max(0, seconds))
        Return CInt(Math.Floor(ts.TotalHours)).ToString("00") & ":" & ts.Minutes.ToString("00") & ":" & ts.Seconds.ToString("00")
    End Function

    Private Sub EnsureOutputFolder()
        ' The folder is reset to the default on every call. CreateDirectory does nothing when the
        ' folder already exists.
        _outputFolder = GetDefaultPowerTestFolder()
        Directory.CreateDirectory(_outputFolder)
    End Sub

    ''' <summary>
    ''' The leading whole number of a combo box item such as "75%" or "10 s"; the fallback when
    ''' nothing is selected or the text holds no number.
    ''' </summary>
    Private Shared Function GetSelectedNumber(combo As ComboBox, fallback As Integer) As Integer
        ' SelectedItem is preferred. The typed Text is used only when nothing is selected, and a
        ' missing combo gives an empty string and so the fallback.
        Return ParseLeadingNumber(If(combo?.SelectedItem?.ToString(), If(combo?.Text, "")), fallback)
    End Function

    Private Shared Function ParseLeadingNumber(text As String, fallback As Integer) As Integer
        ' Only the digits directly after the trimmed start are kept. " 10 s" gives 10, while "-5",
        ' "abc" and a number too large for Integer all give the fallback.
        Dim digits As String = New String(If(text, "").Trim().TakeWhile(Function(c) Char.IsDigit(c)).ToArray())
        Dim value As Integer
        If Integer.TryParse(digits, value) Then Return value
        Return fallback
    End Function

    ''' <summary>Selects the item whose number is the given value; without such an item the choice stays.</summary>
    Private Shared Sub SelectNumberItem(combo As ComboBox, value As Integer)
        For Each item In combo.Items
            ' The first item whose leading number equals the value wins.
            If ParseLeadingNumber(item.ToString(), -1) = value Then
                combo.SelectedItem = item
                Return
            End If
        Next
    End Sub

    Private Function GetSelectedCpuLoadPercent() As Integer
        Return GetSelectedNumber(cboCPU_Last, 75)
    End Function

    Private Function GetSelectedStopSocPercent() As Integer
        Return GetSelectedNumber(cboStop_SOC, 5)
    End Function

    Private Function GetSelectedWriteIntervalSeconds() As Integer
        ' Clamped to at least 1, so an item reading "0 s" still means one second between writes.
        Return Math.Max(1, GetSelectedNumber(cboSpeicher_Intervall, 10))
    End Function

    ''' <summary>
    ''' The first sample of a run is written at once, later ones when the chosen interval has
    ''' passed since the last write. The final sample is not written here: StopPowerTest saves it.
    ''' </summary>
    Private Function ShouldWritePowerTestFile(now As DateTime, source As String) As Boolean
        ' While CaptureFinalSample runs, the running flag is cleared, so the final sample never
        ' triggers a write here.
        If Not _powerTestRunning Then Return False
        ' MinValue marks "not yet written in this run".
        If _lastDiskWriteAt = DateTime.MinValue Then Return True
        ' For example, with a 10 s interval and the last write at 12:00:00, a sample at 12:00:09.5
        ' is not written, but one at 12:00:10 is.
        Return (now - _lastDiskWriteAt).TotalSeconds >= GetSelectedWriteIntervalSeconds()
    End Function
#End Region

#Region "Testdatei schreiben"
    Private Sub SaveResultFile(reason As String)
        ' Without a target path nothing is written. LoadPowerTestFile sets this path to the opened
        ' file.
        If String.IsNullOrWhiteSpace(_outputXmlPath) Then Return

        Try
            ' Kept so that the reason is also written into the summary and shown again after the
            ' file is reopened.
            _lastSavedReason = If(reason, "")
            Dim firstSample = _samples.FirstOrDefault()
            Dim lastSample = _samples.LastOrDefault()

            ' XElement writes DateTime and Decimal values in XML format (invariant numbers, ISO
            ' dates), which is what the ReadXml helpers parse. StartTime falls back to the first
            ' sample when the session start is unset, and EndTime falls back to the session start
            ' when there are no samples.
            Dim summary As New XElement("Summary",
                New XElement("FileArtGuid", PowerTestFileArtGuid),
                New XElement("FileArt", PowerTestFileArtName),
                New XElement("SavedAt", DateTime.Now),
                New XElement("SaveReason", _lastSavedReason),
                New XElement("AbortReason", _abortReason),
                New XElement("Running", _powerTestRunning),
                New XElement("StartTime", If(_sessionStartedAt = DateTime.MinValue AndAlso firstSample IsNot Nothing, firstSample.Timestamp, _sessionStartedAt)),
                New XElement("EndTime", If(lastSample Is Nothing, _sessionStartedAt, lastSample.Timestamp)),
                New XElement("DurationSeconds", If(lastSample Is Nothing, 0, lastSample.Seconds)),
                New XElement("SampleCount", _samples.Count),
                New XElement("StartSoc", _startSoc),
                New XElement("EndSoc", _endSoc),
                New XElement("StartVoltageV", _startVoltageV),
                New XElement("EndVoltageV", _endVoltageV),
                New XElement("MinVoltageV", _minVoltageV),
                New XElement("NominalVoltageV", _nominalVoltageV),
                New XElement("NominalCapacityAh", _nominalCapacityAh),
                New XElement("NominalWh", _nominalWh),
                New XElement("StopSocPercent", GetSelectedStopSocPercent()),
                New XElement("CpuLoadPercent", GetSelectedCpuLoadPercent()),
                New XElement("WriteIntervalSeconds", GetSelectedWriteIntervalSeconds()),
                New XElement("ConsumedWh", _consumedWh),
                New XElement("ConsumedAh", _consumedAh),
                New XElement("AvgPowerW", _avgPowerW),
                New XElement("MinPowerW", _minPowerW),
                New XElement("MaxPowerW", _maxPowerW),
                New XElement("AvgCurrentA", _avgCurrentA),
                New XElement("MaxCurrentA", _maxCurrentA),
                New XElement("MeasuredSohPercent", GetMeasuredSohPercent()),
                New XElement("ProjectedSohPercent", GetProjectedSohPercent()),
                New XElement("ProjectedCapacityAh", GetProjectedCapacityAh()),
                New XElement("Rating", GetBatteryRatingText()),
                New XElement("SohRating", GetSohRatingText()),
                New XElement("CapacityRating", GetProjectedCapacityRatingText()),
                New XElement("Quality", GetTestQualityText()))

            ' Sample values are stored as attributes and summary values as child elements.
            ' ReadXmlText reads either form.
            Dim samples As New XElement("Samples",
                _samples.Select(Function(s) New XElement("Sample",
                    New XAttribute("Timestamp", s.Timestamp),
                    New XAttribute("Seconds", s.Seconds),
                    New XAttribute("SocPercent", s.SocPercent),
                    New XAttribute("VoltageV", s.VoltageV),
                    New XAttribute("CurrentA", s.CurrentA),
                    New XAttribute("PowerW", s.PowerW),
                    New XAttribute("ConsumedWh", s.ConsumedWh),
                    New XAttribute("ConsumedmAh", s.ConsumedmAh),
                    New XAttribute("CpuPercent", s.CpuPercent),
                    New XAttribute("IsPowerOnline", s.IsPowerOnline),
                    New XAttribute("Source", If(s.Source, "")))))

            ' The root carries the file type and version. LoadPowerTestFile hands the document to
            ' IsValidPowerTestDocument before reading anything.
            Dim doc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                New XElement("PowerTest",
                    New XAttribute("fileArtGuid", PowerTestFileArtGuid),
                    New XAttribute("fileArt", PowerTestFileArtName),
                    New XAttribute("version", PowerTestFileVersion),
                    summary, samples))

            ' Written beside the target first, so an interrupted write never leaves half a file.
            Dim tempPath As String = _outputXmlPath & ".tmp"
            doc.Save(tempPath)
            ' File.Move throws when the target exists, so the old file is deleted just before the
            ' move.
            If File.Exists(_outputXmlPath) Then File.Delete(_outputXmlPath)
            File.Move(tempPath, _outputXmlPath)

            ' The CSV is written only after the XML has been replaced. A CSV error lands in the
            ' same handler, so the status shows a failure even though the XML was saved.
            SaveCsvFile()
        Catch ex As Exception
            ' A failed write must not stop the measurement; the next interval tries again.
            lblStatusSub.Text = "Speichern fehlgeschlagen: " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' The samples as a semicolon separated table with German numbers, for spreadsheets.
    ''' </summary>
    Private Sub SaveCsvFile()
        If String.IsNullOrWhiteSpace(_outputCsvPath) Then Return

        Dim sb As New StringBuilder()
        ' Eleven columns. Each row below must keep the same order.
        sb.AppendLine("Zeitpunkt;Sekunden;SOC %;Spannung V;Strom A;Leistung W;Entnommen Wh;Entnommen mAh;CPU %;Netzbetrieb;Quelle")
        For Each s In _samples
            ' Semicolons in Source become commas, so no row gains an extra column. Times and
            ' numbers use German formats, unlike the invariant XML.
            sb.AppendLine(String.Join(";",
                s.Timestamp.ToString("dd.MM.yyyy HH:mm:ss", _de),
                s.Seconds.ToString(_de),
                s.SocPercent.ToString(_de),
                s.VoltageV.ToString("0.000", _de),
                s.CurrentA.ToString("0.000", _de),
                s.PowerW.ToString("0.000", _de),
                s.ConsumedWh.ToString("0.0000", _de),
                s.ConsumedmAh.ToString("0.0", _de),
                s.CpuPercent.ToString("0", _de),
                If(s.IsPowerOnline, "ja", "nein"),
                If(s.Source, "").Replace(";", ",")))
        Next
        ' UTF8Encoding(True) writes a byte order mark, which marks the text as UTF-8 for the
        ' umlauts in the header.
        File.WriteAllText(_outputCsvPath, sb.ToString(), New UTF8Encoding(True))
    End Sub
#End Region

#Region "Testdatei öffnen"
    Private Shared Function ReadXmlText(parent As XElement, name As String) As String
        ' Attributes are checked before child elements. A missing parent or name gives Nothing,
        ' and the callers turn that into their fallback.
        If parent Is Nothing Then Return Nothing
        Dim attr = parent.Attribute(name)
        If attr IsNot Nothing Then Return attr.Value
        Dim el = parent.Element(name)
        Return If(el Is Nothing, Nothing, el.Value)
    End Function

    Private Shared Function ReadXmlDecimal(parent As XElement, name As String, fallback As Decimal) As Decimal
        Dim value As Decimal
        ' The invariant culture matches the "." decimal point XML uses. Float also accepts an
        ' exponent. Missing or unparsable text gives the fallback.
        If Decimal.TryParse(ReadXmlText(parent, name), NumberStyles.Float, CultureInfo.InvariantCulture, value) Then Return value
        Return fallback
    End Function

    Private Shared Function ReadXmlInteger(parent As XElement, name As String, fallback As Integer) As Integer
        ' Parsed as a decimal, then rounded with Math.Round's default to-even rule. "12.6" gives
        ' 13 and "12.5" gives 12.
        Return CInt(Math.Round(ReadXmlDecimal(parent, name, fallback)))
    End Function

    Private Shared Function ReadXmlDate(parent As XElement, name As String) As DateTime
        Dim value As DateTime
        ' RoundtripKind keeps the kind given by a "Z" or an offset. MinValue serves the callers as
        ' "not set".
        If DateTime.TryParse(ReadXmlText(parent, name), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, value) Then Return value
        Return DateTime.MinValue
    End Function

    ''' <summary>
    ''' Shows a saved test: samples, start and end values, nominal data, results and the chosen
    ''' test parameters are restored, then the chart, labels, HTML assessment, title and the
    ''' finished assessment are rebuilt.
    ''' </summary>
    Private Sub LoadPowerTestFile(fileName As String)
        ' A file that is not XML makes XDocument.Load throw. Both that exception and
        ' InvalidDataException reach the caller before any state has changed.
        Dim doc As XDocument = XDocument.Load(fileName)
        Dim errorMessage As String = ""
        If Not IsValidPowerTestDocument(doc, errorMessage) Then Throw New InvalidDataException(errorMessage)

        Dim summary As XElement = doc.Root.Element("Summary")
        ' Cleared only after validation, so a rejected file leaves the current measurement intact.
        _samples.Clear()
        ' A sample attribute that is missing takes its fallback. SOC falls back to -1, which the
        ' rating code treats as unknown.
        For Each el In doc.Root.Element("Samples").Elements("Sample")
            _samples.Add(New PowerTestSample() With {
                .Timestamp = ReadXmlDate(el, "Timestamp"),
                .Seconds = ReadXmlInteger(el, "Seconds", 0),
                .SocPercent = ReadXmlInteger(el, "SocPercent", -1),
                .VoltageV = ReadXmlDecimal(el, "VoltageV", 0D),
                .CurrentA = ReadXmlDecimal(el, "CurrentA", 0D),
                .PowerW = ReadXmlDecimal(el, "PowerW", 0D),
                .ConsumedWh = ReadXmlDecimal(el, "ConsumedWh", 0D),
                .ConsumedmAh = ReadXmlDecimal(el, "ConsumedmAh", 0D),
                .CpuPercent = ReadXmlDecimal(el, "CpuPercent", 0D),
                .IsPowerOnline = String.Equals(ReadXmlText(el, "IsPowerOnline"), "true", StringComparison.OrdinalIgnoreCase),
                .Source = If(ReadXmlText(el, "Source"), "")
            })
        Next

        ' Missing summary values fall back to the first and last sample.
        Dim first = _samples.FirstOrDefault()
        Dim last = _samples.LastOrDefault()
        _sessionStartedAt = ReadXmlDate(summary, "StartTime")
        If _sessionStartedAt = DateTime.MinValue AndAlso first IsNot Nothing Then _sessionStartedAt = first.Timestamp
        ' Cleared so that, if sampling ran again, CaptureSample would treat its next reading as a
        ' first sample and integrate nothing across the gap.
        _lastSampleAt = Nothing
        _startSoc = ReadXmlInteger(summary, "StartSoc", If(first Is Nothing, -1, first.SocPercent))
        _endSoc = ReadXmlInteger(summary, "EndSoc", If(last Is Nothing, -1, last.SocPercent))
        _startVoltageV = ReadXmlDecimal(summary, "StartVoltageV", If(first Is Nothing, 0D, first.VoltageV))
        _endVoltageV = ReadXmlDecimal(summary, "EndVoltageV", If(last Is Nothing, 0D, last.VoltageV))
        ' Without a stored minimum, the end voltage is used, not the lowest sample voltage.
        _minVoltageV = ReadXmlDecimal(summary, "MinVoltageV", _endVoltageV)
        ' The nominal values keep what the window already holds when the file has none.
        _nominalVoltageV = ReadXmlDecimal(summary, "NominalVoltageV", _nominalVoltageV)
        _nominalCapacityAh = ReadXmlDecimal(summary, "NominalCapacityAh", _nominalCapacityAh)
        _consumedWh = ReadXmlDecimal(summary, "ConsumedWh", If(last Is Nothing, 0D, last.ConsumedWh))
        ' Samples store mAh, so dividing by 1000 gives Ah.
        _consumedAh = ReadXmlDecimal(summary, "ConsumedAh", If(last Is Nothing, 0D, last.ConsumedmAh / 1000D))
        ' A fallback of 0 is the same "not set" value that CaptureSample uses for the minimum
        ' power.
        _minPowerW = ReadXmlDecimal(summary, "MinPowerW", 0D)
        _maxPowerW = ReadXmlDecimal(summary, "MaxPowerW", If(_samples.Count = 0, 0D, _samples.Max(Function(s) s.PowerW)))
        _maxCurrentA = ReadXmlDecimal(summary, "MaxCurrentA", If(_samples.Count = 0, 0D, _samples.Max(Function(s) s.CurrentA)))
        _abortReason = If(ReadXmlText(summary, "AbortReason"), "")
        _lastSavedReason = If(ReadXmlText(summary, "SaveReason"), "")
        ' A value missing from the file is passed as -1. A value with no matching item leaves the
        ' combo unchanged, which keeps the current selection for any later save.
        SelectNumberItem(cboStop_SOC, ReadXmlInteger(summary, "StopSocPercent", -1))
        SelectNumberItem(cboCPU_Last, ReadXmlInteger(summary, "CpuLoadPercent", -1))
        SelectNumberItem(cboSpeicher_Intervall, ReadXmlInteger(summary, "WriteIntervalSeconds", -1))
        _outputXmlPath = fileName
        ' Later saves overwrite the opened XML and write the CSV beside it.
        _outputCsvPath = Path.ChangeExtension(fileName, ".csv")

        ' The nominal Wh and the voltage axis follow the restored nominal data.
        UpdateNominalLabels()
        ' The chart is rebuilt before the samples are replayed into it. UpdateUi then shows the
        ' restored totals for the last sample.
        SetupChart()
        ResetResultLabels()
        For Each s In _samples
            AddChartPoint(s)
        Next
        If last IsNot Nothing Then UpdateUi(last)
        SetRuntimeInfoPanelsVisible(False)

        lblStatus.Text = "Power-Test geöffnet"
        lblStatusSub.Text = Path.GetFileName(fileName)
        lblResult.Text = "geöffnet"
        lblResult.ForeColor = Color.SteelBlue

        AktualisiereHtmlAuswertung()
        SetPowerTestWindowTitleFromDate(GetPowerTestStartDateForTitle())
        ShowFinishedAssessmentPanel()
    End Sub
#End Region

#Region "Diagramm und Aufräumen"
    ''' <summary>
    ''' The time axis grows in 10-minute steps with a grid of at most 12 lines; the voltage axis
    ''' widens to whole volts when a reading leaves it. The current axis stays fixed.
    ''' </summary>
    Private Sub UpdateChartAxisRanges(s As PowerTestSample)
        Dim area = Chart1.ChartAreas("PowerArea")

        ' Rounded up to the next 10 minutes, with at least 10. For example, 1250 s gives
        ' ceil(2.08) × 600 = 1800. The axis only grows.
        Dim maxSeconds As Double = Math.Max(600.0, Math.Ceiling(Math.Max(0, s.Seconds) / 600.0) * 600.0)
        If maxSeconds > area.AxisX.Maximum Then
            area.AxisX.Maximum = maxSeconds
            Dim interval As Double = 60.0
            ' The first step that gives at most 12 intervals wins. For 1800 s, 60 gives 30 and 120
            ' gives 15, so 300 (6 intervals) is chosen. Past 86400 s, 7200 is kept even though it
            ' gives more than 12 intervals.
            For Each stepSeconds As Double In {60.0, 120.0, 300.0, 600.0, 900.0, 1800.0, 3600.0, 7200.0}
                interval = stepSeconds
                If maxSeconds / stepSeconds <= 12.0 Then Exit For
            Next
            area.AxisX.Interval = interval
        End If

        Dim volts As Double = CDbl(s.VoltageV)
        ' A voltage of 0 means no reading and never moves the axis. For example, 11.37 V below a
        ' minimum of 11.5 moves the minimum to 11.
        If volts > 0 Then
            If volts < area.AxisY.Minimum Then area.AxisY.Minimum = Math.Floor(volts)
            If volts > area.AxisY.Maximum Then area.AxisY.Maximum = Math.Ceiling(volts)
        End If
    End Sub

    ''' <summary>
    ''' Stops and releases everything the window started: both timers, the CPU load, the standby
    ''' protection, the performance counter and the print fonts, and restores the brightness.
    ''' </summary>
    Private Sub DisposeRuntimeObjects()
        If _sampleTimer IsNot Nothing Then
            _sampleTimer.Stop()
            ' The handler is detached before Dispose, so this form's tick method is no longer
            ' wired to the timer.
            RemoveHandler _sampleTimer.Tick, AddressOf SampleTimer_Tick
            _sampleTimer.Dispose()
            _sampleTimer = Nothing
        End If
        If _powerStateTimer IsNot Nothing Then
            _powerStateTimer.Stop()
            RemoveHandler _powerStateTimer.Tick, AddressOf PowerStateTimer_Tick
            _powerStateTimer.Dispose()
            _powerStateTimer = Nothing
        End If

        ' Each of these stop methods sets its field to Nothing and catches its own errors, so
        ' calling them again after StopPowerTest does nothing.
        StopCpuStress()
        StopStandbyProtection()
        StopPerformanceCounter()
        RestoreDisplayBrightness()

        ' Fonts that were never created are skipped. Clearing the fields afterwards makes a second
        ' call do nothing.
        For Each f In {_printTitleFont, _printHeaderFont, _printNormalFont, _printSmallFont}
            If f IsNot Nothing Then f.Dispose()
        Next
        _printTitleFont = Nothing
        _printHeaderFont = Nothing
        _printNormalFont = Nothing
        _printSmallFont = Nothing
    End Sub
#End Region

End Class
