Public Class ctlCalibrateSaw

    ''' <summary>
    ''' Stroke jog speed while calibrating.
    ''' </summary>
    Private Const JogSpeed As Single = 0.25

    Private Sub ctlCalibrateSaw_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlCalibrateSaw = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Shows the saw stroke's tool index: the stroke position of the blade centre at the table,
    ''' which the saw cycle takes its stroke length from (less the blade radius).
    ''' </summary>
    Public Sub LoadScreen()
        On Error GoTo ErrHandler
        If mStroke = -1 Then Exit Sub
        lblToolIndex.Text = Format(ToolIndex(mStroke), UoMformat)
        tmrPosition.Enabled = True
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub btnJogPlus_MouseDown(sender As Object, e As MouseEventArgs) Handles btnJogPlus.MouseDown
        SMJog(mStroke, JogSpeed)
    End Sub

    Private Sub btnJogMinus_MouseDown(sender As Object, e As MouseEventArgs) Handles btnJogMinus.MouseDown
        SMJog(mStroke, -JogSpeed)
    End Sub

    Private Sub btnJog_MouseUp(sender As Object, e As MouseEventArgs) Handles btnJogPlus.MouseUp, btnJogMinus.MouseUp
        If mStroke = -1 Then Exit Sub
        YasTriggerJog(mStroke, False)
    End Sub

    ''' <summary>
    ''' With the blade edge touching the table the blade centre is one radius past it, so the
    ''' tool index is the stroke position plus half the saw diameter. Saved with the defaults.
    ''' A bevel, set square to the stock, takes 90 as its origin: the angle SMBevelAngleMove and
    ''' GetBevelStrokePos turn about (its park at 180 lies a quarter turn on).
    ''' </summary>
    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        On Error GoTo ErrHandler
        If mStroke = -1 Then Exit Sub
        ToolIndex(mStroke) = SMPosition(mStroke) + SawDia / 2
        YasSetOrigin(mBevel, 90)
        Update_defaults()
        Call LoadScreen()
        Exit Sub
ErrHandler:
        SafelyDisplayError(Err.Description, "")
    End Sub

    Private Sub tmrPosition_Tick(sender As Object, e As EventArgs) Handles tmrPosition.Tick
        If Not Me.Visible Or mStroke = -1 Then Exit Sub
        lblPosition.Text = Format(SMPosition(mStroke), UoMformat)
    End Sub

End Class
