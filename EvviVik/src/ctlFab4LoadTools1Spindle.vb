''' <summary>
''' Nothing builds this screen: the fab job's tool step is ctlFab4LoadToolsNew. modScreens only
''' declares a Cur variable of this type, which stays Nothing.
''' </summary>
Public Class ctlFab4LoadTools1Spindle
    Inherits BaseUC
End Class
