''' <summary>
''' Adds up the time spent in three power states as whole seconds and exposes each as decimal
''' minutes.
''' </summary>
Public Class UsageStatisticSummary
    Public Property FullBatteryAcSeconds As Long
    Public Property ChargeSeconds As Long
    Public Property DischargeSeconds As Long

    Public ReadOnly Property TotalSeconds As Long
        Get
            Return FullBatteryAcSeconds + ChargeSeconds + DischargeSeconds
        End Get
    End Property

    ''' <summary>
    ''' Decimal division keeps fractions, so 90 seconds gives 1.5 minutes.
    ''' </summary>
    Public ReadOnly Property FullBatteryAcMinutes As Decimal
        Get
            Return CDec(FullBatteryAcSeconds) / 60D
        End Get
    End Property

    Public ReadOnly Property ChargeMinutes As Decimal
        Get
            Return CDec(ChargeSeconds) / 60D
        End Get
    End Property

    Public ReadOnly Property DischargeMinutes As Decimal
        Get
            Return CDec(DischargeSeconds) / 60D
        End Get
    End Property
End Class
