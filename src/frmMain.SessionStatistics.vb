' Builds a German-language statistics table in two passes. The first pass turns the form's running
' counters for the current charge and discharge session into formatted row values. The second pass
' fills each row's all-sessions column from stored history entries. BuildSessionStatisticRows
' creates the rows and hands them to ApplyAllSessionAverageValues, which loads the history once
' and asks GetAllSessionAverageText for each row's text. That lookup identifies rows by their
' exact Bereich, Kennwert and Einheit strings, so the labels written in the builder and the
' strings compared later must stay identical.
Imports System.Management
Imports System.Net.Http
Imports System.Runtime.InteropServices
Imports System.Text.Json
Imports System.Xml.Linq
Imports FontAwesome.Sharp
Imports Guna.UI2.WinForms
Imports Microsoft.Win32
Imports NotebookBatterieTool.BatteryModule
Imports System.Drawing.Drawing2D
Imports System.IO.Compression
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Rows appear in the order they are added. Each row's Wert comes from current-session fields,
    ''' and WertAlleSessions is filled only by the final ApplyAllSessionAverageValues call.
    ''' </summary>
    Private Function BuildSessionStatisticRows() As List(Of SessionStatisticRow)
        ' The de-DE culture is fixed whatever the user's settings are, so 1234.5 formatted with N2
        ' always reads "1.234,50", with a dot for thousands and a comma for decimals.
        Dim culture As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("de-DE")
        Dim rows As New List(Of SessionStatisticRow)

        ' The Wert depends only on _sessionActive. In the all-sessions column, this "Status" label
        ' is replaced by the number of history entries.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Allgemein",
            .Kennwert = "Status",
            .Wert = If(_sessionActive, "Aktive Session", "Keine aktive Entladung"),
            .Einheit = "",
            .Beschreibung = "Die Werte beziehen sich auf die aktuelle Session bzw. den aktiven Entladezyklus."
        })

        ' A side counts as present when either its seconds or its mAh counter is above zero. For
        ' example, _consumedmAh = 50 with _dischargeStateSeconds = 0, plus _chargeStateSeconds =
        ' 12, gives "2". Discharge activity alone gives "1", and all four counters at zero gives
        ' "0". The result cannot exceed 2, because it reflects only the current counters.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Allgemein",
            .Kennwert = "Sessionanzahl gesamt",
            .Wert = If((_dischargeStateSeconds > 0 OrElse _consumedmAh > 0) AndAlso (_chargeStateSeconds > 0 OrElse _chargedmAh > 0), "2", If(_dischargeStateSeconds > 0 OrElse _consumedmAh > 0 OrElse _chargeStateSeconds > 0 OrElse _chargedmAh > 0, "1", "0")),
            .Einheit = "",
            .Beschreibung = "Aktuelle Session: gezählt aus vorhandener Lade- und/oder Entladesession."
        })

        ' Uses the same per-side test as the total above, so the two single-side rows always add
        ' up to the "Sessionanzahl gesamt" value.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Allgemein",
            .Kennwert = "Sessions Entladung",
            .Wert = If(_dischargeStateSeconds > 0 OrElse _consumedmAh > 0, "1", "0"),
            .Einheit = "",
            .Beschreibung = "Anzahl der Entladesessions in der aktuellen Ansicht."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Allgemein",
            .Kennwert = "Sessions Laden",
            .Wert = If(_chargeStateSeconds > 0 OrElse _chargedmAh > 0, "1", "0"),
            .Einheit = "",
            .Beschreibung = "Anzahl der Ladesessions in der aktuellen Ansicht."
        })

        ' The raw counter is printed without rounding. In contrast, GetAllSessionAverageText
        ' formats every row with unit "s" using N1.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Allgemein",
            .Kennwert = "Sessionzeit gesamt",
            .Wert = _sessionSeconds.ToString(culture),
            .Einheit = "s",
            .Beschreibung = "Gezählte Zeit der aktuellen Lade- oder Entladesession."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Allgemein",
            .Kennwert = "Pausierte Zeit",
            .Wert = _totalPausedSeconds.ToString(culture),
            .Einheit = "s",
            .Beschreibung = "Zeit, die z. B. durch Standby/Pause nicht bewertet wird."
        })

        ' Seconds become minutes by decimal division and are then rounded to whole numbers by N0.
        ' For example, 5400 s gives "90", and 130 s becomes 2.1667, which shows as "2".
        ' GetAllSessionAverageText repeats this expression, so both columns show the same total.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Nutzung",
            .Kennwert = "Netzbetrieb bei 100 %",
            .Wert = (_usageFullBatteryAcSeconds / 60D).ToString("N0", culture),
            .Einheit = "min",
            .Beschreibung = "Gesamte protokollierte Zeit mit Netzteil und vollem Akku."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Nutzung",
            .Kennwert = "Laden",
            .Wert = (_usageChargeSeconds / 60D).ToString("N0", culture),
            .Einheit = "min",
            .Beschreibung = "Gesamte protokollierte Ladezeit."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Nutzung",
            .Kennwert = "Entladen",
            .Wert = (_usageDischargeSeconds / 60D).ToString("N0", culture),
            .Einheit = "min",
            .Beschreibung = "Gesamte protokollierte Entladezeit."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Entnommene Kapazität",
            .Wert = _consumedmAh.ToString("N0", culture),
            .Einheit = "mAh",
            .Beschreibung = "In dieser Session bzw. im aktiven Entladezyklus gezählte entnommene Kapazität."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Entnommene Energie",
            .Wert = _consumedWh.ToString("N2", culture),
            .Einheit = "Wh",
            .Beschreibung = "Gezählte entnommene Energie aus Leistung × Zeit."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Entladezeit",
            .Wert = _dischargeStateSeconds.ToString(culture),
            .Einheit = "s",
            .Beschreibung = "Zeit, in der der Akku aktiv entladen wurde."
        })

        ' The Kennwert "Messpunkte" is also used under Bereich "Laden", so the lookups need
        ' Bereich to tell the two rows apart.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Messpunkte",
            .Wert = _dischargeStateSamples.ToString(culture),
            .Einheit = "",
            .Beschreibung = "Anzahl der Entlade-Messpunkte."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Ø Zeit je Messpunkt",
            .Wert = GetAverageDischargeSampleSeconds().ToString("N1", culture),
            .Einheit = "s",
            .Beschreibung = "Durchschnittlicher Zeitabstand der Entlade-Messpunkte."
        })

        ' This Kennwert occurs again in the next row with unit mA. Only Einheit separates the two
        ' rows.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Ø Entladestrom",
            .Wert = GetAverageDischargeCurrentA().ToString("N2", culture),
            .Einheit = "A",
            .Beschreibung = "Durchschnittlicher Entladestrom dieser Session."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Ø Entladestrom",
            .Wert = GetAverageDischargeCurrentmA().ToString("N0", culture),
            .Einheit = "mA",
            .Beschreibung = "Durchschnittlicher Entladestrom dieser Session in mA."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Ø mAh pro Sekunde",
            .Wert = GetAverageDischargemAhPerSecond().ToString("N3", culture),
            .Einheit = "mAh/s",
            .Beschreibung = "Entnommene mAh geteilt durch Entladezeit in Sekunden."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Ø mAh pro Minute",
            .Wert = GetAverageDischargemAhPerMinute().ToString("N1", culture),
            .Einheit = "mAh/min",
            .Beschreibung = "Entnommene mAh geteilt durch Entladezeit in Minuten."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Ø Entladeleistung",
            .Wert = GetAverageDischargePowerW().ToString("N2", culture),
            .Einheit = "W",
            .Beschreibung = "Durchschnittliche Entladeleistung dieser Session."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Max. Entladestrom",
            .Wert = _maxDischargeCurrentA.ToString("N2", culture),
            .Einheit = "A",
            .Beschreibung = "Höchster gemessener Entladestrom dieser Session."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Entladung",
            .Kennwert = "Max. Entladeleistung",
            .Wert = _maxDischargePowerW.ToString("N2", culture),
            .Einheit = "W",
            .Beschreibung = "Höchste gemessene Entladeleistung dieser Session."
        })

        ' The charge block mirrors the discharge block, with the same number format for each unit,
        ' but reads the charge counters instead.
        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Eingeladene Kapazität",
            .Wert = _chargedmAh.ToString("N0", culture),
            .Einheit = "mAh",
            .Beschreibung = "In dieser Session gezählte eingeladene Kapazität."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Eingeladene Energie",
            .Wert = _chargedWh.ToString("N2", culture),
            .Einheit = "Wh",
            .Beschreibung = "Gezählte eingeladene Energie aus Leistung × Zeit."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Ladezeit",
            .Wert = _chargeStateSeconds.ToString(culture),
            .Einheit = "s",
            .Beschreibung = "Zeit, in der der Akku aktiv geladen wurde."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Messpunkte",
            .Wert = _chargeStateSamples.ToString(culture),
            .Einheit = "",
            .Beschreibung = "Anzahl der Lade-Messpunkte."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Ø Zeit je Messpunkt",
            .Wert = GetAverageChargeSampleSeconds().ToString("N1", culture),
            .Einheit = "s",
            .Beschreibung = "Durchschnittlicher Zeitabstand der Lade-Messpunkte."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Ø Ladestrom",
            .Wert = GetAverageChargeCurrentA().ToString("N2", culture),
            .Einheit = "A",
            .Beschreibung = "Durchschnittlicher Ladestrom dieser Session."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Ø Ladestrom",
            .Wert = GetAverageChargeCurrentmA().ToString("N0", culture),
            .Einheit = "mA",
            .Beschreibung = "Durchschnittlicher Ladestrom dieser Session in mA."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Ø mAh pro Sekunde",
            .Wert = GetAverageChargemAhPerSecond().ToString("N3", culture),
            .Einheit = "mAh/s",
            .Beschreibung = "Eingeladene mAh geteilt durch Ladezeit in Sekunden."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Ø mAh pro Minute",
            .Wert = GetAverageChargemAhPerMinute().ToString("N1", culture),
            .Einheit = "mAh/min",
            .Beschreibung = "Eingeladene mAh geteilt durch Ladezeit in Minuten."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Ø Ladeleistung",
            .Wert = GetAverageChargePowerW().ToString("N2", culture),
            .Einheit = "W",
            .Beschreibung = "Durchschnittliche Ladeleistung dieser Session."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Max. Ladestrom",
            .Wert = _maxChargeCurrentA.ToString("N2", culture),
            .Einheit = "A",
            .Beschreibung = "Höchster gemessener Ladestrom dieser Session."
        })

        rows.Add(New SessionStatisticRow With {
            .Bereich = "Laden",
            .Kennwert = "Max. Ladeleistung",
            .Wert = _maxChargePowerW.ToString("N2", culture),
            .Einheit = "W",
            .Beschreibung = "Höchste gemessene Ladeleistung dieser Session."
        })

        ' This call must come after the last Add, because it reads each row's labels. A row added
        ' afterwards would keep an empty WertAlleSessions.
        ApplyAllSessionAverageValues(rows)

        Return rows
    End Function

    ''' <summary>
    ''' Counts history entries that show any discharge activity. An entry is counted once if
    ''' consumed mAh, consumed Wh or discharge seconds reads as positive. Both
    ''' "dischargeStateSeconds" and "sessionSeconds" are passed as candidate names for the seconds.
    ''' A null list or any exception returns 0, so a read failure looks the same as having no
    ''' sessions.
    ''' </summary>
    Private Function GetHistoryDischargeSessionCount(entries As List(Of XElement)) As Integer
        Try
            If entries Is Nothing Then Return 0
            Dim count As Integer = 0
            For Each entry In entries
                ' The explicit "= 0" matters. VB locals declared inside a loop without an
                ' initializer keep their value from the previous iteration, so one entry's numbers
                ' could otherwise count for the next.
                Dim consumedmAh As Decimal = 0
                Dim consumedWh As Decimal = 0
                Dim dischargeStateSeconds As Decimal = 0
                TryReadHistoryDecimal(entry, {"consumedmAh"}, consumedmAh)
                TryReadHistoryDecimal(entry, {"consumedWh"}, consumedWh)
                TryReadHistoryDecimal(entry, {"dischargeStateSeconds", "sessionSeconds"}, dischargeStateSeconds)

                ' For example, an entry with only consumedWh = 0,8 is still counted, because any
                ' single positive value is enough.
                If consumedmAh > 0 OrElse consumedWh > 0 OrElse dischargeStateSeconds > 0 Then
                    count += 1
                End If
            Next

            Return count
        Catch
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Counterpart for charging. Unlike the discharge version, it passes only one name for the
    ''' seconds attribute.
    ''' </summary>
    Private Function GetHistoryChargeSessionCount(entries As List(Of XElement)) As Integer
        Try
            If entries Is Nothing Then Return 0
            Dim count As Integer = 0
            For Each entry In entries
                Dim chargedmAh As Decimal = 0
                Dim chargedWh As Decimal = 0
                Dim chargeStateSeconds As Decimal = 0
                ' The Boolean results of these reads are ignored. A value that cannot be read
                ' simply stays at its zero start, provided the reader leaves it untouched.
                TryReadHistoryDecimal(entry, {"chargedmAh"}, chargedmAh)
                TryReadHistoryDecimal(entry, {"chargedWh"}, chargedWh)
                TryReadHistoryDecimal(entry, {"chargeStateSeconds"}, chargeStateSeconds)

                If chargedmAh > 0 OrElse chargedWh > 0 OrElse chargeStateSeconds > 0 Then
                    count += 1
                End If
            Next

            Return count
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Sets WertAlleSessions on every row, using "-" to mean no data. Null or empty rows make it
    ''' return without doing anything.
    ''' </summary>
    Private Sub ApplyAllSessionAverageValues(rows As List(Of SessionStatisticRow))
        Try
            If rows Is Nothing OrElse rows.Count = 0 Then Return

            ' The history is loaded once and the same list is shared across all per-row lookups.
            ' No history at all marks every row "-".
            Dim entries = LoadHistoryEntries()
            If entries Is Nothing OrElse entries.Count = 0 Then
                For Each row In rows
                    row.WertAlleSessions = "-"
                Next
                Return
            End If

            For Each row In rows
                row.WertAlleSessions = GetAllSessionAverageText(row, entries)
            Next
        Catch ex As Exception
            ' If an exception occurs, rows filled before the failure keep their values. Only rows
            ' still empty or whitespace get "-", so partial results survive.
            If rows IsNot Nothing Then
                For Each row In rows
                    If String.IsNullOrWhiteSpace(row.WertAlleSessions) Then
                        row.WertAlleSessions = "-"
                    End If
                Next
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Resolves a row's all-sessions text by checks in a fixed order: first the count rows, then
    ''' the Nutzung totals, then an average over a history attribute. It has no error handling of
    ''' its own, so exceptions reach the Catch in ApplyAllSessionAverageValues.
    ''' </summary>
    Private Function GetAllSessionAverageText(row As SessionStatisticRow, entries As List(Of XElement)) As String
        If row Is Nothing OrElse entries Is Nothing OrElse entries.Count = 0 Then Return "-"

        If row.Kennwert = "Status" Then
            ' For this row the result is plain text, such as "12 Verlaufseinträge", not a number.
            Return entries.Count.ToString(Globalization.CultureInfo.GetCultureInfo("de-DE")) & " Verlaufseinträge"
        ElseIf row.Kennwert = "Sessions Entladung" Then
            Return GetHistoryDischargeSessionCount(entries).ToString(Globalization.CultureInfo.GetCultureInfo("de-DE"))
        ElseIf row.Kennwert = "Sessions Laden" Then
            Return GetHistoryChargeSessionCount(entries).ToString(Globalization.CultureInfo.GetCultureInfo("de-DE"))
        ElseIf row.Kennwert = "Sessionanzahl gesamt" Then
            Dim dischargeCount As Integer = GetHistoryDischargeSessionCount(entries)
            Dim chargeCount As Integer = GetHistoryChargeSessionCount(entries)
            Return (dischargeCount + chargeCount).ToString(Globalization.CultureInfo.GetCultureInfo("de-DE"))
        End If

        ' Bereich is checked before Kennwert, so the Kennwert "Laden" here is not confused with
        ' Bereich "Laden". These rows return the same running totals as the current column, not
        ' history averages. Any Nutzung Kennwert not listed falls through to the attribute lookup
        ' below.
        If row.Bereich = "Nutzung" Then
            Dim cultureUsage As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("de-DE")

            Select Case row.Kennwert
                Case "Netzbetrieb bei 100 %"
                    Return (_usageFullBatteryAcSeconds / 60D).ToString("N0", cultureUsage)
                Case "Laden"
                    Return (_usageChargeSeconds / 60D).ToString("N0", cultureUsage)
                Case "Entladen"
                    Return (_usageDischargeSeconds / 60D).ToString("N0", cultureUsage)
            End Select
        End If

        ' Einheit is part of the key because the two "Ø Entladestrom" rows, and the two "Ø
        ' Ladestrom" rows, share Bereich and Kennwert and differ only by A versus mA. General rows
        ' such as "Sessionzeit gesamt" and "Pausierte Zeit" also reach this point.
        Dim attributeNames = GetAllSessionAttributeNames(row.Bereich, row.Kennwert, row.Einheit)
        If attributeNames Is Nothing OrElse attributeNames.Length = 0 Then Return "-"

        Dim values As New List(Of Decimal)
        Dim value As Decimal
        ' Only entries with a successful read contribute, so missing attributes are skipped rather
        ' than averaged as zero. For example, reading 1200 and 1500 from two of three entries
        ' gives 1350, not 900. The value variable is reused across iterations but added only on
        ' success.
        For Each entry In entries
            If TryReadHistoryDecimal(entry, attributeNames, value) Then
                values.Add(value)
            End If
        Next

        ' When no entry holds the attribute, returning "-" prevents Average from running on an
        ' empty list, which would throw.
        If values.Count = 0 Then Return "-"
        ' Continuing the example, 1350 formatted with N0 under de-DE shows as "1.350".
        Dim average As Decimal = values.Average()
        Dim culture As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("de-DE")

        ' Decimal places follow the current column for each unit, with N1 for all second values
        ' and N2 for units not listed. The duplicated cases keep each unit's format explicit.
        Select Case row.Einheit
            Case "mAh"
                Return average.ToString("N0", culture)
            Case "mA"
                Return average.ToString("N0", culture)
            Case "A"
                Return average.ToString("N2", culture)
            Case "Wh"
                Return average.ToString("N2", culture)
            Case "W"
                Return average.ToString("N2", culture)
            Case "s"
                Return average.ToString("N1", culture)
            Case "mAh/s"
                Return average.ToString("N3", culture)
            Case "mAh/min"
                Return average.ToString("N1", culture)
            Case Else
                Return average.ToString("N2", culture)
        End Select
    End Function


End Class
