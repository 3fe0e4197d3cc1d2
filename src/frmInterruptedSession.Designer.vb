<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInterruptedSession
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
        Me.lblSubline = New System.Windows.Forms.Label()
        Me.lblActiveCycle = New System.Windows.Forms.Label()
        Me.dgvActiveCycle = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.lblBackup = New System.Windows.Forms.Label()
        Me.dgvBackup = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnDiscard = New Guna.UI2.WinForms.Guna2Button()
        Me.btnClose = New Guna.UI2.WinForms.Guna2Button()
        Me.pnlHeader.SuspendLayout()
        CType(Me.dgvActiveCycle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(238, 236, 234)
        Me.pnlHeader.Controls.Add(Me.lblHeadline)
        Me.pnlHeader.Controls.Add(Me.lblSubline)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(1000, 90)
        '
        'lblHeadline
        '
        Me.lblHeadline.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadline.ForeColor = System.Drawing.Color.FromArgb(24, 30, 38)
        Me.lblHeadline.Location = New System.Drawing.Point(24, 14)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(940, 36)
        Me.lblHeadline.Text = "Unterbrochene Messung"
        '
        'lblSubline
        '
        Me.lblSubline.ForeColor = System.Drawing.Color.FromArgb(92, 98, 108)
        Me.lblSubline.Location = New System.Drawing.Point(26, 54)
        Me.lblSubline.Name = "lblSubline"
        Me.lblSubline.Size = New System.Drawing.Size(940, 24)
        Me.lblSubline.Text = "Zuletzt gespeicherter Entladezyklus und letztes Session-Backup."
        '
        'lblActiveCycle
        '
        Me.lblActiveCycle.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblActiveCycle.Location = New System.Drawing.Point(24, 102)
        Me.lblActiveCycle.Name = "lblActiveCycle"
        Me.lblActiveCycle.Size = New System.Drawing.Size(466, 26)
        Me.lblActiveCycle.Text = "Unterbrochener Entladezyklus"
        '
        'dgvActiveCycle
        '
        Me.dgvActiveCycle.Location = New System.Drawing.Point(24, 132)
        Me.dgvActiveCycle.Name = "dgvActiveCycle"
        Me.dgvActiveCycle.Size = New System.Drawing.Size(466, 560)
        Me.dgvActiveCycle.TabIndex = 0
        '
        'lblBackup
        '
        Me.lblBackup.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblBackup.Location = New System.Drawing.Point(510, 102)
        Me.lblBackup.Name = "lblBackup"
        Me.lblBackup.Size = New System.Drawing.Size(466, 26)
        Me.lblBackup.Text = "Letztes Session-Backup"
        '
        'dgvBackup
        '
        Me.dgvBackup.Location = New System.Drawing.Point(510, 132)
        Me.dgvBackup.Name = "dgvBackup"
        Me.dgvBackup.Size = New System.Drawing.Size(466, 560)
        Me.dgvBackup.TabIndex = 1
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnDiscard)
        Me.pnlBottom.Controls.Add(Me.btnClose)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(1000, 70)
        '
        'btnDiscard
        '
        Me.btnDiscard.BorderRadius = 7
        Me.btnDiscard.FillColor = System.Drawing.Color.FromArgb(170, 25, 25)
        Me.btnDiscard.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnDiscard.ForeColor = System.Drawing.Color.White
        Me.btnDiscard.Location = New System.Drawing.Point(24, 17)
        Me.btnDiscard.Name = "btnDiscard"
        Me.btnDiscard.Size = New System.Drawing.Size(190, 36)
        Me.btnDiscard.TabIndex = 2
        Me.btnDiscard.Text = "Messung verwerfen"
        '
        'btnClose
        '
        Me.btnClose.BorderRadius = 7
        Me.btnClose.FillColor = System.Drawing.Color.FromArgb(18, 84, 141)
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(846, 17)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(130, 36)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Schließen"
        '
        'frmInterruptedSession
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1000, 780)
        Me.Controls.Add(Me.lblActiveCycle)
        Me.Controls.Add(Me.dgvActiveCycle)
        Me.Controls.Add(Me.lblBackup)
        Me.Controls.Add(Me.dgvBackup)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInterruptedSession"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Letzte Messung"
        Me.pnlHeader.ResumeLayout(False)
        CType(Me.dgvActiveCycle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvBackup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private pnlHeader As Panel
    Private lblHeadline As Label
    Private lblSubline As Label
    Private lblActiveCycle As Label
    Friend WithEvents dgvActiveCycle As Guna.UI2.WinForms.Guna2DataGridView
    Private lblBackup As Label
    Friend WithEvents dgvBackup As Guna.UI2.WinForms.Guna2DataGridView
    Private pnlBottom As Panel
    Friend WithEvents btnDiscard As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnClose As Guna.UI2.WinForms.Guna2Button
End Class
