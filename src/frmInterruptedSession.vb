''' <summary>
''' Shows the interrupted discharge cycle (AkkuAktiverZyklus) and the last session backup
''' (AkkuSessionBackup); either root may be Nothing. "Messung verwerfen" returns
''' DialogResult.Abort, and the caller then deletes the cycle; closing returns Cancel.
''' </summary>
Public Class frmInterruptedSession

    ''' <summary>
    ''' Either root may be Nothing; the matching grid then shows only its empty note, and a Nothing
    ''' active root also disables discarding.
    ''' </summary>
    Private ReadOnly _activeRoot As XElement
    Private ReadOnly _backupRoot As XElement

    ' {caption, attribute, format} as XmlValueGrid describes. SessionRows holds the attributes that
    ' SaveActiveDischargeCycle and SaveBackupSnapshot both write.
    Private Shared ReadOnly ActiveCycleRows As String(,) = {
        {"Zyklusbeginn", "cycleStartTime", "date"},
        {"Letzte Aktualisierung", "lastUpdateTime", "date"},
        {"Gespeichert durch", "source", "text"},
        {"Start-SOC", "startSoc", "N0 %"},
        {"Letzter SOC", "lastSoc", "N0 %"},
        {"SOC-Änderung", "socDelta", "N0 %"}
    }

    Private Shared ReadOnly BackupRows As String(,) = {
        {"Zeitpunkt", "timestamp", "date"},
        {"Gespeichert durch", "source", "text"},
        {"Start-SOC", "startSoc", "N0 %"},
        {"Aktueller SOC", "currentSoc", "N0 %"},
        {"SOH (Windows)", "estimatedSohPercent", "N1 %"},
        {"SOH (gemessen)", "measuredSohPercent", "N1 %"}
    }

    ''' <summary>
    ''' Shared by both grids and placed between each grid's own leading and trailing tables, so the
    ''' session figures appear in the same order in both lists.
    ''' </summary>
    Private Shared ReadOnly SessionRows As String(,) = {
        {"Entnommene Energie", "consumedWh", "N2 Wh"},
        {"Entnommene Ladung", "consumedmAh", "N0 mAh"},
        {"Sessiondauer", "sessionSeconds", "duration"},
        {"Pausen (Standby)", "pausedSeconds", "duration"},
        {"Entladezeit", "dischargeStateSeconds", "duration"},
        {"Ø Entladestrom", "avgDischargeCurrentmA", "N0 mA"},
        {"Ø Entladeleistung", "avgDischargePowerW", "N2 W"},
        {"Ø Entladung pro Minute", "avgDischargemAhPerMinute", "N2 mAh/min"},
        {"Max. Entladestrom", "maxDischargeCurrentA", "N2 A"},
        {"Max. Entladeleistung", "maxDischargePowerW", "N2 W"}
    }

    ''' <summary>
    ''' Trailing rows of the active-cycle grid only; the bool format shows the stored flag as Ja or
    ''' Nein.
    ''' </summary>
    Private Shared ReadOnly ActiveCycleEndRows As String(,) = {
        {"Nennenergie", "nominalWh", "N1 Wh"},
        {"Nennkapazität", "nominalAh", "N2 Ah"},
        {"Nennspannung", "nominalVoltage", "N1 V"},
        {"Aus früherem Programmlauf fortgesetzt", "loadedFromPreviousRun", "bool"}
    }

    ''' <summary>
    ''' Trailing rows of the backup grid only, shown after the shared session rows.
    ''' </summary>
    Private Shared ReadOnly BackupChargeRows As String(,) = {
        {"Geladene Energie", "chargedWh", "N2 Wh"},
        {"Geladene Ladung", "chargedmAh", "N0 mAh"},
        {"Ladezeit", "chargeStateSeconds", "duration"},
        {"Ø Ladestrom", "avgChargeCurrentmA", "N0 mA"},
        {"Ø Ladeleistung", "avgChargePowerW", "N2 W"},
        {"Volle Ladekapazität (Windows)", "fullChargedWh", "N1 Wh"},
        {"Design-Kapazität (Windows)", "designedWh", "N1 Wh"}
    }

    ''' <summary>
    ''' Only stores the two roots; the grids are filled in the Load handler.
    ''' </summary>
    Public Sub New(activeRoot As XElement, backupRoot As XElement)
        InitializeComponent()
        _activeRoot = activeRoot
        _backupRoot = backupRoot
    End Sub

    Private Sub frmInterruptedSession_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fill lists the tables in the order given, one row per entry even when the attribute is
        ' missing, which then reads "–".
        XmlValueGrid.Fill(dgvActiveCycle, _activeRoot, "Kein unterbrochener Entladezyklus gespeichert.",
                          {ActiveCycleRows, SessionRows, ActiveCycleEndRows})
        XmlValueGrid.Fill(dgvBackup, _backupRoot, "Kein Session-Backup vorhanden.",
                          {BackupRows, SessionRows, BackupChargeRows})

        ' Without a saved cycle there is nothing to discard.
        btnDiscard.Enabled = _activeRoot IsNot Nothing
    End Sub

    Private Sub btnDiscard_Click(sender As Object, e As EventArgs) Handles btnDiscard.Click
        ' Setting DialogResult closes the modal dialog; the caller treats Abort as the request to
        ' delete the saved cycle, and the button is only enabled when a cycle exists.
        DialogResult = DialogResult.Abort
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Returns the same result as closing the window, so the caller cannot tell the two apart.
        DialogResult = DialogResult.Cancel
    End Sub

End Class
