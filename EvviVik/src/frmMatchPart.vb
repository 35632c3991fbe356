''' <summary>
''' Shown by the fab job when the part is cut together with matching parts (FabRun.MatchPart and
''' FabRun.MatchFinish, parallel "|" lists): names them so the operator loads them.
''' </summary>
Public Class frmMatchPart

    Private Sub frmMatchPart_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        Dim MatchParts() As String = NullCheckStr(FabRun.MatchPart).Split("|"c)
        Dim MatchFinishes() As String = NullCheckStr(FabRun.MatchFinish).Split("|"c)
        Dim sMsg As String = "THIS PART IS CUT WITH:"
        For i As Integer = 0 To MatchParts.Count - 1
            sMsg &= vbCrLf & MatchParts(i)
            If i < MatchFinishes.Count Then sMsg &= "  " & MatchFinishes(i)
        Next
        lblMatchParts.Text = sMsg
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
