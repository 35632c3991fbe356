Public Class ctlFab4LoadTools
    Inherits BaseUC
End Class
