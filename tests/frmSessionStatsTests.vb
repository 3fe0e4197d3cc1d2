''' <summary>
''' Shows frmSessionStats with three statistic rows and a usage summary, then checks its grid and
''' status label once Show and DoEvents have let it handle pending messages.
''' </summary>
Public Class frmSessionStatsTests

    <Fact>
    Public Sub Shown_ListsEveryRowAndSaysWhatTheRowsAre()
        Dim rows As New List(Of SessionStatisticRow) From {
            New SessionStatisticRow With {.Bereich = "Entladung", .Kennwert = "Ø Leistung", .Wert = "12,4", .Einheit = "W"},
            New SessionStatisticRow With {.Bereich = "Laden", .Kennwert = "Ø Ladestrom", .Wert = "2,10", .Einheit = "A"},
            New SessionStatisticRow With {.Bereich = "Nutzung", .Kennwert = "Sessions", .Wert = "1"}
        }
        Dim usage As New UsageStatisticSummary With {.FullBatteryAcSeconds = 7200, .ChargeSeconds = 2700, .DischargeSeconds = 18000}

        Using form As New frmSessionStats(rows, True, False, usage)
            form.Show()
            Application.DoEvents()

            Dim shown = form.dgvStats.Rows.Cast(Of DataGridViewRow)().
                Select(Function(r) r.Cells("Kennwert").Value & "=" & r.Cells("Wert").Value)
            ' Rows must appear in list order, each read as Kennwert=Wert; Einheit takes no part in
            ' the comparison.
            Assert.Equal({"Ø Leistung=12,4", "Ø Ladestrom=2,10", "Sessions=1"}, shown)
            Assert.Contains("Aktive Session", form.lblStatus.Text)
            Assert.Contains("Werte aus aktuellem Programmlauf", form.lblStatus.Text)
            ' The count in the status text must match the three rows passed in.
            Assert.Contains("3 Kennwerte", form.lblStatus.Text)
        End Using
    End Sub

End Class
