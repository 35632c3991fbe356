Partial Class frmTesting
    Inherits System.Windows.Forms.Form

End Class
