Partial Class frmSmartSync
    Inherits System.Windows.Forms.Form

End Class
