''' <summary>
''' The main window. Every screen gets its own page on C1TabCenter (modScreens.ShowScreen); the
''' main menu stays on the fixed page C1DockingTabPage2. The pages show no tabs, so screens change
''' only through ShowScreen.
''' </summary>
Public Class frmMain

End Class
