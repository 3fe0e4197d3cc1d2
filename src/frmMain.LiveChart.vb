' Turns battery measurements into live dashboard text, session charge totals and a six-series time
' chart, and keeps the chart's series checkboxes stored in an XML file.
' UpdateDashboardFromMeasurement is the hub for each sample: it formats the values, recolours the
' SoC ring, updates the session labels and hands the sample to AddMeasurementToChart. Every series
' is mapped onto one fixed 0–100 Y axis, trimmed to a maximum point count and shown over an X
' range refitted after each added point. SetupBatteryChart builds the chart area and the ds*
' series fields that the visibility, plotting and axis methods all use.
Imports System.IO
Imports System.Xml.Linq

Imports System.Globalization
Imports System.Net.Http
Imports FontAwesome.Sharp
Imports Guna.UI2.WinForms
Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Imports System.Management
Imports System.ComponentModel

Partial Public Class frmMain
	Inherits Form

	''' <summary>
	''' Addiert die Energie- und Ladewerte für einen laufenden Ladeverlauf.
	''' </summary>
	Private Sub AddChargeMeasurement(m As BatteryMeasurement)
		' Once SoC reaches 100 %, only the SoC is updated. Neither time nor energy is counted, so
		' totals freeze at a full battery.
		If m.SocPercent >= 100 Then
			' im echten Laden zeigen wir trotzdem den SoC an, aber die Sessionwerte nicht weiter hochdrehen
			_currentSoc = m.SocPercent
			Return
		End If

		' Laufzeit: jeder Aufruf steht für ein Messintervall
		Dim tickSeconds As Integer = CurrentOptions.MeasurementIntervalSeconds
		_sessionSeconds += tickSeconds
		_chargeStateSeconds += tickSeconds   ' ← getrennter Ladezähler
		_chargeStateSamples += 1   ' ← einfache Sampleanzahl im Ladezustand

		' Energie-Wh = P(W) * (Intervall s / 3600)
		If m.PowerW > 0 Then
			' Example: 45 W for one 1 s sample adds 45 / 3600 = 0.0125 Wh.
			_chargedWh += m.PowerW * tickSeconds / 3600D

			' Power and current sums only include positive samples, so averages built from them
			' ignore idle or negative readings.
			_chargePowerSumW += m.PowerW
			_chargePowerSamples += 1

			If m.PowerW > _maxChargePowerW Then _maxChargePowerW = m.PowerW
		End If

		' Ladungsfluss in mAh = I(A)*1000 * (Intervall s/3600)
		If m.CurrentA > 0 Then
			' Example: 2 A for one 1 s sample adds 2000 / 3600 ≈ 0.556 mAh.
			_chargedmAh += (m.CurrentA * 1000D) * tickSeconds / 3600D

			_chargeCurrentSumA += m.CurrentA
			_chargeCurrentSamples += 1

			If m.CurrentA > _maxChargeCurrentA Then _maxChargeCurrentA = m.CurrentA
		End If

		' SoC einfach mitführen
		_currentSoc = m.SocPercent
	End Sub

	Private Sub UpdateSocRingColor(m As BatteryMeasurement)
		Try
			If prgSoc Is Nothing OrElse m Is Nothing Then Return

			' Discharging wins over charging. An online adapter with more than 0.05 A also counts
			' as charging, even if the IsCharging flag is not set; anything else stays neutral.
			Dim socCol As Color = _socNeutralColor

			If m.IsDischarging Then
				socCol = _socDischargeColor
			ElseIf m.IsCharging OrElse (m.PowerOnline AndAlso m.CurrentA > 0.05D) Then
				socCol = _socChargeColor
			End If

			prgSoc.ProgressColor = socCol
			prgSoc.ProgressColor2 = socCol

		Catch ex As Exception
		End Try
	End Sub

	Private Sub UpdateDashboardFromMeasurement(m As BatteryMeasurement)
		' When live UI refresh is not allowed, no labels are updated and nothing is passed on to
		' the chart.
		If Not IsUiLiveRefreshAllowed() Then Return

		' --- Energie & Status -----------------------------------------
		Dim measuredCapacityText As String = "0 mAh"
		Dim captionText As String = "Energie"
		Dim energyText As String = "0,0 Wh"

		' Shows the energy and mAh totals for the current flow direction. In the idle state, zeros
		' are shown instead of either total, although the totals themselves keep their values.
		If m.IsDischarging Then
			captionText = "Entnommene Energie"
			energyText = _consumedWh.ToString("N1", CultureInfo.GetCultureInfo("de-DE")) & " Wh"
			measuredCapacityText = _consumedmAh.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " mAh"
		ElseIf m.IsCharging Then
			captionText = "Eingeladene Energie"
			energyText = _chargedWh.ToString("N1", CultureInfo.GetCultureInfo("de-DE")) & " Wh"
			measuredCapacityText = _chargedmAh.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " mAh"
		Else
			captionText = "Energie"
			energyText = "0,0 Wh"
			measuredCapacityText = "0 mAh"
		End If

		If lblEnergyCaption IsNot Nothing Then
			lblEnergyCaption.Text = captionText
		End If

		UpdateRuntimeCaptions(m)
		UpdateTemperatureCheckboxVisibility(m.HasTemperature)

		' Negative readings mean "unknown". SoC falls back to 0, voltage and CPU show "k.A.", and
		' current and power show zero text.
		Dim socPercentValue As Integer = If(m.SocPercent >= 0, m.SocPercent, 0)
		Dim voltageText As String = If(m.VoltageV > 0, m.VoltageV.ToString("N2", CultureInfo.GetCultureInfo("de-DE")) & " V", "k.A.")
		Dim currentText As String = If(m.CurrentA > 0, m.CurrentA.ToString("N2", CultureInfo.GetCultureInfo("de-DE")) & " A", "0,00 A")
		Dim powerText As String = If(m.PowerW > 0, m.PowerW.ToString("N1", CultureInfo.GetCultureInfo("de-DE")) & " W", "0,0 W")
		Dim cpuText As String = If(m.CpuLoadPercent >= 0, m.CpuLoadPercent.ToString() & " %", "k.A.")
		Dim tempText As String = If(
					m.HasTemperature,
					m.TemperatureC.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " °C",
					"k.A."
				)

		UpdateDashboardValues(
					socPercentValue,
					voltageText,
					currentText,
					powerText,
					energyText,
					FormatDuration(_sessionSeconds),
					measuredCapacityText,
					cpuText,
					tempText
				)

		UpdateSocRingColor(m)

		If lblSessionStatsInfo IsNot Nothing Then
			lblSessionStatsInfo.Visible = HasAnySessionStatisticValues()
		End If

		Dim socDeltaPercent As Integer = 0

		' The sign is flipped so that progress in the current direction is positive. Example:
		' start at 40 % and now 55 % while charging gives 15; start at 80 % and now 70 % while not
		' charging gives 10.
		If _startSoc >= 0 AndAlso m.SocPercent >= 0 Then
			If m.IsCharging Then
				socDeltaPercent = m.SocPercent - _startSoc
			Else
				socDeltaPercent = _startSoc - m.SocPercent
			End If
		End If

		UpdateSessionInfoLabels(m, socDeltaPercent)

		' Charting has its own refresh gate and rate limit, so not every dashboard update adds a
		' chart point.
		AddMeasurementToChart(m)
		RecalculateBatteryRating()

	End Sub

	Private Sub LoadChartCheckboxSettings()
		Try
			' Without a settings file the checkboxes keep their current state. A corrupt file is
			' ignored by the empty Catch.
			If Not File.Exists(ChartSettingsFilePath) Then Return

			Dim doc = XDocument.Load(ChartSettingsFilePath)
			Dim root = doc.Root
			If root Is Nothing Then Return

			SetCheckBoxFromXml(chkSoc, root, "Soc", True)
			SetCheckBoxFromXml(chkVoltage, root, "Voltage", True)
			SetCheckBoxFromXml(chkCurrent, root, "Current", True)
			SetCheckBoxFromXml(chkPower, root, "Power", True)
			SetCheckBoxFromXml(chkCpu, root, "Cpu", True)
			' Temperature is the only series that defaults to unchecked when its attribute is
			' missing.
			SetCheckBoxFromXml(chkTemp, root, "Temp", False)

		Catch ex As Exception

		End Try
	End Sub
	Private Sub SaveChartCheckboxSettings()
		Try
			Directory.CreateDirectory(HistoryFolder)

			' Attribute names are written in lower case, which SetCheckBoxFromXml looks up first.
			' A missing checkbox yields Nothing, which If treats as False, so it is stored as "0".
			Dim doc As New XDocument(
		New XDeclaration("1.0", "utf-8", "yes"),
		New XElement("ChartSettings",
			New XAttribute("soc", If(chkSoc?.Checked, "1", "0")),
			New XAttribute("voltage", If(chkVoltage?.Checked, "1", "0")),
			New XAttribute("current", If(chkCurrent?.Checked, "1", "0")),
			New XAttribute("power", If(chkPower?.Checked, "1", "0")),
			New XAttribute("cpu", If(chkCpu?.Checked, "1", "0")),
			New XAttribute("temp", If(chkTemp?.Checked, "1", "0")),
			New XAttribute("savedAt", DateTime.Now.ToString("o", CultureInfo.InvariantCulture))
		)
	)

			doc.Save(ChartSettingsFilePath)

		Catch ex As Exception

		End Try
	End Sub
	Private Sub SetCheckBoxFromXml(chk As Guna2CheckBox,
							   root As XElement,
							   attributeName As String,
							   defaultValue As Boolean)

		If chk Is Nothing OrElse root Is Nothing Then Return

		' The lower-case attribute name is tried first, then the exact spelling passed in. A blank
		' value falls through to the second lookup and then to the default.
		Dim v = root.Attribute(attributeName.ToLowerInvariant())?.Value
		If String.IsNullOrWhiteSpace(v) Then v = root.Attribute(attributeName)?.Value

		If String.IsNullOrWhiteSpace(v) Then
			chk.Checked = defaultValue
			Return
		End If

		' Any non-blank value other than the four accepted words unchecks the box. Example: " TRUE
		' " becomes "true" and checks it, while "on" leaves it unchecked.
		v = v.Trim().ToLowerInvariant()

		chk.Checked = (v = "1" OrElse v = "true" OrElse v = "yes" OrElse v = "ja")
	End Sub

	Private Sub UpdateTemperatureCheckboxVisibility(hasTemperature As Boolean)
		If chkTemp Is Nothing Then Return

		' Relayout happens only when visibility actually flips, so repeated samples with the same
		' temperature state do not move controls.
		Dim visibilityChanged =
				Not chkTemp.Visible = hasTemperature

		chkTemp.Visible = hasTemperature

		If visibilityChanged Then
			LayoutChartControls()
		End If

		' The temperature series is only shown while its checkbox is visible. Hiding the box
		' therefore has to reapply visibility so the series disappears.
		If Not hasTemperature Then
			ApplyChartVisibility()
		End If
	End Sub

	Private Function CreateChartCheckBox(text As String, [checked] As Boolean) As Guna2CheckBox
		' Uses the form's _text colour as the checkbox colour.
		Return CreateChartCheckBox(text, _text, [checked])
	End Function

	Private Function CreateChartCheckBox(text As String,
									 foreColor As Color,
									 [checked] As Boolean) As Guna2CheckBox

		Dim chk As New Guna2CheckBox() With {
		.AutoSize = False,
		.Text = text,
		.Checked = [checked],
		.Font = New Font("Segoe UI", 8.2F, FontStyle.Regular),
		.ForeColor = foreColor,
		.BackColor = Color.Transparent
	}

		' Failures while styling the checked and unchecked states are swallowed, so the checkbox
		' is still returned and wired up.
		Try
			chk.CheckedState.FillColor = foreColor
			chk.CheckedState.BorderColor = foreColor
			chk.CheckedState.BorderRadius = 1
			chk.CheckedState.BorderThickness = 1

			chk.UncheckedState.FillColor = Color.White
			chk.UncheckedState.BorderColor = foreColor
			chk.UncheckedState.BorderRadius = 1
			chk.UncheckedState.BorderThickness = 2
		Catch
		End Try

		' Every checkbox made here saves the settings and reapplies series visibility whenever it
		' is toggled.
		AddHandler chk.CheckedChanged,
			AddressOf ChartSeriesCheckChanged

		Return chk
	End Function

	Private Sub ChartSeriesCheckChanged(sender As Object, e As EventArgs)
		' Saving is skipped only when options exist and disable it. With no options loaded at all,
		' the settings are saved.
		If _options Is Nothing OrElse _options.SaveChartCheckboxes Then
			SaveChartCheckboxSettings()
		End If

		ApplyChartVisibility()
	End Sub

	Private Sub LayoutChartControls()
		If cardChart Is Nothing Then Return

		' The initial x is overwritten below. The checkboxes form one row at y = 50, starting at x
		' = 220 to the right of the left axis label.
		Dim y As Integer = 50
		Dim x As Integer = 24

		' links/rechts die Namen + Einheiten (gespiegelt)
		If lblAxisLeftInfo IsNot Nothing Then lblAxisLeftInfo.SetBounds(24, 48, 170, 24)
		' The right axis label is anchored to the card's current width, so this must rerun after
		' the card resizes.
		If lblAxisRightInfo IsNot Nothing Then lblAxisRightInfo.SetBounds(cardChart.Width - 210, 48, 180, 24)

		x = 220

		' Each present checkbox advances x by its width plus 6 px, so absent ones leave no gap.
		If chkSoc IsNot Nothing Then
			chkSoc.SetBounds(x, y, 80, 24)
			x += 86
		End If

		If chkVoltage IsNot Nothing Then
			chkVoltage.SetBounds(x, y, 115, 24)
			x += 121
		End If

		If chkCurrent IsNot Nothing Then
			chkCurrent.SetBounds(x, y, 90, 24)
			x += 96
		End If

		If chkPower IsNot Nothing Then
			chkPower.SetBounds(x, y, 105, 24)
			x += 111
		End If

		If chkCpu IsNot Nothing Then
			chkCpu.SetBounds(x, y, 80, 24)
			x += 86
		End If

		If chkTemp IsNot Nothing Then
			chkTemp.SetBounds(x, y, 125, 24)
		End If

	End Sub

	Private Sub RefreshHistoryToggleVisibility()
		UpdateHintCardMode()
	End Sub
	''' <summary>
	''' Erstellt den Graph
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetupBatteryChart()
		Try
			If chartBattery Is Nothing Then Return
			' SuspendLayout is paired with ResumeLayout in the Finally block, so layout resumes
			' even if building the chart throws.
			chartBattery.SuspendLayout()

			Try
				' Rebuilding discards every series and all plotted points. That is how
				' ResetLiveChart empties the chart.
				chartBattery.Series.Clear()
				chartBattery.ChartAreas.Clear()
				chartBattery.Legends.Clear()

				Dim ca As New DataVisualization.Charting.ChartArea("main") With {
				.BackColor = Color.White
			}

				ca.AxisX.MajorGrid.LineColor = Color.FromArgb(225, 225, 225)
				ca.AxisX.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
				ca.AxisX.LineColor = Color.FromArgb(170, 170, 170)
				ca.AxisX.LabelStyle.Font = New Font("Segoe UI", 7.0F, FontStyle.Regular)
				ca.AxisX.LabelStyle.ForeColor = Color.FromArgb(85, 85, 85)

				ca.AxisX.LabelStyle.Angle = -60
				' X values are OLE Automation dates (see AddChartPointSafe), so a time format
				' string labels them as clock times.
				ca.AxisX.LabelStyle.Format = "HH:mm:ss"
				ca.AxisX.IntervalAutoMode = DataVisualization.Charting.IntervalAutoMode.VariableCount
				ca.AxisX.IsMarginVisible = True

				' The Y axis is fixed at 0–100 because each series is scaled or clamped into that
				' range before plotting.
				ca.AxisY.Minimum = 0
				ca.AxisY.Maximum = 100
				ca.AxisY.Interval = 10

				ca.AxisY.MajorGrid.LineColor = Color.FromArgb(225, 225, 225)
				ca.AxisY.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
				ca.AxisY.LineColor = Color.FromArgb(170, 170, 170)
				ca.AxisY.LabelStyle.Font = New Font("Segoe UI", 7.0F, FontStyle.Regular)
				ca.AxisY.LabelStyle.ForeColor = Color.FromArgb(85, 85, 85)

				chartBattery.ChartAreas.Add(ca)

				' Replaces the ds* fields that the visibility, plotting, trimming and axis methods
				' all work on.
				dsSoc = CreateMsLineSeries("SOC %", _colSoc)
				dsVoltage = CreateMsLineSeries("Spannung V", _colVoltage)
				dsCurrent = CreateMsLineSeries("Strom A", _colCurrent)
				dsPower = CreateMsLineSeries("Leistung W", _colPower)
				dsCpu = CreateMsLineSeries("CPU %", _colCpu)
				dsTemp = CreateMsLineSeries("Temperatur °C", _colTemp)

				chartBattery.Series.Add(dsSoc)
				chartBattery.Series.Add(dsVoltage)
				chartBattery.Series.Add(dsCurrent)
				chartBattery.Series.Add(dsPower)
				chartBattery.Series.Add(dsCpu)
				chartBattery.Series.Add(dsTemp)

				_chartPointCounter = 0

				ApplyChartVisibility()
				RefreshHistoryToggleVisibility()
			Finally
				chartBattery.ResumeLayout()
			End Try

			chartBattery.Invalidate()
		Catch ex As Exception
		End Try
	End Sub
	Private Function CreateMsLineSeries(
	label As String,
	lineColor As Color
) As DataVisualization.Charting.Series

		' Name equals the label, and ChartArea must match the "main" area created in
		' SetupBatteryChart, which UpdateLiveChartXAxis also addresses by name.
		Dim s As New DataVisualization.Charting.Series(label) With {
		.Name = label,
		.ChartType = DataVisualization.Charting.SeriesChartType.Line,
		.ChartArea = "main"
	}

		s.Color = lineColor
		' BorderColor mirrors the line colour so that SetSeriesVisible's fallback can restore it
		' from there.
		s.BorderColor = lineColor
		s.BorderWidth = 2

		s.IsVisibleInLegend = False
		s.XValueType = DataVisualization.Charting.ChartValueType.DateTime
		s.YValueType = DataVisualization.Charting.ChartValueType.Double

		s.MarkerStyle = DataVisualization.Charting.MarkerStyle.None
		s.IsValueShownAsLabel = False

		Return s
	End Function
	''' <summary>
	''' Zeigt nur noch die Datenreihen, die markiert oder angehakt sind
	''' </summary>
	''' <remarks></remarks>
	Private Sub ApplyChartVisibility()
		Try
			If chartBattery Is Nothing Then Exit Sub

			' Im History-Modus bleibt die Sichtbarkeit unverändert
			If _historyMode Then
				Exit Sub
			End If

			' Without a checkbox, SoC, voltage, power and CPU default to visible. Current and
			' temperature default to hidden.
			SetSeriesVisible(dsSoc, If(chkSoc Is Nothing, True, chkSoc.Checked))
			SetSeriesVisible(dsVoltage, If(chkVoltage Is Nothing, True, chkVoltage.Checked))
			SetSeriesVisible(dsCurrent, chkCurrent IsNot Nothing AndAlso chkCurrent.Checked)
			SetSeriesVisible(dsPower, If(chkPower Is Nothing, True, chkPower.Checked))
			SetSeriesVisible(dsCpu, If(chkCpu Is Nothing, True, chkCpu.Checked))
			SetSeriesVisible(
		s:=dsTemp,
		visible:=(chkTemp IsNot Nothing AndAlso chkTemp.Visible AndAlso chkTemp.Checked)
	)

			chartBattery.Invalidate()

		Catch ex As Exception
		End Try
	End Sub
	Private Sub SetSeriesVisible(s As DataVisualization.Charting.Series, visible As Boolean)
		If s Is Nothing Then Exit Sub
		Try
			s.Enabled = visible
		Catch
			' If toggling Enabled fails, the series is hidden by painting it transparent and shown
			' again with its stored BorderColor.
			s.Color = If(visible, s.BorderColor, Color.Transparent)
		End Try
	End Sub
	Private Sub ResetLiveChart()
		Try
			_chartPointCounter = 0
			' Clearing the last update time lets the next measurement be charted at once,
			' bypassing the rate limit.
			_lastChartUpdate = DateTime.MinValue
			If chartBattery Is Nothing Then Exit Sub
			SetupBatteryChart()
		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' Fügt dem Chart einen Punkt hinzu
	''' </summary>
	''' <remarks></remarks>
	Private Sub AddMeasurementToChart(m As BatteryMeasurement)
		Try
			If Not IsUiLiveRefreshAllowed() Then Exit Sub

			' DON'T ADD DATA WHEN IN HISTORY MODE - Still allowed to collect data for alarms/ratings
			If _historyMode Then
				Exit Sub
			End If

			If chartBattery Is Nothing Then Exit Sub

			' The rate limit uses wall-clock time, while points are plotted at the measurement's
			' own TimeStamp.
			Dim now As DateTime = DateTime.Now
			If _lastChartUpdate <> DateTime.MinValue Then
				If (now - _lastChartUpdate).TotalSeconds < GetChartUpdateEverySeconds() Then
					Exit Sub
				End If
			End If
			' The timestamp is recorded before any point is added, so a failure further down still
			' counts as an update for the rate limit.
			_lastChartUpdate = now

			If dsSoc Is Nothing OrElse dsVoltage Is Nothing OrElse dsCurrent Is Nothing OrElse
		   dsPower Is Nothing OrElse dsCpu Is Nothing OrElse dsTemp Is Nothing Then

				' If any series is missing, the whole chart is rebuilt, which also drops points in
				' the series that do exist.
				SetupBatteryChart()
			End If

			Dim xValue As DateTime = m.TimeStamp

			' Series 1: SoC (keep raw percent 0-100)
			If m.SocPercent >= 0 Then
				AddChartPointSafe(dsSoc, xValue, CDec(m.SocPercent))
			Else
				' Unknown SoC and CPU values, like missing temperature, are plotted as 0, so all
				' six series keep the same number of points.
				AddChartPointSafe(dsSoc, xValue, 0D)
			End If

			' Series 2-3: Voltage and Current (SCALE TO CHART)
			AddChartPointSafe(dsVoltage, xValue, ScaleVoltageToChart(m.VoltageV))
			AddChartPointSafe(dsCurrent, xValue, ScaleCurrentToChart(m.CurrentA))

			' Series 4-5: Power and CPU (SCALE TO CHART)
			AddChartPointSafe(dsPower, xValue, ScalePowerToChart(m.PowerW))
			If m.CpuLoadPercent >= 0 Then
				AddChartPointSafe(dsCpu, xValue, CDec(m.CpuLoadPercent))
			Else
				AddChartPointSafe(dsCpu, xValue, 0D)
			End If

			' Series 6: Temperature (SCALE AND CONDITIONAL)
			If m.HasTemperature Then
				AddChartPointSafe(dsTemp, xValue, ScaleTemperatureToChart(m.TemperatureC))
			Else
				AddChartPointSafe(dsTemp, xValue, 0D)
			End If

			' Trim old points
			TrimChartDataset(dsSoc)
			TrimChartDataset(dsVoltage)
			TrimChartDataset(dsCurrent)
			TrimChartDataset(dsPower)
			TrimChartDataset(dsCpu)
			TrimChartDataset(dsTemp)

			UpdateLiveChartXAxis()

			_chartPointCounter += 1

			ApplyChartVisibility()
			chartBattery.Invalidate()

		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Helper: Scale voltage value to chart coordinate range [5, 30]
	''' </summary>
	Private Function ScaleVoltageToChart(voltageV As Decimal) As Decimal
		' Scale from [5.0, 30.0] range to [0, 100] chart range
		Dim scaledV = ((voltageV - 5D) / 25D) * 100D   ' (voltage - MIN) / (MAX - MIN) * 100
		' Example: 17.5 V gives (12.5 / 25) × 100 = 50. Anything at or below 5 V plots as 0, and
		' anything at or above 30 V as 100.
		Return ClampChartValue(scaledV)
	End Function

	''' <summary>
	''' Helper: Scale current value to chart coordinate range [0, 5]
	''' </summary>
	Private Function ScaleCurrentToChart(currentA As Decimal) As Decimal
		' Scale from [0.0, 5.0] range to [0, 100] chart range
		Dim scaledI = (currentA / 5D) * 100D   ' current / MAX * 100
		' Example: 3 A gives 60. Values of 5 A and above are clamped to 100.
		Return ClampChartValue(scaledI)
	End Function

	''' <summary>
	''' Helper: Scale power value (already appropriate range)
	''' </summary>
	Private Function ScalePowerToChart(powerW As Decimal) As Decimal
		' Power values are typically already in reasonable ranges
		' Just clamp to prevent overflow
		Return ClampChartValue(powerW)
	End Function

	''' <summary>
	''' Helper: Scale temperature value to chart coordinate range [20, 100]
	''' </summary>
	Private Function ScaleTemperatureToChart(tempC As Decimal) As Decimal
		' Scale from [20.0, 100.0] range to [0, 100] chart range
		Dim scaledT = ((tempC - 20D) / 80D) * 100D   ' (temp - MIN) / (MAX - MIN) * 100
		' Example: 60 °C gives (40 / 80) × 100 = 50, and readings below 20 °C plot as 0.
		Return ClampChartValue(scaledT)
	End Function

	''' <summary>
	''' Helper: Clamp chart values to Y-axis range [0, 100] to prevent overflow
	''' </summary>
	Private Function ClampChartValue(value As Decimal) As Decimal
		If value < 0 Then Return 0
		If value > 100 Then Return 100
		Return value
	End Function

	Private Sub AddChartPointSafe(
	s As DataVisualization.Charting.Series,
	xValue As DateTime,
	value As Decimal
)

		Try
			If s Is Nothing Then Exit Sub

			s.XValueType = DataVisualization.Charting.ChartValueType.DateTime
			' X is stored as an OLE Automation date (days as a double), matching the HH:mm:ss
			' label format on the axis.
			s.Points.AddXY(xValue.ToOADate(), Convert.ToDouble(value))

			' A lone point cannot draw a line, so the first sample is duplicated one second later.
			' That extra point also counts toward the trim limit.
			If s.Points.Count = 1 Then
				s.Points.AddXY(xValue.AddSeconds(1).ToOADate(), Convert.ToDouble(value))
			End If

		Catch ex As Exception
		End Try

	End Sub
	Private Sub AddChartPointSafe(
	s As DataVisualization.Charting.Series,
	xLabel As String,
	value As Decimal
)

		Try
			If s Is Nothing Then Exit Sub
			' This overload adds a text-labelled X value instead of a timestamp.
			s.Points.AddXY(xLabel, Convert.ToDouble(value))
		Catch ex As Exception
		End Try
	End Sub

	Private Sub UpdateLiveChartXAxis()
		Try
			If chartBattery Is Nothing OrElse chartBattery.ChartAreas.Count = 0 Then Return

			' The range is taken over every series, including hidden ones, so toggling a series
			' does not shift the axis.
			Dim allXValues As New List(Of Double)

			Dim allSeries() As DataVisualization.Charting.Series = {
			dsSoc,
			dsVoltage,
			dsCurrent,
			dsPower,
			dsCpu,
			dsTemp
		}

			For Each s In allSeries
				If s Is Nothing Then Continue For

				For Each p As DataVisualization.Charting.DataPoint In s.Points
					allXValues.Add(p.XValue)
				Next
			Next

			If allXValues.Count = 0 Then Return

			Dim minX As Double = allXValues.Min()
			Dim maxX As Double = allXValues.Max()

			' The X range spans at least two seconds, measured in days. Example: the very first
			' sample and its one-second duplicate span 1 s, so maxX is pushed to minX plus 2 s.
			If Math.Abs(maxX - minX) < TimeSpan.FromSeconds(2).TotalDays Then
				maxX = minX + TimeSpan.FromSeconds(2).TotalDays
			End If

			With chartBattery.ChartAreas("main").AxisX
				.Minimum = minX
				.Maximum = maxX

			End With

		Catch ex As Exception
		End Try
	End Sub

	Private Sub TrimChartDataset(s As DataVisualization.Charting.Series)
		Try
			If s Is Nothing Then Exit Sub
			' The limit is fetched again on every pass. Each pass removes the oldest point until
			' the count is at or below the limit, so a reduced limit trims several points in one
			' call.
			Do While s.Points.Count > GetMaxChartPoints()
				s.Points.RemoveAt(0)
			Loop
		Catch ex As Exception
		End Try
	End Sub

End Class
