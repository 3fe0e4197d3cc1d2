' Holds the state of a battery power test form: nominal battery figures, collected samples,
' consumption and min/max results, output file paths and flags for a running test. Loading runs
' the setup steps in a fixed order and, last, tries the start-up file passed to the constructor.
' Closing while a test runs asks the user, stops the test with a reason text, then disposes
' runtime objects.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Management
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class frmPowerMessung2
    Inherits System.Windows.Forms.Form

    Private ReadOnly _de As CultureInfo = CultureInfo.GetCultureInfo("de-DE")
    Private ReadOnly _batteryReader As New PowerBatteryReader()
    Private _initialOpenFilePath As String = ""
    Private _printLineIndex As Integer = 0
    Private _brightnessChanged As Boolean = False
    Private _powerTestRunning As Boolean = False
    Private _lastPowerOnline As Boolean = False
    Private _showingFinishedAssessment As Boolean = False
    Private ReadOnly _samples As New List(Of PowerTestSample)()
    Private _outputFolder As String = ""
    Private _outputXmlPath As String = ""
    Private _outputCsvPath As String = ""
    Private _lastDiskWriteAt As DateTime = DateTime.MinValue
    Private _startSoc As Integer = -1
    Private _endSoc As Integer = -1
    Private _startVoltageV As Decimal = 0D
    Private _endVoltageV As Decimal = 0D
    Private _minVoltageV As Decimal = 0D
    Private _nominalVoltageV As Decimal = 11.4D
    Private _nominalCapacityAh As Decimal = 7.4D
    ''' <summary>
    ''' Equals nominal voltage times capacity: 11.4 V × 7.4 Ah = 84.36 Wh. It is a separate field,
    ''' so changing either of the other two does not update it here.
    ''' </summary>
    Private _nominalWh As Decimal = 84.36D
    Private _consumedWh As Decimal = 0D
    Private _consumedAh As Decimal = 0D
    Private _avgPowerW As Decimal = 0D
    Private _minPowerW As Decimal = 0D
    Private _maxPowerW As Decimal = 0D
    Private _avgCurrentA As Decimal = 0D
    Private _maxCurrentA As Decimal = 0D
    Private _abortReason As String = ""
    Private _lastSavedReason As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(powerTestFilePath As String)
        ' Chaining to the parameterless constructor runs InitializeComponent before the path is
        ' stored; a Nothing path becomes an empty string.
        Me.New()
        ' This constructor is the only place the start-up file path is set;
        ' OpenInitialPowerTestFileIfNeeded clears it after one attempt.
        _initialOpenFilePath = If(powerTestFilePath, "").Trim()
    End Sub

    Private Sub frmPowerMessung2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupDefaults()
        SetupToolbarButtons()
        SetupChart()
        SetupTimer()
        SetupPowerStateTimer()
        UpdateNominalLabels()
        ResetResultLabels()
        UpdatePowerStateFromBattery()
        AktualisiereHtmlAuswertung()
        ' Runs after every setup step above, so the form is fully initialised before a file is
        ' opened.
        OpenInitialPowerTestFileIfNeeded()
    End Sub

    Private Sub frmPowerMessung2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If _powerTestRunning Then
            Dim result = MessageBox.Show(
                "Der Power-Test läuft noch. Soll der Test beendet und gespeichert werden?",
                "Power-Test beenden",
                MessageBoxButtons.YesNo,
                MessageBoxIcon.Warning)

            ' Any answer but Yes cancels closing and returns before DisposeRuntimeObjects, so the
            ' test keeps running with its objects intact.
            If result <> DialogResult.Yes Then
                e.Cancel = True
                Return
            End If

            StopPowerTest("Fenster geschlossen")
        End If

        ' Reached both after a stopped test and when no test was running.
        DisposeRuntimeObjects()
    End Sub

End Class
