Public Class ctlFab4LoadTools1Spindle
    Inherits BaseUC
End Class
