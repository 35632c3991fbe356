''' <summary>
''' Status of the autoload step (PID_TPS.LOAD_MACHINE writes StatusBar1.Text).
''' </summary>
Public Class frmOptimize

End Class
