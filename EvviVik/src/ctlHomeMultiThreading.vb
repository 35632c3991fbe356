Imports System.Threading

Public Class ctlHomeMultiThreading

    ''' <summary>
    ''' Motor number of each line of lstAxes.
    ''' </summary>
    Private Motors As New List(Of Integer)

    Private Sub ctlHomeMultiThreading_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurctlHomeMultithreading = Me
        BottomMenu = tlpBottomMenu
        Call LoadScreen()
    End Sub

    ''' <summary>
    ''' Lists every axis with its homing status (aHomeStatus).
    ''' </summary>
    Public Sub LoadScreen()
        Motors.Clear()
        For Each m As Integer In New Integer() {mTZ, mTX, mTY, mBZ, mBX, mBY, mFX, mFZ, mFY, mBackX, mBackZ, mBackY, mPusher, mStroke, mMiter, mBevelStroke, mBevel}
            If m <> -1 And Not Motors.Contains(m) Then Motors.Add(m)
        Next
        lstAxes.Items.Clear()
        For Each m As Integer In Motors
            lstAxes.Items.Add("")
        Next
        Call ShowStatus()
    End Sub

    Private Sub ShowStatus()
        For i As Integer = 0 To Motors.Count - 1
            Dim sLine As String = NullCheckStr(AXIS_NAME(Motors(i))).ToUpper & " - " & If(aHomeStatus(Motors(i)) = "Complete", "HOMED", "NOT HOMED")
            If CStr(lstAxes.Items(i)) <> sLine Then lstAxes.Items(i) = sLine
        Next
    End Sub

    ''' <summary>
    ''' Homes the axes given, one after the other, until a stop or halt.
    ''' </summary>
    Private Sub HomeAxes(ByVal Axes As Object)
        For Each m As Integer In CType(Axes, Integer())
            If m <> -1 Then SMHome(m)
            If Stop_Button(0) Or SystemHalt Then Exit For
        Next
    End Sub

    Private Sub btnHomeAxis_Click(sender As Object, e As EventArgs) Handles btnHomeAxis.Click
        If lstAxes.SelectedIndex < 0 Then Exit Sub
        Me.Enabled = False
        Stop_Button(0) = False
        SMHome(Motors(lstAxes.SelectedIndex))
        Call ShowStatus()
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Homes the four drill heads at the same time, one thread (HomeThreads) per head, then the
    ''' pusher and the saw once every head is done.
    ''' </summary>
    Private Sub btnHomeAll_Click(sender As Object, e As EventArgs) Handles btnHomeAll.Click
        Me.Enabled = False
        Stop_Button(0) = False
        tmrStatus.Enabled = True
        HomeThreads.Clear()
        For Each Head As Integer() In New Integer()() {New Integer() {mTZ, mTX, mTY}, New Integer() {mBZ, mBX, mBY},
                                                        New Integer() {mFX, mFZ, mFY}, New Integer() {mBackX, mBackZ, mBackY}}
            Dim t As New Thread(AddressOf HomeAxes)
            t.IsBackground = True
            t.Start(Head)
            HomeThreads.Add(t)
        Next
        Do While HomeThreads.Any(Function(t) t.IsAlive)
            Wait(0.05)
        Loop
        If Not (Stop_Button(0) Or SystemHalt) Then HomeAxes(New Integer() {mPusher, mStroke, mMiter, mBevelStroke, mBevel})
        tmrStatus.Enabled = False
        Call ShowStatus()
        Me.Enabled = True
    End Sub

    Private Sub tmrStatus_Tick(sender As Object, e As EventArgs) Handles tmrStatus.Tick
        Call ShowStatus()
    End Sub

End Class
