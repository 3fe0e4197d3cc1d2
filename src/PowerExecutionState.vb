Imports System.ComponentModel
Imports System.Runtime.InteropServices

''' <summary>
''' Keeps the system and the display awake while a power test runs. Start asks Windows through
''' SetThreadExecutionState; Dispose hands the decision back. Start throws where the call is not
''' available or fails, and the caller then runs without standby protection.
''' </summary>
Public Class PowerExecutionState
    Implements IDisposable

    Private Const EsSystemRequired As UInteger = &H1UI
    Private Const EsDisplayRequired As UInteger = &H2UI
    Private Const EsContinuous As UInteger = &H80000000UI

    Private _active As Boolean

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Shared Function SetThreadExecutionState(esFlags As UInteger) As UInteger
    End Function

    Public Sub Start()
        ' A return value of 0 means the request was refused.
        If SetThreadExecutionState(EsContinuous Or EsSystemRequired Or EsDisplayRequired) = 0UI Then
            Throw New Win32Exception(Marshal.GetLastWin32Error())
        End If
        _active = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not _active Then Return
        _active = False
        ' ES_CONTINUOUS alone clears the earlier request, so standby is allowed again.
        SetThreadExecutionState(EsContinuous)
    End Sub

End Class
