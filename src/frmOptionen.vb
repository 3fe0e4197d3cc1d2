Imports System.Globalization

''' <summary>
''' Edits the AppOptions. The options are loaded when the dialog opens and saved only on OK.
''' Range limits are not checked here: AppOptions.Load clamps the numbers when it reads them back.
''' LastHintTabName and TrayInfoShown are no user settings and are saved as they were loaded.
''' </summary>
Public Class frmOptionen

    ''' <summary>
    ''' Load formats each number with this culture and TrySave parses it back with the same one, so
    ''' what the dialog shows is exactly what it accepts, whatever culture the system uses.
    ''' </summary>
    Private ReadOnly German As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
    ''' <summary>
    ''' Set only in frmOptionen_Load. TrySave changes and saves this same object, so every setting
    ''' without a control keeps the value it was loaded with.
    ''' </summary>
    Private _options As AppOptions

    Private Sub frmOptionen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reloaded each time the dialog opens, so edits from an earlier dialog that was cancelled
        ' do not carry over.
        _options = AppOptions.Load()

        txtMeasurementInterval.Text = _options.MeasurementIntervalSeconds.ToString(German)
        txtBackupInterval.Text = _options.BackupIntervalSeconds.ToString(German)
        txtChartUpdate.Text = _options.ChartUpdateEverySeconds.ToString(German)
        txtMaxChartPoints.Text = _options.MaxChartPoints.ToString(German)
        txtMinSocHistory.Text = _options.MinSocDeltaForHistoryPercent.ToString(German)
        txtMinSocSoh.Text = _options.MinSocDeltaForMeasuredSohPercent.ToString(German)
        txtChargeEfficiency.Text = _options.ChargeEfficiencyPercent.ToString(German)
        txtAgingBars.Text = _options.AgingPreviewBarCount.ToString(German)

        chkPreventStandby.Checked = _options.PreventStandbyDuringMeasurement
        chkStartWithWindows.Checked = _options.StartWithWindows
        chkStartInTray.Checked = _options.StartWithWindowsInTray
        chkSaveChartCheckboxes.Checked = _options.SaveChartCheckboxes
        chkSaveOnPowerChange.Checked = _options.SaveHistoryOnPowerChange
        chkSaveOnFullCharge.Checked = _options.SaveHistoryOnFullCharge
        chkSaveOnDischargeFinished.Checked = _options.SaveHistoryOnDischargeFinished

        ' The folder is not checked here. TrySave only trims it, and btnBrowse_Click can replace
        ' it.
        txtStorageFolder.Text = _options.StorageFolder
    End Sub

    ''' <summary>
    ''' The order of this list decides which bad field is reported and focused first. A number
    ''' option that is assigned in TrySave but missing here makes the numbers(...) lookup throw
    ''' KeyNotFoundException.
    ''' </summary>
    Private Function NumberFields() As (Box As TextBox, Caption As Label)()
        Return {
            (txtMeasurementInterval, lblMeasurementInterval),
            (txtBackupInterval, lblBackupInterval),
            (txtChartUpdate, lblChartUpdate),
            (txtMaxChartPoints, lblMaxChartPoints),
            (txtMinSocHistory, lblMinSocHistory),
            (txtMinSocSoh, lblMinSocSoh),
            (txtChargeEfficiency, lblChargeEfficiency),
            (txtAgingBars, lblAgingBars)
        }
    End Function

    ''' <summary>
    ''' Takes the entries into the options and saves them. When a number field does not hold a whole
    ''' number, or saving fails, nothing is saved: the result is False and errorMessage says why.
    ''' The OK button shows that message; the dialog stays open.
    ''' </summary>
    Friend Function TrySave(ByRef errorMessage As String) As Boolean
        ' Every field is parsed before _options is touched, so an early return leaves the loaded
        ' options unchanged.
        Dim numbers As New Dictionary(Of TextBox, Integer)

        For Each field In NumberFields()
            Dim value As Integer
            ' NumberStyles.Integer allows a sign and surrounding spaces but no separators. "1.000"
            ' and "2,5" fail, while "-5" passes and is left to AppOptions.Load to clamp.
            If Not Integer.TryParse(field.Box.Text.Trim(), NumberStyles.Integer, German, value) Then
                errorMessage = "Bitte eine ganze Zahl eintragen:" & Environment.NewLine & field.Caption.Text
                ' The bad entry is focused and selected so that, after the message box closes,
                ' typing replaces it.
                field.Box.Focus()
                field.Box.SelectAll()
                Return False
            End If
            numbers(field.Box) = value
        Next

        ' From here on _options holds the new values. If Save fails, they stay in memory, and the
        ' next OK tries to save them again.
        _options.MeasurementIntervalSeconds = numbers(txtMeasurementInterval)
        _options.BackupIntervalSeconds = numbers(txtBackupInterval)
        _options.ChartUpdateEverySeconds = numbers(txtChartUpdate)
        _options.MaxChartPoints = numbers(txtMaxChartPoints)
        _options.MinSocDeltaForHistoryPercent = numbers(txtMinSocHistory)
        _options.MinSocDeltaForMeasuredSohPercent = numbers(txtMinSocSoh)
        _options.ChargeEfficiencyPercent = numbers(txtChargeEfficiency)
        _options.AgingPreviewBarCount = numbers(txtAgingBars)

        _options.PreventStandbyDuringMeasurement = chkPreventStandby.Checked
        _options.StartWithWindows = chkStartWithWindows.Checked
        _options.StartWithWindowsInTray = chkStartInTray.Checked
        _options.SaveChartCheckboxes = chkSaveChartCheckboxes.Checked
        _options.SaveHistoryOnPowerChange = chkSaveOnPowerChange.Checked
        _options.SaveHistoryOnFullCharge = chkSaveOnFullCharge.Checked
        _options.SaveHistoryOnDischargeFinished = chkSaveOnDischargeFinished.Checked

        _options.StorageFolder = txtStorageFolder.Text.Trim()

        Try
            _options.Save()
        Catch ex As Exception
            errorMessage = "Die Einstellungen konnten nicht gespeichert werden:" & Environment.NewLine & ex.Message
            Return False
        End Try

        ' Cleared on success, so the caller never sees a message left over from an earlier failed
        ' attempt.
        errorMessage = ""
        Return True
    End Function

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Dim errorMessage As String = ""
        ' Setting DialogResult closes the modal form. On failure the form stays open with the
        ' user's entries.
        If TrySave(errorMessage) Then
            DialogResult = DialogResult.OK
        Else
            MessageBox.Show(errorMessage, "Einstellungen", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Nothing is saved. The changed _options is dropped, and the next open reloads it from
        ' storage.
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        ' The picker starts at the current text, and only OK replaces it. Using disposes the
        ' dialog in both cases.
        Using dialog As New FolderBrowserDialog With {
            .Description = "Ordner für Verlauf, Backups und Diagramm-Einstellungen wählen",
            .SelectedPath = txtStorageFolder.Text
        }
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                txtStorageFolder.Text = dialog.SelectedPath
            End If
        End Using
    End Sub

End Class
