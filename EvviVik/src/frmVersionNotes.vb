''' <summary>
''' Lists modGoogle.dvVersionNotes (the "Version Notes" sheet read by GetVersionNotes), newest
''' version first.
''' </summary>
Public Class frmVersionNotes

    Private Sub frmVersionNotes_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        If dvVersionNotes IsNot Nothing Then dvVersionNotes.Sort = "Major DESC, Minor DESC, Build DESC, Revision DESC"
        dgvNotes.DataSource = dvVersionNotes
        For Each sCol As String In {"Major", "Minor", "Build", "Revision"}
            If dgvNotes.Columns.Contains(sCol) Then dgvNotes.Columns(sCol).Visible = False
        Next
        If dgvNotes.Columns.Contains("Description") Then
            dgvNotes.Columns("Description").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvNotes.Columns("Description").DefaultCellStyle.WrapMode = DataGridViewTriState.True
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
