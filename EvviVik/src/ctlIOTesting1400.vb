''' <summary>
''' The IO testing screen of the 1400 and 1350; the inputs and outputs listed come from the Inputs
''' and Outputs tables, so it is the same screen.
''' </summary>
Public Class ctlIOTesting1400
    Inherits ctlIOTesting

    Private Sub ctlIOTesting1400_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlIOTesting1400 = Me
    End Sub
End Class
