Imports System.Globalization
Imports System.Management

''' <summary>
''' Reads the battery for the power test window through WMI, the same classes and units as the
''' main window: BatteryStatus (root\wmi) for mains, voltage (mV) and rates (mW), and
''' Win32_Battery for the charge in percent.
''' </summary>
Public Class PowerBatteryReader

    Public Function ReadSnapshot() As PowerBatterySnapshot
        Dim snap As New PowerBatterySnapshot()
        ReadCharge(snap)
        ReadStatus(snap)
        ' Usable once either the voltage or the charge could be read.
        snap.IsValid = snap.VoltageV > 0D OrElse snap.SocPercent >= 0
        Return snap
    End Function

    Private Sub ReadCharge(snap As PowerBatterySnapshot)
        Try
            Using mc As New ManagementClass("Win32_Battery")
                Using moc = mc.GetInstances()
                    For Each obj As ManagementObject In moc
                        Dim soc As Integer
                        If obj("EstimatedChargeRemaining") IsNot Nothing AndAlso Integer.TryParse(obj("EstimatedChargeRemaining").ToString(), soc) Then
                            snap.SocPercent = Math.Max(0, Math.Min(100, soc))
                        End If
                        ' Only the first battery is used.
                        Exit For
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' No charge reading: SocPercent stays -1.
        End Try
    End Sub

    Private Sub ReadStatus(snap As PowerBatterySnapshot)
        Try
            Dim scope As New ManagementScope("\\.\root\wmi")
            scope.Connect()
            Dim query As New ObjectQuery("SELECT PowerOnline, Discharging, Charging, DischargeRate, ChargeRate, Voltage FROM BatteryStatus WHERE Voltage > 0")
            Using searcher As New ManagementObjectSearcher(scope, query)
                Using moc = searcher.Get()
                    For Each obj As ManagementObject In moc
                        snap.IsPowerOnline = ReadBoolean(obj, "PowerOnline")
                        Dim rateMw As Decimal
                        If ReadBoolean(obj, "Discharging") Then
                            rateMw = ReadDecimal(obj, "DischargeRate")
                        ElseIf ReadBoolean(obj, "Charging") Then
                            rateMw = ReadDecimal(obj, "ChargeRate")
                        Else
                            rateMw = Math.Max(ReadDecimal(obj, "DischargeRate"), ReadDecimal(obj, "ChargeRate"))
                        End If

                        ' mV to V and mW to W; the current follows from power and voltage.
                        snap.VoltageV = Math.Max(0D, ReadDecimal(obj, "Voltage") / 1000D)
                        If rateMw > 0D Then
                            snap.PowerW = rateMw / 1000D
                            If snap.VoltageV > 0D Then snap.CurrentA = snap.PowerW / snap.VoltageV
                        End If
                        Exit For
                    Next
                End Using
            End Using
        Catch ex As Exception
            ' No status reading: voltage, power and current stay 0.
        End Try
    End Sub

    Private Shared Function ReadBoolean(obj As ManagementObject, name As String) As Boolean
        Try
            Return obj(name) IsNot Nothing AndAlso Convert.ToBoolean(obj(name))
        Catch
            Return False
        End Try
    End Function

    Private Shared Function ReadDecimal(obj As ManagementObject, name As String) As Decimal
        Dim value As Decimal
        If obj(name) IsNot Nothing AndAlso Decimal.TryParse(obj(name).ToString(), NumberStyles.Number, CultureInfo.InvariantCulture, value) Then Return value
        Return 0D
    End Function

End Class
