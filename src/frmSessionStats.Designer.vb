<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSessionStats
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblHeadline = New System.Windows.Forms.Label()
        Me.lblSubline = New System.Windows.Forms.Label()
        Me.chartUsage = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.dgvStats = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnClose = New Guna.UI2.WinForms.Guna2Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pnlHeader.SuspendLayout()
        CType(Me.chartUsage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvStats, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(238, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.lblHeadline)
        Me.pnlHeader.Controls.Add(Me.lblSubline)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(1060, 108)
        Me.pnlHeader.TabIndex = 0
        '
        'lblHeadline
        '
        Me.lblHeadline.AutoSize = False
        Me.lblHeadline.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadline.ForeColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(38, Byte), Integer))
        Me.lblHeadline.Location = New System.Drawing.Point(28, 20)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(980, 38)
        Me.lblHeadline.TabIndex = 0
        Me.lblHeadline.Text = "Session-Durchschnittswerte"
        Me.lblHeadline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSubline
        '
        Me.lblSubline.AutoSize = False
        Me.lblSubline.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Regular)
        Me.lblSubline.ForeColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(108, Byte), Integer))
        Me.lblSubline.Location = New System.Drawing.Point(30, 62)
        Me.lblSubline.Name = "lblSubline"
        Me.lblSubline.Size = New System.Drawing.Size(990, 28)
        Me.lblSubline.TabIndex = 1
        Me.lblSubline.Text = "Aktuelle Session im Vergleich zum Durchschnitt aller gespeicherten Verlaufseinträg" &
    "e."
        Me.lblSubline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chartUsage
        '
        Me.chartUsage.BackColor = System.Drawing.Color.White
        Me.chartUsage.Dock = System.Windows.Forms.DockStyle.Top
        Me.chartUsage.Location = New System.Drawing.Point(0, 108)
        Me.chartUsage.Name = "chartUsage"
        Me.chartUsage.Size = New System.Drawing.Size(1060, 190)
        Me.chartUsage.TabIndex = 1
        Me.chartUsage.Text = "Nutzungsprofil"
        '
        'dgvStats
        '
        Me.dgvStats.AllowUserToAddRows = False
        Me.dgvStats.AllowUserToDeleteRows = False
        Me.dgvStats.AllowUserToResizeRows = False
        Me.dgvStats.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvStats.BackgroundColor = System.Drawing.Color.White
        Me.dgvStats.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvStats.ColumnHeadersHeight = 34
        Me.dgvStats.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvStats.Location = New System.Drawing.Point(0, 298)
        Me.dgvStats.Name = "dgvStats"
        Me.dgvStats.ReadOnly = True
        Me.dgvStats.RowHeadersVisible = False
        Me.dgvStats.RowTemplate.Height = 32
        Me.dgvStats.Size = New System.Drawing.Size(1060, 322)
        Me.dgvStats.TabIndex = 2
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.White
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Controls.Add(Me.lblStatus)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 620)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1060, 70)
        Me.pnlBottom.TabIndex = 2
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BorderRadius = 7
        Me.btnClose.FillColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(84, Byte), Integer), CType(CType(141, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(910, 17)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 36)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "Schließen"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = False
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(98, Byte), Integer), CType(CType(108, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(28, 21)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(800, 28)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "Bereit"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmSessionStats
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1060, 690)
        Me.Controls.Add(Me.dgvStats)
        Me.Controls.Add(Me.chartUsage)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular)
        Me.MinimumSize = New System.Drawing.Size(900, 560)
        Me.Name = "frmSessionStats"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Session-Durchschnittswerte"
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.chartUsage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvStats, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As Panel
    Friend WithEvents lblHeadline As Label
    Friend WithEvents lblSubline As Label
    Friend WithEvents chartUsage As DataVisualization.Charting.Chart
    Friend WithEvents dgvStats As Guna.UI2.WinForms.Guna2DataGridView
    Friend WithEvents pnlBottom As Panel
    Friend WithEvents btnClose As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents lblStatus As Label
End Class
