' Shows a usage-statistics dialog as a snapshot of the data passed to its constructor, which
' stores the rows, two status flags and a usage summary, and substitutes empty instances for null
' rows or summary. On Load, a pie chart of minutes is built from the summary, the grid columns are
' defined, the rows are bound and colored by their Bereich value, and a status line is composed
' from the flags and the row count. The stored fields are read-only after construction and nothing
' on the form refreshes them.
Imports System.ComponentModel

Public Class frmSessionStats
    Private ReadOnly _rows As List(Of SessionStatisticRow)
    Private ReadOnly _isActiveSession As Boolean
    Private ReadOnly _loadedFromPreviousRun As Boolean
    Private ReadOnly _usageSummary As UsageStatisticSummary

    Public Sub New(rows As List(Of SessionStatisticRow), isActiveSession As Boolean,
                   loadedFromPreviousRun As Boolean, usageSummary As UsageStatisticSummary)
        InitializeComponent()

        ' Falling back to an empty list keeps BindGrid and UpdateStatusText's _rows.Count free of
        ' null checks; the status then reads "0 Kennwerte".
        _rows = If(rows, New List(Of SessionStatisticRow)())
        _isActiveSession = isActiveSession
        _loadedFromPreviousRun = loadedFromPreviousRun
        ' Falling back to an empty summary lets SetupUsageChart read its minute properties without
        ' a null check.
        _usageSummary = If(usageSummary, New UsageStatisticSummary())
    End Sub

    Private Sub frmSessionStats_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' SetupGrid must run before BindGrid, because AutoGenerateColumns is off and binding needs
        ' the columns to exist. BindGrid must finish before rows can be colored, since rows only
        ' exist after binding.
        SetupUsageChart()
        SetupGrid()
        BindGrid()
        UpdateStatusText()
    End Sub

    ''' <summary>
    ''' Clears every chart collection before rebuilding, so the chart holds only what this method
    ''' adds. Any exception is swallowed, which can leave the chart partly built while the rest of
    ''' the form still loads.
    ''' </summary>
    Private Sub SetupUsageChart()
        Try
            chartUsage.Series.Clear()
            chartUsage.ChartAreas.Clear()
            chartUsage.Legends.Clear()
            chartUsage.Titles.Clear()

            Dim area As New DataVisualization.Charting.ChartArea("usage")
            area.BackColor = Color.White
            chartUsage.ChartAreas.Add(area)

            Dim legend As New DataVisualization.Charting.Legend("legend") With {
                .Docking = DataVisualization.Charting.Docking.Right,
                .Alignment = StringAlignment.Center,
                .Font = New Font("Segoe UI", 9.0F, FontStyle.Regular)
            }
            chartUsage.Legends.Add(legend)

            Dim series As New DataVisualization.Charting.Series("Nutzungsprofil") With {
                .ChartType = DataVisualization.Charting.SeriesChartType.Pie,
                .ChartArea = "usage",
                .Legend = "legend"
            }

            series.Font = New Font("Segoe UI", 8.5F, FontStyle.Regular)
            series.IsValueShownAsLabel = True

            ' Custom pie properties put the labels outside the slices, joined to them by gray
            ' lines.
            series("PieLabelStyle") = "Outside"
            series("PieLineColor") = "Gray"

            AddPiePoint(series, "100 % + Netzteil", _usageSummary.FullBatteryAcMinutes, Color.FromArgb(42, 138, 54))
            AddPiePoint(series, "Laden", _usageSummary.ChargeMinutes, Color.FromArgb(18, 84, 141))
            AddPiePoint(series, "Entladen", _usageSummary.DischargeMinutes, Color.FromArgb(170, 25, 25))

            ' AddPiePoint drops zero or negative minutes, so if all three values are 0 no point
            ' exists and a gray placeholder of value 1 fills the pie. Its legend then reads "Noch
            ' keine Nutzungsdaten (1 min)".
            If series.Points.Count = 0 Then
                AddPiePoint(series, "Noch keine Nutzungsdaten", 1D, Color.FromArgb(210, 210, 210))
            End If

            chartUsage.Series.Add(series)

            chartUsage.Titles.Add(New DataVisualization.Charting.Title(
                "Nutzungsprofil nach Minuten",
                DataVisualization.Charting.Docking.Top,
                New Font("Segoe UI", 11.0F, FontStyle.Bold),
                Color.FromArgb(24, 30, 38)
            ))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AddPiePoint(series As DataVisualization.Charting.Series, label As String,
                            minutes As Decimal, color As Color)
        ' Non-positive minutes are skipped because such a value would add an empty or invalid
        ' slice.
        If series Is Nothing OrElse minutes <= 0D Then Return

        Dim pointIndex As Integer = series.Points.AddY(CDbl(minutes))
        With series.Points(pointIndex)
            ' The chart value keeps full precision via CDbl, but the texts use N0, which rounds to
            ' whole minutes with the current culture's group separator; for example, 1234.6
            ' becomes "1,235" under en-US.
            .LegendText = label & " (" & minutes.ToString("N0") & " min)"
            .Label = minutes.ToString("N0") & " min"
            .Color = color
        End With
    End Sub

    Private Sub SetupGrid()
        ' With auto-generation off, only the six columns below appear. Each DataPropertyName must
        ' match a SessionStatisticRow property name, or that column stays empty.
        dgvStats.AutoGenerateColumns = False
        dgvStats.Columns.Clear()

        dgvStats.ThemeStyle.HeaderStyle.BackColor = Color.FromArgb(18, 84, 141)
        dgvStats.ThemeStyle.HeaderStyle.ForeColor = Color.White
        dgvStats.ThemeStyle.HeaderStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)

        dgvStats.ThemeStyle.RowsStyle.Font = New Font("Segoe UI", 9.2F, FontStyle.Regular)
        dgvStats.ThemeStyle.RowsStyle.ForeColor = Color.FromArgb(24, 30, 38)
        dgvStats.ThemeStyle.AlternatingRowsStyle.BackColor = Color.FromArgb(247, 249, 252)
        dgvStats.ThemeStyle.RowsStyle.BackColor = Color.White
        dgvStats.ThemeStyle.GridColor = Color.FromArgb(226, 230, 236)

        ' Without disabling header visual styles, the system theme would override the
        ' ColumnHeadersDefaultCellStyle colors set next.
        dgvStats.EnableHeadersVisualStyles = False
        dgvStats.ColumnHeadersDefaultCellStyle.BackColor = Color.FromArgb(18, 84, 141)
        dgvStats.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgvStats.ColumnHeadersDefaultCellStyle.Font = New Font("Segoe UI", 9.5F, FontStyle.Bold)
        dgvStats.DefaultCellStyle.SelectionBackColor = Color.FromArgb(225, 238, 248)
        dgvStats.DefaultCellStyle.SelectionForeColor = Color.FromArgb(24, 30, 38)
        dgvStats.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(247, 249, 252)

        AddTextColumn("Bereich", "Bereich", 120, DataGridViewContentAlignment.MiddleLeft)
        AddTextColumn("Kennwert", "Kennwert", 210, DataGridViewContentAlignment.MiddleLeft)
        AddTextColumn("Wert", "Aktuelle Session", 145, DataGridViewContentAlignment.MiddleRight)
        AddTextColumn("WertAlleSessions", "Ø alle Sessions", 145, DataGridViewContentAlignment.MiddleRight)
        AddTextColumn("Einheit", "Einheit", 80, DataGridViewContentAlignment.MiddleLeft)
        AddTextColumn("Beschreibung", "Beschreibung", 460, DataGridViewContentAlignment.MiddleLeft)

        ' Lets the description column take the remaining width; its 460 width is the starting
        ' size.
        dgvStats.Columns("Beschreibung").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub AddTextColumn(dataPropertyName As String, headerText As String,
                              width As Integer, alignment As DataGridViewContentAlignment)
        ' Name is set equal to DataPropertyName so SetupGrid can look up columns by the property
        ' name, as with "Beschreibung".
        Dim column As New DataGridViewTextBoxColumn With {
            .DataPropertyName = dataPropertyName,
            .HeaderText = headerText,
            .Name = dataPropertyName,
            .Width = width,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic
        }
        column.DefaultCellStyle.Alignment = alignment
        dgvStats.Columns.Add(column)
    End Sub

    Private Sub BindGrid()
        Dim source As New BindingList(Of SessionStatisticRow)(_rows)
        dgvStats.DataSource = source

        For Each row As DataGridViewRow In dgvStats.Rows
            Dim item As SessionStatisticRow = TryCast(row.DataBoundItem, SessionStatisticRow)
            If item IsNot Nothing Then
                ' Matching is exact and case-sensitive; any other value, including Nothing, gets
                ' the default dark text. The colors mirror the pie slices: red for discharge, blue
                ' for charging, green for usage.
                Select Case item.Bereich
                    Case "Entladung"
                        row.DefaultCellStyle.ForeColor = Color.FromArgb(170, 25, 25)
                    Case "Laden"
                        row.DefaultCellStyle.ForeColor = Color.FromArgb(18, 84, 141)
                    Case "Nutzung"
                        row.DefaultCellStyle.ForeColor = Color.FromArgb(42, 138, 54)
                    Case Else
                        row.DefaultCellStyle.ForeColor = Color.FromArgb(24, 30, 38)
                End Select
            End If
        Next
    End Sub

    Private Sub UpdateStatusText()
        Dim parts As New List(Of String)

        If _isActiveSession Then
            parts.Add("Aktive Session")
        Else
            parts.Add("Keine aktive Entladung")
        End If

        If _loadedFromPreviousRun Then
            parts.Add("Entladezyklus wurde aus vorherigem Programmlauf fortgesetzt")
        Else
            parts.Add("Werte aus aktuellem Programmlauf")
        End If

        parts.Add(_rows.Count.ToString() & " Kennwerte")
        ' This note is added unconditionally, whatever the row data contains.
        parts.Add("Ø alle Sessions und Sessionanzahl aus AkkuVerlauf.xml")

        ' For an active session in the current run with 12 rows, this gives "Aktive Session  ·
        ' Werte aus aktuellem Programmlauf  ·  12 Kennwerte  ·  Ø alle Sessions …".
        lblStatus.Text = String.Join("  ·  ", parts)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub
End Class
