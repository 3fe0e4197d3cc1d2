' Builds the two upper cards of the main form and fills the hint card's aging preview from saved
' history. The rating card holds identity, status and trend labels plus a circular SOC gauge. The
' hint card is a tab control whose own tab strip is shrunk almost to nothing; a row of buttons
' above it switches between four pages instead. UpdateHintCardMode ties the rest together: it
' loads history entries, reads a SOH value and timestamp from each, thins the sorted points to the
' configured bar count, and draws them. It returns early while the hint panels are Nothing, so
' BuildTopCards must run before it.
Imports System.IO.Compression
Imports System.Net.Http

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Creates every control of both cards in a fixed order. The page fields must be assigned
    ''' before the saved tab is restored. The action buttons are only styled, captioned, wired and
    ''' re-parented here, so they must already exist when this runs.
    ''' </summary>
    Private Sub BuildTopCards()
        cardRating = CreateCard("cardRating")
        pnlRoot.Controls.Add(cardRating)

        Dim header As Label = CreateHeading("Akkubewertung")
        header.SetBounds(24, 20, 250, 28)
        cardRating.Controls.Add(header)

        ' With AutoSize off and AutoEllipsis on, a long identity text is cut off with "..." inside
        ' the 360 px width instead of overflowing into the gauge.
        lblBatteryIdentity = New Label With {
            .Name = "lblBatteryIdentity",
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 8.8F, FontStyle.Regular),
            .ForeColor = _muted,
            .Text = _batteryIdentityText,
            .TextAlign = ContentAlignment.MiddleLeft,
            .AutoEllipsis = True
        }
        lblBatteryIdentity.SetBounds(26, 50, 360, 22)
        cardRating.Controls.Add(lblBatteryIdentity)

        ' Starts with a fixed rating text until the label is overwritten.
        lblRatingValue = New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 20.0F, FontStyle.Bold),
            .ForeColor = _text,
            .Text = "Akkuzustand: Gut",
            .TextAlign = ContentAlignment.MiddleLeft
        }
        lblRatingValue.SetBounds(26, 82, 360, 44)
        cardRating.Controls.Add(lblRatingValue)

        lblRatingTrend = New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 12.0F, FontStyle.Bold),
            .ForeColor = _green,
            .Text = "Tendenz stabil",
            .TextAlign = ContentAlignment.MiddleLeft
        }
        lblRatingTrend.SetBounds(27, 128, 280, 30)
        cardRating.Controls.Add(lblRatingTrend)

        lblRatingInfo = New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 10.0F, FontStyle.Regular),
            .ForeColor = _muted,
            .Text = "Bewertung aus SOC-Verlauf und" & Environment.NewLine &
                     "entnommener Energie",
            .TextAlign = ContentAlignment.TopLeft
        }
        lblRatingInfo.SetBounds(28, 174, 390, 70)
        cardRating.Controls.Add(lblRatingInfo)

        ' Animation is switched off and the value starts at 78, matching the "78%" start text of
        ' lblSocText below. No bounds are set for the gauge in this method.
        prgSoc = New Guna.UI2.WinForms.Guna2CircleProgressBar With {
            .Name = "prgSoc",
            .FillColor = Color.FromArgb(224, 224, 224),
            .FillThickness = 18,
            .ProgressColor = Color.FromArgb(75, 172, 69),
            .ProgressColor2 = Color.FromArgb(54, 150, 48),
            .ProgressThickness = 18,
            .Value = 78,
            .BackColor = Color.Transparent,
            .Animated = False,
            .AnimationSpeed = 0.0F
        }
        cardRating.Controls.Add(prgSoc)

        lblSocText = New Label With {
            .AutoSize = False,
            .BackColor = Color.Transparent,
            .Font = New Font("Segoe UI", 22.0F, FontStyle.Bold),
            .ForeColor = _text,
            .Text = "SOC" & Environment.NewLine & "78%",
            .TextAlign = ContentAlignment.MiddleCenter
        }
        ' The SOC text is a child of the gauge, so it moves with it and is drawn over the ring. No
        ' bounds are set for it here.
        prgSoc.Controls.Add(lblSocText)

        cardHint = CreateCard("cardHint")
        pnlRoot.Controls.Add(cardHint)

        ' An item size of 1x1 with fixed size mode and a 1 pt font shrinks the built-in tab strip
        ' to near nothing. pnlHintTabHeader and its buttons act as the visible header instead.
        tabHint = New Guna.UI2.WinForms.Guna2TabControl With {
            .Name = "tabHint",
            .ItemSize = New Size(1, 1),
            .Font = New Font("Segoe UI", 1.0F, FontStyle.Regular),
            .Alignment = TabAlignment.Top,
            .SizeMode = TabSizeMode.Fixed
        }

        ' Each styling assignment sits in a try with an empty catch. If a property throws, the
        ' rest of the method still builds the cards, but the remaining styles in that block are
        ' skipped.
        Try
            tabHint.TabMenuBackColor = Color.White
            tabHint.TabButtonSelectedState.FillColor = Color.FromArgb(18, 84, 141)
            tabHint.TabButtonSelectedState.ForeColor = Color.White
            tabHint.TabButtonSelectedState.BorderColor = Color.FromArgb(226, 230, 236)
            tabHint.TabButtonSelectedState.Font = New Font("Segoe UI", 8.7F, FontStyle.Bold)
            tabHint.TabButtonIdleState.FillColor = Color.FromArgb(245, 247, 249)
            tabHint.TabButtonIdleState.ForeColor = Color.FromArgb(70, 76, 86)
            tabHint.TabButtonIdleState.BorderColor = Color.FromArgb(226, 230, 236)
            tabHint.TabButtonIdleState.Font = New Font("Segoe UI", 8.7F, FontStyle.Regular)
            tabHint.TabButtonHoverState.FillColor = Color.FromArgb(232, 240, 248)
            tabHint.TabButtonHoverState.ForeColor = Color.FromArgb(18, 84, 141)
            tabHint.TabButtonHoverState.BorderColor = Color.FromArgb(218, 224, 230)
            tabHint.TabButtonHoverState.Font = New Font("Segoe UI", 8.7F, FontStyle.Bold)
        Catch
        End Try

        Try
            ' The remaining tab drawing goes through tabHint_DrawItem. SelectedIndexChanged is
            ' wired here so other code can react when the page changes.
            tabHint.DrawMode = TabDrawMode.OwnerDrawFixed
            AddHandler tabHint.DrawItem, AddressOf tabHint_DrawItem
            AddHandler tabHint.SelectedIndexChanged, AddressOf tabHint_SelectedIndexChanged
        Catch
        End Try

        cardHint.Controls.Add(tabHint)

        pnlHintTabHeader = New Guna.UI2.WinForms.Guna2Panel With {
            .Name = "pnlHintTabHeader",
            .FillColor = Color.Transparent,
            .BorderThickness = 0
        }
        cardHint.Controls.Add(pnlHintTabHeader)
        ' Brought to the front so the button row lies above the shrunken tab strip in z-order.
        pnlHintTabHeader.BringToFront()

        btnHintTabHelp = CreateHintTabButton("btnHintTabHelp", "Hilfe")
        btnHintTabAging = CreateHintTabButton("btnHintTabAging", "SOH-Verlauf")
        btnHintTabUsage = CreateHintTabButton("btnHintTabUsage", "Akku-Nutzung")
        btnHintTabActions = CreateHintTabButton("btnHintTabActions", "Aktionen")

        ' The lambdas read the page fields when clicked, not now. The fields are still Nothing at
        ' this point and are assigned a few lines below, before any click can happen.
        AddHandler btnHintTabHelp.Click, Sub() SelectHintTab(tabPageHelp)
        AddHandler btnHintTabAging.Click, Sub() SelectHintTab(tabPageAging)
        AddHandler btnHintTabUsage.Click, Sub() SelectHintTab(tabPageUsage)
        AddHandler btnHintTabActions.Click, Sub() SelectHintTab(tabPageActions)

        pnlHintTabHeader.Controls.Add(btnHintTabHelp)
        pnlHintTabHeader.Controls.Add(btnHintTabAging)
        pnlHintTabHeader.Controls.Add(btnHintTabUsage)
        pnlHintTabHeader.Controls.Add(btnHintTabActions)

        tabPageHelp = New TabPage("Hilfe")
        tabPageAging = New TabPage("SOH-Verlauf")
        tabPageUsage = New TabPage("Akku-Nutzung")
        tabPageActions = New TabPage("Aktionen")
        tabPageHelp.BackColor = Color.White
        tabPageAging.BackColor = Color.White
        tabPageUsage.BackColor = Color.White
        tabPageActions.BackColor = Color.White
        tabHint.TabPages.Add(tabPageHelp)
        tabHint.TabPages.Add(tabPageAging)
        tabHint.TabPages.Add(tabPageUsage)
        tabHint.TabPages.Add(tabPageActions)
        ' Runs only after all four pages are added, because the saved tab is looked up by name.
        ' Without options it falls back to the help page. UpdateHintTabButtons then marks the
        ' matching header button.
        SelectHintTabByName(If(_options IsNot Nothing, _options.LastHintTabName, "Hilfe"), False)
        UpdateHintTabButtons()

        ' Each page gets one panel docked to fill it. The page's content goes into that panel
        ' rather than directly onto the page.
        pnlHintTips = New Guna.UI2.WinForms.Guna2Panel With {
            .Name = "pnlHintTips",
            .Dock = DockStyle.Fill,
            .FillColor = Color.Transparent,
            .BorderThickness = 0
        }
        tabPageHelp.Controls.Add(pnlHintTips)

        pnlHintAging = New Guna.UI2.WinForms.Guna2Panel With {
            .Name = "pnlHintAging",
            .Dock = DockStyle.Fill,
            .FillColor = Color.Transparent,
            .BorderThickness = 0
        }
        tabPageAging.Controls.Add(pnlHintAging)

        pnlHintUsage = New Guna.UI2.WinForms.Guna2Panel With {
            .Name = "pnlHintUsage",
            .Dock = DockStyle.Fill,
            .FillColor = Color.Transparent,
            .BorderThickness = 0
        }
        tabPageUsage.Controls.Add(pnlHintUsage)

        pnlHintActions = New Guna.UI2.WinForms.Guna2Panel With {
            .Name = "pnlHintActions",
            .Dock = DockStyle.Fill,
            .FillColor = Color.Transparent,
            .BorderThickness = 0
        }
        tabPageActions.Controls.Add(pnlHintActions)

        lblHintTitle = CreateHeading("Hinweis für genauen Kapazitätstest")
        lblHintTitle.SetBounds(24, 10, 520, 26)
        pnlHintTips.Controls.Add(lblHintTitle)

        ' Numbered tip rows are spaced 32 px apart (48, 80, 112, 144). The history count label
        ' created later sits at 252, below them.
        AddHintRow(pnlHintTips, 1, "Akku auf 100 % laden", 48)
        AddHintRow(pnlHintTips, 2, "Netzteil abziehen", 80)
        AddHintRow(pnlHintTips, 3, "Notebook normal benutzen", 112)
        AddHintRow(pnlHintTips, 4, "Je länger die Entladung, desto genauer die Bewertung", 144)

        ' The power test button gets no bounds here. Its hover and pressed colors are darker
        ' shades of its red fill.
        btnHelpPowerTest = New Guna.UI2.WinForms.Guna2Button With {
            .Name = "btnHelpPowerTest",
            .Text = "Power-Test starten",
            .Font = New Font("Segoe UI", 9.4F, FontStyle.Bold),
            .ForeColor = Color.White,
            .FillColor = Color.FromArgb(170, 25, 25),
            .BorderRadius = 8,
            .Animated = False,
            .Cursor = Cursors.Hand
        }
        Try
            btnHelpPowerTest.HoverState.FillColor = Color.FromArgb(145, 20, 20)
            btnHelpPowerTest.PressedColor = Color.FromArgb(120, 15, 15)
        Catch
        End Try
        AddHandler btnHelpPowerTest.Click, AddressOf btnHelpPowerTest_Click
        pnlHintTips.Controls.Add(btnHelpPowerTest)
        btnHelpPowerTest.BringToFront()

        ' The aging, usage and actions headings are created but hidden. Each page shows only a
        ' small info line at the top, leaving room for the bars, chart or buttons.
        lblAgingTitle = CreateHeading("Akkualterung / SOH-Verlauf")
        lblAgingTitle.Visible = False
        pnlHintAging.Controls.Add(lblAgingTitle)
        lblAgingInfo = New Label With {
            .Name = "lblAgingInfo",
            .AutoSize = False,
            .Font = New Font("Segoe UI", 8.8F, FontStyle.Regular),
            .ForeColor = _muted,
            .TextAlign = ContentAlignment.MiddleLeft
        }
        lblAgingInfo.SetBounds(24, 8, 740, 22)
        pnlHintAging.Controls.Add(lblAgingInfo)

        lblUsageTitle = CreateHeading("Akku-Nutzung")
        lblUsageTitle.Visible = False
        pnlHintUsage.Controls.Add(lblUsageTitle)
        lblUsageInfo = New Label With {
            .Name = "lblUsageInfo",
            .AutoSize = False,
            .Font = New Font("Segoe UI", 8.8F, FontStyle.Regular),
            .ForeColor = _muted,
            .TextAlign = ContentAlignment.MiddleLeft
        }
        lblUsageInfo.SetBounds(24, 4, 820, 20)
        pnlHintUsage.Controls.Add(lblUsageInfo)
        ' The chart starts empty. DrawUsageProfileChart fills it each time UpdateHintCardMode
        ' runs.
        chartUsageProfile = New DataVisualization.Charting.Chart With {
            .Name = "chartUsageProfile",
            .BackColor = Color.White,
            .BorderlineWidth = 0
        }
        chartUsageProfile.SetBounds(18, 28, 640, 200)
        pnlHintUsage.Controls.Add(chartUsageProfile)

        lblActionsTitle = CreateHeading("Aktionen")
        lblActionsTitle.Visible = False
        pnlHintActions.Controls.Add(lblActionsTitle)
        lblActionsInfo = New Label With {
            .Name = "lblActionsInfo",
            .AutoSize = False,
            .Font = New Font("Segoe UI", 8.8F, FontStyle.Regular),
            .ForeColor = _muted,
            .Text = "Schnellzugriff auf Updates, Statistik, Powertest, Zurücksetzen, Druck und Datenordner.",
            .TextAlign = ContentAlignment.MiddleLeft
        }
        lblActionsInfo.SetBounds(24, 22, 760, 22)
        pnlHintActions.Controls.Add(lblActionsInfo)
        ' The reset button's text and border colors are set after PrepareDesignerActionButton.
        ' That way they win over anything that call sets, giving the button its warning look.
        PrepareDesignerActionButton(btnActionCheckUpdates, Color.FromArgb(42, 138, 54))
        PrepareDesignerActionButton(btnActionOpenSessionStats, Color.FromArgb(18, 84, 141))
        PrepareDesignerActionButton(btnActionPowerTest, Color.FromArgb(18, 84, 141))
        PrepareDesignerActionButton(btnActionResetCurrentSession, Color.FromArgb(170, 25, 25))
        PrepareDesignerActionButton(btnActionPrintOverview, Color.FromArgb(92, 98, 108))
        PrepareDesignerActionButton(btnActionOpenDataFolder, Color.FromArgb(42, 138, 54))
        btnActionCheckUpdates.Text = "Nach Updates suchen"
        btnActionOpenSessionStats.Text = "Statistik anzeigen"
        btnActionPowerTest.Text = "Powertest öffnen"
        btnActionResetCurrentSession.Text = "Werte zurücksetzen"
        btnActionPrintOverview.Text = "Übersicht drucken"
        btnActionOpenDataFolder.Text = "Datenordner öffnen"
        btnActionResetCurrentSession.ForeColor = Color.FromArgb(150, 25, 25)
        btnActionResetCurrentSession.BorderColor = Color.FromArgb(230, 190, 190)
        ' Each call adds a new handler. Running this method twice would make a single click fire
        ' each handler twice.
        AddHandler btnActionCheckUpdates.Click, AddressOf btnActionCheckUpdates_Click
        AddHandler btnActionOpenSessionStats.Click, AddressOf btnActionOpenSessionStats_Click
        AddHandler btnActionPowerTest.Click, AddressOf btnActionPowerTest_Click
        AddHandler btnActionResetCurrentSession.Click, AddressOf btnActionResetCurrentSession_Click
        AddHandler btnActionPrintOverview.Click, AddressOf btnActionPrintOverview_Click
        AddHandler btnActionOpenDataFolder.Click, AddressOf btnActionOpenDataFolder_Click
        pnlHintActions.Controls.Add(btnActionCheckUpdates)
        pnlHintActions.Controls.Add(btnActionOpenSessionStats)
        pnlHintActions.Controls.Add(btnActionPowerTest)
        pnlHintActions.Controls.Add(btnActionResetCurrentSession)
        pnlHintActions.Controls.Add(btnActionPrintOverview)
        pnlHintActions.Controls.Add(btnActionOpenDataFolder)

    End Sub

    ''' <summary>
    ''' Defaults to 30 when there are no options and clamps to 3..365. For example, a stored 1
    ''' becomes 3 and 500 becomes 365. If reading the options throws, 365 is returned.
    ''' </summary>
    Private Function GetAgingPreviewBarCount() As Integer
        Try
            Dim value As Integer = 30
            If _options IsNot Nothing Then value = _options.AgingPreviewBarCount
            If value < 3 Then value = 3
            If value > 365 Then value = 365
            Return value
        Catch
            Return 365
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the aging bars and usage chart from the current history. Any exception is
    ''' swallowed, so a failed refresh leaves the cards as they were.
    ''' </summary>
    Private Sub UpdateHintCardMode()
        Try
            If pnlHintTips Is Nothing OrElse pnlHintAging Is Nothing OrElse pnlHintUsage Is Nothing Then Return
            Dim entries = LoadHistoryEntries()
            Dim points As List(Of AgingPoint) = BuildAgingPreviewPoints(entries, GetAgingPreviewBarCount())
            ' At three or more usable points, the count hint is hidden if it was ever created.
            ' Below three, the hint is shown with the current count. Bars are drawn in both cases,
            ' so DrawAgingPreviewBars receives 0 to 2 points in the else branch.
            If points.Count >= 3 Then
                If pnlHintTips.Controls.ContainsKey("lblHistoryHintCount") Then pnlHintTips.Controls("lblHistoryHintCount").Visible = False
                DrawAgingPreviewBars(points)
            Else
                UpdateTipCardInfo(points.Count)
                DrawAgingPreviewBars(points)
            End If
            ' The usage chart is redrawn on every refresh, whatever the number of aging points.
            DrawUsageProfileChart()
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Creates the count label once and finds it by Name on later calls, so repeated refreshes
    ''' reuse a single label. With one usable point the text ends "Aktuell: 1 / 3".
    ''' </summary>
    Private Sub UpdateTipCardInfo(currentUsablePoints As Integer)
        Try
            If pnlHintTips Is Nothing Then Return
            Dim name As String = "lblHistoryHintCount"
            Dim label = TryCast(pnlHintTips.Controls(name), Label)
            If label Is Nothing Then
                label = New Label With {
                    .Name = name,
                    .AutoSize = False,
                    .Font = New Font("Segoe UI", 8.5F, FontStyle.Regular),
                    .ForeColor = _muted,
                    .TextAlign = ContentAlignment.MiddleLeft
                }
                label.SetBounds(24, 252, 580, 24)
                pnlHintTips.Controls.Add(label)
            End If
            label.Visible = True
            label.Text = "Akkualterung wird angezeigt, sobald mindestens 3 verwertbare SOH-Werte gespeichert sind. Aktuell: " & currentUsablePoints.ToString() & " / 3"
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Turns history entries into time-ordered SOH points. If there are more than maxBars, it keeps
    ''' the first and last and evenly spaced points between them. A Nothing list gives an empty
    ''' result.
    ''' </summary>
    Private Function BuildAgingPreviewPoints(entries As List(Of XElement), maxBars As Integer) As List(Of AgingPoint)
        Dim result As New List(Of AgingPoint)()

        If entries Is Nothing Then Return result

        For Each item As XElement In entries
            Dim srcName As String = ""
            Dim sohValue As Decimal = 0D
            ' Entries without a readable SOH, or with a value of 0 or less, are skipped. Values
            ' above 100 are capped, so 104.5 is stored as 100.
            If TryReadSohValue(item, sohValue, srcName) AndAlso sohValue > 0D Then
                If sohValue > 100D Then sohValue = 100D
                ' An entry with no parseable timestamp gets the time of this call. It therefore
                ' sorts as the newest point and is labelled with today's date.
                Dim ts As Date = ReadHistoryTimestamp(item)
                result.Add(New AgingPoint() With {
                    .TimeStamp = ts,
                    .Value = sohValue,
                    .Label = ts.ToString("dd.MM.yy"),
                    .Source = srcName
                })
            End If
        Next

        result = result.OrderBy(Function(x) x.TimeStamp).ToList()

        ' Repeats the 3..365 clamp so callers that pass their own count get the same bounds.
        If maxBars < 3 Then maxBars = 3
        If maxBars > 365 Then maxBars = 365

        If result.Count <= maxBars Then Return result

        ' Thinning keeps the first point, then picks maxBars - 2 middle points spread over indices
        ' 1..Count-2, then the last. Example: 10 points and maxBars 5 give middleCount 3 and
        ' sourceMiddleCount 8.
        Dim selected As New List(Of AgingPoint)()
        selected.Add(result.First())

        Dim middleCount As Integer = maxBars - 2
        Dim sourceMiddleCount As Integer = result.Count - 2

        For i As Integer = 1 To middleCount
            ' "/" is floating division and CInt rounds half to even. In the 10/5 example: i=1
            ' gives 1+0=1; i=2 gives 1+CInt(3.5)=5; i=3 gives 1+CInt(7)=8. The kept indices are 0,
            ' 1, 5, 8 and 9. With maxBars 3, Math.Max keeps the divisor at 1 and idx is 1.
            Dim idx As Integer = 1 + CInt((i - 1) * (sourceMiddleCount - 1) / Math.Max(1, middleCount - 1))
            If idx < 1 Then idx = 1
            ' The clamp keeps middle picks off index 0 and the last index, which are added
            ' separately.
            If idx > result.Count - 2 Then idx = result.Count - 2
            Dim p = result(idx)
            ' Compared by reference, so an index produced twice by rounding is added once. The
            ' result can then hold fewer than maxBars points.
            If Not selected.Any(Function(x) x Is p) Then selected.Add(p)
        Next

        selected.Add(result.Last())
        ' Sorting restores time order after the last point is appended. Take caps the count at
        ' maxBars.
        Return selected.OrderBy(Function(x) x.TimeStamp).Take(maxBars).ToList()
    End Function


    ''' <summary>
    ''' Measured SOH attribute names are tried before estimated ones. A measured value wins even if
    ''' both exist, and sourceName records which group matched.
    ''' </summary>
    Private Function TryReadSohValue(item As XElement, ByRef value As Decimal, ByRef sourceName As String) As Boolean
        If item Is Nothing Then Return False

        If TryReadDecimalAttribute(item, {"measuredSohPercent", "measuredSoh", "MessSoh", "MessSOH", "messSohPercent"}, value) Then
            sourceName = "Mess-SOH"
            Return True
        End If

        If TryReadDecimalAttribute(item, {"estimatedSohPercent", "estimatedSoh", "WindowsSoh", "windowsSohPercent", "SohPercent", "SOH", "soh"}, value) Then
            sourceName = "geschätzt"
            Return True
        End If

        Return False
    End Function


    ''' <summary>
    ''' For each name in order, the attribute is read first, then a child element of the same name.
    ''' The first text that parses wins. A text that is present but unparseable moves on to the next
    ''' name. Example: "87,5 %" becomes "87.5 " after trimming and replacements, which
    ''' NumberStyles.Number accepts as 87.5.
    ''' </summary>
    Private Function TryReadDecimalAttribute(item As XElement, names As IEnumerable(Of String), ByRef value As Decimal) As Boolean
        For Each name As String In names
            ' The explicit string conversion of a missing XAttribute yields Nothing, which the
            ' whitespace check then treats as absent.
            Dim raw As String = CStr(item.Attribute(name))
            If String.IsNullOrWhiteSpace(raw) Then
                Dim element = item.Element(name)
                If element IsNot Nothing Then raw = element.Value
            End If
            If Not String.IsNullOrWhiteSpace(raw) Then
                raw = raw.Trim().Replace("%", "").Replace(",", ".")
                If Decimal.TryParse(raw, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, value) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Tries German round-trip parsing first, so a German date such as "03.05.24" is read as
    ''' day.month and ISO timestamps keep their offset or UTC kind. The invariant culture is
    ''' tried second.
    ''' </summary>
    Private Function ReadHistoryTimestamp(item As XElement) As DateTime
        Dim d As Date = Date.MinValue

        ' Names are tried in this order, attribute before child element, and the first text that
        ' parses in either culture is returned.
        Dim names() As String = {"timestamp", "timeStamp", "createdAt", "created_at", "date"}
        For Each name As String In names
            Dim raw As String = CStr(item.Attribute(name))
            If String.IsNullOrWhiteSpace(raw) Then
                Dim element = item.Element(name)
                If element IsNot Nothing Then raw = element.Value
            End If
            If Not String.IsNullOrWhiteSpace(raw) Then
                If Date.TryParse(raw, Globalization.CultureInfo.GetCultureInfo("de-DE"), Globalization.DateTimeStyles.RoundtripKind, d) Then
                    Return d
                End If
                If Date.TryParse(raw, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind, d) Then
                    Return d
                End If
            End If
        Next

        ' Reached only when no name yields a parseable date. The caller then places the point at
        ' the current time.
        Return Date.Now
    End Function


End Class
