''' <summary>
''' One writer per motion thread (MotionLogDataView keeps them by thread name). LogMotion adds one
''' row per move to that thread's view, making the view when it is Nothing. The columns are those of
''' table MotionLog in its order, ID first, because SaveMotionLog merges the views and bulk-copies
''' them by position.
''' </summary>
Public Class clsMotionLogWriter
    Implements IDisposable

    ''' <summary>
    ''' MotorName is the motor's display name and AxisName its number; a Motor of -999 marks the
    ''' radius of an arc, and Position then holds the radius.
    ''' </summary>
    Public Sub LogMotion(ByRef dv As DataView, ByVal Motor As Integer, ByVal Position As Double, ByVal IsDual As Boolean)
        Dim dr As DataRow

        If dv Is Nothing Then dv = New DataView(NewMotionLogTable())
        dr = dv.Table.NewRow
        dr("TimeOfMove") = Now
        dr("OrderName") = NullCheckStr(FabRun.OrderName)
        dr("PartName") = NullCheckStr(FabRun.PartName)
        dr("MotorName") = GetMotorNameFromIndex(Motor)
        dr("AxisName") = Motor.ToString
        dr("Position") = Position
        dr("IsDual") = IsDual
        dr("ScreenName") = CurScreen.ToString
        dv.Table.Rows.Add(dr)
    End Sub

    Private Function NewMotionLogTable() As DataTable
        Dim dt As New DataTable("MotionLog")

        dt.Columns.Add("ID", GetType(Integer))
        dt.Columns.Add("TimeOfMove", GetType(Date))
        dt.Columns.Add("OrderName", GetType(String))
        dt.Columns.Add("PartName", GetType(String))
        dt.Columns.Add("MotorName", GetType(String))
        dt.Columns.Add("AxisName", GetType(String))
        dt.Columns.Add("Position", GetType(Single))
        dt.Columns.Add("IsDual", GetType(Boolean))
        dt.Columns.Add("ScreenName", GetType(String))
        Return dt
    End Function

    ''' <summary>
    ''' The writer holds nothing of its own; the views belong to TPSUTIL until SaveMotionLog saves
    ''' them.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
