''' <summary>
''' Plain data row of six string properties, so numbers must arrive already formatted as text.
''' </summary>
Public Class SessionStatisticRow
    Public Property Bereich As String
    Public Property Kennwert As String

    Public Property Wert As String
    Public Property WertAlleSessions As String
    Public Property Einheit As String
    Public Property Beschreibung As String
End Class
