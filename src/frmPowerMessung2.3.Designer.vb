Partial Class frmPowerMessung2
    Inherits System.Windows.Forms.Form

End Class
