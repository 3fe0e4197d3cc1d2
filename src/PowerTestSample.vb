''' <summary>
''' One measuring point of a power test: the reading, the energy and charge taken out up to it,
''' the CPU load and what recorded it ("Start", "Intervall", "Final: …").
''' </summary>
Public Class PowerTestSample
    Public Property Timestamp As DateTime
    Public Property Seconds As Integer
    Public Property SocPercent As Integer
    Public Property VoltageV As Decimal
    Public Property CurrentA As Decimal
    Public Property PowerW As Decimal
    Public Property ConsumedWh As Decimal
    Public Property ConsumedmAh As Decimal
    Public Property CpuPercent As Decimal
    Public Property IsPowerOnline As Boolean
    Public Property Source As String = ""
End Class
