''' <summary>
''' Progress popup for long imports. The caller moves ProgressBar1 itself, or sets UseTimer before
''' Show and leaves the count in the Shared CurIteration, which the form's timer copies to the bar.
''' </summary>
Public Class frmProgress

    Public UseTimer As Boolean
    Public Shared CurIteration As Integer

    Private Sub frmProgress_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer1.Enabled = UseTimer
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ProgressBar1.Value = Math.Max(ProgressBar1.Minimum, Math.Min(CurIteration, ProgressBar1.Maximum))
    End Sub
End Class
