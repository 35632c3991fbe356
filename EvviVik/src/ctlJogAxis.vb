Public Class ctlJogAxis

    ''' <summary>
    ''' Motor number of each entry of cboAxis.
    ''' </summary>
    Private Motors As New List(Of Integer)

    Private Sub ctlJogAxis_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlJogAxis = Me
        BottomMenu = tlpBottomMenu
        cboAxis.Items.Clear()
        Motors.Clear()
        For i As Integer = 0 To 30
            If NullCheckStr(AXIS_NAME(i)) <> "" Then
                Motors.Add(i)
                cboAxis.Items.Add(AXIS_NAME(i).ToUpper)
            End If
        Next
        If cboAxis.Items.Count > 0 Then cboAxis.SelectedIndex = 0
        txtSpeed.Text = "1"
        tmrJog.Enabled = True
    End Sub

    Private Function SelectedMotor() As Integer
        If cboAxis.SelectedIndex < 0 Then Return -1
        Return Motors(cboAxis.SelectedIndex)
    End Function

    Private Sub btnSpeed_Click(sender As Object, e As EventArgs) Handles btnSpeed.Click
        frmKeypad.sValue = txtSpeed.Text
        frmKeypad.bPassCode = False
        frmKeypad.ShowDialog()
        If Val(frmKeypad.sValue) > 0 Then txtSpeed.Text = frmKeypad.sValue
    End Sub

    ' The axis runs while JOG + or JOG - is held down and stops when it is let go.
    Private Sub btnJogPlus_MouseDown(sender As Object, e As MouseEventArgs) Handles btnJogPlus.MouseDown
        SMJog(SelectedMotor(), CSng(Val(txtSpeed.Text)))
    End Sub

    Private Sub btnJogMinus_MouseDown(sender As Object, e As MouseEventArgs) Handles btnJogMinus.MouseDown
        SMJog(SelectedMotor(), -CSng(Val(txtSpeed.Text)))
    End Sub

    Private Sub btnJog_MouseUp(sender As Object, e As MouseEventArgs) Handles btnJogPlus.MouseUp, btnJogMinus.MouseUp
        If SelectedMotor() = -1 Then Exit Sub
        YasTriggerJog(SelectedMotor(), False)
    End Sub

    Private Sub btnHome_Click(sender As Object, e As EventArgs) Handles btnHome.Click
        If SelectedMotor() = -1 Then Exit Sub
        Me.Enabled = False
        SMHome(SelectedMotor())
        Me.Enabled = True
    End Sub

    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        HaltAllMotors()
    End Sub

    ''' <summary>
    ''' Shows the position of the selected axis while the screen is on view.
    ''' </summary>
    Private Sub tmrJog_Tick(sender As Object, e As EventArgs) Handles tmrJog.Tick
        If Not Me.Visible Or SelectedMotor() = -1 Then Exit Sub
        lblPosition.Text = Format(SMPosition(SelectedMotor()), UoMformat)
    End Sub

End Class
