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
End Class
