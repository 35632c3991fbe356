''' <summary>
''' The axis parameters screen for the 1400 and 1350; the axes shown come from MotorSettings, so it
''' is the same screen.
''' </summary>
Public Class ctlAxisParameter1400
    Inherits ctlAxisParameter1
End Class
