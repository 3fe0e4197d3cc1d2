''' <summary>
''' One reading of the battery for the power test window, made by PowerBatteryReader.
''' A SOC of -1 means the charge could not be read.
''' </summary>
Public Class PowerBatterySnapshot
    Public Property SocPercent As Integer = -1
    Public Property VoltageV As Decimal
    Public Property PowerW As Decimal
    Public Property CurrentA As Decimal
    Public Property IsPowerOnline As Boolean
    Public Property IsValid As Boolean
End Class
