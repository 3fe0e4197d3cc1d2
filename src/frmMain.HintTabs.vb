' Drives the hint tab area of the main form. It draws a bar preview of state-of-health values from
' the history, rebuilds a pie chart of how usage time is split, and positions the action and help
' buttons. It also handles the action buttons for the power test, session statistics, session
' reset, printing, the data folder and the interrupted-session dialog. A tab change calls
' UpdateHintTabButtons and then queues RefreshHintTabContentLayout, which resizes the chart,
' reloads the history, redraws the bars and lays out the buttons. Printing shares the
' _printOverviewBitmap field between PrintCurrentOverview and the PrintPage handler.
Option Strict On
Option Explicit On

Imports System.Diagnostics
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports System.Text.Unicode
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Linq
Imports System.Text.Json
Imports FontAwesome.Sharp
Imports Guna.UI2.WinForms
Imports System.IO.Compression

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds every bar and label from scratch on each call, so calling it again just replaces
    ''' the previous picture. A Nothing panel or point list returns before any control is touched.
    ''' Bars are placed left to right in list order.
    ''' </summary>
    Private Sub DrawAgingPreviewBars(points As List(Of AgingPoint))
        If pnlHintAging Is Nothing OrElse points Is Nothing Then Exit Sub

        ' Pairs with ResumeLayout(False) in the Finally block, so the early exit for too few
        ' points still resumes layout.
        pnlHintAging.SuspendLayout()
        Try
            ' Walk backwards because RemoveAt shifts the later indices down. Only the title and
            ' info labels survive. Removed bars and labels are disposed here because removing a
            ' control does not dispose it; the labels' own fonts are released with them.
            For i As Integer = pnlHintAging.Controls.Count - 1 To 0 Step -1
                Dim ctrl = pnlHintAging.Controls(i)
                If ctrl IsNot lblAgingTitle AndAlso ctrl IsNot lblAgingInfo Then
                    pnlHintAging.Controls.RemoveAt(i)
                    If TypeOf ctrl Is Label Then ctrl.Font.Dispose()
                    ctrl.Dispose()
                End If
            Next

            ' The old bars are already gone at this point, so with fewer than three points the
            ' panel shows only the title and the count message, for example "Aktuell: 2 / 3".
            If points.Count < 3 Then
                If lblAgingInfo IsNot Nothing Then
                    lblAgingInfo.Text = "Noch nicht genug verwertbare SOH-Werte vorhanden. Aktuell: " & points.Count.ToString(CultureInfo.GetCultureInfo("de-DE")) & " / 3"
                End If
                Exit Sub
            End If

            ' Start and current values come from the first and last list entries as given, and
            ' they are not clamped, unlike the bar heights below.
            Dim startValue As Decimal = points.First().Value
            Dim endValue As Decimal = points.Last().Value

            If lblAgingInfo IsNot Nothing Then
                lblAgingInfo.Text = points.Count.ToString() & " Werte angezeigt  •  Start " & startValue.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " %  •  aktuell " & endValue.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " %  •  max. " & GetAgingPreviewBarCount().ToString(CultureInfo.GetCultureInfo("de-DE")) & " Balken"
            End If

            ' The 28 px left offset is mirrored on the right (56 in total). Top 54 leaves room for
            ' the title, the info line and the percent row at top - 20. The bottom reserve holds
            ' the range label at chartBottom + 6. The minimums keep bars drawable in a tiny panel
            ' even if they then overflow it.
            Dim left As Integer = 28
            Dim top As Integer = 54
            Dim availableWidth As Integer = Math.Max(220, pnlHintAging.Width - 56)
            Dim maxChartHeight As Integer = Math.Max(90, pnlHintAging.Height - 76)
            Dim chartBottom As Integer = top + maxChartHeight
            Dim gap As Integer = 4
            ' Example: panel width 456 gives availableWidth 400; ten points give (400 - 9 * 4) /
            ' 10 = 36.4, so CInt yields 36 px. The 4 px floor means many points can run past
            ' availableWidth.
            Dim barWidth As Integer = Math.Max(4, CInt((availableWidth - (points.Count - 1) * gap) / Math.Max(1, points.Count)))

            For i As Integer = 0 To points.Count - 1
                Dim sohValue As Decimal = points(i).Value
                ' Clamping to 0..100 keeps a bar from growing above the chart top or getting a
                ' negative height; the percent label also shows the clamped value.
                If sohValue > 100D Then sohValue = 100D
                If sohValue < 0D Then sohValue = 0D

                ' Example: panel height 236 gives maxChartHeight 160 and chartBottom 214; SOH 85
                ' gives a 136 px bar with y = 78. The 3 px floor keeps a 0 % bar visible.
                Dim barHeight As Integer = Math.Max(3, CInt((maxChartHeight * sohValue) / 100D))
                Dim x As Integer = left + i * (barWidth + gap)
                Dim y As Integer = chartBottom - barHeight

                ' Colour bands are 80 and above green, 60 to below 80 orange, and below 60 red.
                ' The index suffix keeps each bar name unique within one drawing.
                Dim bar As New Guna2Panel() With {
                    .Name = "agingBar" & i.ToString(),
                    .FillColor = If(sohValue >= 80D, _green, If(sohValue >= 60D, _orange, _red)),
                    .BorderRadius = 3
                }
                bar.SetBounds(x, y, barWidth, barHeight)
                pnlHintAging.Controls.Add(bar)

                ' Percent labels appear only on the first and last bars, or on every bar when
                ' there are eight or fewer, so narrow bars do not get overlapping labels.
                If i = 0 OrElse i = points.Count - 1 OrElse points.Count <= 8 Then
                    Dim percentLabel As New Label() With {
                        .AutoSize = False,
                        .BackColor = Color.Transparent,
                        .Font = New Font("Segoe UI", 7.0F, FontStyle.Regular),
                        .ForeColor = _muted,
                        .Text = sohValue.ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & "%",
                        .TextAlign = ContentAlignment.TopCenter,
                        .AutoEllipsis = False
                    }

                    Dim labelWidth As Integer = 42
                    ' Centres a 42 px label over its bar and then lets it stick out at most 8 px
                    ' past either chart edge. Example: x = 28, barWidth 36 gives 28 + 18 - 21 =
                    ' 25, which is above the left limit of 20, so it stays.
                    Dim labelLeft As Integer = x + CInt(barWidth / 2) - CInt(labelWidth / 2)
                    If labelLeft < left - 8 Then labelLeft = left - 8
                    If labelLeft + labelWidth > left + availableWidth + 8 Then labelLeft = left + availableWidth + 8 - labelWidth

                    ' All percent labels sit in one row above the chart top, not above each bar's
                    ' own height. BringToFront keeps them over any bar they overlap.
                    percentLabel.SetBounds(labelLeft, Math.Max(2, top - 20), labelWidth, 16)
                    pnlHintAging.Controls.Add(percentLabel)
                    percentLabel.BringToFront()
                End If
            Next

            ' The range label under the chart shows the first and last point labels. Its font is
            ' disposed by the removal loop on the next redraw.
            Dim lbl As New Label() With {
                .AutoSize = False,
                .Font = New Font("Segoe UI", 7.5F, FontStyle.Regular),
                .ForeColor = _muted,
                .Text = points.First().Label & "  →  " & points.Last().Label,
                .TextAlign = ContentAlignment.MiddleCenter
            }
            lbl.SetBounds(left, chartBottom + 6, availableWidth, 18)
            pnlHintAging.Controls.Add(lbl)
        Finally
            pnlHintAging.ResumeLayout(False)
        End Try
    End Sub

    ''' <summary>
    ''' Places up to six buttons in a two-column, three-row grid. Any button that is Nothing is
    ''' skipped, and any exception is swallowed so a layout pass never interrupts the caller.
    ''' </summary>
    Private Sub LayoutActionButtons()
        Try
            If pnlHintActions Is Nothing Then Exit Sub

            Dim left As Integer = 24
            Dim topStart As Integer = 62
            Dim gapX As Integer = 9
            Dim gapY As Integer = 9
            ' The 58 px comes from the 24 px left margin, the 9 px column gap and a 25 px right
            ' margin. Example: panel width 400 gives (400 - 58) / 2 = 171 px per button; the floor
            ' is 150.
            Dim buttonWidth As Integer = Math.Max(150, CInt((pnlHintActions.Width - 58) / 2))
            Dim buttonHeight As Integer = 28

            If btnActionCheckUpdates IsNot Nothing Then btnActionCheckUpdates.SetBounds(left, topStart, buttonWidth, buttonHeight)
            If btnActionOpenSessionStats IsNot Nothing Then btnActionOpenSessionStats.SetBounds(left + buttonWidth + gapX, topStart, buttonWidth, buttonHeight)
            If btnActionPowerTest IsNot Nothing Then btnActionPowerTest.SetBounds(left, topStart + buttonHeight + gapY, buttonWidth, buttonHeight)
            If btnActionResetCurrentSession IsNot Nothing Then btnActionResetCurrentSession.SetBounds(left + buttonWidth + gapX, topStart + buttonHeight + gapY, buttonWidth, buttonHeight)
            ' The third row sits at 62 + 2 * (28 + 9) = 136.
            If btnActionPrintOverview IsNot Nothing Then btnActionPrintOverview.SetBounds(left, topStart + (buttonHeight + gapY) * 2, buttonWidth, buttonHeight)
            If btnActionOpenDataFolder IsNot Nothing Then btnActionOpenDataFolder.SetBounds(left + buttonWidth + gapX, topStart + (buttonHeight + gapY) * 2, buttonWidth, buttonHeight)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The help button opens an empty power-test window, while the action button below first asks
    ''' for a file to load.
    ''' </summary>
    Private Sub btnHelpPowerTest_Click(sender As Object, e As EventArgs)
        OpenPowerTestWindow()
    End Sub

    Private Sub btnActionPowerTest_Click(sender As Object, e As EventArgs)
        OpenPowerTestFileFromMain()
    End Sub

    ''' <summary>
    ''' A blank or whitespace path uses the parameterless constructor; any other path goes to the
    ''' path constructor. The window is modal and is disposed when it closes. Construction or
    ''' display errors become a warning box instead of propagating.
    ''' </summary>
    Private Sub OpenPowerTestWindow(Optional powerTestFilePath As String = "")
        Try
            If String.IsNullOrWhiteSpace(powerTestFilePath) Then
                Using frm As New frmPowerMessung2()
                    frm.ShowDialog(Me)
                End Using
            Else
                Using frm As New frmPowerMessung2(powerTestFilePath)
                    frm.ShowDialog(Me)
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show("Der Power-Test konnte nicht geöffnet werden:" & Environment.NewLine & ex.Message, "Power-Test", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the default folder when it is missing, so the dialog's InitialDirectory points at a
    ''' real directory.
    ''' </summary>
    Private Sub OpenPowerTestFileFromMain()
        Try
            Dim powerTestFolder As String = frmPowerMessung2.GetDefaultPowerTestFolder()
            If Not Directory.Exists(powerTestFolder) Then
                Directory.CreateDirectory(powerTestFolder)
            End If

            Using dialog As New OpenFileDialog()
                dialog.Title = "Powertest öffnen"
                dialog.Filter = frmPowerMessung2.PowerTestOpenFileFilter()
                dialog.InitialDirectory = powerTestFolder
                dialog.CheckFileExists = True
                dialog.CheckPathExists = True
                dialog.Multiselect = False

                ' Cancelling the dialog ends quietly with no message.
                If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub

                Dim validationMessage As String = ""
                ' The validator can supply its own reason text; a generic German message is used
                ' only when it returns a blank one.
                If Not frmPowerMessung2.IsValidPowerTestFile(dialog.FileName, validationMessage) Then
                    If String.IsNullOrWhiteSpace(validationMessage) Then
                        validationMessage = "Die ausgewählte Datei ist keine gültige Power-Test-Datei."
                    End If
                    MessageBox.Show(validationMessage, "Powertest öffnen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' The file path is passed on only after validation; OpenPowerTestWindow reports
                ' its own errors.
                OpenPowerTestWindow(dialog.FileName)
            End Using
        Catch ex As Exception
            MessageBox.Show("Der Powertest konnte nicht geöffnet werden:" & Environment.NewLine & ex.Message, "Powertest öffnen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnActionOpenSessionStats_Click(sender As Object, e As EventArgs)
        ShowSessionStatisticsMessage()
    End Sub

    Private Sub btnActionResetCurrentSession_Click(sender As Object, e As EventArgs)
        ResetCurrentSessionFromAction()
    End Sub

    Private Sub btnActionPrintOverview_Click(sender As Object, e As EventArgs)
        PrintCurrentOverview()
    End Sub

    ''' <summary>
    ''' CreateDirectory does nothing if the folder already exists. UseShellExecute = True is needed
    ''' to open a folder path in the shell, because .NET Core defaults it to False.
    ''' </summary>
    Private Sub btnActionOpenDataFolder_Click(sender As Object, e As EventArgs)
        Try
            Directory.CreateDirectory(HistoryFolder)
            Process.Start(New ProcessStartInfo() With {
                .FileName = HistoryFolder,
                .UseShellExecute = True
            })
        Catch ex As Exception
            MessageBox.Show("Der Datenordner konnte nicht geöffnet werden:" & Environment.NewLine & ex.Message, "Datenordner öffnen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Loads both recovery files, each checked against its expected root element name. The dialog
    ''' appears only when at least one of them is usable.
    ''' </summary>
    Private Sub ShowInterruptedSessionDialogFromAction()
        Try
            Dim activeRoot As XElement = TryLoadRecoveryXmlRoot(ActiveDischargeCycleFilePath, "AkkuAktiverZyklus")
            Dim backupRoot As XElement = TryLoadRecoveryXmlRoot(BackupFilePath, "AkkuSessionBackup")

            If Not HasUsableInterruptedActiveCycle(activeRoot) AndAlso Not HasUsableSessionBackup(backupRoot) Then
                MessageBox.Show("Es wurde keine unterbrochene Messung und kein verwertbares Session-Backup gefunden.", "Letzte Messung anzeigen", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Using frm As New frmInterruptedSession(activeRoot, backupRoot)
                ' An Abort result means the user discarded the interrupted measurement. The active
                ' cycle file and its in-memory flags are cleared, while the session backup file is
                ' left alone.
                If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.Abort Then
                    DeleteActiveDischargeCycle()
                    _activeDischargeCycleLoaded = False
                    _activeDischargeCycleStartedAt = Nothing
                    SetHeaderStatus("Unterbrochene Messung wurde verworfen", False)
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Die letzte Sicherung konnte nicht angezeigt werden:" & Environment.NewLine & ex.Message, "Letzte Messung anzeigen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after a Yes answer. It zeroes the live session counters and load statistics, while
    ''' saved history entries stay as they are.
    ''' </summary>
    Private Sub ResetCurrentSessionFromAction()
        Try
            Dim answer = MessageBox.Show(
                "Soll die aktuelle Session wirklich zurückgesetzt werden?" & Environment.NewLine & Environment.NewLine &
                "Dabei werden die aktuellen Zähler für mAh, Wh, Zeit und Live-Diagramm zurückgesetzt." & Environment.NewLine &
                "Die bereits final gespeicherten Verlaufseinträge bleiben erhalten.",
                "Werte zurücksetzen",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Warning)
            If answer <> DialogResult.Yes Then Exit Sub

            ' These fields are cleared before SaveBackupSnapshot below, so the snapshot records
            ' the zeroed state under the "ManuellZurueckgesetzt" tag.
            _sessionActive = False
            _sessionSeconds = 0
            _sessionBackupSeconds = 0
            _totalPausedSeconds = 0
            _standbyPauseActive = False
            _standbyPauseStartedAt = Nothing
            _historySavedForCurrentDischarge = False
            _lastMeasuredSohSaved = Nothing
            _fullChargeSnapshotSaved = False
            _consumedWh = 0D
            _consumedmAh = 0D
            _chargedWh = 0D
            _chargedmAh = 0D

            ResetLoadStatisticValues()
            DeleteActiveDischargeCycle()

            ' Start and current SOC are seeded from the latest measurement when it carries a value
            ' of 0 or more. Otherwise both become -1, the same value the code treats as "no SOC".
            If _latestProcessedMeasurement IsNot Nothing AndAlso _latestProcessedMeasurement.SocPercent >= 0 Then
                _startSoc = _latestProcessedMeasurement.SocPercent
                _currentSoc = _latestProcessedMeasurement.SocPercent
            Else
                _startSoc = -1
                _currentSoc = -1
            End If

            ' The chart is reset, the backup is saved and the dashboard is refreshed last, so the
            ' display shows the already cleared values.
            ResetLiveChart()
            SaveBackupSnapshot("ManuellZurueckgesetzt")
            UpdateDashboardIfAllowed(_latestProcessedMeasurement)
            SetHeaderStatus("Werte wurden zurückgesetzt", False)
        Catch ex As Exception
            MessageBox.Show("Die Werte konnten nicht zurückgesetzt werden:" & Environment.NewLine & ex.Message, "Werte zurücksetzen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Printing requires IsUiLiveRefreshAllowed, because DrawToBitmap captures the whole form as it
    ''' is currently drawn.
    ''' </summary>
    Private Sub PrintCurrentOverview()
        Try
            If Not IsUiLiveRefreshAllowed() Then
                MessageBox.Show("Zum Drucken muss das Fenster sichtbar sein.", "Übersicht drucken", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Any leftover bitmap is disposed before a new one is captured, so only one capture is
            ' held at a time.
            If _printOverviewBitmap IsNot Nothing Then
                _printOverviewBitmap.Dispose()
                _printOverviewBitmap = Nothing
            End If

            _printOverviewBitmap = New Bitmap(Me.Width, Me.Height)
            Me.DrawToBitmap(_printOverviewBitmap, New Rectangle(0, 0, Me.Width, Me.Height))

            ' The preview dialog renders pages while it is shown modally, and the PrintPage
            ' handler reads the bitmap from the field. That is why the bitmap is disposed only in
            ' the Finally block, after the dialog has closed.
            Using printDocument As New PrintDocument()
                AddHandler printDocument.PrintPage, AddressOf PrintOverviewDocument_PrintPage
                Using previewDialog As New PrintPreviewDialog()
                    previewDialog.Document = printDocument
                    previewDialog.Width = 1100
                    previewDialog.Height = 800
                    previewDialog.StartPosition = FormStartPosition.CenterParent
                    previewDialog.ShowDialog(Me)
                End Using
            End Using
        Catch ex As Exception
            MessageBox.Show("Die Übersicht konnte nicht gedruckt werden:" & Environment.NewLine & ex.Message, "Übersicht drucken", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            If _printOverviewBitmap IsNot Nothing Then
                _printOverviewBitmap.Dispose()
                _printOverviewBitmap = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Scales the captured bitmap to fit the margin bounds without distortion and centres it on a
    ''' single page. Example: a 1200x800 capture in 650x900 margins uses scale min(0.5417, 1.125) =
    ''' 0.5417 and draws at 650x433, offset (900 - 433) / 2 = 233.5, which CInt rounds to 234 from
    ''' the top margin.
    ''' </summary>
    Private Sub PrintOverviewDocument_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Returns without drawing when the bitmap has already been released or no graphics context
        ' is supplied.
        If e Is Nothing OrElse e.Graphics Is Nothing OrElse _printOverviewBitmap Is Nothing Then Exit Sub
        Dim marginBounds As Rectangle = e.MarginBounds
        Dim scale As Single = Math.Min(CSng(marginBounds.Width) / CSng(_printOverviewBitmap.Width), CSng(marginBounds.Height) / CSng(_printOverviewBitmap.Height))
        Dim drawWidth As Integer = CInt(_printOverviewBitmap.Width * scale)
        Dim drawHeight As Integer = CInt(_printOverviewBitmap.Height * scale)
        Dim drawLeft As Integer = marginBounds.Left + CInt((marginBounds.Width - drawWidth) / 2.0)
        Dim drawTop As Integer = marginBounds.Top + CInt((marginBounds.Height - drawHeight) / 2.0)
        e.Graphics.DrawImage(_printOverviewBitmap, New Rectangle(drawLeft, drawTop, drawWidth, drawHeight))
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Owner-draws a tab header: dark blue with white text when selected, light grey with dark text
    ''' otherwise, plus a border and bottom separator. Paint errors are swallowed.
    ''' </summary>
    Private Sub tabHint_DrawItem(sender As Object, e As DrawItemEventArgs)
        Try
            Dim tabControl As TabControl = TryCast(sender, TabControl)
            If tabControl Is Nothing Then Exit Sub
            ' DrawItem can arrive with an index outside the page range, and GetTabRect would throw
            ' for it.
            If e.Index < 0 OrElse e.Index >= tabControl.TabPages.Count Then Exit Sub

            Dim bounds As Rectangle = tabControl.GetTabRect(e.Index)
            Dim isSelected As Boolean = e.Index = tabControl.SelectedIndex
            Dim backColor As Color = If(isSelected, Color.FromArgb(18, 84, 141), Color.FromArgb(246, 248, 250))
            Dim foreColor As Color = If(isSelected, Color.White, Color.FromArgb(70, 76, 86))
            Dim borderColor As Color = Color.FromArgb(210, 216, 222)

            Using brush As New SolidBrush(backColor)
                e.Graphics.FillRectangle(brush, bounds)
            End Using

            Using pen As New Pen(borderColor)
                ' Width and height are reduced by 1 so the right and bottom border lines fall
                ' inside the tab rectangle.
                e.Graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
            End Using

            Using separatorPen As New Pen(Color.FromArgb(218, 224, 230), 1.0F)
                e.Graphics.DrawLine(separatorPen, bounds.Left, bounds.Bottom - 1, bounds.Right, bounds.Bottom - 1)
            End Using

            TextRenderer.DrawText(e.Graphics, tabControl.TabPages(e.Index).Text, tabControl.Font, bounds, foreColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Updates the tab buttons at once, but posts the content layout through BeginInvoke so it runs
    ''' after the current selection-change handling returns.
    ''' </summary>
    Private Sub tabHint_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            UpdateHintTabButtons()
            BeginInvoke(New System.Action(AddressOf RefreshHintTabContentLayout))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Puts the help button 16 px to the right of the measured text of the label "hintText4" and 2
    ''' px above it; 420/142 is the fallback when that label is missing.
    ''' </summary>
    Private Sub LayoutHelpPowerTestButton()
        Try
            If btnHelpPowerTest Is Nothing OrElse pnlHintTips Is Nothing Then Exit Sub

            Dim buttonWidth As Integer = 170
            Dim buttonHeight As Integer = 30
            Dim left As Integer = 420
            Dim top As Integer = 142
            Dim hintLabel As Label = TryCast(pnlHintTips.Controls("hintText4"), Label)

            If hintLabel IsNot Nothing Then
                Dim measured As Size = TextRenderer.MeasureText(hintLabel.Text, hintLabel.Font)
                left = hintLabel.Left + measured.Width + 16
                top = hintLabel.Top - 2
            End If

            ' The button is kept at least 20 px from the right edge. If the panel is wider than
            ' 530 px, it is also pushed to at least x = 330. Example: a label at x 20 with 250 px
            ' of text gives 286, which becomes 330.
            Dim maxLeft As Integer = Math.Max(20, pnlHintTips.Width - buttonWidth - 20)
            If left > maxLeft Then left = maxLeft
            If left < 330 AndAlso pnlHintTips.Width > buttonWidth + 360 Then left = 330
            btnHelpPowerTest.SetBounds(left, top, buttonWidth, buttonHeight)
            btnHelpPowerTest.BringToFront()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Invalidates the owner-drawn tab headers and sizes the usage chart to its panel with 18 px
    ''' margins. It then reloads the history from disk to rebuild the aging bars, and finally lays
    ''' out both button groups. An exception skips every remaining step without any message.
    ''' </summary>
    Private Sub RefreshHintTabContentLayout()
        Try
            If tabHint IsNot Nothing Then tabHint.Invalidate()

            If chartUsageProfile IsNot Nothing AndAlso pnlHintUsage IsNot Nothing Then
                chartUsageProfile.SetBounds(18, 28, Math.Max(320, pnlHintUsage.Width - 36), Math.Max(155, pnlHintUsage.Height - 36))
                DrawUsageProfileChart()
            End If

            If pnlHintAging IsNot Nothing Then
                Dim previewHistoryEntries As List(Of XElement) = LoadHistoryEntries()
                ' The point list is capped by GetAgingPreviewBarCount, the same value the info
                ' line reports as the maximum number of bars.
                Dim previewAgingPoints As List(Of AgingPoint) = BuildAgingPreviewPoints(previewHistoryEntries, GetAgingPreviewBarCount())
                DrawAgingPreviewBars(previewAgingPoints)
            End If
            LayoutHelpPowerTestButton()
            LayoutActionButtons()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the pie from the three usage counters on every call. A zero total shows one grey
    ''' placeholder slice, and the info line gives the total in minutes. Example: 5430 s is 90.5
    ''' min, which Math.Round on a Decimal rounds to even, giving 90.
    ''' </summary>
    Private Sub DrawUsageProfileChart()
        Try
            If chartUsageProfile Is Nothing Then Exit Sub

            chartUsageProfile.SuspendLayout()
            Try

                ' Clearing all collections first means each call starts empty, so the fixed names
                ' "usage" and "legend" never collide with ones added earlier.
                chartUsageProfile.Series.Clear()
                chartUsageProfile.ChartAreas.Clear()
                chartUsageProfile.Legends.Clear()
                chartUsageProfile.Titles.Clear()

                Dim totalUsageSeconds As Long = _usageFullBatteryAcSeconds + _usageChargeSeconds + _usageDischargeSeconds

                If lblUsageInfo IsNot Nothing Then
                    If totalUsageSeconds <= 0L Then
                        lblUsageInfo.Text = "Noch keine Nutzungsdaten vorhanden."
                    Else
                        lblUsageInfo.Text = "Gesamt " & Math.Round(totalUsageSeconds / 60D, 0).ToString("N0", CultureInfo.GetCultureInfo("de-DE")) & " min  •  Vollgeladen " & GetUsagePercentText(_usageFullBatteryAcSeconds, totalUsageSeconds) & "  •  Laden " & GetUsagePercentText(_usageChargeSeconds, totalUsageSeconds) & "  •  Akkubetrieb " & GetUsagePercentText(_usageDischargeSeconds, totalUsageSeconds)
                    End If
                End If

                Dim area As New ChartArea("usage") With {
                    .BackColor = Color.White
                }
                ' Manual positioning gives the pie the left 62 % of the chart, leaving the
                ' right-docked legend room beside it.
                area.Position.Auto = False
                area.Position.X = 2.0F
                area.Position.Y = 4.0F
                area.Position.Width = 62.0F
                area.Position.Height = 92.0F
                area.InnerPlotPosition.Auto = True
                chartUsageProfile.ChartAreas.Add(area)

                Dim legend As New Legend("legend") With {
                    .Docking = Docking.Right,
                    .Alignment = StringAlignment.Center,
                    .Font = New Font("Segoe UI", 7.8F, FontStyle.Regular)
                }
                chartUsageProfile.Legends.Add(legend)

                Dim series As New Series("Akku-Nutzung") With {
                    .ChartType = SeriesChartType.Pie,
                    .ChartArea = "usage",
                    .Legend = "legend"
                }
                series.Font = New Font("Segoe UI", 7.5F, FontStyle.Regular)
                series.IsValueShownAsLabel = True
                ' These custom properties place slice labels outside the pie with grey connector
                ' lines.
                series("PieLabelStyle") = "Outside"
                series("PieLineColor") = "Gray"

                If totalUsageSeconds <= 0L Then
                    ' A nominal value of 1 is needed because a pie with only zero values would
                    ' have nothing to draw.
                    AddUsagePiePoint(series, "Noch keine Daten", 1R, Color.FromArgb(210, 210, 210), "0 %")
                Else
                    AddUsagePiePoint(series, "Netzbetrieb bei 100 %", _usageFullBatteryAcSeconds, _green, GetUsagePercentText(_usageFullBatteryAcSeconds, totalUsageSeconds))
                    AddUsagePiePoint(series, "Laden", _usageChargeSeconds, Color.FromArgb(18, 84, 141), GetUsagePercentText(_usageChargeSeconds, totalUsageSeconds))
                    AddUsagePiePoint(series, "Akkubetrieb", _usageDischargeSeconds, Color.FromArgb(170, 25, 25), GetUsagePercentText(_usageDischargeSeconds, totalUsageSeconds))
                End If

                chartUsageProfile.Series.Add(series)
            Finally
                chartUsageProfile.ResumeLayout()
                chartUsageProfile.Invalidate()
            End Try
        Catch ex As Exception
        End Try
    End Sub

End Class
