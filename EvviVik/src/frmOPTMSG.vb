''' <summary>
''' The operator message and two-button prompt behind OPTMSG, OptOK, OptYesNo, OptRetry,
''' OptOK_Cancel, SetOptMsg and EstopRetry (TPSUTIL.vb). A button sets modScreens.ReturnKeyStr and
''' closes the form: the negative button "NO", which every caller tests for; the affirmative
''' button "Yes", which YASKAWA.EjectMaterial waits for. SetOptMsg presets "YES", which
''' is neither.
''' </summary>
Public Class frmOPTMSG

    ''' <summary>
    ''' Set by the caller before the form is shown; an error message shows on red.
    ''' </summary>
    Public bIsError As Boolean

    Private Sub frmOPTMSG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If bIsError Then lblMessageLabel.BackColor = Color.Red
    End Sub

    Private Sub btnAffirmative_Click(sender As Object, e As EventArgs) Handles btnAffirmative.Click
        ReturnKeyStr = "Yes"
        Me.Close()
    End Sub

    Private Sub btnNegative_Click(sender As Object, e As EventArgs) Handles btnNegative.Click
        ReturnKeyStr = "NO"
        Me.Close()
    End Sub
End Class
