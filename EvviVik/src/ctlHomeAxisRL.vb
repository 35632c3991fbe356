''' <summary>
''' The home screen for right-to-left feed; the drives home the same way, so it is the same screen.
''' </summary>
Public Class ctlHomeAxisRL
    Inherits ctlHomeAxisLR
End Class
