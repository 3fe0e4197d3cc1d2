''' <summary>
''' Plain input dialog for the battery's nominal data. frmMain fills the three text boxes, reads
''' them after OK and does all parsing and validation itself.
''' </summary>
Public Class frmAkkuNenndaten

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
