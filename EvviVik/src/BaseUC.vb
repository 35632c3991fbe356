''' <summary>
''' Base of every screen. modScreens.ShowScreen gives each screen its own tab page on
''' frmMain.C1TabCenter and keeps it here.
''' </summary>
Public Class BaseUC
    Inherits UserControl

    Public CurTabPage As C1.Win.C1Command.C1DockingTabPage
    Public CurScreenProp As ScreenProps
    Public BottomMenu As Control
End Class
