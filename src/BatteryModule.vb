''' <summary>
''' Shared battery types of the main window.
''' </summary>
Public Module BatteryModule

    ''' <summary>
    ''' One reading of the battery, the CPU load and the temperature. SocPercent, CpuLoadPercent and
    ''' EstimatedRunTimeMinutes are -1 while unknown.
    ''' </summary>
    Public Class BatteryMeasurement
        Public Property TimeStamp As DateTime
        Public Property SocPercent As Integer = -1
        Public Property VoltageV As Decimal
        Public Property CurrentA As Decimal
        Public Property PowerW As Decimal
        Public Property PowerOnline As Boolean
        Public Property IsCharging As Boolean
        Public Property IsDischarging As Boolean
        Public Property CpuLoadPercent As Integer = -1
        Public Property TemperatureC As Decimal
        Public Property HasTemperature As Boolean
        Public Property EstimatedRunTimeMinutes As Integer = -1
        Public Property IsValid As Boolean
    End Class

    ''' <summary>
    ''' One bar of the SOH history: the SOH value in percent at a point in time.
    ''' </summary>
    Public Class AgingPoint
        Public Property TimeStamp As DateTime
        Public Property Value As Decimal
        Public Property Label As String
        Public Property Source As String
    End Class

End Module
