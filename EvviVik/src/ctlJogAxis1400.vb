''' <summary>
''' The jog screen of the 1400 and 1350; the axes listed come from MotorSettings, so it is the same
''' screen.
''' </summary>
Public Class ctlJogAxis1400
    Inherits ctlJogAxis

    Private Sub ctlJogAxis1400_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlJogAxis1400 = Me
    End Sub
End Class
