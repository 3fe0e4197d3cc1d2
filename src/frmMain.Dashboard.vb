' Lays out the main form's dashboard and feeds it battery readings, nominal battery data and
' timer-driven measurements. LayoutDashboard stacks sections from the top of pnlRoot's padded
' client area: header, rating and hint cards, a 4×2 metric grid beside a two-card right column, a
' chart that takes the leftover height, and a fixed footer. Nominal voltage, capacity and energy
' come either from My.Settings or from the dialog. They are held in NominalVoltageV,
' NominalCapacityAh and NominalEnergyWh and shown as German-formatted labels; the dialog works in
' mAh while the fields store Ah. MeasurementTimer_Tick reads the battery on a worker thread and
' marshals the result back with BeginInvoke into _pendingLatestMeasurement, which
' UiRefreshTimer_Tick consumes one reading at a time. _measurementBusy and _uiProcessingBusy stop
' each stage from overlapping itself, and _isClosing, set during closing, makes later ticks and
' layout passes return early.
Imports System.Drawing.Text
Imports System.Globalization
Imports System.Management
Imports System.Net.Http
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Every control gets absolute pixel bounds through SetBounds. Each section's top is the
    ''' previous section's top plus its height plus gap, so changing one height moves everything
    ''' below it. The method does nothing while closing or before pnlRoot exists.
    ''' </summary>
    Private Sub LayoutDashboard()
        If _isClosing Then
            Exit Sub
        End If

        If pnlRoot Is Nothing Then
            Exit Sub
        End If

        ' The content rectangle is pnlRoot's client area minus its padding; all top-level
        ' positions below are offsets from contentLeft and contentTop.
        Dim contentLeft As Integer = pnlRoot.Padding.Left
        Dim contentTop As Integer = pnlRoot.Padding.Top
        Dim contentW As Integer = pnlRoot.ClientSize.Width - pnlRoot.Padding.Left - pnlRoot.Padding.Right
        Dim contentH As Integer = pnlRoot.ClientSize.Height - pnlRoot.Padding.Top - pnlRoot.Padding.Bottom

        Dim gap As Integer = 16
        Dim headerBottom As Integer = 88
        Dim footerHeight As Integer = 76
        Dim chartBottomGap As Integer = 8

        If lblTitle IsNot Nothing Then
            lblTitle.SetBounds(contentLeft, contentTop + 8, 520, 40)
        End If

        ' lblSubTitle, cardRating, cardHint, cardSession, cardNominal, cardChart and pnlFooter are
        ' used without a Nothing check, so they must already exist when this runs.
        lblSubTitle.SetBounds(contentLeft, contentTop + 46, 540, 26)

        Dim statusWidth As Integer = 560
        Dim statusHeight As Integer = 62

        If pnlHeaderStatus IsNot Nothing Then
            ' Centres the status panel horizontally, e.g. contentW 1200 gives X = contentLeft +
            ' (1200 - 560) / 2 = contentLeft + 320.
            pnlHeaderStatus.SetBounds(
                contentLeft + CInt((contentW - statusWidth) / 2),   ' X
                contentTop + 6,                                     ' Y
                statusWidth,
                statusHeight
            )
        End If

        ' These coordinates are relative to each label's parent, and the label widths derive from
        ' statusWidth, so widening the status panel widens both text lines.
        If icoHeaderStatus IsNot Nothing Then
            icoHeaderStatus.SetBounds(0, 6, 58, 50)
        End If

        If lblHeaderStatusTitle IsNot Nothing Then
            lblHeaderStatusTitle.SetBounds(66, 7, statusWidth - 74, 28)
        End If

        If lblHeaderStatusInfo IsNot Nothing Then
            lblHeaderStatusInfo.SetBounds(67, 34, statusWidth - 76, 22)
        End If

        If lblStatus IsNot Nothing Then
            ' lblStatus stays hidden but keeps the same bounds as the header status panel;
            ' MeasurementTimer_Tick still writes its Text.
            lblStatus.Visible = False
            lblStatus.SetBounds(
                contentLeft + CInt((contentW - statusWidth) / 2),
                contentTop + 6,
                statusWidth,
                statusHeight
            )
        End If

        If picLogo IsNot Nothing Then
            ' The logo sits 292 px left of the content's right edge and is shown only once an
            ' image is assigned; BringToFront keeps it above overlapping controls.
            picLogo.SetBounds(contentLeft + contentW - 292, contentTop + 4, 224, 50)
            picLogo.Visible = picLogo.Image IsNot Nothing
            picLogo.BringToFront()
        End If

        If btnOptions IsNot Nothing Then
            ' Rechts neben dem Logo, schwebend auf dem Hauptformular.
            ' Kein Panel und kein Dock, damit nichts abgeschnitten wird.
            btnOptions.SetBounds(contentLeft + contentW - 22, contentTop - 24, 44, 44)
            btnOptions.BringToFront()
        End If

        If lblInterval IsNot Nothing Then
            lblInterval.Visible = False
        End If

        Dim ratingTop As Integer = contentTop + headerBottom
        Dim ratingHeight As Integer = 258
        ' The rating card gets 49 % of the width left after the gap and the hint card gets the
        ' rest, e.g. contentW 1200 gives ratingWidth CInt(1184 * 0.49) = 580 and hintWidth 1200 -
        ' 580 - 16 = 604.
        Dim ratingWidth As Integer = CInt((contentW - gap) * 0.49)
        Dim hintWidth As Integer = contentW - ratingWidth - gap

        cardRating.SetBounds(contentLeft, ratingTop, ratingWidth, ratingHeight)
        cardHint.SetBounds(contentLeft + ratingWidth + gap, ratingTop, hintWidth, ratingHeight)

        ' Hinweisbereich-Tabs beim Resize live neu anordnen.
        If pnlHintTabHeader IsNot Nothing Then
            ' The tab header is inset 22 px on both sides of cardHint, so it follows the card's
            ' new width on every pass.
            pnlHintTabHeader.SetBounds(22, 14, cardHint.Width - 44, 32)

            Dim gapTabs As Integer = 0
            ' Each tab is a quarter of the header but at least 100 px, and the fourth tab takes
            ' whatever remains so rounding leaves no gap, e.g. header width 560 gives three tabs
            ' of 140 and a last one of 560 - 420 = 140.
            Dim tabWidth As Integer = Math.Max(100, CInt(pnlHintTabHeader.Width / 4))
            Dim tabHeight As Integer = 30

            If btnHintTabHelp IsNot Nothing Then
                btnHintTabHelp.SetBounds(0, 0, tabWidth, tabHeight)
            End If

            If btnHintTabAging IsNot Nothing Then
                btnHintTabAging.SetBounds(tabWidth + gapTabs, 0, tabWidth, tabHeight)
            End If

            If btnHintTabUsage IsNot Nothing Then
                btnHintTabUsage.SetBounds((tabWidth + gapTabs) * 2, 0, tabWidth, tabHeight)
            End If

            If btnHintTabActions IsNot Nothing Then
                btnHintTabActions.SetBounds((tabWidth + gapTabs) * 3, 0, Math.Max(80, pnlHintTabHeader.Width - tabWidth * 3), tabHeight)
            End If

            pnlHintTabHeader.BringToFront()
        End If

        ' tabHint ist jetzt nur noch der Inhalts-Träger ohne sichtbaren WinForms-TabControl-Header.
        If tabHint IsNot Nothing Then
            ' The content area starts at y 48, just below the 32 px tab header that begins at y
            ' 14.
            tabHint.SetBounds(22, 48, cardHint.Width - 44, cardHint.Height - 62)
            tabHint.ItemSize = New Size(1, 1)
        End If

        ' These helpers run only after cardHint and tabHint have received their new bounds in this
        ' pass.
        LayoutHelpPowerTestButton()

        If (Not chartUsageProfile Is Nothing AndAlso Not pnlHintUsage Is Nothing) Then
            ' The usage chart fills pnlHintUsage minus its margins, but its 320 × 155 minimum can
            ' be larger than a small panel.
            chartUsageProfile.SetBounds(18, 28, Math.Max(320, pnlHintUsage.Width - 36), Math.Max(155, pnlHintUsage.Height - 36))
        End If

        LayoutActionButtons()

        UpdateHintCardMode()

        Try
            ' BeginInvoke defers RefreshHintTabContentLayout until the current message has been
            ' processed, after this pass's sizes are applied; it throws if the window handle does
            ' not exist yet, and that exception is swallowed here.
            BeginInvoke(New Action(Sub() RefreshHintTabContentLayout()))
        Catch
        End Try

        If Not prgSoc Is Nothing Then
            ' Rundanzeige Akkustand mit fester Größe
            prgSoc.Size = New Size(150, 150)
            ' The SOC ring prefers a spot 228 px from the card's right edge but never left of 370.
            ' If that pushes it past a 28 px right margin, it is pulled in to a 42 px margin, with
            ' a floor of 330. For example, width 580 keeps 370 (370 + 150 = 520 ≤ 552), while
            ' width 500 falls back to Max(330, 308) = 330.
            Dim socRingLeft As Integer = Math.Max(370, cardRating.Width - 228)
            If socRingLeft + prgSoc.Width > cardRating.Width - 28 Then
                socRingLeft = Math.Max(330, cardRating.Width - prgSoc.Width - 42)
            End If
            prgSoc.Location = New Point(socRingLeft, 58)

            If Not lblSocText Is Nothing Then
                ' The SOC text label is given the ring's full size at the origin of its parent, so
                ' its centred text lines up with the ring.
                lblSocText.SetBounds(0, 0, prgSoc.Width, prgSoc.Height)
                lblSocText.BackColor = Color.Transparent
                lblSocText.BringToFront()
            End If

            ' The left text column ends 48 px before the ring but is at least 230 wide, e.g. ring
            ' at 370 gives 322 px for the identity, value, trend and info labels.
            Dim ratingLeftEnd As Integer = Math.Max(230, socRingLeft - 48)

            If Not lblBatteryIdentity Is Nothing Then
                lblBatteryIdentity.SetBounds(26, 50, ratingLeftEnd, 22)
            End If

            If Not lblRatingValue Is Nothing Then
                lblRatingValue.SetBounds(26, 82, ratingLeftEnd, 44)
            End If

            If Not lblRatingTrend Is Nothing Then
                lblRatingTrend.SetBounds(27, 128, ratingLeftEnd, 30)
            End If

            If Not lblRatingInfo Is Nothing Then
                lblRatingInfo.SetBounds(28, 174, ratingLeftEnd, 70)
            End If


            prgSoc.BringToFront()
        End If


        Dim metricsTop As Integer = ratingTop + ratingHeight + gap
        Dim sessionHeight As Integer = 176
        Dim rightColumnWidth As Integer = 500
        ' The right column is 500 px, or 540 from contentW 1500. If the metric area would drop
        ' below 760, it shrinks to 470; e.g. contentW 1200 gives 684, so the column becomes 470
        ' and the metrics get 714.
        If contentW >= 1500 Then rightColumnWidth = 540
        Dim metricsWidth As Integer = contentW - rightColumnWidth - gap

        If metricsWidth < 760 Then
            rightColumnWidth = 470
            metricsWidth = contentW - rightColumnWidth - gap
        End If

        ' Messbereich: 4 Spalten, 2 Zeilen.
        Dim metricCols As Integer = 4
        Dim metricRows As Integer = 2
        Dim metricGap As Integer = 14

        ' The four columns and two rows share the space minus the gaps, e.g. metricsWidth 714
        ' gives (714 - 42) / 4 = 168 and sessionHeight 176 gives (176 - 14) / 2 = 81, with floors
        ' of 155 and 74.
        Dim metricWidth As Integer = CInt((metricsWidth - (metricCols - 1) * metricGap) / metricCols)
        Dim metricHeight As Integer = CInt((sessionHeight - metricGap) / metricRows)

        If metricWidth < 155 Then metricWidth = 155
        If metricHeight < 74 Then metricHeight = 74

        ' The array order fixes the row-major grid position: index i goes to row i \ 4 and column
        ' i Mod 4, so cardDuration (index 4) starts the second row.
        Dim metricNames() As String = {"cardVoltage", "cardCurrent", "cardPower", "cardEnergy", "cardDuration", "cardEstimated", "cardCpu", "cardTemp"}

        For i As Integer = 0 To metricNames.Length - 1
            Dim grid_y As Integer = i \ metricCols
            Dim grid_x As Integer = i Mod metricCols

            ' Cards and their icon, label and value children are looked up by control Name using a
            ' prefix plus the card name, and any name not found is skipped.
            Dim ctrl As Control = pnlRoot.Controls(metricNames(i))
            If Not ctrl Is Nothing Then
                ctrl.SetBounds(contentLeft + grid_x * (metricWidth + metricGap), metricsTop + grid_y * (metricHeight + metricGap), metricWidth, metricHeight)

                Dim icon_ctrl As Control = ctrl.Controls("lblIcon_" & metricNames(i))
                Dim label_ctrl As Control = ctrl.Controls("lblLabel_" & metricNames(i))
                Dim value_ctrl As Control = ctrl.Controls("lblValue_" & metricNames(i))

                If Not icon_ctrl Is Nothing Then
                    icon_ctrl.SetBounds(14, 12, 44, metricHeight - 24)
                End If

                If Not label_ctrl Is Nothing Then
                    label_ctrl.SetBounds(70, 10, metricWidth - 84, 24)
                End If

                If Not value_ctrl Is Nothing Then
                    value_ctrl.SetBounds(70, 36, metricWidth - 84, metricHeight - 40)
                End If
            End If
        Next

        Dim rightColumnLeft As Integer = contentLeft + metricsWidth + gap
        ' E.g. rightColumnWidth 500 gives two cards of 242; 470 gives two of 227.
        Dim sessionCardW As Integer = CInt((rightColumnWidth - gap) / 2)
        cardSession.SetBounds(rightColumnLeft, metricsTop, sessionCardW, sessionHeight)
        ' The nominal card takes the remaining width instead of a second sessionCardW, so rounding
        ' never leaves the right column short or long.
        cardNominal.SetBounds(rightColumnLeft + sessionCardW + gap, metricsTop, rightColumnWidth - sessionCardW - gap, sessionHeight)

        ' Nenndaten-Button bei jedem Resize neu im unteren Bereich platzieren.
        ' Vorher lag der Button durch DPI-Anpassung sichtbar über der CAPACITY-Box.
        If Not btnEditNominal Is Nothing Then
            btnEditNominal.SetBounds(22, sessionHeight - 46, Math.Max(160, cardNominal.Width - 44), 34)
        End If

        ' The chart takes the height between the metrics and the footer, with a minimum of 220.
        ' footerTop is not moved when that minimum applies, so on short windows the chart can
        ' reach under the footer.
        Dim chartTop As Integer = metricsTop + sessionHeight + gap
        Dim footerTop As Integer = contentTop + contentH - footerHeight
        Dim chartHeight As Integer = footerTop - chartTop - chartBottomGap
        If chartHeight < 220 Then chartHeight = 220
        cardChart.SetBounds(contentLeft, chartTop, contentW, chartHeight)
        ' LayoutChartControls runs after cardChart has its new size, and chartBattery then starts
        ' at y 88 below those controls with a 22 px inset on each side.
        LayoutChartControls()

        If Not chartBattery Is Nothing Then
            chartBattery.SetBounds(22, 88, cardChart.Width - 44, cardChart.Height - 104)
        End If

        pnlFooter.SetBounds(contentLeft, footerTop, contentW, footerHeight)

        Dim footerSeparator As Control = pnlFooter.Controls("sepFooter")

        ' The footer is split at 48 % for the cycle block, 49.5 % for the separator and 51 % for
        ' the hint. For example, contentW 1200 gives cycle labels 542 wide, the separator at x
        ' 594, and the hint from x 612 with width 564.
        Dim leftFooterWidth As Integer = CInt(contentW * 0.48)
        Dim rightFooterLeft As Integer = CInt(contentW * 0.51)

        If Not lblCycleFooterTitle Is Nothing Then
            lblCycleFooterTitle.SetBounds(24, 8, leftFooterWidth - 34, 20)
        End If

        If Not prgCycleTotal Is Nothing Then
            prgCycleTotal.SetBounds(24, 34, leftFooterWidth - 34, 12)
        End If

        If Not lblCycleFooterDetails Is Nothing Then
            lblCycleFooterDetails.SetBounds(24, 49, leftFooterWidth - 34, 20)
        End If

        ' Unterer Statusbereich hat eine feste Höhe (76 px).
        ' Der dünne Trenner-Label darf deshalb nur eine kleine Inset-Höhe haben,
        ' sonst schiebt er lblCycleFooterHint optisch aus der Karte hinaus.
        If Not footerSeparator Is Nothing Then
            footerSeparator.SetBounds(CInt(contentW * 0.495), 14, 12, footerHeight - 28)
        End If

        If Not lblCycleFooterHint Is Nothing Then
            lblCycleFooterHint.SetBounds(rightFooterLeft, 0, Math.Max(220, contentW - rightFooterLeft - 24), footerHeight)
        End If

    End Sub

    Private Sub LoadDemoValues()
        ' Sends fixed, already German-formatted sample texts through the same path that live
        ' readings use.
        UpdateDashboardValues(78, "11,82 V", "1,42 A", "16,8 W", "18,4 Wh", "01:24:00", "0 mAh", "18 %", "41 °C")
    End Sub

    ''' <summary>
    ''' Texts are written to the labels exactly as given, and any label that is Nothing is skipped.
    ''' Only the ring value is clamped to 0–100, so soc 105 sets the ring to 100 while the text
    ''' still reads 105 %.
    ''' </summary>
    Public Sub UpdateDashboardValues(soc As Integer, voltageText As String, currentText As String, powerText As String, energyText As String, durationText As String, measuredCapacityText As String, cpuText As String, tempText As String)
        If Not prgSoc Is Nothing Then
            prgSoc.Value = Math.Max(0, Math.Min(100, soc))
        End If

        If Not lblSocText Is Nothing Then
            lblSocText.Text = "SOC" & Environment.NewLine & soc.ToString() & "%"
        End If

        If Not lblVoltageValue Is Nothing Then
            lblVoltageValue.Text = voltageText
        End If

        If Not lblCurrentValue Is Nothing Then
            lblCurrentValue.Text = currentText
        End If

        If Not lblPowerValue Is Nothing Then
            lblPowerValue.Text = powerText
        End If

        If Not lblEnergyValue Is Nothing Then
            lblEnergyValue.Text = energyText
        End If

        If Not lblDurationValue Is Nothing Then
            lblDurationValue.Text = durationText
        End If

        If Not lblMeasuredCapacityValue Is Nothing Then
            lblMeasuredCapacityValue.Text = measuredCapacityText
        End If

        If Not lblCpuValue Is Nothing Then
            lblCpuValue.Text = cpuText
        End If

        If Not lblTempValue Is Nothing Then
            lblTempValue.Text = tempText
        End If
    End Sub

    Private Sub btnEditNominal_Click(sender As Object, e As EventArgs)
        ' False means cancelling the dialog here only closes it, without the startup warning in
        ' the header.
        ShowNominalDataDialog(False)
    End Sub

    ''' <summary>
    ''' Only formats labels and leaves the Nominal fields unchanged: Wh with no decimals, Ah and V
    ''' with one, e.g. 56.4 Wh shows as "56 Wh" and 4.8 Ah as "4,8 Ah".
    ''' </summary>
    Private Sub SetAkkuNenndaten(nennenergieWh As Decimal, nennkapazitaetAh As Decimal, nennspannungV As Decimal)

        If Not lblNominalDesignWh Is Nothing Then
            lblNominalDesignWh.Text = FormatDecimalGerman(nennenergieWh, 0) & " Wh"
        End If

        If Not lblNominalCapacityAh Is Nothing Then
            lblNominalCapacityAh.Text = FormatDecimalGerman(nennkapazitaetAh, 1) & " Ah"
        End If

        If Not lblNominalVoltage Is Nothing Then
            lblNominalVoltage.Text = FormatDecimalGerman(nennspannungV, 1) & " V"
        End If

    End Sub

    ''' <summary>
    ''' Strips the Wh, Ah and V units case-insensitively, then tries de-DE parsing, then invariant
    ''' parsing after replacing commas with dots. For example, "11,4 V" yields 11.4, while text such
    ''' as "k.A" fails both and returns fallbackValue.
    ''' </summary>
    Private Function GetDecimalFromLabel(lbl As Label, fallbackValue As Decimal) As Decimal
        If lbl Is Nothing Then Return fallbackValue

        Dim s As String = lbl.Text
        s = Replace(s, "Wh", "", Compare:=CompareMethod.Text)
        s = Replace(s, "Ah", "", Compare:=CompareMethod.Text)
        s = Replace(s, "V", "", Compare:=CompareMethod.Text)
        s = s.Trim()

        Dim culture As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
        Dim parsedValue As Decimal

        If Decimal.TryParse(s, System.Globalization.NumberStyles.Number, culture, parsedValue) Then
            Return parsedValue
        End If

        s = s.Replace(",", ".")
        If Decimal.TryParse(s, Globalization.NumberStyles.Number, CultureInfo.InvariantCulture, parsedValue) Then
            Return parsedValue
        End If

        Return fallbackValue
    End Function

    Private Function FormatDecimalGerman(value As Decimal, decimals As Integer) As String
        ' The "N" format adds German group and decimal separators, e.g. 1234.5 with one decimal
        ' gives "1.234,5".
        Return value.ToString("N" & decimals.ToString(), CultureInfo.GetCultureInfo("de-DE"))
    End Function

    ''' <summary>
    ''' All four persisted values must be present and positive; any exception while reading the
    ''' settings counts as incomplete.
    ''' </summary>
    Private Function HasCompleteNominalSettings() As Boolean

        Try
            Return My.Settings.BatteryNominalSaved AndAlso
                   My.Settings.BatteryNominalVoltage > 0 AndAlso
                   My.Settings.BatteryNominalAh > 0 AndAlso
                   My.Settings.BatteryNominalWh > 0
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks the in-memory fields, which can differ from the saved settings, e.g. after
    ''' LoadNominalDataFromSettings has zeroed them.
    ''' </summary>
    Private Function HasCompleteNominalValues() As Boolean

        Return NominalVoltageV > 0 AndAlso
               NominalCapacityAh > 0 AndAlso
               NominalEnergyWh > 0

    End Function

    ''' <summary>
    ''' The header warning appears at most once per form instance because of
    ''' _startupNominalHintShown. Every path returns False, so callers cannot learn from the result
    ''' whether data is missing.
    ''' </summary>
    Private Function EnsureNominalDataOnStartup() As Boolean

        Try
            If _startupNominalHintShown Then
                Return False
            End If

            If HasCompleteNominalSettings() AndAlso HasCompleteNominalValues() Then
                Return False
            End If

            _startupNominalHintShown = True

            SetHeaderStatus("Akku-Nenndaten fehlen – Bewertung eingeschränkt", False)

            Return False

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Each loop pass opens a fresh dialog prefilled from the current values. Invalid input
    ''' disposes it, shows a message and reopens it, and the loop ends only on cancel (False) or on
    ''' a valid save (True). On cancel during startup with no complete saved settings, the header
    ''' warning is set.
    ''' </summary>
    Private Function ShowNominalDataDialog(Optional startupRequired As Boolean = False) As Boolean

        Dim newVoltage As Decimal
        Dim newmAh As Decimal
        Dim newWh As Decimal

        Do
            Using nennForm As New frmAkkuNenndaten()
                FillNominalDialogValues(nennForm)

                If nennForm.ShowDialog(Me) <> DialogResult.OK Then
                    If startupRequired AndAlso Not HasCompleteNominalSettings() Then
                        SetHeaderStatus("Akku-Nenndaten fehlen – Bewertung eingeschränkt", False)
                    End If

                    Return False
                End If

                If TryReadNominalDialogValues(nennForm, newVoltage, newmAh, newWh) Then
                    SaveNominalValues(newVoltage, newmAh, newWh)
                    Return True
                End If
            End Using

            MessageBox.Show(
                "Bitte gültige Akku-Nenndaten eintragen." & Environment.NewLine & Environment.NewLine &
                "Nennspannung, Nennkapazität und Nennenergie müssen größer als 0 sein.",
                "Akku-Nenndaten",
                MessageBoxButtons.OK,
                MessageBoxIcon.Information)

        Loop

    End Function

    ''' <summary>
    ''' Zero values leave a field empty. Capacity is shown in whole mAh without group separators,
    ''' e.g. 4.8 Ah becomes "4800".
    ''' </summary>
    Private Sub FillNominalDialogValues(dlg As frmAkkuNenndaten)
        If dlg Is Nothing Then Exit Sub

        dlg.txtNenn_Volt.Text = If(NominalVoltageV > 0D, FormatDecimalGerman(NominalVoltageV, 1), "")
        dlg.txtNenn_mAh.Text = If(NominalCapacityAh > 0D, CInt(Math.Round(NominalCapacityAh * 1000D, 0)).ToString(CultureInfo.GetCultureInfo("de-DE")), "")
        dlg.txtNenn_Wh.Text = If(NominalEnergyWh > 0D, FormatDecimalGerman(NominalEnergyWh, 1), "")
    End Sub

    ''' <summary>
    ''' The capacity field is read as mAh, and SaveNominalValues converts it to Ah. All three fields
    ''' must parse and be positive, otherwise False is returned.
    ''' </summary>
    Private Function TryReadNominalDialogValues(dlg As frmAkkuNenndaten, ByRef newVoltage As Decimal, ByRef newmAh As Decimal, ByRef newWh As Decimal) As Boolean
        If dlg Is Nothing Then Return False

        If Not TryParseDecimalGerman(dlg.txtNenn_Volt.Text, newVoltage) Then Return False
        If Not TryParseDecimalGerman(dlg.txtNenn_mAh.Text, newmAh) Then Return False
        If Not TryParseDecimalGerman(dlg.txtNenn_Wh.Text, newWh) Then Return False

        Return newVoltage > 0D AndAlso newmAh > 0D AndAlso newWh > 0D
    End Function

    ''' <summary>
    ''' The fields are set first, with mAh divided by 1000 (4800 → 4.8 Ah), because the SOH and
    ''' rating recalculation below read them. The values are then persisted and flagged as saved,
    ''' and the latest reading is re-rendered with the new nominal data.
    ''' </summary>
    Private Sub SaveNominalValues(newVoltage As Decimal, newmAh As Decimal, newWh As Decimal)
        NominalVoltageV = newVoltage
        NominalCapacityAh = newmAh / 1000D
        NominalEnergyWh = newWh

        My.Settings.BatteryNominalVoltage = NominalVoltageV
        My.Settings.BatteryNominalAh = NominalCapacityAh
        My.Settings.BatteryNominalWh = NominalEnergyWh
        My.Settings.BatteryNominalSaved = True
        My.Settings.Save()

        SetAkkuNenndaten(NominalEnergyWh, NominalCapacityAh, NominalVoltageV)

        ' Verlust ist eine Vergleichsgröße zwischen Nennwerten und aktuellem SOH.
        ' Deshalb beim Ändern der Akku-Nenndaten SOH und Bewertung sofort neu berechnen.
        LoadWindowsSoh()
        RecalculateBatteryRating()
        If Not _latestProcessedMeasurement Is Nothing Then
            UpdateDashboardIfAllowed(_latestProcessedMeasurement)
        End If
    End Sub

    ''' <summary>
    ''' Only a complete saved set is loaded. Otherwise the fields are zeroed, which makes
    ''' HasCompleteNominalValues false, and the labels show "k.A".
    ''' </summary>
    Private Sub LoadNominalDataFromSettings()
        If HasCompleteNominalSettings() Then
            NominalEnergyWh = My.Settings.BatteryNominalWh
            NominalCapacityAh = My.Settings.BatteryNominalAh
            NominalVoltageV = My.Settings.BatteryNominalVoltage

            ApplyNominalDataToMainForm(NominalEnergyWh, NominalCapacityAh, NominalVoltageV)
        Else
            NominalEnergyWh = 0D
            NominalCapacityAh = 0D
            NominalVoltageV = 0D

            If Not lblNominalDesignWh Is Nothing Then
                lblNominalDesignWh.Text = "k.A"
            End If

            If Not lblNominalCapacityAh Is Nothing Then
                lblNominalCapacityAh.Text = "k.A"
            End If

            If Not lblNominalVoltage Is Nothing Then
                lblNominalVoltage.Text = "k.A"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Uses the same label formats as SetAkkuNenndaten but also stores the values in the Nominal
    ''' fields.
    ''' </summary>
    Private Sub ApplyNominalDataToMainForm(nennenergieWh As Decimal, nennkapazitaetAh As Decimal, nennspannungV As Decimal)
        NominalEnergyWh = nennenergieWh
        NominalCapacityAh = nennkapazitaetAh
        NominalVoltageV = nennspannungV

        If Not lblNominalDesignWh Is Nothing Then
            lblNominalDesignWh.Text = nennenergieWh.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " Wh"
        End If

        If Not lblNominalCapacityAh Is Nothing Then
            lblNominalCapacityAh.Text = nennkapazitaetAh.ToString("N1", CultureInfo.GetCultureInfo("de-DE")) & " Ah"
        End If

        If Not lblNominalVoltage Is Nothing Then
            lblNominalVoltage.Text = nennspannungV.ToString("N1", CultureInfo.GetCultureInfo("de-DE")) & " V"
        End If
    End Sub

    ''' <summary>
    ''' The saved size is restored only above 900 × 650, so smaller or unset values keep the
    ''' designer size. Nominal data is loaded before LoadWindowsSoh, and the measurement timer
    ''' starts only if SetupMeasurementTimer has already created it.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs)
        ' Fenstergröße wiederherstellen
        If My.Settings.Form_Width > 900 Then Me.Width = My.Settings.Form_Width
        If My.Settings.Form_Height > 650 Then Me.Height = My.Settings.Form_Height

        LoadNominalDataFromSettings()
        LoadWindowsSoh()

        StartBatteryIdentityRead()
        StartMeasurementTimer()

        Me.Text = "batteriedienst.example Notebook Batterie Tool (" & GetProgramVersionText() & ")"

    End Sub

    ''' <summary>
    ''' The balloon is suppressed once _options.TrayInfoShown has been saved. If _options is
    ''' Nothing, that flag is neither checked nor stored, so the balloon appears on every call.
    ''' </summary>
    Private Sub ShowTrayInfoOnce()
        If Not _trayModeEnabled Then Exit Sub

        Try
            If Not _options Is Nothing AndAlso _options.TrayInfoShown Then Exit Sub

            If Not _trayIcon Is Nothing Then
                _trayIcon.ShowBalloonTip(
                    3500,
                    "Notebook Batterie Tool läuft weiter",
                    "Die Akkumessung läuft im Hintergrund. Doppelklick auf das Symbol öffnet das Fenster wieder.",
                    ToolTipIcon.Info
                )
            End If

            If Not _options Is Nothing Then
                _options.TrayInfoShown = True
                _options.Save()
            End If
        Catch ex As Exception
            ' Balloon ist Komfortfunktion, darf keine Absturzursache sein.
        End Try
    End Sub

    ''' <summary>
    ''' Only a user close in tray mode without _allowRealClose is turned into hiding to the tray,
    ''' while other close reasons continue. _isClosing is set before anything is saved so that timer
    ''' ticks and layout passes stop early.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs)
        If Not _allowRealClose AndAlso e.CloseReason = CloseReason.UserClosing AndAlso _trayModeEnabled Then
            e.Cancel = True
            HideToTray()
            Exit Sub
        End If

        _isClosing = True

        ' Offene Sitzung bei bewusstem Programmende sauber abschließen.
        If _sessionActive Then
            SaveActiveDischargeCycle("FormClosing")
        End If

        SaveActiveLearningCycle("FormClosing")
        SaveUsageStatistics()

        Try
            If Not _measurementTimer Is Nothing Then
                _measurementTimer.Stop()
                RemoveHandler _measurementTimer.Tick, AddressOf MeasurementTimer_Tick
            End If

            If Not _uiRefreshTimer Is Nothing Then
                _uiRefreshTimer.Stop()
                RemoveHandler _uiRefreshTimer.Tick, AddressOf UiRefreshTimer_Tick
            End If

            If Not _restoreRepaintTimer Is Nothing Then
                _restoreRepaintTimer.Stop()
                RemoveHandler _restoreRepaintTimer.Tick, AddressOf RestoreRepaintTimer_Tick
            End If

            DisableTrayModeForCurrentInstance()

            ' Clearing the pending reading leaves the UI refresh path nothing to process during
            ' shutdown.
            _pendingLatestMeasurement = Nothing
        Catch
        End Try

        Try
            RemoveHandler SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
        Catch
        End Try

        Try
            If Not _perfCounter Is Nothing Then
                _perfCounter.Dispose()
                _perfCounter = Nothing
            End If
        Catch
        End Try

        ' Resetting the flag leaves no measurement marked as in flight once closing has finished.
        _measurementBusy = False
    End Sub

    ''' <summary>
    ''' The interval comes from the options in seconds, at least 1, and defaults to 1 s without
    ''' options, e.g. 5 gives 5000 ms. The timer is only created here, and StartMeasurementTimer
    ''' starts it.
    ''' </summary>
    Private Sub SetupMeasurementTimer()
        Dim intervalSeconds As Integer = If(Not _options Is Nothing, _options.MeasurementIntervalSeconds, 1)
        If intervalSeconds < 1 Then intervalSeconds = 1

        _measurementTimer = New Timer() With {
            .Interval = intervalSeconds * 1000
        }
        AddHandler _measurementTimer.Tick, AddressOf MeasurementTimer_Tick

        ' Performance-Counter vorbereiten
        Try
            _perfCounter = New PerformanceCounter("Processor", "% Processor Time", "_Total")
            ' The first NextValue call of a processor-time counter only primes it, so later reads
            ' return real percentages; if the counter cannot be created, _perfCounter stays
            ' Nothing.
            _perfCounter.NextValue()
        Catch
            _perfCounter = Nothing
        End Try
    End Sub

    Private Sub StartMeasurementTimer()
        If Not _measurementTimer Is Nothing AndAlso Not _measurementTimer.Enabled Then
            _measurementTimer.Start()
        End If
    End Sub

    Private Sub SetupUiRefreshTimer()
        _uiRefreshTimer = New Timer() With {.Interval = 1000}
        AddHandler _uiRefreshTimer.Tick, AddressOf UiRefreshTimer_Tick
        _uiRefreshTimer.Start()
    End Sub

    ''' <summary>
    ''' The pending reading is taken and cleared before processing, so each reading is handled once,
    ''' and only the newest is kept when several arrive between ticks. Exceptions are swallowed, and
    ''' Finally always clears _uiProcessingBusy.
    ''' </summary>
    Private Sub UiRefreshTimer_Tick(sender As Object, e As EventArgs)
        If _uiProcessingBusy Then
            Exit Sub
        End If

        Try
            If _pendingLatestMeasurement Is Nothing Then
                Exit Sub
            End If

            _uiProcessingBusy = True
            Dim latestMeasurement As BatteryMeasurement = _pendingLatestMeasurement
            _pendingLatestMeasurement = Nothing
            ProcessMeasurementTick(latestMeasurement)
        Catch ex As Exception
        Finally
            _uiProcessingBusy = False
        End Try

    End Sub

    ''' <summary>
    ''' Skips a tick while closing or while the previous read is still running. The read happens on
    ''' the thread pool, and all form state is changed only inside the BeginInvoke callback on the
    ''' UI thread.
    ''' </summary>
    Private Sub MeasurementTimer_Tick(sender As Object, e As EventArgs)
        If _isClosing Then
            Exit Sub
        End If

        If _measurementBusy Then
            Exit Sub
        End If

        _measurementBusy = True

        Task.Run(Sub()
                     Dim measurement As BatteryMeasurement = Nothing
                     Dim readError As Exception = Nothing

                     Try
                         measurement = ReadCurrentBatteryMeasurement()
                     Catch ex As Exception
                         readError = ex
                     End Try

                     Try
                         If IsDisposed OrElse Not IsHandleCreated Then
                             Exit Sub
                         End If

                         BeginInvoke(New Action(Sub()
                                                    ' The reading is handed on, so the next tick may
                                                    ' start the next one.
                                                    _measurementBusy = False
                                                    ' Without a reading, the pending value is cleared
                                                    ' and the no-battery view is shown; if the read
                                                    ' threw, the header shows its message.
                                                    If measurement Is Nothing Then
                                                        _pendingLatestMeasurement = Nothing
                                                        ShowNoBatteryFound()
                                                        If readError IsNot Nothing Then SetHeaderStatus("Akku konnte nicht gelesen werden: " & readError.Message, False)
                                                        Exit Sub
                                                    End If

                                                    ' The two-argument If falls back to the raw reading
                                                    ' when TryGetValidMeasurementForDisplay returns
                                                    ' Nothing, so the same object becomes both the
                                                    ' pending and the latest processed measurement.
                                                    Dim validMeasurement As BatteryMeasurement = If(TryGetValidMeasurementForDisplay(measurement), measurement)
                                                    _pendingLatestMeasurement = validMeasurement
                                                    _latestProcessedMeasurement = validMeasurement
                                                    _latestMeasurementReceivedAt = DateTime.Now
                                                    LastUpdateTime = DateTime.Now
                                                    lblStatus.Text = "Messung aktiv"

                                                    ' Das kurze 1-Sekunden-Budget nur für echte Statuswechsel blockieren.
                                                    ' Sonst blockiert der Watchdog den normalen aktiven Messbetrieb.
                                                    UpdateHeaderStatusIfAllowed("Messbereitschaft")

                                                    ' _batteryPresent is Nothing before the first
                                                    ' reading and False after removal, so in both cases
                                                    ' the battery identity is read again when a reading
                                                    ' arrives.
                                                    Dim wasBatteryPresent As Boolean? = _batteryPresent

                                                    If wasBatteryPresent Is Nothing OrElse Not wasBatteryPresent.Value Then
                                                        StartBatteryIdentityRead()
                                                    End If

                                                    _batteryPresent = True
                                                    _batteryRemovalConfirmed = False
                                                    _batteryChanging = False
                                                    _meldungBatteriewechselGezeigt = ""
                                                End Sub))
                     Catch
                         ' If posting to the UI thread fails, the busy flag is reset here so later
                         ' ticks can measure again.
                         _measurementBusy = False
                     End Try
                 End Sub)
    End Sub

End Class
