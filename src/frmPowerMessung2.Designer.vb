<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmPowerMessung2
    Inherits System.Windows.Forms.Form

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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cardToolbar As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents btnPowerStartStop As FontAwesome.Sharp.IconButton
    Friend WithEvents btnPowerSaveAs As FontAwesome.Sharp.IconButton
    Friend WithEvents btnPowerPrint As FontAwesome.Sharp.IconButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btnPowerOpenFolder As FontAwesome.Sharp.IconButton
    Friend WithEvents btnPowerOpenTest As FontAwesome.Sharp.IconButton
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents cardHeader As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents lblHelp As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents IconPictureBox1 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents pnlStatusBox As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents lblStatusIcon As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents lblStatusSub As Label
    Friend WithEvents Guna2Panel1 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents IconPictureBox2 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel2 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents lblNenn_V As Label
    Friend WithEvents lblNenn_Ah As Label
    Friend WithEvents lblNenn_Wh As Label
    Friend WithEvents cboCPU_Last As ComboBox
    Friend WithEvents cboSpeicher_Intervall As ComboBox
    Friend WithEvents cboStop_SOC As ComboBox
    Friend WithEvents Guna2Panel3 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents IconPictureBox3 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel4 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Chart1 As DataVisualization.Charting.Chart
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents lblResult As Label
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents lblResult_Watt As Label
    Friend WithEvents lblResult_Entladestrom As Label
    Friend WithEvents lblResult_Akkuspannung As Label
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents lblResult_entnommene_Ah As Label
    Friend WithEvents lblResult_entnommene_Ah_Prozent As Label
    Friend WithEvents TableLayoutPanel6 As TableLayoutPanel
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents lblResult_entnommene_Wh As Label
    Friend WithEvents lblResult_entnommene_Wh_Prozent As Label
    Friend WithEvents TableLayoutPanel7 As TableLayoutPanel
    Friend WithEvents Label26 As Label
    Friend WithEvents lblResult_calculierte_Wh As Label
    Friend WithEvents lblResult_calculierte_Wh_Prozent As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents lblSpacerV1 As Label
    Friend WithEvents Guna2Panel5 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents lblRight_SOC As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents IconPictureBox_PowerStatus As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel6 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label32 As Label
    Friend WithEvents Label33 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents Guna2ProgressBar_SOC As Guna.UI2.WinForms.Guna2ProgressBar
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Guna2Panel9 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label41 As Label
    Friend WithEvents lblRight_Entladezeit As Label
    Friend WithEvents IconPictureBox6 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel10 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label44 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Label46 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Guna2Panel7 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label36 As Label
    Friend WithEvents lblRight_Restlaufzeit As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents IconPictureBox5 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel8 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label37 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label39 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Guna2Panel13 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label51 As Label
    Friend WithEvents lblRight_Max_Leistung As Label
    Friend WithEvents IconPictureBox8 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel14 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label53 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents Label55 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Guna2Panel11 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label43 As Label
    Friend WithEvents lblRight_AVG_Leistung As Label
    Friend WithEvents IconPictureBox7 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel12 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label48 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Guna2Panel15 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label30 As Label
    Friend WithEvents lblRight_CPU_Last As Label
    Friend WithEvents IconPictureBox9 As FontAwesome.Sharp.IconPictureBox
    Friend WithEvents Guna2Panel16 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label42 As Label
    Friend WithEvents Label47 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents Guna2Panel17 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Panel18 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Label57 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Panel6 As Panel
    Friend WithEvents _htmlPowerAuswertung As Guna.UI2.WinForms.Guna2HtmlLabel

    Public Const PowerTestFileArtGuid As String = "7C8C351A-5E7B-4E5D-9E8C-9A3E8F71F5A2"
    Public Const PowerTestFileArtName As String = "SyleliaNotebookPowerTest"
    Public Const PowerTestFileVersion As String = "1.0"

    Private _sampleTimer As System.Windows.Forms.Timer
    Private _powerStateTimer As System.Windows.Forms.Timer
    Private _cpuStress As CpuStressWorker
    Private _executionState As PowerExecutionState
    Private _brightnessManager As DisplayBrightnessManager
    Private _perfCounter As PerformanceCounter
    Private _printLines As List(Of String)
    Private _printTitleFont As Font
    Private _printHeaderFont As Font
    Private _printNormalFont As Font
    Private _printSmallFont As Font
    Private _oldBrightness As Integer?
    Private _rightSocTitleLabel As Label
    Private _sessionStartedAt As DateTime
    Private _lastSampleAt As DateTime?

End Class
