Imports Microsoft.Win32

''' <summary>
''' Windows autostart through the per-user Run value
''' HKCU\Software\Microsoft\Windows\CurrentVersion\Run\NotebookBatterieTool. The value holds the
''' quoted program path, followed by TrayStartArgument when the program is to start in the tray.
''' </summary>
Public NotInheritable Class StartupManager

    Public Const TrayStartArgument As String = "/tray"

    Private Const RunKeyPath As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const RunValueName As String = "NotebookBatterieTool"

    Private Sub New()
    End Sub

    ''' <summary>The registered command, or "" when there is none or the registry cannot be read.</summary>
    Public Shared Function GetAutostartCommand() As String
        Try
            Using key = Registry.CurrentUser.OpenSubKey(RunKeyPath, False)
                If key Is Nothing Then Return ""
                Return If(TryCast(key.GetValue(RunValueName), String), "")
            End Using
        Catch
            Return ""
        End Try
    End Function

    Public Shared Function IsAutostartRegistered() As Boolean
        Return GetAutostartCommand() <> ""
    End Function

    ''' <summary>
    ''' Writes the Run value when StartWithWindows is on (with the tray argument when
    ''' StartWithWindowsInTray is on) and removes it otherwise. A registry error leaves the value
    ''' as it was; IsAutostartRegistered then reports that real state to the caller.
    ''' </summary>
    Public Shared Sub ApplyWindowsAutostart(options As AppOptions)
        If options Is Nothing Then Exit Sub

        Try
            Using key = Registry.CurrentUser.CreateSubKey(RunKeyPath)
                If options.StartWithWindows Then
                    Dim command = """" & Application.ExecutablePath & """"
                    If options.StartWithWindowsInTray Then command &= " " & TrayStartArgument
                    key.SetValue(RunValueName, command, RegistryValueKind.String)
                Else
                    key.DeleteValue(RunValueName, False)
                End If
            End Using
        Catch
        End Try
    End Sub

End Class
