<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionen
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.lblSectionMeasurement = New System.Windows.Forms.Label()
        Me.lblMeasurementInterval = New System.Windows.Forms.Label()
        Me.txtMeasurementInterval = New System.Windows.Forms.TextBox()
        Me.lblBackupInterval = New System.Windows.Forms.Label()
        Me.txtBackupInterval = New System.Windows.Forms.TextBox()
        Me.chkPreventStandby = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.lblSectionStart = New System.Windows.Forms.Label()
        Me.chkStartWithWindows = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.chkStartInTray = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.lblSectionChart = New System.Windows.Forms.Label()
        Me.lblChartUpdate = New System.Windows.Forms.Label()
        Me.txtChartUpdate = New System.Windows.Forms.TextBox()
        Me.lblMaxChartPoints = New System.Windows.Forms.Label()
        Me.txtMaxChartPoints = New System.Windows.Forms.TextBox()
        Me.chkSaveChartCheckboxes = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.lblSectionHistory = New System.Windows.Forms.Label()
        Me.lblMinSocHistory = New System.Windows.Forms.Label()
        Me.txtMinSocHistory = New System.Windows.Forms.TextBox()
        Me.lblMinSocSoh = New System.Windows.Forms.Label()
        Me.txtMinSocSoh = New System.Windows.Forms.TextBox()
        Me.lblChargeEfficiency = New System.Windows.Forms.Label()
        Me.txtChargeEfficiency = New System.Windows.Forms.TextBox()
        Me.lblAgingBars = New System.Windows.Forms.Label()
        Me.txtAgingBars = New System.Windows.Forms.TextBox()
        Me.chkSaveOnPowerChange = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.chkSaveOnFullCharge = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.chkSaveOnDischargeFinished = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.lblSectionStorage = New System.Windows.Forms.Label()
        Me.txtStorageFolder = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New Guna.UI2.WinForms.Guna2Button()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnOk = New Guna.UI2.WinForms.Guna2Button()
        Me.btnCancel = New Guna.UI2.WinForms.Guna2Button()
        Me.pnlHeader.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(238, 236, 234)
        Me.pnlHeader.Controls.Add(Me.lblHeadline)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(870, 70)
        '
        'lblHeadline
        '
        Me.lblHeadline.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadline.ForeColor = System.Drawing.Color.FromArgb(24, 30, 38)
        Me.lblHeadline.Location = New System.Drawing.Point(24, 16)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(800, 38)
        Me.lblHeadline.Text = "Einstellungen"
        '
        'lblSectionMeasurement
        '
        Me.lblSectionMeasurement.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSectionMeasurement.Location = New System.Drawing.Point(28, 90)
        Me.lblSectionMeasurement.Name = "lblSectionMeasurement"
        Me.lblSectionMeasurement.Size = New System.Drawing.Size(380, 24)
        Me.lblSectionMeasurement.Text = "Messung"
        '
        'lblMeasurementInterval
        '
        Me.lblMeasurementInterval.Location = New System.Drawing.Point(28, 124)
        Me.lblMeasurementInterval.Name = "lblMeasurementInterval"
        Me.lblMeasurementInterval.Size = New System.Drawing.Size(290, 24)
        Me.lblMeasurementInterval.Text = "Messintervall (Sekunden)"
        '
        'txtMeasurementInterval
        '
        Me.txtMeasurementInterval.Location = New System.Drawing.Point(330, 121)
        Me.txtMeasurementInterval.Name = "txtMeasurementInterval"
        Me.txtMeasurementInterval.Size = New System.Drawing.Size(80, 25)
        Me.txtMeasurementInterval.TabIndex = 0
        '
        'lblBackupInterval
        '
        Me.lblBackupInterval.Location = New System.Drawing.Point(28, 160)
        Me.lblBackupInterval.Name = "lblBackupInterval"
        Me.lblBackupInterval.Size = New System.Drawing.Size(290, 24)
        Me.lblBackupInterval.Text = "Backup-Intervall (Sekunden)"
        '
        'txtBackupInterval
        '
        Me.txtBackupInterval.Location = New System.Drawing.Point(330, 157)
        Me.txtBackupInterval.Name = "txtBackupInterval"
        Me.txtBackupInterval.Size = New System.Drawing.Size(80, 25)
        Me.txtBackupInterval.TabIndex = 1
        '
        'chkPreventStandby
        '
        Me.chkPreventStandby.Location = New System.Drawing.Point(28, 194)
        Me.chkPreventStandby.Name = "chkPreventStandby"
        Me.chkPreventStandby.Size = New System.Drawing.Size(390, 26)
        Me.chkPreventStandby.TabIndex = 2
        Me.chkPreventStandby.Text = "Standby während der Messung verhindern"
        '
        'lblSectionStart
        '
        Me.lblSectionStart.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSectionStart.Location = New System.Drawing.Point(28, 240)
        Me.lblSectionStart.Name = "lblSectionStart"
        Me.lblSectionStart.Size = New System.Drawing.Size(380, 24)
        Me.lblSectionStart.Text = "Start mit Windows"
        '
        'chkStartWithWindows
        '
        Me.chkStartWithWindows.Location = New System.Drawing.Point(28, 272)
        Me.chkStartWithWindows.Name = "chkStartWithWindows"
        Me.chkStartWithWindows.Size = New System.Drawing.Size(390, 26)
        Me.chkStartWithWindows.TabIndex = 3
        Me.chkStartWithWindows.Text = "Mit Windows starten"
        '
        'chkStartInTray
        '
        Me.chkStartInTray.Location = New System.Drawing.Point(28, 306)
        Me.chkStartInTray.Name = "chkStartInTray"
        Me.chkStartInTray.Size = New System.Drawing.Size(390, 26)
        Me.chkStartInTray.TabIndex = 4
        Me.chkStartInTray.Text = "Beim Windows-Start im Infobereich (Tray) starten"
        '
        'lblSectionChart
        '
        Me.lblSectionChart.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSectionChart.Location = New System.Drawing.Point(28, 352)
        Me.lblSectionChart.Name = "lblSectionChart"
        Me.lblSectionChart.Size = New System.Drawing.Size(380, 24)
        Me.lblSectionChart.Text = "Diagramm"
        '
        'lblChartUpdate
        '
        Me.lblChartUpdate.Location = New System.Drawing.Point(28, 386)
        Me.lblChartUpdate.Name = "lblChartUpdate"
        Me.lblChartUpdate.Size = New System.Drawing.Size(290, 24)
        Me.lblChartUpdate.Text = "Diagramm aktualisieren alle (Sekunden)"
        '
        'txtChartUpdate
        '
        Me.txtChartUpdate.Location = New System.Drawing.Point(330, 383)
        Me.txtChartUpdate.Name = "txtChartUpdate"
        Me.txtChartUpdate.Size = New System.Drawing.Size(80, 25)
        Me.txtChartUpdate.TabIndex = 5
        '
        'lblMaxChartPoints
        '
        Me.lblMaxChartPoints.Location = New System.Drawing.Point(28, 422)
        Me.lblMaxChartPoints.Name = "lblMaxChartPoints"
        Me.lblMaxChartPoints.Size = New System.Drawing.Size(290, 24)
        Me.lblMaxChartPoints.Text = "Höchstzahl der Diagrammpunkte"
        '
        'txtMaxChartPoints
        '
        Me.txtMaxChartPoints.Location = New System.Drawing.Point(330, 419)
        Me.txtMaxChartPoints.Name = "txtMaxChartPoints"
        Me.txtMaxChartPoints.Size = New System.Drawing.Size(80, 25)
        Me.txtMaxChartPoints.TabIndex = 6
        '
        'chkSaveChartCheckboxes
        '
        Me.chkSaveChartCheckboxes.Location = New System.Drawing.Point(28, 456)
        Me.chkSaveChartCheckboxes.Name = "chkSaveChartCheckboxes"
        Me.chkSaveChartCheckboxes.Size = New System.Drawing.Size(390, 26)
        Me.chkSaveChartCheckboxes.TabIndex = 7
        Me.chkSaveChartCheckboxes.Text = "Auswahl der Diagrammkurven speichern"
        '
        'lblSectionHistory
        '
        Me.lblSectionHistory.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSectionHistory.Location = New System.Drawing.Point(450, 90)
        Me.lblSectionHistory.Name = "lblSectionHistory"
        Me.lblSectionHistory.Size = New System.Drawing.Size(390, 24)
        Me.lblSectionHistory.Text = "Verlauf und Bewertung"
        '
        'lblMinSocHistory
        '
        Me.lblMinSocHistory.Location = New System.Drawing.Point(450, 124)
        Me.lblMinSocHistory.Name = "lblMinSocHistory"
        Me.lblMinSocHistory.Size = New System.Drawing.Size(310, 24)
        Me.lblMinSocHistory.Text = "Min. SOC-Änderung für Verlaufseintrag (%)"
        '
        'txtMinSocHistory
        '
        Me.txtMinSocHistory.Location = New System.Drawing.Point(770, 121)
        Me.txtMinSocHistory.Name = "txtMinSocHistory"
        Me.txtMinSocHistory.Size = New System.Drawing.Size(70, 25)
        Me.txtMinSocHistory.TabIndex = 8
        '
        'lblMinSocSoh
        '
        Me.lblMinSocSoh.Location = New System.Drawing.Point(450, 160)
        Me.lblMinSocSoh.Name = "lblMinSocSoh"
        Me.lblMinSocSoh.Size = New System.Drawing.Size(310, 24)
        Me.lblMinSocSoh.Text = "Min. SOC-Änderung für gemessenen SOH (%)"
        '
        'txtMinSocSoh
        '
        Me.txtMinSocSoh.Location = New System.Drawing.Point(770, 157)
        Me.txtMinSocSoh.Name = "txtMinSocSoh"
        Me.txtMinSocSoh.Size = New System.Drawing.Size(70, 25)
        Me.txtMinSocSoh.TabIndex = 9
        '
        'lblChargeEfficiency
        '
        Me.lblChargeEfficiency.Location = New System.Drawing.Point(450, 196)
        Me.lblChargeEfficiency.Name = "lblChargeEfficiency"
        Me.lblChargeEfficiency.Size = New System.Drawing.Size(310, 24)
        Me.lblChargeEfficiency.Text = "Ladewirkungsgrad (%)"
        '
        'txtChargeEfficiency
        '
        Me.txtChargeEfficiency.Location = New System.Drawing.Point(770, 193)
        Me.txtChargeEfficiency.Name = "txtChargeEfficiency"
        Me.txtChargeEfficiency.Size = New System.Drawing.Size(70, 25)
        Me.txtChargeEfficiency.TabIndex = 10
        '
        'lblAgingBars
        '
        Me.lblAgingBars.Location = New System.Drawing.Point(450, 232)
        Me.lblAgingBars.Name = "lblAgingBars"
        Me.lblAgingBars.Size = New System.Drawing.Size(310, 24)
        Me.lblAgingBars.Text = "Balken in der Alterungsvorschau"
        '
        'txtAgingBars
        '
        Me.txtAgingBars.Location = New System.Drawing.Point(770, 229)
        Me.txtAgingBars.Name = "txtAgingBars"
        Me.txtAgingBars.Size = New System.Drawing.Size(70, 25)
        Me.txtAgingBars.TabIndex = 11
        '
        'chkSaveOnPowerChange
        '
        Me.chkSaveOnPowerChange.Location = New System.Drawing.Point(450, 272)
        Me.chkSaveOnPowerChange.Name = "chkSaveOnPowerChange"
        Me.chkSaveOnPowerChange.Size = New System.Drawing.Size(400, 26)
        Me.chkSaveOnPowerChange.TabIndex = 12
        Me.chkSaveOnPowerChange.Text = "Verlauf beim Wechsel der Stromversorgung speichern"
        '
        'chkSaveOnFullCharge
        '
        Me.chkSaveOnFullCharge.Location = New System.Drawing.Point(450, 306)
        Me.chkSaveOnFullCharge.Name = "chkSaveOnFullCharge"
        Me.chkSaveOnFullCharge.Size = New System.Drawing.Size(400, 26)
        Me.chkSaveOnFullCharge.TabIndex = 13
        Me.chkSaveOnFullCharge.Text = "Verlauf bei voller Ladung speichern"
        '
        'chkSaveOnDischargeFinished
        '
        Me.chkSaveOnDischargeFinished.Location = New System.Drawing.Point(450, 340)
        Me.chkSaveOnDischargeFinished.Name = "chkSaveOnDischargeFinished"
        Me.chkSaveOnDischargeFinished.Size = New System.Drawing.Size(400, 26)
        Me.chkSaveOnDischargeFinished.TabIndex = 14
        Me.chkSaveOnDischargeFinished.Text = "Verlauf nach beendeter Entladung speichern"
        '
        'lblSectionStorage
        '
        Me.lblSectionStorage.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblSectionStorage.Location = New System.Drawing.Point(28, 506)
        Me.lblSectionStorage.Name = "lblSectionStorage"
        Me.lblSectionStorage.Size = New System.Drawing.Size(812, 24)
        Me.lblSectionStorage.Text = "Speicherort für Verlauf, Backups und Diagramm-Einstellungen"
        '
        'txtStorageFolder
        '
        Me.txtStorageFolder.Location = New System.Drawing.Point(28, 541)
        Me.txtStorageFolder.Name = "txtStorageFolder"
        Me.txtStorageFolder.Size = New System.Drawing.Size(672, 25)
        Me.txtStorageFolder.TabIndex = 15
        '
        'btnBrowse
        '
        Me.btnBrowse.BorderColor = System.Drawing.Color.FromArgb(218, 224, 230)
        Me.btnBrowse.BorderRadius = 7
        Me.btnBrowse.BorderThickness = 1
        Me.btnBrowse.FillColor = System.Drawing.Color.White
        Me.btnBrowse.ForeColor = System.Drawing.Color.FromArgb(45, 52, 62)
        Me.btnBrowse.Location = New System.Drawing.Point(710, 536)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(130, 34)
        Me.btnBrowse.TabIndex = 16
        Me.btnBrowse.Text = "Durchsuchen …"
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnOk)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(870, 70)
        '
        'btnOk
        '
        Me.btnOk.BorderRadius = 7
        Me.btnOk.FillColor = System.Drawing.Color.FromArgb(18, 84, 141)
        Me.btnOk.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(570, 17)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(130, 36)
        Me.btnOk.TabIndex = 17
        Me.btnOk.Text = "Speichern"
        '
        'btnCancel
        '
        Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(218, 224, 230)
        Me.btnCancel.BorderRadius = 7
        Me.btnCancel.BorderThickness = 1
        Me.btnCancel.FillColor = System.Drawing.Color.White
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(45, 52, 62)
        Me.btnCancel.Location = New System.Drawing.Point(710, 17)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(130, 36)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "Abbrechen"
        '
        'frmOptionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(870, 660)
        Me.Controls.Add(Me.lblSectionMeasurement)
        Me.Controls.Add(Me.lblMeasurementInterval)
        Me.Controls.Add(Me.txtMeasurementInterval)
        Me.Controls.Add(Me.lblBackupInterval)
        Me.Controls.Add(Me.txtBackupInterval)
        Me.Controls.Add(Me.chkPreventStandby)
        Me.Controls.Add(Me.lblSectionStart)
        Me.Controls.Add(Me.chkStartWithWindows)
        Me.Controls.Add(Me.chkStartInTray)
        Me.Controls.Add(Me.lblSectionChart)
        Me.Controls.Add(Me.lblChartUpdate)
        Me.Controls.Add(Me.txtChartUpdate)
        Me.Controls.Add(Me.lblMaxChartPoints)
        Me.Controls.Add(Me.txtMaxChartPoints)
        Me.Controls.Add(Me.chkSaveChartCheckboxes)
        Me.Controls.Add(Me.lblSectionHistory)
        Me.Controls.Add(Me.lblMinSocHistory)
        Me.Controls.Add(Me.txtMinSocHistory)
        Me.Controls.Add(Me.lblMinSocSoh)
        Me.Controls.Add(Me.txtMinSocSoh)
        Me.Controls.Add(Me.lblChargeEfficiency)
        Me.Controls.Add(Me.txtChargeEfficiency)
        Me.Controls.Add(Me.lblAgingBars)
        Me.Controls.Add(Me.txtAgingBars)
        Me.Controls.Add(Me.chkSaveOnPowerChange)
        Me.Controls.Add(Me.chkSaveOnFullCharge)
        Me.Controls.Add(Me.chkSaveOnDischargeFinished)
        Me.Controls.Add(Me.lblSectionStorage)
        Me.Controls.Add(Me.txtStorageFolder)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptionen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private pnlHeader As Panel
    Private lblHeadline As Label
    Private lblSectionMeasurement As Label
    Private lblMeasurementInterval As Label
    Friend WithEvents txtMeasurementInterval As TextBox
    Private lblBackupInterval As Label
    Friend WithEvents txtBackupInterval As TextBox
    Friend WithEvents chkPreventStandby As Guna.UI2.WinForms.Guna2CheckBox
    Private lblSectionStart As Label
    Friend WithEvents chkStartWithWindows As Guna.UI2.WinForms.Guna2CheckBox
    Friend WithEvents chkStartInTray As Guna.UI2.WinForms.Guna2CheckBox
    Private lblSectionChart As Label
    Private lblChartUpdate As Label
    Friend WithEvents txtChartUpdate As TextBox
    Private lblMaxChartPoints As Label
    Friend WithEvents txtMaxChartPoints As TextBox
    Friend WithEvents chkSaveChartCheckboxes As Guna.UI2.WinForms.Guna2CheckBox
    Private lblSectionHistory As Label
    Private lblMinSocHistory As Label
    Friend WithEvents txtMinSocHistory As TextBox
    Private lblMinSocSoh As Label
    Friend WithEvents txtMinSocSoh As TextBox
    Private lblChargeEfficiency As Label
    Friend WithEvents txtChargeEfficiency As TextBox
    Private lblAgingBars As Label
    Friend WithEvents txtAgingBars As TextBox
    Friend WithEvents chkSaveOnPowerChange As Guna.UI2.WinForms.Guna2CheckBox
    Friend WithEvents chkSaveOnFullCharge As Guna.UI2.WinForms.Guna2CheckBox
    Friend WithEvents chkSaveOnDischargeFinished As Guna.UI2.WinForms.Guna2CheckBox
    Private lblSectionStorage As Label
    Friend WithEvents txtStorageFolder As TextBox
    Friend WithEvents btnBrowse As Guna.UI2.WinForms.Guna2Button
    Private pnlBottom As Panel
    Friend WithEvents btnOk As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnCancel As Guna.UI2.WinForms.Guna2Button
End Class
