<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ' Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Private ReadOnly _bg As Color
    Private ReadOnly _card As Color
    Private ReadOnly _border As Color
    Private ReadOnly _text As Color
    Private ReadOnly _muted As Color
    Private ReadOnly _green As Color
    Private ReadOnly _blue As Color
    Private ReadOnly _orange As Color
    Private ReadOnly _purple As Color
    Private ReadOnly _red As Color
    Private ReadOnly _teal As Color
    Private ReadOnly _socDischargeColor As Color
    Private ReadOnly _socChargeColor As Color
    Private ReadOnly _socNeutralColor As Color
    Private _options As AppOptions
    Private _NominalVoltageV As Decimal
    Private _NominalCapacityAh As Decimal
    Private _NominalEnergyWh As Decimal
    Private _WindowsSohPercent As Decimal?
    Private _WindowsFullChargedWh As Decimal
    Private _WindowsDesignedWh As Decimal
    Private _MeasuredSohPercent As Decimal?
    Private pnlRoot As Guna.UI2.WinForms.Guna2Panel
    Private pnlFooter As Guna.UI2.WinForms.Guna2Panel
    Private lblCycleFooterTitle As Label
    Private lblCycleFooterDetails As Label
    Private lblCycleFooterHint As Label
    Private prgCycleTotal As Guna.UI2.WinForms.Guna2ProgressBar
    Private lblTitle As Label
    Private picLogo As PictureBox
    Private lblSubTitle As Label
    Private lblStatus As Label
    Private pnlHeaderStatus As Guna.UI2.WinForms.Guna2Panel
    Private icoHeaderStatus As FontAwesome.Sharp.IconPictureBox
    Private lblHeaderStatusTitle As Label
    Private lblHeaderStatusInfo As Label
    Private lblInterval As Label
    Private btnOptions As Guna.UI2.WinForms.Guna2Button
    Private cardRating As Guna.UI2.WinForms.Guna2Panel
    Private cardHint As Guna.UI2.WinForms.Guna2Panel
    Private tabHint As Guna.UI2.WinForms.Guna2TabControl
    Private tabPageHelp As TabPage
    Private tabPageAging As TabPage
    Private tabPageUsage As TabPage
    Private tabPageActions As TabPage
    Private pnlHintTabHeader As Guna.UI2.WinForms.Guna2Panel
    Private btnHintTabHelp As Guna.UI2.WinForms.Guna2Button
    Private btnHintTabAging As Guna.UI2.WinForms.Guna2Button
    Private btnHintTabUsage As Guna.UI2.WinForms.Guna2Button
    Private btnHintTabActions As Guna.UI2.WinForms.Guna2Button
    Private pnlHintTips As Guna.UI2.WinForms.Guna2Panel
    Private pnlHintAging As Guna.UI2.WinForms.Guna2Panel
    Private pnlHintUsage As Guna.UI2.WinForms.Guna2Panel
    Private pnlHintActions As Guna.UI2.WinForms.Guna2Panel
    Private chartUsageProfile As System.Windows.Forms.DataVisualization.Charting.Chart
    Private lblHintTitle As Label
    Private lblAgingTitle As Label
    Private lblAgingInfo As Label
    Private lblUsageTitle As Label
    Private lblUsageInfo As Label
    Private lblActionsTitle As Label
    Private lblActionsInfo As Label
    Private btnHelpPowerTest As Guna.UI2.WinForms.Guna2Button
    Private _printOverviewBitmap As Bitmap
    Private cardSession As Guna.UI2.WinForms.Guna2Panel
    Private lblRatingValue As Label
    Private lblBatteryIdentity As Label
    Private lblRatingTrend As Label
    Private lblRatingInfo As Label
    Private cardNominal As Guna.UI2.WinForms.Guna2Panel
    Private cardChart As Guna.UI2.WinForms.Guna2Panel
    Private prgSoc As Guna.UI2.WinForms.Guna2CircleProgressBar
    Private lblSocText As Label
    Private chartBattery As System.Windows.Forms.DataVisualization.Charting.Chart
    Private dsSoc As System.Windows.Forms.DataVisualization.Charting.Series
    Private dsVoltage As System.Windows.Forms.DataVisualization.Charting.Series
    Private dsCurrent As System.Windows.Forms.DataVisualization.Charting.Series
    Private dsPower As System.Windows.Forms.DataVisualization.Charting.Series
    Private dsCpu As System.Windows.Forms.DataVisualization.Charting.Series
    Private dsTemp As System.Windows.Forms.DataVisualization.Charting.Series
    Private chkSoc As Guna.UI2.WinForms.Guna2CheckBox
    Private chkVoltage As Guna.UI2.WinForms.Guna2CheckBox
    Private chkCurrent As Guna.UI2.WinForms.Guna2CheckBox
    Private chkPower As Guna.UI2.WinForms.Guna2CheckBox
    Private chkCpu As Guna.UI2.WinForms.Guna2CheckBox
    Private chkTemp As Guna.UI2.WinForms.Guna2CheckBox
    Private _historyMode As Boolean
    Private _historySavedForCurrentDischarge As Boolean
    Private _lastMeasuredSohSaved As Decimal?
    Private lblAxisLeftInfo As Label
    Private lblAxisRightInfo As Label
    Private ReadOnly _colSoc As Color
    Private ReadOnly _colVoltage As Color
    Private ReadOnly _colCurrent As Color
    Private ReadOnly _colPower As Color
    Private ReadOnly _colCpu As Color
    Private ReadOnly _colTemp As Color
    Private _chartPointCounter As Integer
    Private Const ChartUpdateEverySeconds As Integer = 10
    Private Const MaxChartPoints As Integer = 300
    Private btnEditNominal As Guna.UI2.WinForms.Guna2Button
    Private lblVoltageValue As Label
    Private lblCurrentCaption As Label
    Private lblCurrentValue As Label
    Private lblPowerCaption As Label
    Private lblPowerValue As Label
    Private lblEnergyCaption As Label
    Private lblEnergyValue As Label
    Private lblDurationCaption As Label
    Private lblDurationValue As Label
    Private lblMeasuredCapacityValue As Label
    Private lblCpuValue As Label
    Private lblTempValue As Label
    Private lblNominalDesignWh As Label
    Private lblNominalVoltage As Label
    Private lblNominalCapacityAh As Label
    Private lblSessionStartSoc As Label
    Private lblSessionCurrentSoc As Label
    Private lblSessionSocUsed As Label
    Private lblSessionEstimatedWh As Label
    Private lblSessionStatsInfo As Label
    Private _resizeTimer As System.Windows.Forms.Timer
    Private _measurementTimer As System.Windows.Forms.Timer
    Private _uiRefreshTimer As System.Windows.Forms.Timer
    Private _measurementBusy As Boolean
    Private _perfCounter As System.Diagnostics.PerformanceCounter
    Private _sessionActive As Boolean
    Private _sessionSeconds As Integer
    Private _sessionBackupSeconds As Integer
    Private _startSoc As Integer
    Private _currentSoc As Integer
    Private _consumedWh As Decimal
    Private _consumedmAh As Decimal
    Private _chargedWh As Decimal
    Private _chargedmAh As Decimal
    Private _dischargeCurrentSumA As Decimal
    Private _dischargeCurrentSamples As Integer
    Private _dischargePowerSumW As Decimal
    Private _dischargePowerSamples As Integer
    Private _maxDischargeCurrentA As Decimal
    Private _maxDischargePowerW As Decimal
    Private _chargeCurrentSumA As Decimal
    Private _chargeCurrentSamples As Integer
    Private _chargePowerSumW As Decimal
    Private _chargePowerSamples As Integer
    Private _maxChargeCurrentA As Decimal
    Private _maxChargePowerW As Decimal
    Private _dischargeStateSeconds As Integer
    Private _dischargeStateSamples As Integer
    Private _chargeStateSeconds As Integer
    Private _chargeStateSamples As Integer
    Private _usageFullBatteryAcSeconds As Long
    Private _usageChargeSeconds As Long
    Private _usageDischargeSeconds As Long
    Private _usageSaveSeconds As Integer
    Private Const UsageSaveIntervalSeconds As Integer = 60
    Private _cycleStartedAt As Date?
    Private _cycleLastUpdateAt As Date?
    Private _cycleLastSoc As Integer
    Private _cycleLastMode As String
    Private _cycleSaveSeconds As Integer
    Private _cycleCompletionDialogActive As Boolean
    Private _cycleChargeSocPercent As Decimal
    Private _cycleDischargeSocPercent As Decimal
    Private _cycleChargedWh As Decimal
    Private _cycleChargedmAh As Decimal
    Private _cycleDischargedWh As Decimal
    Private _cycleDischargedmAh As Decimal
    Private _cycleChargeSeconds As Integer
    Private _cycleDischargeSeconds As Integer
    Private _cycleChargeSamples As Integer
    Private _cycleDischargeSamples As Integer
    Private _cycleChargeSegments As Integer
    Private _cycleDischargeSegments As Integer
    Private _cycleChargePowerSumW As Decimal
    Private _cycleDischargePowerSumW As Decimal
    Private _cycleChargeCurrentSumA As Decimal
    Private _cycleDischargeCurrentSumA As Decimal
    Private _cycleMaxChargePowerW As Decimal
    Private _cycleMaxDischargePowerW As Decimal
    Private _cycleMaxChargeCurrentA As Decimal
    Private _cycleMaxDischargeCurrentA As Decimal
    Private _lastPowerOnline As Boolean?
    Private _lastIsDischarging As Boolean?
    Private _lastIsCharging As Boolean?
    Private _lastMeasurementTime As Date?
    Private _standbyPauseActive As Boolean
    Private _standbyPauseStartedAt As Date?
    Private _totalPausedSeconds As Integer
    Private _fullChargeSnapshotSaved As Boolean
    Private _activeDischargeCycleLoaded As Boolean
    Private _activeDischargeCycleStartedAt As Date?
    Private _pendingLatestMeasurement As BatteryMeasurement
    Private _latestProcessedMeasurement As BatteryMeasurement
    Private _lastHeaderStatusText As String
    Private _lastHeaderStatusActive As Boolean
    Private _lastChartUpdate As Date
    Private _fileWriteBusy As Boolean
    Private _pendingXmlWrites As Dictionary(Of String, String)
    Private _fileWriteLock As Object
    Private _isClosing As Boolean
    Private _restoreRepaintTimer As System.Windows.Forms.Timer
    Private _wasMinimized As Boolean
    Private _forceRepaintBusy As Boolean
    Private _trayIcon As NotifyIcon
    Private _trayMenu As ContextMenuStrip
    Private _allowRealClose As Boolean
    Private _minimizeToTrayMessageShown As Boolean
    Private _suppressRestoreAfterHideToTray As Boolean
    Private _startHiddenToTray As Boolean
    Private _trayModeEnabled As Boolean
    Private _startupNominalHintShown As Boolean
    Private _interruptedSessionDialogShown As Boolean
    Private _temperatureWmiDisabled As Boolean
    Private _temperatureWmiFailureCount As Integer
    Private _nextWin32BatteryRead As Date
    Private _cachedSocPercent As Integer
    Private _cachedRunTimeMinutes As Integer
    Private _batteryStatusWmiFailureCount As Integer
    Private _nextBatteryStatusRetry As Date
    Private _batteryIdentityReadStarted As Boolean
    Private _batteryIdentityText As String
    Private Const MeasurementIntervalSeconds As Integer = 1
    Private Const MeasurementGapWarningSeconds As Integer = 10
    Private Const BackupIntervalSeconds As Integer = 60
    Private _isBuilt As Boolean
    Private _uiProcessingBusy As Boolean

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' Erforderlich für den Windows Form-Designer
    ' Kann mit dem Windows Form-Designer geändert werden.  
    ' Verwenden Sie nicht den Code-Editor zum Ändern.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        pnlActionButtonDesignerHost = New Guna.UI2.WinForms.Guna2Panel()
        lblActionButtonDesignerTitle = New Label()
        btnActionCheckUpdates = New Guna.UI2.WinForms.Guna2Button()
        btnActionOpenSessionStats = New Guna.UI2.WinForms.Guna2Button()
        btnActionPowerTest = New Guna.UI2.WinForms.Guna2Button()
        btnActionResetCurrentSession = New Guna.UI2.WinForms.Guna2Button()
        btnActionPrintOverview = New Guna.UI2.WinForms.Guna2Button()
        btnActionOpenDataFolder = New Guna.UI2.WinForms.Guna2Button()
        pnlActionButtonDesignerHost.SuspendLayout()
        SuspendLayout()
        ' 
        ' pnlActionButtonDesignerHost
        ' 
        pnlActionButtonDesignerHost.BorderColor = Color.FromArgb(CByte(220), CByte(220), CByte(220))
        pnlActionButtonDesignerHost.BorderRadius = 10
        pnlActionButtonDesignerHost.BorderThickness = 1
        pnlActionButtonDesignerHost.Controls.Add(lblActionButtonDesignerTitle)
        pnlActionButtonDesignerHost.Controls.Add(btnActionCheckUpdates)
        pnlActionButtonDesignerHost.Controls.Add(btnActionOpenSessionStats)
        pnlActionButtonDesignerHost.Controls.Add(btnActionPowerTest)
        pnlActionButtonDesignerHost.Controls.Add(btnActionResetCurrentSession)
        pnlActionButtonDesignerHost.Controls.Add(btnActionPrintOverview)
        pnlActionButtonDesignerHost.Controls.Add(btnActionOpenDataFolder)
        pnlActionButtonDesignerHost.FillColor = Color.White
        pnlActionButtonDesignerHost.Location = New Point(40, 40)
        pnlActionButtonDesignerHost.Name = "pnlActionButtonDesignerHost"
        pnlActionButtonDesignerHost.Size = New Size(820, 240)
        pnlActionButtonDesignerHost.TabIndex = 0
        ' 
        ' lblActionButtonDesignerTitle
        ' 
        lblActionButtonDesignerTitle.AutoSize = False
        lblActionButtonDesignerTitle.Font = New Font("Segoe UI", 10F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        lblActionButtonDesignerTitle.ForeColor = Color.FromArgb(CByte(45), CByte(52), CByte(62))
        lblActionButtonDesignerTitle.Location = New Point(22, 16)
        lblActionButtonDesignerTitle.Name = "lblActionButtonDesignerTitle"
        lblActionButtonDesignerTitle.Size = New Size(760, 26)
        lblActionButtonDesignerTitle.TabIndex = 0
        lblActionButtonDesignerTitle.Text = "Designer-Vorlage: Aktionsbuttons"
        lblActionButtonDesignerTitle.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' btnActionCheckUpdates
        ' 
        btnActionCheckUpdates.Animated = False
        btnActionCheckUpdates.BorderColor = Color.FromArgb(CByte(218), CByte(224), CByte(230))
        btnActionCheckUpdates.BorderRadius = 7
        btnActionCheckUpdates.BorderThickness = 1
        btnActionCheckUpdates.Cursor = Cursors.Hand
        btnActionCheckUpdates.FillColor = Color.FromArgb(CByte(248), CByte(250), CByte(252))
        btnActionCheckUpdates.Font = New Font("Segoe UI", 8.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnActionCheckUpdates.ForeColor = Color.FromArgb(CByte(45), CByte(52), CByte(62))
        btnActionCheckUpdates.HoverState.BorderColor = Color.FromArgb(CByte(42), CByte(138), CByte(54))
        btnActionCheckUpdates.HoverState.FillColor = Color.FromArgb(CByte(238), CByte(248), CByte(241))
        btnActionCheckUpdates.HoverState.ForeColor = Color.FromArgb(CByte(42), CByte(138), CByte(54))
        btnActionCheckUpdates.Location = New Point(22, 58)
        btnActionCheckUpdates.Name = "btnActionCheckUpdates"
        btnActionCheckUpdates.Size = New Size(374, 34)
        btnActionCheckUpdates.TabIndex = 1
        btnActionCheckUpdates.Text = "Nach Updates suchen"
        ' 
        ' btnActionOpenSessionStats
        ' 
        btnActionOpenSessionStats.Animated = False
        btnActionOpenSessionStats.BorderColor = Color.FromArgb(CByte(218), CByte(224), CByte(230))
        btnActionOpenSessionStats.BorderRadius = 7
        btnActionOpenSessionStats.BorderThickness = 1
        btnActionOpenSessionStats.Cursor = Cursors.Hand
        btnActionOpenSessionStats.FillColor = Color.FromArgb(CByte(248), CByte(250), CByte(252))
        btnActionOpenSessionStats.Font = New Font("Segoe UI", 8.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnActionOpenSessionStats.ForeColor = Color.FromArgb(CByte(45), CByte(52), CByte(62))
        btnActionOpenSessionStats.HoverState.BorderColor = Color.FromArgb(CByte(18), CByte(84), CByte(141))
        btnActionOpenSessionStats.HoverState.FillColor = Color.FromArgb(CByte(238), CByte(244), CByte(249))
        btnActionOpenSessionStats.HoverState.ForeColor = Color.FromArgb(CByte(18), CByte(84), CByte(141))
        btnActionOpenSessionStats.Location = New Point(414, 58)
        btnActionOpenSessionStats.Name = "btnActionOpenSessionStats"
        btnActionOpenSessionStats.Size = New Size(374, 34)
        btnActionOpenSessionStats.TabIndex = 2
        btnActionOpenSessionStats.Text = "Statistik anzeigen"
        ' 
        ' btnActionPowerTest
        ' 
        btnActionPowerTest.Animated = False
        btnActionPowerTest.BorderColor = Color.FromArgb(CByte(218), CByte(224), CByte(230))
        btnActionPowerTest.BorderRadius = 7
        btnActionPowerTest.BorderThickness = 1
        btnActionPowerTest.Cursor = Cursors.Hand
        btnActionPowerTest.FillColor = Color.FromArgb(CByte(248), CByte(250), CByte(252))
        btnActionPowerTest.Font = New Font("Segoe UI", 8.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnActionPowerTest.ForeColor = Color.FromArgb(CByte(45), CByte(52), CByte(62))
        btnActionPowerTest.HoverState.BorderColor = Color.FromArgb(CByte(18), CByte(84), CByte(141))
        btnActionPowerTest.HoverState.FillColor = Color.FromArgb(CByte(238), CByte(244), CByte(249))
        btnActionPowerTest.HoverState.ForeColor = Color.FromArgb(CByte(18), CByte(84), CByte(141))
        btnActionPowerTest.Location = New Point(22, 104)
        btnActionPowerTest.Name = "btnActionPowerTest"
        btnActionPowerTest.Size = New Size(374, 34)
        btnActionPowerTest.TabIndex = 3
        btnActionPowerTest.Text = "Powertest öffnen"
        ' 
        ' btnActionResetCurrentSession
        ' 
        btnActionResetCurrentSession.Animated = False
        btnActionResetCurrentSession.BorderColor = Color.FromArgb(CByte(230), CByte(190), CByte(190))
        btnActionResetCurrentSession.BorderRadius = 7
        btnActionResetCurrentSession.BorderThickness = 1
        btnActionResetCurrentSession.Cursor = Cursors.Hand
        btnActionResetCurrentSession.FillColor = Color.FromArgb(CByte(248), CByte(250), CByte(252))
        btnActionResetCurrentSession.Font = New Font("Segoe UI", 8.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnActionResetCurrentSession.ForeColor = Color.FromArgb(CByte(150), CByte(25), CByte(25))
        btnActionResetCurrentSession.HoverState.BorderColor = Color.FromArgb(CByte(170), CByte(25), CByte(25))
        btnActionResetCurrentSession.HoverState.FillColor = Color.FromArgb(CByte(252), CByte(242), CByte(242))
        btnActionResetCurrentSession.HoverState.ForeColor = Color.FromArgb(CByte(170), CByte(25), CByte(25))
        btnActionResetCurrentSession.Location = New Point(414, 104)
        btnActionResetCurrentSession.Name = "btnActionResetCurrentSession"
        btnActionResetCurrentSession.Size = New Size(374, 34)
        btnActionResetCurrentSession.TabIndex = 4
        btnActionResetCurrentSession.Text = "Werte zurücksetzen"
        ' 
        ' btnActionPrintOverview
        ' 
        btnActionPrintOverview.Animated = False
        btnActionPrintOverview.BorderColor = Color.FromArgb(CByte(218), CByte(224), CByte(230))
        btnActionPrintOverview.BorderRadius = 7
        btnActionPrintOverview.BorderThickness = 1
        btnActionPrintOverview.Cursor = Cursors.Hand
        btnActionPrintOverview.FillColor = Color.FromArgb(CByte(248), CByte(250), CByte(252))
        btnActionPrintOverview.Font = New Font("Segoe UI", 8.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnActionPrintOverview.ForeColor = Color.FromArgb(CByte(45), CByte(52), CByte(62))
        btnActionPrintOverview.HoverState.BorderColor = Color.FromArgb(CByte(92), CByte(98), CByte(108))
        btnActionPrintOverview.HoverState.FillColor = Color.FromArgb(CByte(243), CByte(244), CByte(246))
        btnActionPrintOverview.HoverState.ForeColor = Color.FromArgb(CByte(92), CByte(98), CByte(108))
        btnActionPrintOverview.Location = New Point(22, 150)
        btnActionPrintOverview.Name = "btnActionPrintOverview"
        btnActionPrintOverview.Size = New Size(374, 34)
        btnActionPrintOverview.TabIndex = 5
        btnActionPrintOverview.Text = "Übersicht drucken"
        ' 
        ' btnActionOpenDataFolder
        ' 
        btnActionOpenDataFolder.Animated = False
        btnActionOpenDataFolder.BorderColor = Color.FromArgb(CByte(218), CByte(224), CByte(230))
        btnActionOpenDataFolder.BorderRadius = 7
        btnActionOpenDataFolder.BorderThickness = 1
        btnActionOpenDataFolder.Cursor = Cursors.Hand
        btnActionOpenDataFolder.FillColor = Color.FromArgb(CByte(248), CByte(250), CByte(252))
        btnActionOpenDataFolder.Font = New Font("Segoe UI", 8.8F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        btnActionOpenDataFolder.ForeColor = Color.FromArgb(CByte(45), CByte(52), CByte(62))
        btnActionOpenDataFolder.HoverState.BorderColor = Color.FromArgb(CByte(42), CByte(138), CByte(54))
        btnActionOpenDataFolder.HoverState.FillColor = Color.FromArgb(CByte(238), CByte(248), CByte(241))
        btnActionOpenDataFolder.HoverState.ForeColor = Color.FromArgb(CByte(42), CByte(138), CByte(54))
        btnActionOpenDataFolder.Location = New Point(414, 150)
        btnActionOpenDataFolder.Name = "btnActionOpenDataFolder"
        btnActionOpenDataFolder.Size = New Size(374, 34)
        btnActionOpenDataFolder.TabIndex = 6
        btnActionOpenDataFolder.Text = "Datenordner öffnen"
        ' 
        ' frmMain
        ' 
        AutoScaleDimensions = New SizeF(192F, 192F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = Color.FromArgb(CByte(236), CByte(234), CByte(232))
        ClientSize = New Size(1867, 1200)
        Controls.Add(pnlActionButtonDesignerHost)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Margin = New Padding(4)
        MinimumSize = New Size(1698, 1043)
        Name = "frmMain"
        StartPosition = FormStartPosition.CenterScreen
        Text = "nb-akku.example NB Batterie Tool"
        pnlActionButtonDesignerHost.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents pnlActionButtonDesignerHost As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents lblActionButtonDesignerTitle As Label
    Friend WithEvents btnActionCheckUpdates As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnActionOpenSessionStats As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnActionPowerTest As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnActionResetCurrentSession As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnActionPrintOverview As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnActionOpenDataFolder As Guna.UI2.WinForms.Guna2Button
End Class
