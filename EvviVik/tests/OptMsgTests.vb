Imports System.Windows.Forms

''' <summary>
''' The prompts of TPSUTIL read the operator's answer from ReturnKeyStr, which frmOPTMSG's
''' buttons set.
''' </summary>
Public Class OptMsgTests

    ''' <summary>
    ''' Shows OptYesNo and presses one of its buttons once the prompt is up.
    ''' </summary>
    Private Shared Function Answer(ByVal bAffirmative As Boolean) As Boolean
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As EvviVik.frmOPTMSG = Application.OpenForms.OfType(Of EvviVik.frmOPTMSG).FirstOrDefault(Function(f) f.Visible)
                If dlg Is Nothing Then Exit Sub
                tmr.Stop()
                If bAffirmative Then dlg.btnAffirmative.PerformClick() Else dlg.btnNegative.PerformClick()
            End Sub
        tmr.Start()
        Answer = EvviVik.TPSUTIL.OptYesNo("CONTINUE?")
        tmr.Dispose()
    End Function

    <Fact>
    Public Sub OptYesNo_answers_as_pressed()
        Assert.False(Answer(False))
        Assert.True(Answer(True))
        ' YASKAWA.EjectMaterial waits for this value.
        Assert.Equal("Yes", EvviVik.modScreens.ReturnKeyStr)
    End Sub
End Class
