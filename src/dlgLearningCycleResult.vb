''' <summary>
''' Shows a completed learning cycle from the result element that SaveCompletedLearningCycleResult
''' writes. Read-only; the element is not changed.
''' </summary>
Public Class dlgLearningCycleResult

    ''' <summary>
    ''' Kept as given and only read; it may be Nothing, in which case the grid shows only its empty
    ''' note and the summary shows "–".
    ''' </summary>
    Private ReadOnly _resultItem As XElement

    ' {caption, attribute, format} as XmlValueGrid describes.
    Private Shared ReadOnly ResultRows As String(,) = {
        {"Qualität der Messung", "quality", "text"},
        {"Gemessener SOH", "measuredSohPercent", "N1 %"},
        {"SOH-Bewertung", "sohRating", "text"},
        {"Energiebilanz", "energyBalancePercent", "N1 %"},
        {"Bewertung der Energiebilanz", "energyBalanceRating", "text"},
        {"Geladene Energie", "chargedWh", "N2 Wh"},
        {"Geladene Ladung", "chargedmAh", "N0 mAh"},
        {"Entnommene Energie", "dischargedWh", "N2 Wh"},
        {"Entnommene Ladung", "dischargedmAh", "N0 mAh"},
        {"Ladedauer", "chargeMinutes", "N1 min"},
        {"Entladedauer", "dischargeMinutes", "N1 min"},
        {"Ø Ladeleistung", "avgChargePowerW", "N2 W"},
        {"Ø Entladeleistung", "avgDischargePowerW", "N2 W"},
        {"Ø Ladestrom", "avgChargeCurrentA", "N3 A"},
        {"Ø Entladestrom", "avgDischargeCurrentA", "N3 A"},
        {"Beginn", "startDate", "date"},
        {"Ende", "endDate", "date"}
    }

    ''' <summary>
    ''' The element must be handed in here, before Load runs, because the load handler reads it.
    ''' </summary>
    Public Sub New(resultItem As XElement)
        InitializeComponent()
        _resultItem = resultItem
    End Sub

    Private Sub dlgLearningCycleResult_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The Nothing-propagating chain yields Nothing for a missing element or attribute, which
        ' FormatValue turns into "–"; otherwise the trimmed text is shown.
        lblSummary.Text = XmlValueGrid.FormatValue(_resultItem?.Attribute("displaySummary")?.Value, "text")
        ' Fill takes a list of tables, so the single ResultRows table is wrapped in an array, and
        ' the rows appear in its order.
        XmlValueGrid.Fill(dgvResult, _resultItem, "Kein Ergebnis vorhanden.", {ResultRows})
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
