''' <summary>
''' The program's start (My/MyApplication.vb), run by the fixture against the stand-ins.
''' </summary>
<Collection("Machine")>
Public Class StartupTests
    Private ReadOnly Machine As MachineFixture

    Public Sub New(ByVal Machine As MachineFixture)
        Me.Machine = Machine
    End Sub

    <Fact>
    Public Sub Start_reads_the_ini_makes_its_tables_and_connects_to_the_controllers()
        Assert.Equal(EvviVik.modTPSGlobals.RV.v600_2, EvviVik.modTPSGlobals.RhinoVersion)
        Assert.False(EvviVik.modTPSGlobals.Demo)
        Dim dv As DataView = EvviVik.modAlnoviaUtils.GetDataView("SELECT * FROM Labels WHERE LabelName = 'Sample Label'", EvviVik.modAlnoviaUtils.DataDB)
        Assert.Equal(1, dv.Count)
        Assert.True(EvviVik.YASKAWA.YasControl1.xBaseReadConnected)
    End Sub

    ''' <summary>
    ''' A listed drive that does not answer the motor search (here a MotorSettings row that no
    ''' controller serves) brings up NOT ALL MOTORS WERE FOUND; RETRY, once the row is gone, searches
    ''' again and finds them all.
    ''' </summary>
    <Fact>
    Public Sub Motor_search_offers_a_retry_when_one_drive_does_not_answer()
        Const Remove As String = "DELETE FROM MotorSettings WHERE motor_number = @p0 AND MachineNumber = @p1"
        Dim Run As Action(Of String) =
            Sub(sQuery)
                Dim cmd As New SqlClient.SqlCommand(sQuery, EvviVik.modAlnoviaUtils.DataDB)
                cmd.Parameters.AddWithValue("@p0", 29)
                cmd.Parameters.AddWithValue("@p1", CInt(EvviVik.modTPSGlobals.RhinoVersion))
                cmd.ExecuteNonQuery()
            End Sub
        Dim Seen As New List(Of String)
        Dim tmr As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As EvviVik.frmOPTMSG = Windows.Forms.Application.OpenForms.OfType(Of EvviVik.frmOPTMSG).FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                If dlg Is Nothing Then Exit Sub
                Seen.Add(dlg.lblMessageLabel.Text)
                Run(Remove)
                dlg.btnAffirmative.PerformClick()
            End Sub
        Run("INSERT INTO MotorSettings (motor_number, motor_name, MachineNumber) VALUES (@p0, 'missing', @p1)")
        tmr.Start()
        Try
            EvviVik.YASKAWA.FindYasMotorsSigma5(False)
        Finally
            tmr.Dispose()
            Run(Remove)
        End Try
        Assert.Equal(1, Seen.Count)
        Assert.StartsWith("NOT ALL MOTORS WERE FOUND!", Seen(0))
    End Sub

    ''' <summary>
    ''' A fresh machine shows the EULA at its first start; ACCEPT records it in SystemSettings, which
    ''' the next start reads before it would ask again.
    ''' </summary>
    <Fact>
    Public Sub First_start_asks_for_the_EULA_and_records_the_answer()
        Assert.True(MachineFixture.EULAShown)
        Dim dv As DataView = EvviVik.modAlnoviaUtils.GetDataView("SELECT AskedEULA FROM SystemSettings WHERE MachineNumber = 4", EvviVik.modAlnoviaUtils.DataDB)
        Assert.True(CBool(dv(0)("AskedEULA")))
        ' A restart reads it back before it would ask.
        EvviVik.modTPSGlobals.bAskedEULA = False
        EvviVik.PID_TPS.Load_Defaults()
        Assert.True(EvviVik.modTPSGlobals.bAskedEULA)
    End Sub
End Class
