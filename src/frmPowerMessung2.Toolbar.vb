' Toolbar handlers and helpers of the battery power-test form: they start and stop a discharge
' test, open, validate and load saved test files, export them with "save as", and print a paged
' report. Printing builds the whole report as a list of text lines first, and the PrintPage
' handler then draws it page by page. `_printLineIndex` is the shared cursor that carries over
' between PrintPage calls. Opening a file, either from the dialog or from a start-up path, always
' goes through `IsValidPowerTestFile` before `LoadPowerTestFile`. `StartPowerTest` resets all
' measurement fields and only then starts the timer.
Imports System.Globalization
Imports System.IO
Imports System.Drawing.Printing

Partial Public Class frmPowerMessung2
    Inherits Form

    ''' <summary>
    ''' Sets both ends of the Guna progress gradient to the same color, so the SOC bar shows one
    ''' flat color. Any exception is swallowed so a color change can never break the caller.
    ''' </summary>
    Private Sub SetSocProgressBarColor(barColor As System.Drawing.Color)
        Try
            If Guna2ProgressBar_SOC Is Nothing Then Return
            Guna2ProgressBar_SOC.ProgressColor = barColor
            Guna2ProgressBar_SOC.ProgressColor2 = barColor
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ResetPowerTestWindowTitle()
        Try
            Me.Text = "Akku-Power Test"
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' DateTime.MinValue means "no date known" here. It falls back to the plain title, which
    ''' matches what GetPowerTestStartDateForTitle returns when there is no session and no samples.
    ''' </summary>
    Private Sub SetPowerTestWindowTitleFromDate(testDate As DateTime)
        Try
            If testDate = DateTime.MinValue Then
                ResetPowerTestWindowTitle()
                Return
            End If

            Me.Text = "Akku-Power Test vom: " & testDate.ToString("dd.MM.yyyy", _de)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Precedence is the live session start time, then the timestamp of the first loaded sample,
    ''' then MinValue. So a running or just-finished test wins over data loaded from a file.
    ''' </summary>
    Private Function GetPowerTestStartDateForTitle() As DateTime
        If _sessionStartedAt <> DateTime.MinValue Then
            Return _sessionStartedAt
        End If

        If _samples IsNot Nothing AndAlso _samples.Count > 0 Then
            Return _samples.First().Timestamp
        End If

        Return DateTime.MinValue
    End Function
    Private Sub SetStartButtonReady()
        btnPowerStartStop.Enabled = True
        btnPowerStartStop.Text = "Test starten"
        btnPowerStartStop.IconChar = FontAwesome.Sharp.IconChar.Play
        btnPowerStartStop.IconColor = Color.LimeGreen
        btnPowerStartStop.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' The running state uses the same dark red (170, 25, 25) as the title in the printed report
    ''' header.
    ''' </summary>
    Private Sub SetStopButtonRunning()
        btnPowerStartStop.Enabled = True
        btnPowerStartStop.Text = "Test stoppen"
        btnPowerStartStop.IconChar = FontAwesome.Sharp.IconChar.Stop
        btnPowerStartStop.IconColor = Color.FromArgb(170, 25, 25)
        btnPowerStartStop.ForeColor = Color.FromArgb(170, 25, 25)
    End Sub

    ''' <summary>
    ''' A single button toggles the test, with `_powerTestRunning` deciding the direction. The stop
    ''' path passes a fixed reason text to StopPowerTest.
    ''' </summary>
    Private Sub btnPowerStartStop_Click(sender As Object, e As EventArgs) Handles btnPowerStartStop.Click
        If _powerTestRunning Then
            StopPowerTest("Manuell gestoppt")
        Else
            StartPowerTest()
        End If
    End Sub

    Private Sub btnPowerSaveAs_Click(sender As Object, e As EventArgs) Handles btnPowerSaveAs.Click
        Try
            ' An existing XML file is required even when the user picks CSV, because both exports
            ' work from the current test's output paths.
            If String.IsNullOrWhiteSpace(_outputXmlPath) OrElse Not File.Exists(_outputXmlPath) Then
                MessageBox.Show("Es ist noch keine Testdatei vorhanden.", "Speichern unter", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            Using dlg As New SaveFileDialog()
                dlg.Title = "Power-Test speichern unter"
                dlg.Filter = "XML-Datei (*.xml)|*.xml|CSV-Datei (*.csv)|*.csv"
                dlg.FileName = Path.GetFileName(_outputXmlPath)

                If dlg.ShowDialog(Me) <> DialogResult.OK Then
                    Return
                End If

                ' FilterIndex is 1-based, so 2 is the CSV entry of the filter. The CSV is
                ' regenerated at `_outputCsvPath` before the copy, so the exported file reflects
                ' the current samples. Both branches overwrite an existing target.
                If dlg.FilterIndex = 2 Then
                    SaveCsvFile()
                    File.Copy(_outputCsvPath, dlg.FileName, True)
                Else
                    File.Copy(_outputXmlPath, dlg.FileName, True)
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Speichern unter fehlgeschlagen:" & Environment.NewLine & ex.Message, "Speichern unter", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnPowerPrint_Click(sender As Object, e As EventArgs) Handles btnPowerPrint.Click
        PrintPowerTestReport()
    End Sub

    Private Sub PrintPowerTestReport()
        Try
            ' Printing is refused while measuring, so the report cannot be built from a sample
            ' list that the timer is still growing.
            If _powerTestRunning Then
                MessageBox.Show("Der Test läuft noch. Bitte die Messung zuerst stoppen, damit der Ausdruck ein festes Endergebnis enthält.", "Drucken", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            If _samples.Count = 0 Then
                MessageBox.Show("Es sind noch keine Messdaten vorhanden. Bitte zuerst einen Test durchführen oder eine Testdatei öffnen.", "Drucken", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return
            End If

            ' The report text is built once up front. The cursor reset makes the first PrintPage
            ' call draw the page header.
            _printLines = BuildPowerReportLines()
            _printLineIndex = 0

            Using doc As New PrintDocument()
                doc.DocumentName = "Notebook Batterie Tool - Power-Akkumessung"
                ' The handler is detached after the preview closes, so the document no longer
                ' refers to this form when it is disposed.
                AddHandler doc.PrintPage, AddressOf PrintPowerReportPage

                Using preview As New PrintPreviewDialog()
                    preview.Document = doc
                    preview.Text = "Druckvorschau - Power-Akkumessung"
                    preview.Width = 1100
                    preview.Height = 800
                    preview.StartPosition = FormStartPosition.CenterParent
                    preview.ShowDialog(Me)
                End Using

                RemoveHandler doc.PrintPage, AddressOf PrintPowerReportPage
            End Using
        Catch ex As Exception
            MessageBox.Show("Druck konnte nicht gestartet werden:" & Environment.NewLine & ex.Message, "Drucken", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report as plain lines. A leading "# " marks the title and "## " marks a section
    ''' header. PrintPowerReportPage reads those prefixes to choose font and color, and strips them
    ''' before drawing. All numbers and dates use the `_de` culture.
    ''' </summary>
    Private Function BuildPowerReportLines() As List(Of String)
        Dim lines As New List(Of String)
        ' First and last samples are guarded so the summary still renders "-" and "00:00:00" when
        ' the sample list is empty.
        Dim firstSample = If(_samples.Count > 0, _samples.First(), Nothing)
        Dim lastSample = If(_samples.Count > 0, _samples.Last(), Nothing)
        Dim startText = If(firstSample Is Nothing, "-", firstSample.Timestamp.ToString("dd.MM.yyyy HH:mm:ss", _de))
        Dim endText = If(lastSample Is Nothing, "-", lastSample.Timestamp.ToString("dd.MM.yyyy HH:mm:ss", _de))
        Dim durationText = If(lastSample Is Nothing, "00:00:00", FormatDuration(lastSample.Seconds))
        Dim fileName = If(String.IsNullOrWhiteSpace(_outputXmlPath), "-", Path.GetFileName(_outputXmlPath))

        lines.Add("# Notebook Batterie Tool - Power-Akkumessung")
        lines.Add("")
        lines.Add("## Testübersicht")
        lines.Add("Startzeit: " & startText)
        lines.Add("Endzeit: " & endText)
        lines.Add("Dauer: " & durationText)
        lines.Add("Datei: " & fileName)
        lines.Add("Abbruchgrund: " & If(String.IsNullOrWhiteSpace(_abortReason), "-", _abortReason))
        lines.Add("")

        lines.Add("## Nennwerte")
        lines.Add("Nennspannung: " & FormatDecimal(_nominalVoltageV, 2) & " V")
        lines.Add("Nennkapazität: " & FormatDecimal(_nominalCapacityAh, 2) & " Ah")
        lines.Add("Nennenergie: " & FormatDecimal(_nominalWh, 2) & " Wh")
        lines.Add("Stop-SOC: " & GetSelectedStopSocPercent().ToString(_de) & " %")
        lines.Add("CPU-Last Vorgabe: " & GetSelectedCpuLoadPercent().ToString(_de) & " %")
        lines.Add("")

        lines.Add("## Messergebnis")
        lines.Add("Start-SOC: " & FormatSoc(_startSoc))
        lines.Add("End-SOC: " & FormatSoc(_endSoc))
        lines.Add("SOC-Differenz: " & GetSocDifference().ToString(_de) & " %")
        lines.Add("Startspannung: " & FormatDecimal(_startVoltageV, 2) & " V")
        lines.Add("Endspannung: " & FormatDecimal(_endVoltageV, 2) & " V")
        lines.Add("Min. Spannung: " & FormatDecimal(_minVoltageV, 2) & " V")
        lines.Add("Spannungsdifferenz: " & FormatDecimal(GetVoltageDifference(), 2) & " V")
        lines.Add("Entnommene Energie: " & FormatDecimal(_consumedWh, 2) & " Wh")
        ' Capacity is shown both in Ah and in mAh, for example 3.456 Ah gives "3,46 Ah / 3456 mAh"
        ' with the German format.
        lines.Add("Entnommene Kapazität: " & FormatDecimal(_consumedAh, 2) & " Ah / " & FormatDecimal(_consumedAh * 1000D, 0) & " mAh")
        lines.Add("Ø Leistung: " & FormatDecimal(_avgPowerW, 2) & " W")
        lines.Add("Max. Leistung: " & FormatDecimal(_maxPowerW, 2) & " W")
        lines.Add("Ø Strom: " & FormatDecimal(_avgCurrentA, 2) & " A")
        lines.Add("Max. Strom: " & FormatDecimal(_maxCurrentA, 2) & " A")
        lines.Add("")

        lines.Add("## SOH / Kapazitätsbewertung")
        lines.Add("SOH gemessen: " & FormatPercent(GetMeasuredSohPercent()))
        lines.Add("SOH hochgerechnet: " & FormatPercent(GetProjectedSohPercent()))
        lines.Add("SOH-Bewertung: " & GetSohRatingText())
        lines.Add("Kapazität gemessen: " & FormatDecimal(_consumedAh, 2) & " Ah")
        lines.Add("Kapazität hochgerechnet: " & FormatDecimal(GetProjectedCapacityAh(), 2) & " Ah / " & FormatDecimal(GetProjectedCapacitymAh(), 0) & " mAh")
        lines.Add("Kapazität hochgerechnet in %: " & FormatPercent(GetProjectedCapacityPercent()))
        lines.Add("Kapazität-Bewertung: " & GetProjectedCapacityRatingText())
        lines.Add("Testqualität: " & GetTestQualityText())
        lines.Add("")

        lines.Add("## Messpunkte")
        lines.Add("Anzahl Messpunkte: " & _samples.Count.ToString(_de))

        If _samples.Count > 0 Then
            lines.Add("")
            lines.Add("Zeitpunkt | Sek. | SOC | V | A | W | Wh")
            lines.Add("------------------------------------------------------------")

            ' Limits the sample table to about 25 rows by taking every n-th sample. With 60
            ' samples, ceil(60/25.0) = 3, so rows 0, 3, …, 57 print (20 rows). With 25 samples the
            ' step is 1 and every row prints. With 26 the step is 2, giving 13 rows. The last
            ' sample is included only when its index falls on the step.
            Dim rowStep = Math.Max(1, CInt(Math.Ceiling(_samples.Count / 25.0)))
            For i = 0 To _samples.Count - 1 Step rowStep
                Dim s = _samples(i)
                lines.Add(s.Timestamp.ToString("HH:mm:ss", _de) & " | " &
                          s.Seconds.ToString(_de) & " | " &
                          s.SocPercent.ToString(_de) & " % | " &
                          FormatDecimal(s.VoltageV, 2) & " | " &
                          FormatDecimal(s.CurrentA, 2) & " | " &
                          FormatDecimal(s.PowerW, 2) & " | " &
                          FormatDecimal(s.ConsumedWh, 2))
            Next
        End If

        lines.Add("")
        lines.Add("Hinweis: SOH und Kapazitäts-Hochrechnung sind am zuverlässigsten, wenn der Test mit hohem Start-SOC beginnt und bis etwa 5-10 % Restladung läuft.")

        Return lines
    End Function

    ''' <summary>
    ''' Called once per page by the print system. `_printLineIndex` persists between calls, so each
    ''' page continues where the previous one stopped. Setting HasMorePages to True requests another
    ''' call.
    ''' </summary>
    Private Sub PrintPowerReportPage(sender As Object, e As PrintPageEventArgs)
        If _printLines Is Nothing Then
            e.HasMorePages = False
            Return
        End If

        ' Fonts are created lazily here, because the footer height below needs `_printSmallFont`.
        EnsurePrintFonts()

        Dim g = e.Graphics
        Dim bounds = e.MarginBounds
        Dim y As Single = bounds.Top
        Dim padY As Single = 4.0F
        Dim footerHeight As Single = _printSmallFont.GetHeight(g) + 8.0F
        ' The space for the footer (small-font height plus 8) is reserved above the bottom margin,
        ' so body text stops before it.
        Dim pageBottomLimit As Single = bounds.Bottom - footerHeight

        ' The header is drawn only while the cursor is still at the first line, which means only
        ' on page one. The 70-unit offset clears the header's title, subtitle and the rule it
        ' draws at y + 60.
        If _printLineIndex = 0 Then
            DrawPrintHeader(g, bounds, y)
            y += 70.0F
        End If

        Do While _printLineIndex < _printLines.Count
            Dim rawLine As String = _printLines(_printLineIndex)
            Dim font As Font = _printNormalFont
            Dim brush As Brush = Brushes.Black
            Dim text As String = rawLine

            If rawLine.StartsWith("# ") Then
                font = _printTitleFont
                brush = Brushes.Firebrick
                text = rawLine.Substring(2)
            ElseIf rawLine.StartsWith("## ") Then
                font = _printHeaderFont
                brush = Brushes.SteelBlue
                text = rawLine.Substring(3)
            End If

            Dim textWidth As Integer = bounds.Width
            Dim measured As SizeF = g.MeasureString(text, font, textWidth)
            ' The height is measured with the page width as the wrap limit, so wrapped lines get
            ' their full height. Math.Max keeps empty spacer lines at least one font line tall,
            ' plus 4 units of padding.
            Dim blockHeight As Single = Math.Max(font.GetHeight(g), measured.Height) + padY

            ' If the block does not fit, the footer is drawn and the page ends without advancing
            ' the cursor. The same line is then retried at the top of the next page.
            If y + blockHeight > pageBottomLimit Then
                DrawPrintFooter(g, bounds)
                e.HasMorePages = True
                Return
            End If

            ' Section headers get a thin rule just above the text and an extra 8 units of space.
            If rawLine.StartsWith("## ") Then
                Using pen As New Pen(Color.FromArgb(210, 218, 226))
                    g.DrawLine(pen, CSng(bounds.Left), y + 2.0F, CSng(bounds.Right), y + 2.0F)
                End Using
                y += 8.0F
            End If

            g.DrawString(text, font, brush, New RectangleF(bounds.Left, y, textWidth, blockHeight))
            y += blockHeight
            _printLineIndex += 1
        Loop

        DrawPrintFooter(g, bounds)
        e.HasMorePages = False
        ' The cursor is reset after the last page, so a second rendering of the same document
        ' starts again from the first line. The preview's own print button triggers such a second
        ' rendering.
        _printLineIndex = 0
    End Sub

    ''' <summary>
    ''' Draws the fixed report banner at the given y: title, a grey subtitle 34 units lower, and a
    ''' rule at y + 60. The caller advances by 70 to leave room below.
    ''' </summary>
    Private Sub DrawPrintHeader(g As Graphics, bounds As Rectangle, y As Single)
        Using brush As New SolidBrush(Color.FromArgb(170, 25, 25))
            g.DrawString("Akku Power-Test Bericht", _printTitleFont, brush, CSng(bounds.Left), y)
        End Using

        Using brush As New SolidBrush(Color.FromArgb(90, 96, 105))
            g.DrawString("Notebook Batterie Tool - Sylelia", _printNormalFont, brush, CSng(bounds.Left), y + 34.0F)
        End Using

        Using pen As New Pen(Color.FromArgb(218, 224, 230), 1.0F)
            g.DrawLine(pen, CSng(bounds.Left), y + 60.0F, CSng(bounds.Right), y + 60.0F)
        End Using
    End Sub

    ''' <summary>
    ''' The footer line and the print time are placed below MarginBounds.Bottom, in the bottom
    ''' margin, with the text right-aligned by measuring its width.
    ''' </summary>
    Private Sub DrawPrintFooter(g As Graphics, bounds As Rectangle)
        Dim footer = "Gedruckt am " & DateTime.Now.ToString("dd.MM.yyyy HH:mm", _de)
        Dim w = g.MeasureString(footer, _printSmallFont).Width

        Using pen As New Pen(Color.FromArgb(218, 224, 230), 1.0F)
            g.DrawLine(pen, bounds.Left, bounds.Bottom + 10, bounds.Right, bounds.Bottom + 10)
        End Using

        Using brush As New SolidBrush(Color.Gray)
            g.DrawString(footer, _printSmallFont, brush, bounds.Right - w, CSng(bounds.Bottom + 14))
        End Using
    End Sub

    ''' <summary>
    ''' Fonts are kept in fields and reused across pages and later print jobs. They are created only
    ''' when still Nothing.
    ''' </summary>
    Private Sub EnsurePrintFonts()
        If _printTitleFont Is Nothing Then _printTitleFont = New Font("Segoe UI", 16.0F, FontStyle.Bold)
        If _printHeaderFont Is Nothing Then _printHeaderFont = New Font("Segoe UI", 11.0F, FontStyle.Bold)
        If _printNormalFont Is Nothing Then _printNormalFont = New Font("Segoe UI", 9.0F, FontStyle.Regular)
        If _printSmallFont Is Nothing Then _printSmallFont = New Font("Segoe UI", 8.0F, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Used by the open dialog. The first entry covers both accepted extensions, and .nbpt files
    ''' are validated as XML like .xml files.
    ''' </summary>
    Public Shared Function PowerTestOpenFileFilter() As String
        Return "Power-Test Dateien (*.xml;*.nbpt)|*.xml;*.nbpt|XML-Dateien (*.xml)|*.xml|Notebook Power-Test (*.nbpt)|*.nbpt|Alle Dateien (*.*)|*.*"
    End Function

    ''' <summary>
    ''' Builds the default test folder under the user's roaming application data.
    ''' </summary>
    Public Shared Function GetDefaultPowerTestFolder() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "sylelia.de", "NotebookBatterieTool", "PowerTests")
    End Function

    ''' <summary>
    ''' Returns False with a user-facing message instead of throwing. Any load or parse exception,
    ''' such as invalid XML or a locked file, becomes a message. `errorMessage` is cleared first, so
    ''' a True result always leaves it empty.
    ''' </summary>
    Public Shared Function IsValidPowerTestFile(fileName As String, ByRef errorMessage As String) As Boolean
        Try
            errorMessage = ""

            If String.IsNullOrWhiteSpace(fileName) Then
                errorMessage = "Es wurde keine Datei ausgewählt."
                Return False
            End If

            If Not File.Exists(fileName) Then
                errorMessage = "Die ausgewählte Datei wurde nicht gefunden."
                Return False
            End If

            Dim doc As XDocument = XDocument.Load(fileName)
            Return IsValidPowerTestDocument(doc, errorMessage)
        Catch ex As Exception
            errorMessage = "Die Datei konnte nicht als Power-Test-Datei gelesen werden:" & Environment.NewLine & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Structural checks in order: a root named PowerTest (the name compare ignores case), then
    ''' both Summary and Samples child elements, then the format marker.
    ''' </summary>
    Private Shared Function IsValidPowerTestDocument(doc As XDocument, ByRef errorMessage As String) As Boolean
        errorMessage = ""

        If doc Is Nothing OrElse doc.Root Is Nothing Then
            errorMessage = "Die Datei ist leer oder enthält kein gültiges XML."
            Return False
        End If

        If Not String.Equals(doc.Root.Name.LocalName, "PowerTest", StringComparison.OrdinalIgnoreCase) Then
            errorMessage = "Die Datei ist keine Power-Test-Datei. Erwartet wird der XML-Root <PowerTest>."
            Return False
        End If

        Dim summaryEl As XElement = doc.Root.Element("Summary")
        Dim samplesEl As XElement = doc.Root.Element("Samples")

        If summaryEl Is Nothing OrElse samplesEl Is Nothing Then
            errorMessage = "Die Power-Test-Datei ist unvollständig. Es fehlen Summary- oder Samples-Daten."
            Return False
        End If

        Dim fileArt As String = ReadPowerTestFileArt(doc)

        ' A missing or blank marker is accepted, so only a file that carries a different marker is
        ' rejected. The marker compare ignores case.
        If Not String.IsNullOrWhiteSpace(fileArt) AndAlso Not String.Equals(fileArt, PowerTestFileArtGuid, StringComparison.OrdinalIgnoreCase) Then
            errorMessage = "Die Datei gehört nicht zu diesem Power-Test-Format." & Environment.NewLine &
                           "Erwartete FileArt-GUID: " & PowerTestFileArtGuid
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Collects possible format markers in a fixed priority order: root attribute fileArtGuid, root
    ''' attribute fileArt, then the Summary children FileArtGuid, FileArt and fileArtGuid. The first
    ''' non-blank one is returned, trimmed. If none is set, the result is "".
    ''' </summary>
    Private Shared Function ReadPowerTestFileArt(doc As XDocument) As String
        If doc Is Nothing OrElse doc.Root Is Nothing Then Return ""

        Dim candidates As New List(Of String)
        candidates.Add(CStr(doc.Root.Attribute("fileArtGuid")))
        candidates.Add(CStr(doc.Root.Attribute("fileArt")))

        Dim summaryEl As XElement = doc.Root.Element("Summary")
        If summaryEl IsNot Nothing Then
            Dim guidEl As XElement = summaryEl.Element("FileArtGuid")
            Dim fileArtEl As XElement = summaryEl.Element("FileArt")
            ' XML names are case-sensitive, so this lower-case element is a different element from
            ' FileArtGuid above and is checked separately.
            Dim compatibilityEl As XElement = summaryEl.Element("fileArtGuid")
            If guidEl IsNot Nothing Then candidates.Add(guidEl.Value)
            If fileArtEl IsNot Nothing Then candidates.Add(fileArtEl.Value)
            If compatibilityEl IsNot Nothing Then candidates.Add(compatibilityEl.Value)
        End If

        For Each value As String In candidates
            If Not String.IsNullOrWhiteSpace(value) Then
                Return value.Trim()
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Opens a file path handed to the form once at start-up, if there is one.
    ''' </summary>
    Private Sub OpenInitialPowerTestFileIfNeeded()
        If String.IsNullOrWhiteSpace(_initialOpenFilePath) Then Return

        Dim fileName As String = _initialOpenFilePath
        ' The path is cleared before the attempt, so it is used only once. Later calls do nothing
        ' even if the open failed.
        _initialOpenFilePath = ""

        Try
            Dim errorMessage As String = ""
            If Not IsValidPowerTestFile(fileName, errorMessage) Then
                ' A fallback text covers a False result that came without a message.
                If String.IsNullOrWhiteSpace(errorMessage) Then
                    errorMessage = "Die ausgewählte Datei ist keine gültige Power-Test-Datei."
                End If

                MessageBox.Show(errorMessage,
                                "Power-Test öffnen",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)

                Return
            End If

            LoadPowerTestFile(fileName)
        Catch ex As Exception
            MessageBox.Show("Die Power-Test-Datei konnte nicht geöffnet werden:" & Environment.NewLine & ex.Message,
                            "Power-Test öffnen",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnPowerOpenTest_Click(sender As Object, e As EventArgs) Handles btnPowerOpenTest.Click
        Try
            ' Makes sure `_outputFolder` exists before it is used as the dialog's starting
            ' directory.
            EnsureOutputFolder()

            Using dlg As New OpenFileDialog()
                dlg.Title = "Power-Test öffnen"
                dlg.Filter = PowerTestOpenFileFilter()
                dlg.InitialDirectory = _outputFolder
                dlg.CheckFileExists = True
                dlg.CheckPathExists = True
                dlg.Multiselect = False

                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return

                Dim errorMessage As String = ""
                If Not IsValidPowerTestFile(dlg.FileName, errorMessage) Then
                    If String.IsNullOrWhiteSpace(errorMessage) Then
                        errorMessage = "Die ausgewählte Datei ist keine gültige Power-Test-Datei."
                    End If

                    MessageBox.Show(errorMessage,
                                    "Power-Test öffnen",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)

                    Return
                End If

                LoadPowerTestFile(dlg.FileName)
            End Using
        Catch ex As Exception
            MessageBox.Show("Test konnte nicht geöffnet werden:" & Environment.NewLine & ex.Message, "Test öffnen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub btnPowerOpenFolder_Click(sender As Object, e As EventArgs) Handles btnPowerOpenFolder.Click
        Try
            EnsureOutputFolder()
            ' UseShellExecute lets the shell open the folder path in the file browser instead of
            ' trying to run it as a program.
            Process.Start(New ProcessStartInfo(_outputFolder) With {.UseShellExecute = True})
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Ordner öffnen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides together the four panels that display live test values.
    ''' </summary>
    Private Sub SetRuntimeInfoPanelsVisible(visible As Boolean)
        SetControlVisibleSafe(Panel1, visible)
        SetControlVisibleSafe(Guna2Panel7, visible)
        SetControlVisibleSafe(Panel5, visible)
        SetControlVisibleSafe(Guna2Panel15, visible)
    End Sub

    Private Sub SetControlVisibleSafe(ctrl As Control, visible As Boolean)
        If ctrl Is Nothing Then Return
        ' Visible is assigned only when the state actually changes.
        If ctrl.Visible <> visible Then ctrl.Visible = visible
    End Sub

    ''' <summary>
    ''' Start sequence: the charger must be unplugged, a valid battery snapshot must be readable,
    ''' and the output folder must exist. Only then are files named, state reset, the UI switched,
    ''' load and protections started, and the first sample taken before the timer begins. Each early
    ''' return leaves the previous state untouched.
    ''' </summary>
    Private Sub StartPowerTest()
        UpdatePowerStateFromBattery()

        If _lastPowerOnline Then
            MessageBox.Show("Bitte zuerst das Netzteil abziehen. Der Power-Test kann nur im Akkubetrieb gestartet werden.",
                            "Power-Test starten",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Information)
            Return
        End If

        ' This snapshot supplies the start values for SOC and voltage, so a failed read aborts
        ' before anything is reset.
        Dim snap = _batteryReader.ReadSnapshot()
        If snap Is Nothing OrElse Not snap.IsValid Then
            MessageBox.Show("Die Akkuwerte konnten nicht gelesen werden.",
                            "Power-Test starten",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning)
            Return
        End If

        EnsureOutputFolder()

        ' Both output files share one timestamp, so the XML and CSV of a run pair up by name. The
        ' invariant culture keeps the digits in the file names independent of the user's locale.
        Dim stamp = DateTime.Now.ToString("yyyyMMdd_HHmmss", CultureInfo.InvariantCulture)
        _outputXmlPath = Path.Combine(_outputFolder, "PowerTest_" & stamp & ".xml")
        _outputCsvPath = Path.Combine(_outputFolder, "PowerTest_" & stamp & ".csv")

        _samples.Clear()
        SetupChart()
        _sessionStartedAt = DateTime.Now
        _lastSampleAt = Nothing
        _lastDiskWriteAt = DateTime.MinValue
        ' Start, end and minimum all begin at the snapshot values. The sampling code can then
        ' extend them from a real baseline instead of from zero.
        _startSoc = snap.SocPercent
        _endSoc = snap.SocPercent
        _startVoltageV = snap.VoltageV
        _endVoltageV = snap.VoltageV
        _minVoltageV = snap.VoltageV
        _consumedWh = 0D
        _consumedAh = 0D
        _avgPowerW = 0D
        _minPowerW = 0D
        _maxPowerW = 0D
        _avgCurrentA = 0D
        _maxCurrentA = 0D
        _abortReason = ""
        _lastSavedReason = ""

        ' The running flag is set before the UI changes, the load start and the first sample.
        _powerTestRunning = True
        ApplyRightSocLiveMode()
        ResetPowerTestWindowTitle()
        SetRuntimeInfoPanelsVisible(True)

        SetStopButtonRunning()

        LockControlsForRunning(True)
        lblStatus.Text = "Power-Test läuft"
        lblStatusSub.Text = "Standby verhindert, CPU wird belastet"
        SetHeaderPowerTestRunning()
        lblResult.Text = "läuft"
        lblResult.ForeColor = Color.Green

        StartStandbyProtection()
        StartCpuStress()
        StartPerformanceCounter()
        TrySetMaximumDisplayBrightness()
        AktualisiereHtmlAuswertung()

        ' The "Start" sample is recorded right away, so the test has a first data point before the
        ' first timer tick.
        CaptureSample("Start")
        _sampleTimer.Start()
    End Sub

End Class
