Public Class ctlHomeAxisLR

    ''' <summary>
    ''' Motor number of each line of lstAxes, in the order HOME ALL homes them: each drill head
    ''' plunge axis before its other axes, then the pusher and the saw. The bevel angle is not
    ''' homed (no home trigger reaches it): CALIBRATE SAW sets its origin.
    ''' </summary>
    Private Motors As New List(Of Integer)

    Private Sub ctlHomeAxisLR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BottomMenu = tlpBottomMenu
        Motors.Clear()
        For Each m As Integer In New Integer() {mTZ, mTX, mTY, mBZ, mBX, mBY, mFX, mFZ, mFY, mBackX, mBackZ, mBackY, mPusher, mStroke, mMiter, mBevelStroke}
            If m <> -1 And Not Motors.Contains(m) Then Motors.Add(m)
        Next
        Call ShowAxes()
    End Sub

    ''' <summary>
    ''' Shown again from the screen cache, the list shows the homing done elsewhere meanwhile (JOG
    ''' AXIS, calibration); modScreens.LoadCustomScreenOptions refreshes only ctlHomeMultiThreading.
    ''' </summary>
    Private Sub ctlHomeAxisLR_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then Call ShowAxes()
    End Sub

    Private Sub ShowAxes()
        Dim idx As Integer = lstAxes.SelectedIndex
        lstAxes.Items.Clear()
        For Each m As Integer In Motors
            lstAxes.Items.Add(NullCheckStr(AXIS_NAME(m)).ToUpper & " - " & If(aHomeStatus(m) = "Complete", "HOMED", "NOT HOMED"))
        Next
        If idx >= 0 And idx < lstAxes.Items.Count Then lstAxes.SelectedIndex = idx
    End Sub

    Private Sub btnHomeAxis_Click(sender As Object, e As EventArgs) Handles btnHomeAxis.Click
        If lstAxes.SelectedIndex < 0 Then Exit Sub
        Me.Enabled = False
        Stop_Button(0) = False
        SMHome(Motors(lstAxes.SelectedIndex))
        Call ShowAxes()
        Me.Enabled = True
    End Sub

    Private Sub btnHomeAll_Click(sender As Object, e As EventArgs) Handles btnHomeAll.Click
        Me.Enabled = False
        Stop_Button(0) = False
        For Each m As Integer In Motors
            SMHome(m)
            Call ShowAxes()
            If Stop_Button(0) Or SystemHalt Then Exit For
        Next
        Me.Enabled = True
    End Sub

End Class
