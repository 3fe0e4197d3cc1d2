<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAkkuNenndaten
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
        Me.lblNenn_Volt = New System.Windows.Forms.Label()
        Me.txtNenn_Volt = New System.Windows.Forms.TextBox()
        Me.lblNenn_mAh = New System.Windows.Forms.Label()
        Me.txtNenn_mAh = New System.Windows.Forms.TextBox()
        Me.lblNenn_Wh = New System.Windows.Forms.Label()
        Me.txtNenn_Wh = New System.Windows.Forms.TextBox()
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
        Me.pnlHeader.Controls.Add(Me.lblSubline)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(520, 90)
        '
        'lblHeadline
        '
        Me.lblHeadline.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblHeadline.ForeColor = System.Drawing.Color.FromArgb(24, 30, 38)
        Me.lblHeadline.Location = New System.Drawing.Point(24, 14)
        Me.lblHeadline.Name = "lblHeadline"
        Me.lblHeadline.Size = New System.Drawing.Size(470, 36)
        Me.lblHeadline.Text = "Akku-Nenndaten"
        '
        'lblSubline
        '
        Me.lblSubline.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblSubline.ForeColor = System.Drawing.Color.FromArgb(92, 98, 108)
        Me.lblSubline.Location = New System.Drawing.Point(26, 54)
        Me.lblSubline.Name = "lblSubline"
        Me.lblSubline.Size = New System.Drawing.Size(470, 24)
        Me.lblSubline.Text = "Werte vom Typenschild des Akkus, z. B. 11,4 V · 4200 mAh · 47,9 Wh"
        '
        'lblNenn_Volt
        '
        Me.lblNenn_Volt.Location = New System.Drawing.Point(28, 113)
        Me.lblNenn_Volt.Name = "lblNenn_Volt"
        Me.lblNenn_Volt.Size = New System.Drawing.Size(230, 24)
        Me.lblNenn_Volt.Text = "Nennspannung (V)"
        '
        'txtNenn_Volt
        '
        Me.txtNenn_Volt.Location = New System.Drawing.Point(270, 110)
        Me.txtNenn_Volt.Name = "txtNenn_Volt"
        Me.txtNenn_Volt.Size = New System.Drawing.Size(200, 25)
        Me.txtNenn_Volt.TabIndex = 0
        '
        'lblNenn_mAh
        '
        Me.lblNenn_mAh.Location = New System.Drawing.Point(28, 153)
        Me.lblNenn_mAh.Name = "lblNenn_mAh"
        Me.lblNenn_mAh.Size = New System.Drawing.Size(230, 24)
        Me.lblNenn_mAh.Text = "Nennkapazität (mAh)"
        '
        'txtNenn_mAh
        '
        Me.txtNenn_mAh.Location = New System.Drawing.Point(270, 150)
        Me.txtNenn_mAh.Name = "txtNenn_mAh"
        Me.txtNenn_mAh.Size = New System.Drawing.Size(200, 25)
        Me.txtNenn_mAh.TabIndex = 1
        '
        'lblNenn_Wh
        '
        Me.lblNenn_Wh.Location = New System.Drawing.Point(28, 193)
        Me.lblNenn_Wh.Name = "lblNenn_Wh"
        Me.lblNenn_Wh.Size = New System.Drawing.Size(230, 24)
        Me.lblNenn_Wh.Text = "Nennenergie (Wh)"
        '
        'txtNenn_Wh
        '
        Me.txtNenn_Wh.Location = New System.Drawing.Point(270, 190)
        Me.txtNenn_Wh.Name = "txtNenn_Wh"
        Me.txtNenn_Wh.Size = New System.Drawing.Size(200, 25)
        Me.txtNenn_Wh.TabIndex = 2
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnOk)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(520, 70)
        '
        'btnOk
        '
        Me.btnOk.BorderRadius = 7
        Me.btnOk.FillColor = System.Drawing.Color.FromArgb(18, 84, 141)
        Me.btnOk.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(220, 17)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(130, 36)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Text = "Übernehmen"
        '
        'btnCancel
        '
        Me.btnCancel.BorderColor = System.Drawing.Color.FromArgb(218, 224, 230)
        Me.btnCancel.BorderRadius = 7
        Me.btnCancel.BorderThickness = 1
        Me.btnCancel.FillColor = System.Drawing.Color.White
        Me.btnCancel.ForeColor = System.Drawing.Color.FromArgb(45, 52, 62)
        Me.btnCancel.Location = New System.Drawing.Point(360, 17)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(130, 36)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Abbrechen"
        '
        'frmAkkuNenndaten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(520, 310)
        Me.Controls.Add(Me.lblNenn_Volt)
        Me.Controls.Add(Me.txtNenn_Volt)
        Me.Controls.Add(Me.lblNenn_mAh)
        Me.Controls.Add(Me.txtNenn_mAh)
        Me.Controls.Add(Me.lblNenn_Wh)
        Me.Controls.Add(Me.txtNenn_Wh)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlHeader)
        Me.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAkkuNenndaten"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Akku-Nenndaten"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private pnlHeader As Panel
    Private lblHeadline As Label
    Private lblSubline As Label
    Private lblNenn_Volt As Label
    Friend WithEvents txtNenn_Volt As TextBox
    Private lblNenn_mAh As Label
    Friend WithEvents txtNenn_mAh As TextBox
    Private lblNenn_Wh As Label
    Friend WithEvents txtNenn_Wh As TextBox
    Private pnlBottom As Panel
    Friend WithEvents btnOk As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents btnCancel As Guna.UI2.WinForms.Guna2Button
End Class
