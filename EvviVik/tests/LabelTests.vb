Imports System.IO

''' <summary>
''' What the native stand-ins (stubs/native) carry: MachineSettings.ini, read at the start, and the
''' labels a fab job prints (TPSUTIL's Print...Label), called as RemovePart, the fab job's PRINT TAG and
''' Store_Drop call them, read back from the printer folder ($EVVIVIK_PRINTER_DIR) the stand-in
''' writes each raw label into.
''' </summary>
<Collection("Machine")>
Public Class LabelTests

    Public Sub New(ByVal Machine As MachineFixture)
    End Sub

    ''' <summary>
    ''' The start reads the model from MachineSettings.ini's Type: edited from 4 to 10 it runs as the
    ''' v1100, and back as the v600_2.
    ''' </summary>
    <Fact>
    Public Sub Type_in_MachineSettings_ini_is_the_model_it_runs_as()
        Dim Ini As String = Path.Combine(EvviVik.modAlnoviaUtils.GetAppPath(), "MachineSettings.ini")
        Dim Kept As String = File.ReadAllText(Ini)
        Try
            File.WriteAllText(Ini, Kept.Replace("Type=4", "Type=10"))
            EvviVik.PID_TPS.ReadMachineSettings()
            Assert.Equal(EvviVik.modTPSGlobals.RV.v1100, EvviVik.modTPSGlobals.RhinoVersion)
        Finally
            File.WriteAllText(Ini, Kept)
            EvviVik.PID_TPS.ReadMachineSettings()
        End Try
        Assert.Equal(EvviVik.modTPSGlobals.RV.v600_2, EvviVik.modTPSGlobals.RhinoVersion)
    End Sub

    ''' <summary>
    ''' Runs a print and returns the text of the one label it sent to the printer, with no printer
    ''' error shown on the way.
    ''' </summary>
    Private Function Printed(ByVal Printer As String, ByVal Print As Action) As String
        Dim Folder As String = Environment.GetEnvironmentVariable("EVVIVIK_PRINTER_DIR")
        Dim Before As New HashSet(Of String)(Directory.GetFiles(Folder))
        Dim Prompts As New List(Of String)
        Dim tmr As Windows.Forms.Timer = Dialogs.Prompts(Prompts)
        Try
            Print()
        Finally
            tmr.Dispose()
        End Try
        Assert.Empty(Prompts)
        Dim Labels As String() = Directory.GetFiles(Folder).Where(Function(f) Not Before.Contains(f)).ToArray
        Assert.Equal(1, Labels.Length)
        Assert.StartsWith(Printer & "_", Path.GetFileName(Labels(0)))
        Return File.ReadAllText(Labels(0))
    End Function

    ''' <summary>Adds a cut list row the way the order import saves one and returns its PKey.</summary>
    Private Shared Function AddCutlistRow(ByVal OrderName As String, ByVal PartName As String, ByVal Length As Single) As Integer
        Dim dc As New EvviVik.DataCls("SELECT * FROM CUTLIST WHERE PKey = -1", EvviVik.modAlnoviaUtils.DataDB, True, True, False)
        AddHandler dc.DA.RowUpdated, AddressOf EvviVik.modAlnoviaUtils.OnRowUpdated_PKey
        Dim dr As DataRow = dc.DT.NewRow
        dr("OrderName") = OrderName
        dr("NAME") = PartName
        dr("FINISH") = "WHITE"
        dr("QTY") = 2
        dr("QTY_CUT") = 0
        dr("LENGTH") = Length
        dr("CutLength") = Length
        dr("FRAMESET") = "SET1"
        dr("FRAMENAME") = "FRAME2"
        dr("STICKID") = "7"
        dr("PartFunction") = "HEAD"
        dr("Barcode") = "BC123"
        dc.AddRow(dr)
        AddCutlistRow = CInt(dr("PKey"))
        dc.Dispose()
    End Function

    ''' <summary>
    ''' RemovePart's tag for a cut part: FabRun's part and order, the row's length, the
    ''' "Order^Set^Frame^0^0^Function^Stick^^" text and the "Stick_Barcode" bin text it builds. The
    ''' order name shares the top line with the maker's name and prints whole while it fits.
    ''' </summary>
    <Fact>
    Public Sub Tag_of_a_cut_part_names_its_order_part_and_length()
        Dim PKey As Integer = AddCutlistRow("ORD-77", "TEST-200", 36.5)
        EvviVik.modTPSGlobals.FabRun.PartName = "TEST-200"
        EvviVik.modTPSGlobals.FabRun.OrderName = "ORD-77"

        Dim Label As String = Printed("TPS1", Sub() EvviVik.TPSUTIL.PrintZebraTag(EvviVik.modTPSGlobals.FabRun.PartName, EvviVik.modTPSGlobals.FabRun.OrderName, "36.5", "7_BC123", "ORD-77^SET1^FRAME2^0^0^HEAD^7^^", "WHITE", "1", 2, 0, PKey))

        Assert.Contains("A25,0,0,4,1,1,N,""ORD-77, """, Label)
        Assert.Contains("""TEST-200""", Label)
        Assert.Contains("""36 1/2""", Label)
        Assert.EndsWith("P1" & vbCrLf, Label)
    End Sub

    ''' <summary>
    ''' The standard label of a part whose name holds an inch mark: the quote is escaped as \" so
    ''' the quoted field runs to its end.
    ''' </summary>
    <Fact>
    Public Sub Standard_label_escapes_a_quote_in_the_part_name()
        Dim PKey As Integer = AddCutlistRow("ORD-79", "36"" SASH", 36)

        Dim Label As String = Printed("TPS1", Sub() EvviVik.TPSUTIL.PrintStandardEvletiaLabel(PKey))

        Assert.Contains("A20,55,0,4,1,1,N,""36\"" SASH""" & vbCrLf, Label)
        Assert.DoesNotContain("""36"" SASH""", Label)
    End Sub

    ''' <summary>
    ''' A cut list row whose QTY is NULL still prints its label, standard or custom, one copy each.
    ''' </summary>
    <Fact>
    Public Sub Label_of_a_row_with_no_quantity_prints_one_copy()
        Dim PKey As Integer = AddCutlistRow("ORD-81", "TEST-200", 30)
        Dim cmd As New SqlClient.SqlCommand("UPDATE CUTLIST SET QTY = NULL WHERE PKey = @PKey", EvviVik.modAlnoviaUtils.DataDB)
        cmd.Parameters.AddWithValue("@PKey", PKey)
        cmd.ExecuteNonQuery()

        Assert.Contains("P1" & vbCrLf, Printed("TPS1", Sub() EvviVik.TPSUTIL.PrintStandardEvletiaLabel(PKey)))
        Assert.Contains("P1" & vbCrLf, Printed("BELLENO1", Sub() EvviVik.TPSUTIL.PrintCustomLabel(PKey)))
    End Sub

    ''' <summary>A negative length on a label is its fraction with the minus sign, not 0.0.</summary>
    <Fact>
    Public Sub Fraction_of_a_negative_length_keeps_its_sign()
        Assert.Equal("- 2 1/2", EvviVik.TPSUTIL.FRAC(-2.5F))
    End Sub

    ''' <summary>
    ''' A part whose extrusion names a custom label prints the layout of the Labels, LabelFields
    ''' and LabelBarcodes rows: here the start's "Sample Label", whose set and frame field joins two
    ''' cut list columns with " X ".
    ''' </summary>
    <Fact>
    Public Sub Custom_label_follows_the_sample_label_layout()
        Dim dc As New EvviVik.DataCls("SELECT * FROM Extrusion WHERE PKey = -1", EvviVik.modAlnoviaUtils.DataDB, True, True, False)
        Dim dr As DataRow = dc.DT.NewRow
        dr("PART_NAME") = "CUSTOM-300"
        dr("CustomLabel") = "Sample Label"
        dc.AddRow(dr)
        dc.Dispose()
        Dim PKey As Integer = AddCutlistRow("ORD-78", "CUSTOM-300", 48.25)

        Dim Label As String = Printed("BELLENO1", Sub() EvviVik.TPSUTIL.PrintZebraTag("CUSTOM-300", "ORD-78", "48.25", "7_BC123", "ORD-78^SET1^FRAME2^0^0^HEAD^7^^", "WHITE", "1", 2, 0, PKey))

        Assert.Contains("A25,0,0,4,1,1,N,""ORD-78""" & vbCrLf, Label)
        Assert.Contains("A25,55,0,2,1,1,N,""CUSTOM-300""" & vbCrLf, Label)
        Assert.Contains("A25,90,0,3,1,2,N,""48.25""" & vbCrLf, Label)
        Assert.Contains("A25,30,0,2,1,1,N,""SET1 X FRAME2""" & vbCrLf, Label)
        Assert.Contains("B275,105,0,3,2,5,48,N,""BC123""" & vbCrLf, Label)
    End Sub

    ''' <summary>
    ''' A part whose extrusion row leaves CustomLabel NULL prints the standard layout of the
    ''' custom label routine.
    ''' </summary>
    <Fact>
    Public Sub Custom_label_with_a_null_CustomLabel_prints_the_standard_layout()
        Dim dc As New EvviVik.DataCls("SELECT * FROM Extrusion WHERE PKey = -1", EvviVik.modAlnoviaUtils.DataDB, True, True, False)
        Dim dr As DataRow = dc.DT.NewRow
        dr("PART_NAME") = "PLAIN-400"
        dc.AddRow(dr)
        dc.Dispose()
        Dim PKey As Integer = AddCutlistRow("ORD-80", "PLAIN-400", 24)

        Dim Label As String = Printed("BELLENO1", Sub() EvviVik.TPSUTIL.PrintCustomLabel(PKey))

        Assert.Contains("A25,55,0,4,1,1,N,""PLAIN-400""" & vbCrLf, Label)
    End Sub

    ''' <summary>The label Store_Drop prints for a drop put in a rack's bin.</summary>
    <Fact>
    Public Sub Drop_label_names_rack_bin_part_and_length()
        Dim Label As String = Printed("TPS1", Sub() EvviVik.TPSUTIL.PrintDropLabel("TEST-100", "WHITE", 42.5, "A", 3))

        Assert.Contains("""DROP - A""", Label)
        Assert.Contains("""TEST-100""", Label)
        Assert.Contains("""42.5""", Label)
        Assert.Contains("""BIN: 3""", Label)
    End Sub

    ''' <summary>
    ''' WriteToPrntr sends the label's text itself to the printer TPS1, in a job named by its job
    ''' name (the printer stand-in puts it into the file's name).
    ''' </summary>
    <Fact>
    Public Sub Label_written_to_the_printer_port_is_its_text()
        Dim Label As String = Printed("TPS1_LABEL-1", Sub() EvviVik.modMain.WriteToPrntr("N" & vbCrLf & "P1" & vbCrLf, "LABEL-1", "LPT1"))

        Assert.Equal("N" & vbCrLf & "P1" & vbCrLf, Label)
    End Sub
End Class
