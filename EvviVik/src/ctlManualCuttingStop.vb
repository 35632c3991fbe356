''' <summary>
''' Nothing builds this screen: manual cutting on the stop machines runs on ctlManualCutting. Only
''' its status line is read (modFabFunctions), while CurctlManualCuttingStop is set.
''' </summary>
Public Class ctlManualCuttingStop
    Inherits BaseUC

    Public lblStatusBar As New Label
End Class
