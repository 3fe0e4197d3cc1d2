' Reads and sets display brightness through the WMI root\WMI namespace, keeping values within
' 0–100. Both methods act only on the first object the query returns. Any exception is swallowed
' and reported as Nothing or False, so callers can fall back to something else.
Imports System.Management

Public Class DisplayBrightnessManager

    Public Sub New()
    End Sub

    Public Function GetCurrentBrightness() As Integer?
        Try
            Using searcher As New ManagementObjectSearcher("root\WMI", "SELECT CurrentBrightness FROM WmiMonitorBrightness")
                For Each obj As ManagementObject In searcher.Get()
                    Dim value As Object = obj("CurrentBrightness")
                    Dim intValue As Integer
                    ' A missing or non-numeric value ends the loop, so Nothing is returned without
                    ' checking further monitors.
                    If value Is Nothing OrElse Not Integer.TryParse(value.ToString(), intValue) Then
                        Exit For
                    End If
                    Return Math.Max(0, Math.Min(100, intValue))
                Next
            End Using
        Catch ex As Exception
            ' Keine harte Ausnahme weitergeben; aufrufende Seite behandelt Fallbacks
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Versucht, die Bildschirmhelligkeit via WMI (falls unterstützt) zu setzen.
    ''' </summary>
    Public Function SetBrightness(percent As Integer) As Boolean
        Try
            percent = Math.Max(0, Math.Min(100, percent))
            Using searcher As New ManagementObjectSearcher("root\WMI", "SELECT * FROM WmiMonitorBrightnessMethods")
                For Each obj As ManagementObject In searcher.Get()
                    ' Timeout 1 Sekunde, Helligkeit in Prozent
                    obj.InvokeMethod("WmiSetBrightness", New Object() {1UI, CUInt(percent)})
                    ' Returns after the first monitor. True only means the call completed without
                    ' an exception.
                    Return True
                Next
            End Using
        Catch ex As Exception
        End Try
        ' Reached when no WmiMonitorBrightnessMethods instance exists or when any step throws.
        Return False
    End Function

End Class
