' Builds the form's card-based dashboard at runtime and manages its hint tab strip. The Build
' methods create the metric cards, the session and nominal-data info cards, the chart card with
' its series check boxes, and the cycle footer, add each to pnlRoot, and store the labels and
' controls in form fields that other code updates later. Shared factories keep the styling
' uniform, and BuildMetricCards finds its labels again by the name prefixes that CreateMetricCard
' assigns. The hint tab methods select a tab by page or by name, save the last choice through
' _options, and restyle the tab buttons so only the selected one is highlighted.
Partial Public Class frmMain
    Inherits Form

    Private Sub AddUsagePiePoint(series As DataVisualization.Charting.Series,
                             name As String,
                             value As Double,
                             color As System.Drawing.Color,
                             percentText As String)

        ' A missing series is ignored, so callers can pass a chart series that may not exist yet.
        If series Is Nothing Then Exit Sub
        ' Zero and negative values add no slice at all, so the pie and its legend only list parts
        ' that actually occurred.
        If value <= 0 Then Exit Sub

        ' AddY returns the index of the new point, and that index is used to style the same point
        ' below.
        Dim pointIndex As Integer = series.Points.AddY(value)

        With series.Points(pointIndex)
            ' The legend shows the name and the percentage together, while the slice label shows
            ' only the percentage. For example, name "Idle" with "25 %" gives the legend text
            ' "Idle (25 %)".
            .LegendText = name & " (" & percentText & ")"
            .Label = percentText
            .Color = color
        End With

    End Sub

    Private Function GetUsagePercentText(partSeconds As Long, totalSeconds As Long) As String

        ' A zero or negative total would divide by zero, so it returns a fixed "0 %" instead.
        If totalSeconds <= 0 Then Return "0 %"

        ' Multiplying by the Decimal literal 100D turns the Long into a Decimal first, so a large
        ' Long cannot overflow here. For example, 450 of 1800 seconds gives 25 and 1 of 3 gives
        ' 33.33…
        Dim percent As Decimal = (partSeconds * 100D) / totalSeconds

        ' "N0" shows no decimal places, and the de-DE culture uses '.' as the thousands separator.
        ' For example, 25 becomes "25 %".
        Return percent.ToString("N0", Globalization.CultureInfo.GetCultureInfo("de-DE")) & " %"

    End Function

    Private Sub BuildMetricCards()

        ' Each tuple holds the card name, the caption, the initial value text, the icon glyph and
        ' the accent color, in the order CreateMetricCard expects them.
        Dim cards = {
            ("cardVoltage", "Spannung", "11,82 V", "▯", _green),
            ("cardCurrent", "Entladestrom", "1,42 A", "⇄", _blue),
            ("cardPower", "Leistung", "16,8 W", "ϟ", _orange),
            ("cardEnergy", "Entnommene Energie", "18,4 Wh", "▣", _purple),
            ("cardDuration", "Entladezeit", "01:24:00", "◷", _blue),
            ("cardEstimated", "Gemessene Kapazität", "0 mAh", "▭", _teal),
            ("cardCpu", "CPU-Auslastung", "18 %", "▦", _blue),
            ("cardTemp", "Temperatur", "41 °C", "♨", _red)
        }

        For Each item In cards
            ' No bounds are set here; the card is only created and added.
            Dim card = CreateMetricCard(item.Item1, item.Item2, item.Item3, item.Item4, item.Item5)
            pnlRoot.Controls.Add(card)

            ' The labels are found through the "lblLabel_" and "lblValue_" names that
            ' CreateMetricCard gives them. If either side's naming changes, the Controls lookup
            ' finds nothing and the field is left Nothing.
            Select Case item.Item1
                Case "cardVoltage"
                    lblVoltageValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

                Case "cardCurrent"
                    ' Only the current, power, energy and duration cards also keep their caption
                    ' label in a field; the other cards keep just the value label.
                    lblCurrentCaption = DirectCast(card.Controls("lblLabel_" & item.Item1), Label)
                    lblCurrentValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

                Case "cardPower"
                    lblPowerCaption = DirectCast(card.Controls("lblLabel_" & item.Item1), Label)
                    lblPowerValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

                Case "cardEnergy"
                    lblEnergyCaption = DirectCast(card.Controls("lblLabel_" & item.Item1), Label)
                    lblEnergyValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

                Case "cardDuration"
                    lblDurationCaption = DirectCast(card.Controls("lblLabel_" & item.Item1), Label)
                    lblDurationValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

                Case "cardEstimated"
                    lblMeasuredCapacityValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

                Case "cardCpu"
                    lblCpuValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

                Case "cardTemp"
                    lblTempValue = DirectCast(card.Controls("lblValue_" & item.Item1), Label)

            End Select

        Next

    End Sub

    Private Sub BuildRightInfoCards()
        ' -----------------------------------------------------------------
        ' Akkusession
        ' -----------------------------------------------------------------
        cardSession = CreateCard("cardSession")
        pnlRoot.Controls.Add(cardSession)

        Dim headingSession = CreateHeading("Akkusession")
        ' The heading ends at x = 22 + 190 = 212, so the info label placed at x = 210 overlaps it
        ' by two pixels.
        headingSession.SetBounds(22, 18, 190, 28)
        cardSession.Controls.Add(headingSession)

        lblSessionStatsInfo = New Label With {
            .Name = "lblSessionStatsInfo",
            .AutoSize = False,
            .Text = "ⓘ",
            .Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold),
            .ForeColor = System.Drawing.Color.FromArgb(18, 84, 141),
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter,
            .Cursor = Cursors.Hand
        }
        lblSessionStatsInfo.SetBounds(210, 18, 26, 26)
        AddHandler lblSessionStatsInfo.Click, AddressOf lblSessionStatsInfo_Click
        cardSession.Controls.Add(lblSessionStatsInfo)
        ' BringToFront draws the info glyph above the overlapping heading, so it stays visible and
        ' clickable.
        lblSessionStatsInfo.BringToFront()

        ' The session rows sit 30 px apart (54, 84, 114, 144). Only the returned value labels are
        ' kept, so later updates change just the right-hand text.
        lblSessionStartSoc = AddInfoRow(cardSession, "⚑", "Start-SOC:", "-", 54)
        lblSessionCurrentSoc = AddInfoRow(cardSession, "▱", "Aktueller SOC:", "-", 84)
        lblSessionSocUsed = AddInfoRow(cardSession, "◷", "Kap. gemessen:", "0 %", 114)
        lblSessionEstimatedWh = AddInfoRow(cardSession, "◴", "Kap. geschätzt:", "-", 144)


        ' -----------------------------------------------------------------
        ' Akku-Nenndaten
        ' -----------------------------------------------------------------
        cardNominal = CreateCard("cardNominal")
        pnlRoot.Controls.Add(cardNominal)

        Dim headingNominal = CreateHeading("Akku-Nenndaten")
        headingNominal.SetBounds(22, 18, 260, 28)
        cardNominal.Controls.Add(headingNominal)

        ' An empty icon text skips the icon, which moves the caption left to x = 18. These rows
        ' are 23 px apart.
        lblNominalDesignWh = AddInfoRow(cardNominal, "", "Nennenergie:", "56 Wh", 52)
        lblNominalCapacityAh = AddInfoRow(cardNominal, "", "Nennkapazität:", "5,0 Ah", 75)
        lblNominalVoltage = AddInfoRow(cardNominal, "", "Nennspannung:", "11,1 V", 98)

        ' This button uses its own border color and green text instead of the CreateActionButton
        ' style.
        btnEditNominal = New Guna.UI2.WinForms.Guna2Button With {
            .Name = "btnEditNominal",
            .Text = "✎  Bearbeiten / ergänzen",
            .Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular),
            .ForeColor = _green,
            .FillColor = System.Drawing.Color.White,
            .BorderColor = System.Drawing.Color.FromArgb(120, 180, 120),
            .BorderThickness = 1,
            .BorderRadius = 7,
            .Animated = False
        }
        btnEditNominal.SetBounds(22, 206, 240, 38)
        AddHandler btnEditNominal.Click, AddressOf btnEditNominal_Click
        cardNominal.Controls.Add(btnEditNominal)

    End Sub

    Private Sub BuildChartCard()

        cardChart = CreateCard("cardChart")
        pnlRoot.Controls.Add(cardChart)

        Dim headingChart = CreateHeading("Verlauf der aktuellen Akkusession")
        headingChart.SetBounds(24, 18, 520, 28)
        cardChart.Controls.Add(headingChart)

        lblAxisLeftInfo = New Label With {
            .Name = "lblAxisLeftInfo",
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 8.2!, System.Drawing.FontStyle.Bold),
            .ForeColor = _colVoltage,
            .Text = "Links: SOC, V, A",
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        }
        cardChart.Controls.Add(lblAxisLeftInfo)

        lblAxisRightInfo = New Label With {
            .Name = "lblAxisRightInfo",
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 8.2!, System.Drawing.FontStyle.Bold),
            .ForeColor = _colPower,
            .Text = "Rechts: W, CPU, °C",
            .TextAlign = System.Drawing.ContentAlignment.MiddleRight
        }
        cardChart.Controls.Add(lblAxisRightInfo)

        ' The third argument is the initial checked state. Temperature starts unchecked and, on
        ' the next lines, is also hidden, so its series choice is not offered in the UI.
        chkSoc = CreateChartCheckBox("SOC %", _colSoc, True)
        chkVoltage = CreateChartCheckBox("Spannung V", _colVoltage, True)
        chkCurrent = CreateChartCheckBox("Strom A", _colCurrent, True)
        chkPower = CreateChartCheckBox("Leistung W", _colPower, True)
        chkCpu = CreateChartCheckBox("CPU %", _colCpu, True)
        chkTemp = CreateChartCheckBox("Temperatur °C", _colTemp, False)
        chkTemp.Visible = False

        cardChart.Controls.Add(chkSoc)
        cardChart.Controls.Add(chkVoltage)
        cardChart.Controls.Add(chkCurrent)
        cardChart.Controls.Add(chkPower)
        cardChart.Controls.Add(chkCpu)
        cardChart.Controls.Add(chkTemp)

        ' The saved check box states are loaded when there are no options at all or when the
        ' options allow it. The call comes after all six check boxes exist.
        If _options Is Nothing OrElse _options.SaveChartCheckboxes Then
            LoadChartCheckboxSettings()
        End If

        chartBattery = New DataVisualization.Charting.Chart With {
            .Name = "chartBattery",
            .BackColor = System.Drawing.Color.White,
            .BorderlineWidth = 0
        }
        ' The chart is created and added to the card before SetupBatteryChart is called on it.
        chartBattery.SetBounds(22, 88, 1200, 190)
        cardChart.Controls.Add(chartBattery)

        SetupBatteryChart()


    End Sub


    Private Sub BuildFooter()

        pnlFooter = CreateCard("pnlFooter")
        ' The footer overrides the card fill with a lighter gray to set it apart from the other
        ' cards.
        pnlFooter.FillColor = System.Drawing.Color.FromArgb(250, 250, 250)
        pnlRoot.Controls.Add(pnlFooter)

        lblCycleFooterTitle = New Label With {
            .Name = "lblCycleFooterTitle",
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold),
            .ForeColor = System.Drawing.Color.FromArgb(45, 52, 62),
            .Text = "Automatische Akku-Lernmessung",
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        }
        pnlFooter.Controls.Add(lblCycleFooterTitle)

        ' The bar runs from 0 to 100, so the value is a percentage. It starts empty until
        ' UpdateCycleFooterProgress runs.
        prgCycleTotal = New Guna.UI2.WinForms.Guna2ProgressBar With {
            .Name = "prgCycleTotal",
            .Minimum = 0,
            .Maximum = 100,
            .Value = 0,
            .FillColor = System.Drawing.Color.FromArgb(226, 230, 235),
            .ProgressColor = System.Drawing.Color.FromArgb(18, 84, 141),
            .ProgressColor2 = System.Drawing.Color.FromArgb(42, 138, 54),
            .BorderRadius = 5
        }
        pnlFooter.Controls.Add(prgCycleTotal)

        lblCycleFooterDetails = New Label With {
            .Name = "lblCycleFooterDetails",
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 8.7!, System.Drawing.FontStyle.Regular),
            .ForeColor = System.Drawing.Color.FromArgb(72, 72, 72),
            .Text = "Zyklusfortschritt: Laden 0 % · Entladen 0 %",
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        }
        pnlFooter.Controls.Add(lblCycleFooterDetails)

        Dim sepFooter As New Guna.UI2.WinForms.Guna2VSeparator With {
            .Name = "sepFooter"
        }
        sepFooter.FillColor = _border
        pnlFooter.Controls.Add(sepFooter)

        lblCycleFooterHint = New Label With {
            .Name = "lblCycleFooterHint",
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 8.8!, System.Drawing.FontStyle.Regular),
            .ForeColor = System.Drawing.Color.FromArgb(72, 72, 72),
            .Text = "Sobald 100 % Ladung und 100 % Entladung gesammelt sind, öffnet sich die Zyklusauswertung.",
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        }
        pnlFooter.Controls.Add(lblCycleFooterHint)

        ' This is called only once all footer controls exist, so the initial progress is shown as
        ' soon as the footer is built.
        UpdateCycleFooterProgress()

    End Sub

    Private Function CreateHintTabButton(name As String, text As String) As Guna.UI2.WinForms.Guna2Button

        ' BorderRadius 0 gives square tab buttons, and no hover colors are set, unlike the action
        ' buttons.
        Return New Guna.UI2.WinForms.Guna2Button With {
        .Name = name,
        .Text = text,
        .Font = New System.Drawing.Font("Segoe UI", 8.8!, System.Drawing.FontStyle.Bold),
        .ForeColor = System.Drawing.Color.FromArgb(70, 76, 86),
        .FillColor = System.Drawing.Color.FromArgb(250, 251, 252),
        .BorderColor = System.Drawing.Color.FromArgb(218, 224, 230),
        .BorderThickness = 1,
        .BorderRadius = 0,
        .Animated = False,
        .Cursor = Cursors.Hand
    }

    End Function

    Private Sub SelectHintTab(page As TabPage)
        ' The one-argument overload always saves the choice; the name-based selection calls the
        ' two-argument form to control this.
        SelectHintTab(page, True)
    End Sub

    ''' <summary>
    ''' The steps run in order: switch the tab, save the choice if asked, restyle the tab buttons,
    ''' then queue the content layout. Any exception is caught here and ignored.
    ''' </summary>
    Private Sub SelectHintTab(page As TabPage, saveSelection As Boolean)

        Try

            If page Is Nothing Then Exit Sub
            If tabHint Is Nothing Then Exit Sub

            tabHint.SelectedTab = page

            If saveSelection Then
                SaveLastHintTabSelection(GetHintTabName(page))
            End If

            UpdateHintTabButtons()

            ' WICHTIG:
            ' Versteckten Textbereich neu aufbauen.
            ' Erst nach dem Tab-Wechsel.
            BeginInvoke(Sub()

                            ' BeginInvoke queues this call on the form's message loop instead of
                            ' running it now. BeginInvoke throws if the form has no window handle
                            ' yet, and the surrounding Catch swallows that.
                            RefreshHintTabContentLayout()

                        End Sub)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SelectHintTabByName(tabName As String, saveSelection As Boolean)

        Try

            ' Nothing is turned into an empty string, which falls through to the help tab. Both
            ' the long names written by GetHintTabName and the short aliases are accepted.
            Select Case If(tabName, "").Trim()

                Case "SOH-Verlauf", "SOH"
                    SelectHintTab(tabPageAging, saveSelection)

                Case "Akku-Nutzung", "Nutzung"
                    SelectHintTab(tabPageUsage, saveSelection)

                Case "Aktionen"
                    SelectHintTab(tabPageActions, saveSelection)

                Case Else
                    SelectHintTab(tabPageHelp, saveSelection)

            End Select

        Catch ex As Exception

            ' If selection fails, it falls back to the help tab directly, without saving the
            ' choice or restyling the buttons.
            If tabHint IsNot Nothing AndAlso tabPageHelp IsNot Nothing Then
                tabHint.SelectedTab = tabPageHelp
            End If

        End Try

    End Sub

    Private Function GetHintTabName(page As TabPage) As String

        ' These names match the ones SelectHintTabByName accepts, so a saved name selects the same
        ' page again. Any other page, including Nothing, maps to "Hilfe".
        If page Is tabPageAging Then Return "SOH-Verlauf"
        If page Is tabPageUsage Then Return "Akku-Nutzung"
        If page Is tabPageActions Then Return "Aktionen"

        Return "Hilfe"

    End Function

    Private Sub SaveLastHintTabSelection(tabName As String)

        Try

            If _options Is Nothing Then Exit Sub

            ' A null or blank name is stored as "Hilfe". Trim is only reached for non-blank names,
            ' so a null name never calls Trim.
            Dim normalizedName As String = If(String.IsNullOrWhiteSpace(tabName), "Hilfe", tabName.Trim())

            ' If the stored name already matches (ignoring case), nothing is saved, so clicking
            ' the current tab again does not write the options.
            If String.Equals(_options.LastHintTabName, normalizedName, StringComparison.OrdinalIgnoreCase) Then
                Exit Sub
            End If

            _options.LastHintTabName = normalizedName
            _options.Save()

        Catch ex As Exception

            ' Persistenzfehler nicht hart loggen, UI muss stabil bleiben.

        End Try

    End Sub

    Private Sub UpdateHintTabButtons()

        Try

            ' Each button is compared with the selected page, so at most one is highlighted. If
            ' tabHint is Nothing, all four show the unselected style.
            SetHintTabButtonState(btnHintTabHelp, tabHint IsNot Nothing AndAlso tabHint.SelectedTab Is tabPageHelp)
            SetHintTabButtonState(btnHintTabAging, tabHint IsNot Nothing AndAlso tabHint.SelectedTab Is tabPageAging)
            SetHintTabButtonState(btnHintTabUsage, tabHint IsNot Nothing AndAlso tabHint.SelectedTab Is tabPageUsage)
            SetHintTabButtonState(btnHintTabActions, tabHint IsNot Nothing AndAlso tabHint.SelectedTab Is tabPageActions)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub SetHintTabButtonState(btn As Guna.UI2.WinForms.Guna2Button, selected As Boolean)

        ' A missing button is skipped, so tab buttons that were not created do not stop the others
        ' from being styled.
        If btn Is Nothing Then Exit Sub

        If selected Then

            btn.FillColor = System.Drawing.Color.FromArgb(18, 84, 141)
            btn.ForeColor = System.Drawing.Color.White
            btn.BorderColor = System.Drawing.Color.FromArgb(18, 84, 141)
            ' Besides the fill and border colors, the font weight changes too: bold when selected,
            ' regular otherwise.
            btn.Font = New System.Drawing.Font("Segoe UI", 8.8!, System.Drawing.FontStyle.Bold)

        Else

            btn.FillColor = System.Drawing.Color.FromArgb(246, 248, 250)
            btn.ForeColor = System.Drawing.Color.FromArgb(70, 76, 86)
            btn.BorderColor = System.Drawing.Color.FromArgb(218, 224, 230)
            btn.Font = New System.Drawing.Font("Segoe UI", 8.8!, System.Drawing.FontStyle.Regular)

        End If

    End Sub

    ''' <summary>
    ''' This applies the same look that CreateActionButton gives new buttons, but to a button that
    ''' already exists, with accentColor used only for the hover state.
    ''' </summary>
    Private Sub PrepareDesignerActionButton(btn As Guna.UI2.WinForms.Guna2Button, accentColor As System.Drawing.Color)

        If btn Is Nothing Then Exit Sub

        ' Button-Animationen aus,
        ' damit langsame Rechner nicht durch UI-Arbeit ausgebremst werden.

        btn.Font = New System.Drawing.Font("Segoe UI", 8.8!, System.Drawing.FontStyle.Bold)
        btn.ForeColor = System.Drawing.Color.FromArgb(45, 52, 62)
        btn.FillColor = System.Drawing.Color.FromArgb(248, 250, 252)
        btn.BorderColor = System.Drawing.Color.FromArgb(218, 224, 230)
        btn.BorderThickness = 1
        btn.BorderRadius = 7
        btn.Animated = False
        btn.Cursor = Cursors.Hand

        ' The hover colors are set inside their own Try, so if this fails the button keeps the
        ' base styling set above.
        Try
            btn.HoverState.FillColor = System.Drawing.Color.FromArgb(238, 244, 249)
            btn.HoverState.BorderColor = accentColor
            btn.HoverState.ForeColor = accentColor
        Catch
        End Try

    End Sub

    Private Function CreateActionButton(name As String, text As String, accentColor As System.Drawing.Color) As Guna.UI2.WinForms.Guna2Button

        ' The base style and hover colors match PrepareDesignerActionButton, so buttons made here
        ' and buttons styled there look the same.
        Dim btn As New Guna.UI2.WinForms.Guna2Button With {
        .Name = name,
        .Text = text,
        .Font = New System.Drawing.Font("Segoe UI", 8.8!, System.Drawing.FontStyle.Bold),
        .ForeColor = System.Drawing.Color.FromArgb(45, 52, 62),
        .FillColor = System.Drawing.Color.FromArgb(248, 250, 252),
        .BorderColor = System.Drawing.Color.FromArgb(218, 224, 230),
        .BorderThickness = 1,
        .BorderRadius = 7,
        .Animated = False,
        .Cursor = Cursors.Hand
    }

        Try
            btn.HoverState.FillColor = System.Drawing.Color.FromArgb(238, 244, 249)
            btn.HoverState.BorderColor = accentColor
            btn.HoverState.ForeColor = accentColor
        Catch
        End Try

        Return btn

    End Function


    Private Function CreateCard(name As String) As Guna.UI2.WinForms.Guna2Panel

        ' The transparent BackColor shows the parent's background outside the rounded corners.
        Dim card As New Guna.UI2.WinForms.Guna2Panel With {
            .Name = name,
            .FillColor = _card,
            .BorderColor = _border,
            .BorderThickness = 1,
            .BorderRadius = 10,
            .BackColor = System.Drawing.Color.Transparent
        }
        ' The shadow is turned off for every card made here.
        card.ShadowDecoration.Enabled = False

        Return card

    End Function

    Private Function CreateHeading(text As String) As Label

        Return New Label With {
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold),
            .ForeColor = _text,
            .Text = text,
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        }

    End Function


    Private Sub AddHintRow(parent As Control, number As Integer, text As String, top As Integer)

        ' A radius of 12 on a 24 × 24 panel makes the badge a circle. Its name comes from number,
        ' so two rows with the same number on one parent get the same control names.
        Dim badge As New Guna.UI2.WinForms.Guna2Panel With {
            .Name = "hintBadge" & number.ToString(),
            .FillColor = _green,
            .BorderRadius = 12
        }
        badge.SetBounds(22, top, 24, 24)
        parent.Controls.Add(badge)

        Dim badgeText As New Label With {
            .AutoSize = False,
            .BackColor = System.Drawing.Color.Transparent,
            .Font = New System.Drawing.Font("Segoe UI", 8.5!, System.Drawing.FontStyle.Bold),
            .ForeColor = System.Drawing.Color.White,
            .Text = number.ToString(),
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        }
        ' The number label fills the badge's whole client area, so MiddleCenter centers the digit
        ' in the circle.
        badgeText.SetBounds(0, 0, 24, 24)
        badge.Controls.Add(badgeText)
        badgeText.BringToFront()

        Dim hintText As New Label With {
            .Name = "hintText" & number.ToString(),
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 9.2!, System.Drawing.FontStyle.Regular),
            .ForeColor = System.Drawing.Color.FromArgb(45, 52, 62),
            .Text = text,
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        }
        ' Starting one pixel above the badge with a height of 26 centers the text against the 24
        ' px badge. The width is the parent's width minus 84 but at least 300, so a parent 500
        ' wide gives 416 and one 300 wide gives 300.
        hintText.SetBounds(60, top - 1, Math.Max(300, parent.Width - 84), 26)
        parent.Controls.Add(hintText)

    End Sub


    ''' <summary>
    ''' The icon, caption and value labels are named "lblIcon_", "lblLabel_" and "lblValue_" plus
    ''' the card name, which is what BuildMetricCards searches for. No bounds are set on them here.
    ''' </summary>
    Private Function CreateMetricCard(name As String, labelText As String, valueText As String, iconText As String, accent As System.Drawing.Color) As Guna.UI2.WinForms.Guna2Panel

        Dim card = CreateCard(name)

        Dim icon As New Label With {
            .Name = "lblIcon_" & name,
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 20.0!, System.Drawing.FontStyle.Bold),
            .ForeColor = accent,
            .Text = iconText,
            .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        }
        card.Controls.Add(icon)

        Dim label As New Label With {
            .Name = "lblLabel_" & name,
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 8.8!, System.Drawing.FontStyle.Regular),
            .ForeColor = _muted,
            .Text = labelText,
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
            .AutoEllipsis = True
        }
        card.Controls.Add(label)

        Dim value As New Label With {
            .Name = "lblValue_" & name,
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 15.0!, System.Drawing.FontStyle.Bold),
            .ForeColor = _text,
            .Text = valueText,
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
            .AutoEllipsis = True
        }
        card.Controls.Add(value)

        Return card

    End Function


    Private Function AddInfoRow(parent As Control,
                            iconText As String,
                            labelText As String,
                            valueText As String,
                            y As Integer) As Label

        ' A blank icon text creates no icon label, and the caption then starts at x = 18 instead
        ' of 44.
        If Not String.IsNullOrWhiteSpace(iconText) Then
            Dim icon As New Label With {
                .AutoSize = False,
                .Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular),
                .ForeColor = System.Drawing.Color.FromArgb(100, 100, 100),
                .Text = iconText,
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            }
            icon.SetBounds(16, y, 24, 24)
            parent.Controls.Add(icon)
        End If

        Dim labelX = If(String.IsNullOrWhiteSpace(iconText), 18, 44)
        Dim label As New Label With {
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 9.2!, System.Drawing.FontStyle.Regular),
            .ForeColor = System.Drawing.Color.FromArgb(75, 75, 75),
            .Text = labelText,
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft,
            .AutoEllipsis = True
        }
        ' The caption is 118 px wide, and AutoEllipsis shortens longer text with an ellipsis
        ' instead of running into the value.
        label.SetBounds(labelX, y, 118, 24)
        parent.Controls.Add(label)

        Dim value As New Label With {
            .AutoSize = False,
            .Font = New System.Drawing.Font("Segoe UI", 9.2!, System.Drawing.FontStyle.Regular),
            .ForeColor = _text,
            .Text = valueText,
            .TextAlign = System.Drawing.ContentAlignment.MiddleRight,
            .AutoEllipsis = True,
            .Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        }
        ' The x position comes from the parent's width at creation time. For example, a width of
        ' 260 puts the value at 148 and ends it at 238, leaving 22 px. The Top|Right anchor then
        ' keeps that right margin when the card is resized.
        value.SetBounds(parent.Width - 112, y, 90, 24)
        parent.Controls.Add(value)

        ' Only the value label is returned, because that is the part callers change later; the
        ' icon and caption stay as created.
        Return value

    End Function

End Class
