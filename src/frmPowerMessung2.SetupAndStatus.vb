' Sets up the power-measurement form's controls (combo defaults, toolbar buttons, two one-second
' timers and the voltage/current chart) and keeps its header, status icon, start button and
' right-hand SOC panel in step with the battery state. Every second the power-state timer calls
' UpdatePowerStateFromBattery, which reads a snapshot and hands it to the mains, battery or
' unknown status method. These methods share _powerTestRunning, which keeps a running test's
' button and header from being reset, and _lastPowerOnline, which UpdateSocDisplay reads to pick
' the status icon. The SOC panel switches between live SOC and a finished assessment, and
' _showingFinishedAssessment records which one is on screen.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.DataVisualization.Charting
Imports FontAwesome.Sharp

Partial Public Class frmPowerMessung2
    Inherits Form

#Region "UI Initialisierung"
    ''' <summary>
    ''' Each combo box gets a default only when it has items and nothing is selected yet, so a
    ''' selection made earlier is kept. The combo is first set by item text, then the index is
    ''' checked again, which catches lists where no item equals the expected string.
    ''' </summary>
    Private Sub SetupDefaults()
        If cboStop_SOC.Items.Count > 0 AndAlso cboStop_SOC.SelectedIndex < 0 Then
            cboStop_SOC.SelectedItem = "5%"
            If cboStop_SOC.SelectedIndex < 0 Then cboStop_SOC.SelectedIndex = 0
        End If

        If cboCPU_Last.Items.Count > 0 AndAlso cboCPU_Last.SelectedIndex < 0 Then
            cboCPU_Last.SelectedItem = "75%"
            ' The fallback index 11 is clamped to the last item for shorter lists; for example,
            ' with 5 items Math.Min(11, 4) selects index 4.
            If cboCPU_Last.SelectedIndex < 0 Then cboCPU_Last.SelectedIndex = Math.Min(11, cboCPU_Last.Items.Count - 1)
        End If

        If cboSpeicher_Intervall.Items.Count > 0 AndAlso cboSpeicher_Intervall.SelectedIndex < 0 Then
            cboSpeicher_Intervall.SelectedItem = "10 s"
            If cboSpeicher_Intervall.SelectedIndex < 0 Then cboSpeicher_Intervall.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' All toolbar buttons get the same flat, icon-left look, and then the start/stop button is put
    ''' into its ready state through SetStartButtonReady.
    ''' </summary>
    Private Sub SetupToolbarButtons()
        SetupToolbarButton(btnPowerStartStop)
        SetupToolbarButton(btnPowerSaveAs)
        SetupToolbarButton(btnPowerPrint)
        SetupToolbarButton(btnPowerOpenTest)
        SetupToolbarButton(btnPowerOpenFolder)

        SetStartButtonReady()
    End Sub

    Private Sub SetupToolbarButton(btn As IconButton)
        ' The null guard lets the caller pass every toolbar button without checking each one
        ' first.
        If btn Is Nothing Then Exit Sub
        btn.TextImageRelation = TextImageRelation.ImageBeforeText
        btn.ImageAlign = ContentAlignment.MiddleLeft
        btn.TextAlign = ContentAlignment.MiddleLeft
        btn.IconSize = 28
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.BackColor = Color.White
        btn.Cursor = Cursors.Hand
        btn.Padding = New Padding(8, 0, 8, 0)
    End Sub

    ''' <summary>
    ''' Removing the handler and disposing any earlier timer means repeated setup leaves only one
    ''' timer raising SampleTimer_Tick. This method creates the timer but does not start it.
    ''' </summary>
    Private Sub SetupTimer()
        If _sampleTimer IsNot Nothing Then
            RemoveHandler _sampleTimer.Tick, AddressOf SampleTimer_Tick
            _sampleTimer.Dispose()
        End If
        _sampleTimer = New Timer()
        _sampleTimer.Interval = 1000
        AddHandler _sampleTimer.Tick, AddressOf SampleTimer_Tick
    End Sub

    ''' <summary>
    ''' The same replace-then-create pattern as SetupTimer, but this timer starts at once, so the
    ''' battery status refreshes every 1000 ms from setup on.
    ''' </summary>
    Private Sub SetupPowerStateTimer()
        If _powerStateTimer IsNot Nothing Then
            RemoveHandler _powerStateTimer.Tick, AddressOf PowerStateTimer_Tick
            _powerStateTimer.Dispose()
        End If
        _powerStateTimer = New Timer()
        _powerStateTimer.Interval = 1000
        AddHandler _powerStateTimer.Tick, AddressOf PowerStateTimer_Tick
        _powerStateTimer.Start()
    End Sub

    ''' <summary>
    ''' Refreshing stops while a test runs and while a finished assessment with samples is shown.
    ''' The mains and battery paths of UpdatePowerStateFromBattery end in UpdateSocDisplay, which
    ''' would switch the assessment panel back to live SOC.
    ''' </summary>
    Private Sub PowerStateTimer_Tick(sender As Object, e As EventArgs)
        If _powerTestRunning Then Exit Sub
        If _showingFinishedAssessment AndAlso _samples IsNot Nothing AndAlso _samples.Count > 0 Then Exit Sub

        UpdatePowerStateFromBattery()
    End Sub

    ''' <summary>
    ''' Series, areas and legends are cleared first, so a repeated call starts from an empty chart
    ''' instead of adding a second area and series pair with the same names.
    ''' </summary>
    Private Sub SetupChart()
        Chart1.Series.Clear()
        Chart1.ChartAreas.Clear()
        Chart1.Legends.Clear()

        Chart1.BackColor = Color.White
        Chart1.BorderlineColor = Color.Transparent
        Chart1.AntiAliasing = AntiAliasingStyles.All
        Chart1.TextAntiAliasingQuality = TextAntiAliasingQuality.High

        Dim chartArea As New ChartArea("PowerArea")
        chartArea.BackColor = Color.White
        chartArea.BorderColor = Color.FromArgb(230, 235, 240)
        chartArea.BorderDashStyle = ChartDashStyle.Solid

        ' The X axis is fixed at 0 to 600 with a grid line every 60 units and whole-number labels.
        chartArea.AxisX.Title = "Entladezeit"
        chartArea.AxisX.Minimum = 0
        chartArea.AxisX.Maximum = 600
        chartArea.AxisX.Interval = 60
        chartArea.AxisX.MajorGrid.Enabled = True
        chartArea.AxisX.MajorGrid.LineColor = Color.FromArgb(225, 230, 236)
        chartArea.AxisX.MajorGrid.LineDashStyle = ChartDashStyle.Solid
        chartArea.AxisX.LineColor = Color.FromArgb(160, 168, 178)
        chartArea.AxisX.LabelStyle.ForeColor = Color.FromArgb(70, 76, 86)
        chartArea.AxisX.LabelStyle.Format = "0"

        ' The voltage range comes from the nominal voltage: 3 V below it (but not under 0) up to
        ' 1.5 V above it, with at least 1 V of span, then rounded outward to whole volts. For 11.1
        ' V this gives 8.1 to 12.6, so the axis runs from 8 to 13. For 0 V the maximum is Max(1,
        ' 1.5) = 1.5, so the axis runs from 0 to 2.
        Dim voltageMin As Double = Math.Max(0, CDbl(_nominalVoltageV) - 3)
        Dim voltageMax As Double = Math.Max(voltageMin + 1, CDbl(_nominalVoltageV) + 1.5)

        chartArea.AxisY.Title = "Spannung V"
        chartArea.AxisY.Minimum = Math.Floor(voltageMin)
        chartArea.AxisY.Maximum = Math.Ceiling(voltageMax)
        chartArea.AxisY.Interval = 1
        chartArea.AxisY.TitleForeColor = Color.ForestGreen
        chartArea.AxisY.LabelStyle.ForeColor = Color.ForestGreen
        chartArea.AxisY.MajorGrid.Enabled = True
        chartArea.AxisY.MajorGrid.LineColor = Color.FromArgb(225, 230, 236)
        chartArea.AxisY.MajorGrid.LineDashStyle = ChartDashStyle.Solid
        chartArea.AxisY.LineColor = Color.FromArgb(160, 168, 178)

        ' The current uses the secondary axis, fixed at 0 to 10 A. Its grid is turned off so that
        ' only the voltage grid lines show.
        chartArea.AxisY2.Enabled = AxisEnabled.True
        chartArea.AxisY2.Title = "Strom A"
        chartArea.AxisY2.Minimum = 0
        chartArea.AxisY2.Maximum = 10
        chartArea.AxisY2.Interval = 1
        chartArea.AxisY2.TitleForeColor = Color.MediumPurple
        chartArea.AxisY2.LabelStyle.ForeColor = Color.MediumPurple
        chartArea.AxisY2.MajorGrid.Enabled = False
        chartArea.AxisY2.LineColor = Color.FromArgb(160, 168, 178)

        Chart1.ChartAreas.Add(chartArea)

        Dim legend As New Legend("Legend1")
        legend.Docking = Docking.Top
        legend.Alignment = StringAlignment.Center
        legend.BackColor = Color.White
        Chart1.Legends.Add(legend)

        ' The voltage series is drawn against the primary axis and the current series against the
        ' secondary one. Both use Int32 X values to match the integer X axis, and their names are
        ' the legend entries.
        Dim voltageSeries As New Series("Akkuspannung V") With {
            .ChartType = SeriesChartType.Line,
            .ChartArea = "PowerArea",
            .Legend = "Legend1"
        }
        voltageSeries.BorderWidth = 2
        voltageSeries.Color = Color.ForestGreen
        voltageSeries.YAxisType = AxisType.Primary
        voltageSeries.XValueType = ChartValueType.Int32

        Dim currentSeries As New Series("Strom A") With {
            .ChartType = SeriesChartType.Line,
            .ChartArea = "PowerArea",
            .Legend = "Legend1"
        }
        currentSeries.BorderWidth = 2
        currentSeries.Color = Color.MediumPurple
        currentSeries.YAxisType = AxisType.Secondary
        currentSeries.XValueType = ChartValueType.Int32

        Chart1.Series.Add(voltageSeries)
        Chart1.Series.Add(currentSeries)
        Chart1.Invalidate()
    End Sub

#End Region

#Region "Power-Akkustatus"
    ''' <summary>
    ''' The mains header uses a grey plug icon and text telling the user to unplug the charger
    ''' before a test.
    ''' </summary>
    Private Sub SetHeaderNetzbetrieb()
        IconPictureBox1.IconChar = IconChar.Plug
        IconPictureBox1.IconColor = Color.FromArgb(135, 142, 150)
        IconPictureBox1.ForeColor = Color.FromArgb(135, 142, 150)
        lblTitle.Text = "Netzteil angeschlossen"
        lblHelp.Text = "Bitte ziehen Sie das Netzteil ab, um den Power-Akkutest zu starten." & vbCrLf &
                       "Der Test kann nur im Akkubetrieb gestartet werden."
    End Sub

    Private Sub SetHeaderAkkubetriebBereit()
        IconPictureBox1.IconChar = IconChar.Bolt
        IconPictureBox1.IconColor = Color.Firebrick
        IconPictureBox1.ForeColor = Color.Firebrick
        lblTitle.Text = "Power-Akkumessung"
        lblHelp.Text = "Belastungstest mit CPU-Last, maximaler Displayhelligkeit, Standby-Sperre" & vbCrLf &
                       "und 10-Sekunden-Speicherung."
    End Sub

    Private Sub SetHeaderPowerTestRunning()
        IconPictureBox1.IconChar = IconChar.Bolt
        IconPictureBox1.IconColor = Color.FromArgb(170, 25, 25)
        IconPictureBox1.ForeColor = Color.FromArgb(170, 25, 25)
        lblTitle.Text = "Power-Akkumessung läuft"
        lblHelp.Text = "Messung aktiv: Netzteil nicht anschließen. Standby wird verhindert," & vbCrLf &
                       "CPU-Last und Displayhelligkeit werden für den Test gesetzt."
    End Sub

    Private Sub SetHeaderUnknown()
        IconPictureBox1.IconChar = IconChar.CircleQuestion
        IconPictureBox1.IconColor = Color.Gray
        IconPictureBox1.ForeColor = Color.Gray
        lblTitle.Text = "Akku nicht erkannt"
        lblHelp.Text = "Die Akkuwerte konnten nicht gelesen werden. Der Power-Test ist im Moment nicht möglich."
    End Sub

    ''' <summary>
    ''' The nominal energy is voltage times capacity and is stored in _nominalWh before the labels
    ''' show it; for example, 11.1 V × 4.5 Ah = 49.95 Wh.
    ''' </summary>
    Private Sub UpdateNominalLabels()
        _nominalWh = _nominalVoltageV * _nominalCapacityAh
        lblNenn_V.Text = FormatDecimal(_nominalVoltageV, 1) & " V"
        lblNenn_Ah.Text = FormatDecimal(_nominalCapacityAh, 2) & " Ah"
        lblNenn_Wh.Text = FormatDecimal(_nominalWh, 1) & " Wh"
    End Sub

    ''' <summary>
    ''' Every result reads zero in comma-decimal form again. Only the progress bar is checked for
    ''' Nothing before use.
    ''' </summary>
    Private Sub ResetResultLabels()
        lblResult.Text = "bereit"
        lblResult.ForeColor = Color.Green
        lblResult_Akkuspannung.Text = "0,00 V"
        lblResult_Watt.Text = "0,00 W"
        lblResult_Entladestrom.Text = "0,00 A"
        lblResult_entnommene_Ah.Text = "0,0 Ah"
        lblResult_entnommene_Ah_Prozent.Text = "0,0 %"
        lblResult_entnommene_Wh.Text = "0,0 Wh"
        lblResult_entnommene_Wh_Prozent.Text = "0,0 %"
        lblResult_calculierte_Wh.Text = "0,0 Wh"
        lblResult_calculierte_Wh_Prozent.Text = "0,0 %"
        lblRight_SOC.Text = "0 %"
        lblRight_Restlaufzeit.Text = "00:00:00"
        lblRight_Entladezeit.Text = "00:00:00"
        lblRight_AVG_Leistung.Text = "0,00 Watt"
        lblRight_Max_Leistung.Text = "0,00 Watt"
        lblRight_CPU_Last.Text = "0 %"
        If Guna2ProgressBar_SOC IsNot Nothing Then Guna2ProgressBar_SOC.Value = 0
    End Sub

    ''' <summary>
    ''' A null or invalid snapshot, or any exception from the reader or the status methods, ends in
    ''' the unknown state. _lastPowerOnline changes only for a valid snapshot and is set before the
    ''' status method runs, because UpdateSocDisplay reads it to choose between the plug icon and a
    ''' battery icon.
    ''' </summary>
    Private Sub UpdatePowerStateFromBattery()
        Try
            Dim snap As PowerBatterySnapshot = _batteryReader.ReadSnapshot()

            If snap Is Nothing OrElse snap.IsValid = False Then
                SetPowerStatusUnknown()
                Exit Sub
            End If

            _lastPowerOnline = snap.IsPowerOnline

            If snap.IsPowerOnline Then
                SetPowerStatusNetzbetrieb(snap)
            Else
                SetPowerStatusAkkubetrieb(snap)
            End If

        Catch ex As Exception
            SetPowerStatusUnknown()
        End Try
    End Sub

    ''' <summary>
    ''' While no test runs, the start button is disabled and greyed out, because a test can start
    ''' only on battery power. During a test the button is left as the test set it.
    ''' </summary>
    Private Sub SetPowerStatusNetzbetrieb(snap As PowerBatterySnapshot)
        SetHeaderNetzbetrieb()
        IconPictureBox_PowerStatus.IconChar = IconChar.Plug
        IconPictureBox_PowerStatus.IconColor = Color.FromArgb(135, 142, 150)
        IconPictureBox_PowerStatus.ForeColor = Color.FromArgb(135, 142, 150)
        lblStatus.Text = "Netzbetrieb erkannt"
        lblStatusSub.Text = "Bitte Netzteil abziehen"

        If _powerTestRunning = False Then
            btnPowerStartStop.Enabled = False
            btnPowerStartStop.Text = "Test starten"
            btnPowerStartStop.IconChar = IconChar.Play
            btnPowerStartStop.IconColor = Color.Silver
            btnPowerStartStop.ForeColor = Color.Gray
        End If

        UpdateSocDisplay(snap.SocPercent)
    End Sub

    ''' <summary>
    ''' The header and status text depend on whether a test is running. Only when idle is the start
    ''' button re-enabled through SetStartButtonReady. The status icon follows the snapshot's SOC.
    ''' </summary>
    Private Sub SetPowerStatusAkkubetrieb(snap As PowerBatterySnapshot)
        If _powerTestRunning Then
            SetHeaderPowerTestRunning()
        Else
            SetHeaderAkkubetriebBereit()
        End If

        IconPictureBox_PowerStatus.IconChar = GetBatteryIconBySoc(snap.SocPercent)
        IconPictureBox_PowerStatus.IconColor = Color.Green
        IconPictureBox_PowerStatus.ForeColor = Color.Green

        If _powerTestRunning Then
            lblStatus.Text = "Power-Test läuft"
            lblStatusSub.Text = "Standby verhindert, CPU wird belastet"
        Else
            lblStatus.Text = "Akkubetrieb erkannt"
            lblStatusSub.Text = "Power-Test kann gestartet werden"
            SetStartButtonReady()
        End If

        UpdateSocDisplay(snap.SocPercent)
    End Sub

    ''' <summary>
    ''' Unlike the other two states, this one does not call UpdateSocDisplay, so the last SOC value
    ''' and the panel mode stay on screen.
    ''' </summary>
    Private Sub SetPowerStatusUnknown()
        SetHeaderUnknown()
        IconPictureBox_PowerStatus.IconChar = IconChar.BatteryEmpty
        IconPictureBox_PowerStatus.IconColor = Color.Gray
        IconPictureBox_PowerStatus.ForeColor = Color.Gray
        lblStatus.Text = "Akku nicht erkannt"
        lblStatusSub.Text = "Power-Test nicht möglich"

        If _powerTestRunning = False Then
            btnPowerStartStop.Enabled = False
            btnPowerStartStop.Text = "Test starten"
            btnPowerStartStop.IconChar = IconChar.Play
            btnPowerStartStop.IconColor = Color.Silver
            btnPowerStartStop.ForeColor = Color.Gray
        End If
    End Sub

    ''' <summary>
    ''' The right panel is always switched back to live SOC first. A negative SOC shows "-" with an
    ''' empty bar; any other value is clamped to 0–100, so 120 shows as 100 %. When idle, the icon
    ''' is redrawn from _lastPowerOnline: a grey plug on mains, otherwise the battery icon for the
    ''' clamped SOC.
    ''' </summary>
    Private Sub UpdateSocDisplay(socPercent As Integer)
        ApplyRightSocLiveMode()

        If socPercent < 0 Then
            lblRight_SOC.Text = "-"
            Guna2ProgressBar_SOC.Value = 0
        Else
            Dim soc As Integer = Math.Max(0, Math.Min(100, socPercent))
            lblRight_SOC.Text = soc.ToString(_de) & " %"
            lblRight_SOC.ForeColor = Color.Black
            Guna2ProgressBar_SOC.Value = soc
            SetSocProgressBarColor(Color.FromArgb(126, 201, 72))

            If Not _powerTestRunning Then
                If _lastPowerOnline Then
                    IconPictureBox_PowerStatus.IconChar = IconChar.Plug
                    IconPictureBox_PowerStatus.IconColor = Color.FromArgb(135, 142, 150)
                    IconPictureBox_PowerStatus.ForeColor = Color.FromArgb(135, 142, 150)
                Else
                    IconPictureBox_PowerStatus.IconChar = GetBatteryIconBySoc(soc)
                    IconPictureBox_PowerStatus.IconColor = Color.Green
                    IconPictureBox_PowerStatus.ForeColor = Color.Green
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' SOC 90 and above shows full, 65–89 three quarters, 40–64 half and 15–39 a quarter. Anything
    ''' lower, including negative values, shows empty; for example, 64 gives the half icon.
    ''' </summary>
    Private Function GetBatteryIconBySoc(socPercent As Integer) As IconChar
        If socPercent >= 90 Then
            Return IconChar.BatteryFull
        ElseIf socPercent >= 65 Then
            Return IconChar.BatteryThreeQuarters
        ElseIf socPercent >= 40 Then
            Return IconChar.BatteryHalf
        ElseIf socPercent >= 15 Then
            Return IconChar.BatteryQuarter
        Else
            Return IconChar.BatteryEmpty
        End If
    End Function

    ''' <summary>
    ''' Clearing the flag lets the power-state timer refresh again, and the title label goes back to
    ''' "SOC". Exceptions are swallowed so that switching the display mode never stops the status
    ''' update that called it.
    ''' </summary>
    Private Sub ApplyRightSocLiveMode()
        Try
            _showingFinishedAssessment = False

            Dim titleLabel As Label = GetRightSocTitleLabel()
            If titleLabel IsNot Nothing Then
                titleLabel.Text = "SOC"
                titleLabel.ForeColor = Color.FromArgb(90, 96, 105)
            End If

            If lblRight_SOC IsNot Nothing Then
                lblRight_SOC.ForeColor = Color.Black
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Nothing happens without samples. The SOH bar value is rounded and clamped to 0–100. Decimal
    ''' Math.Round rounds halves to even by default, so 87.5 gives 88 and 86.5 gives 86.
    ''' </summary>
    Private Sub ShowFinishedAssessmentPanel()
        Try
            If _samples Is Nothing OrElse _samples.Count = 0 Then Exit Sub

            Dim sohPercent As Decimal = GetAssessmentSohPercent()
            Dim rating As String = GetAssessmentRatingText()
            Dim ratingColor As Color = GetAssessmentColor(rating)
            Dim sohBarValue As Integer = CInt(Math.Max(0D, Math.Min(100D, Math.Round(sohPercent, 0))))

            ' The flag is set before the labels change, so an exception below still keeps the
            ' timer from overwriting whatever was already shown.
            _showingFinishedAssessment = True

            Dim titleLabel As Label = GetRightSocTitleLabel()
            If titleLabel IsNot Nothing Then
                ' An SOH of zero is shown as "-" rather than "0 %".
                titleLabel.Text = "Bewertung | SOH: " & If(sohPercent > 0D, FormatDecimal(sohPercent, 1) & " %", "-")
                titleLabel.ForeColor = Color.FromArgb(70, 76, 86)
            End If

            If lblRight_SOC IsNot Nothing Then
                lblRight_SOC.Text = rating
                lblRight_SOC.ForeColor = ratingColor
            End If

            If Guna2ProgressBar_SOC IsNot Nothing Then
                Guna2ProgressBar_SOC.Value = sohBarValue
                SetSocProgressBarColor(ratingColor)
            End If

            If IconPictureBox_PowerStatus IsNot Nothing Then
                IconPictureBox_PowerStatus.IconChar = GetAssessmentIcon(rating)
                IconPictureBox_PowerStatus.IconColor = ratingColor
                IconPictureBox_PowerStatus.ForeColor = ratingColor
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The title label is found by searching, recursively, all labels under lblRight_SOC's parent
    ''' for the text "SOC" or a text starting with "Bewertung". These are the two texts this file
    ''' writes into it, so either display mode can be found. A hit is cached in _rightSocTitleLabel
    ''' until it is disposed. Without a parent, or on any error, the result is Nothing.
    ''' </summary>
    Private Function GetRightSocTitleLabel() As Label
        Try
            If _rightSocTitleLabel IsNot Nothing AndAlso Not _rightSocTitleLabel.IsDisposed Then Return _rightSocTitleLabel
            If lblRight_SOC Is Nothing OrElse lblRight_SOC.Parent Is Nothing Then Return Nothing

            Dim labels As New List(Of Label)()
            CollectLabels(lblRight_SOC.Parent, labels)
            _rightSocTitleLabel = labels.FirstOrDefault(Function(x) x IsNot lblRight_SOC AndAlso Not String.IsNullOrWhiteSpace(x.Text) AndAlso (String.Equals(x.Text.Trim(), "SOC", StringComparison.OrdinalIgnoreCase) OrElse x.Text.Trim().StartsWith("Bewertung", StringComparison.OrdinalIgnoreCase)))
            Return _rightSocTitleLabel
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The search is depth first in Controls order and appends to the caller's list, so
    ''' FirstOrDefault in GetRightSocTitleLabel takes the earliest match in that order.
    ''' </summary>
    Private Sub CollectLabels(parent As Control, labels As List(Of Label))
        If parent Is Nothing OrElse labels Is Nothing Then Exit Sub

        For Each ctl As Control In parent.Controls
            Dim lbl As Label = TryCast(ctl, Label)
            If lbl IsNot Nothing Then labels.Add(lbl)
            If ctl.HasChildren Then CollectLabels(ctl, labels)
        Next
    End Sub

    ''' <summary>
    ''' The projected SOH is used first; the measured value is used only when the projected one is
    ''' zero or negative. The result is clamped to 0–100, so a projected 0 with a measured 105 gives
    ''' 100.
    ''' </summary>
    Private Function GetAssessmentSohPercent() As Decimal
        Dim sohPercent As Decimal = GetProjectedSohPercent()
        If sohPercent <= 0D Then sohPercent = GetMeasuredSohPercent()
        If sohPercent < 0D Then sohPercent = 0D
        If sohPercent > 100D Then sohPercent = 100D
        Return sohPercent
    End Function

    ''' <summary>
    ''' An empty or whitespace rating, or "-", becomes "keine Bewertung", which falls to the grey
    ''' colour and empty icon below.
    ''' </summary>
    Private Function GetAssessmentRatingText() As String
        Dim rating As String = GetBatteryRatingText()
        If String.IsNullOrWhiteSpace(rating) OrElse rating = "-" Then Return "keine Bewertung"
        Return rating
    End Function

    ''' <summary>
    ''' Matching trims the text and ignores case, and null is treated as empty. Any text not listed,
    ''' including "keine Bewertung", gets grey.
    ''' </summary>
    Private Function GetAssessmentColor(rating As String) As Color
        Select Case If(rating, "").Trim().ToLowerInvariant()
            Case "sehr gut"
                Return Color.FromArgb(42, 138, 54)
            Case "gut"
                Return Color.FromArgb(126, 170, 45)
            Case "ausreichend", "brauchbar"
                Return Color.FromArgb(238, 128, 20)
            Case "schwach", "kritisch"
                Return Color.FromArgb(170, 25, 25)
            Case Else
                Return Color.FromArgb(135, 142, 150)
        End Select
    End Function

    ''' <summary>
    ''' The text is matched the same way as in GetAssessmentColor, but "schwach" and "kritisch" get
    ''' different icons (quarter and empty) even though they share a colour.
    ''' </summary>
    Private Function GetAssessmentIcon(rating As String) As IconChar
        Select Case If(rating, "").Trim().ToLowerInvariant()
            Case "sehr gut"
                Return IconChar.BatteryFull
            Case "gut"
                Return IconChar.BatteryThreeQuarters
            Case "ausreichend", "brauchbar"
                Return IconChar.BatteryHalf
            Case "schwach"
                Return IconChar.BatteryQuarter
            Case "kritisch"
                Return IconChar.BatteryEmpty
            Case Else
                Return IconChar.BatteryEmpty
        End Select
    End Function

#End Region

End Class
