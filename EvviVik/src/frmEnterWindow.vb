''' <summary>
''' ENTER WINDOW on the cut list screen: the operator keys an order-line window and the cut list
''' is filtered to it (ctlFab2Cutlist.txtFilter, which runs FilterTool).
''' </summary>
Public Class frmEnterWindow

    Private Sub frmEnterWindow_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        ctlKeypad21.bIsOrder = True
        ActiveControl = ctlKeypad21.txtValue
        ctlKeypad21.SetValue("", False)
    End Sub

    Private Sub ctlKeypad21_KeyEnter(sValue As String) Handles ctlKeypad21.KeyEnter
        If sValue <> "" AndAlso CurctlFab2Cutlist IsNot Nothing Then CurctlFab2Cutlist.txtFilter.Text = sValue
        Me.Close()
    End Sub

    Private Sub ctlKeypad21_KeyCancel() Handles ctlKeypad21.KeyCancel
        Me.Close()
    End Sub
End Class
