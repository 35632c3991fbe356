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
