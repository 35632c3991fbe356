Partial Class ctlNotcherSettings
    Inherits EvviVik.BaseUC

    Public WithEvents TableLayoutPanel14 As TableLayoutPanel

End Class
