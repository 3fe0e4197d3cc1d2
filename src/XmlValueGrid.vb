Imports System.Globalization

''' <summary>
''' Shows the attributes of a saved XML element as a read-only list (Kennwert, Wert), for
''' frmInterruptedSession and dlgLearningCycleResult. A row is {caption, attribute, format}; the
''' format is "text" (as it is), "bool" (Ja/Nein), "date" (a round-trip "o" date), "duration"
''' (whole seconds) or a number format and a unit such as "N1 Wh". The XML holds invariant numbers;
''' they are shown de-DE. A missing or empty attribute shows "–".
''' </summary>
Friend Module XmlValueGrid

    Private ReadOnly German As CultureInfo = CultureInfo.GetCultureInfo("de-DE")

    ''' <summary>Lists the rows of all tables in order, or only emptyText when root is Nothing.</summary>
    Friend Sub Fill(grid As DataGridView, root As XElement, emptyText As String, tables As String()(,))
        grid.ReadOnly = True
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeRows = False
        grid.RowHeadersVisible = False
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.BackgroundColor = Color.White
        grid.BorderStyle = BorderStyle.None
        ' A read-only list: a selected row looks like any other.
        grid.DefaultCellStyle.SelectionBackColor = Color.White
        grid.DefaultCellStyle.SelectionForeColor = Color.FromArgb(24, 30, 38)
        grid.Columns.Clear()
        grid.Columns.Add("Kennwert", "Kennwert")
        grid.Columns.Add("Wert", "Wert")
        grid.Columns("Wert").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        If root Is Nothing Then
            grid.Rows.Add("Hinweis", emptyText)
            grid.Columns("Wert").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            Return
        End If

        For Each table In tables
            For i = 0 To table.GetUpperBound(0)
                grid.Rows.Add(table(i, 0), FormatValue(root.Attribute(table(i, 1))?.Value, table(i, 2)))
            Next
        Next
    End Sub

    Friend Function FormatValue(raw As String, format As String) As String
        If String.IsNullOrWhiteSpace(raw) Then Return "–"
        raw = raw.Trim()

        Select Case format
            Case "text"
                Return raw
            Case "bool"
                Return If(String.Equals(raw, "True", StringComparison.OrdinalIgnoreCase), "Ja", "Nein")
            Case "date"
                ' RoundtripKind turns an "o" text with offset into local time.
                Dim value As DateTime
                If Not DateTime.TryParse(raw, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, value) Then Return raw
                Return value.ToString("dd.MM.yyyy HH:mm:ss", German)
            Case "duration"
                Dim seconds As Integer
                If Not Integer.TryParse(raw, NumberStyles.Integer, CultureInfo.InvariantCulture, seconds) Then Return raw
                Dim span = TimeSpan.FromSeconds(seconds)
                Return String.Format(German, "{0}:{1:00}:{2:00} h", Math.Floor(span.TotalHours), span.Minutes, span.Seconds)
        End Select

        ' A number format and an optional unit, e.g. "N1 Wh" gives "12,3 Wh".
        Dim number As Decimal
        If Not Decimal.TryParse(raw, NumberStyles.Number, CultureInfo.InvariantCulture, number) Then Return raw
        Dim parts = format.Split(New Char() {" "c}, 2)
        Return number.ToString(parts(0), German) & If(parts.Length > 1, " " & parts(1), "")
    End Function

End Module
