Public Class ctlIOTesting

    Private bLoading As Boolean

    Private Sub ctlIOTesting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlIOTesting = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Lists the outputs with their present state (a check turns one on) and the inputs, which
    ''' the timer reads again while the screen is on view.
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        bLoading = True
        chkOutputs.Items.Clear()
        For i As Integer = 0 To Max_Outputs - 1
            chkOutputs.Items.Add(OUTPUT_NAME(i), Output_Array(i))
        Next
        bLoading = False
        Call ShowInputs()
        tmrInputs.Enabled = True
        Exit Sub
ErrHandler:
        bLoading = False
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub ShowInputs()
        Read_Inputs()
        For i As Integer = 0 To Max_Inputs - 1
            Dim sLine As String = INPUT_NAME(i) & ": " & If(Input_Array(i), "ON", "OFF")
            If i < lstInputs.Items.Count Then
                If CStr(lstInputs.Items(i)) <> sLine Then lstInputs.Items(i) = sLine
            Else
                lstInputs.Items.Add(sLine)
            End If
        Next
    End Sub

    Private Sub chkOutputs_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles chkOutputs.ItemCheck
        If bLoading Then Exit Sub
        If e.NewValue = CheckState.Checked Then
            TurnOnOutput(e.Index)
        Else
            TurnOffOutput(e.Index)
        End If
    End Sub

    Private Sub tmrInputs_Tick(sender As Object, e As EventArgs) Handles tmrInputs.Tick
        If Me.Visible Then Call ShowInputs()
    End Sub

End Class
