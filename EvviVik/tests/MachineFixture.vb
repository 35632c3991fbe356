Imports System.IO
Imports System.Reflection
Imports System.Collections.ObjectModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The machine the job tests run on: the SQL Server stand-in on a fresh database from Schema.sql
''' and Seed.sql, the controller and Moxa stand-in on 127.0.0.1/.2/.3 (as MachineSettings.ini beside
''' the exe names them), and then the program's own start (My.Application's Startup handler), which
''' reads the ini, opens the database, updates the tables, loads the settings, connects to the
''' controllers and shows its first screen on frmMain. run-tests.sh runs the tests in a network
''' namespace of their own, so these fixed addresses and ports are free.
''' </summary>
Public Class MachineFixture
    Implements IDisposable

    Public ReadOnly Root As String
    Public ReadOnly Folder As String
    Private ReadOnly Processes As New List(Of Process)
    Private Controllers As Process

    Public Sub New()
        Root = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(Root, "stubs", "SqlServer"))
            Root = Path.GetDirectoryName(Root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Folder = Path.Combine(Path.GetTempPath(), "EvviVikTests-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(Path.Combine(Folder, "printer"))
        Environment.SetEnvironmentVariable("EVVIVIK_PRINTER_DIR", Path.Combine(Folder, "printer"))
        Environment.SetEnvironmentVariable("EVVIVIK_SHEETS_DIR", Path.Combine(Folder, "Sheets"))

        Dim Database As String = Path.Combine(Root, "EvviVik", "src", "Database")
        Start("SqlServer", "--db", Path.Combine(Folder, "EvviVik.sqlite"), "--fresh",
              "--init", Path.Combine(Database, "Schema.sql"), "--init", Path.Combine(Database, "Seed.sql"))
        ' The saw's down switch follows SAW_EXTEND off and its up switches follow it on.
        Start("YaskawaController", "--quiet", "--moxa", "127.0.0.3", "--io", "127.0.0.1:8=!0",
              "--io", "127.0.0.1:9=0@300", "--io", "127.0.0.1:10=0@300", "--io", "127.0.0.1:11=0@300",
              "127.0.0.1", "127.0.0.2")
        Controllers = Processes.Last

        RunStartup()
    End Sub

    ''' <summary>Starts a stand-in and waits for its first line, which it prints once it listens.</summary>
    Private Sub Start(ByVal Name As String, ByVal ParamArray Args() As String)
        Dim p As Process = Process.Start(New ProcessStartInfo("dotnet", Path.Combine(Root, "stubs", Name, "bin", "Debug", "net10.0", Name & ".dll") & " " & String.Join(" ", Args)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True})
        Processes.Add(p)
        p.StandardOutput.ReadLine()
        p.StandardOutput.BaseStream.CopyToAsync(Stream.Null)
    End Sub

    ''' <summary>
    ''' Sets input Input (0-based, as Input_Array counts) of the controller or Moxa at Address as the
    ''' machine's eyes and switches would, through the stand-in's side channel; Nothing hands it back
    ''' to the --io rules.
    ''' </summary>
    Public Sub SetInput(ByVal Address As String, ByVal Input As Integer, ByVal Value As Boolean?)
        Controllers.StandardInput.WriteLine("in " & Address & " " & Input.ToString & " " & If(Value.HasValue, If(Value.Value, "1", "0"), "-"))
        Controllers.StandardInput.Flush()
        Threading.Thread.Sleep(100)
    End Sub

    ''' <summary>True once a start has shown the EULA (frmEULA), which the operator accepted.</summary>
    Public Shared EULAShown As Boolean

    ''' <summary>
    ''' The program's own start, as My.Application raises it. A machine that has not answered the
    ''' EULA shows it there; the operator accepts it.
    ''' </summary>
    Public Shared Sub RunStartup()
        Dim tmr As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick,
            Sub()
                Dim dlg As EvviVik.frmEULA = Windows.Forms.Application.OpenForms.OfType(Of EvviVik.frmEULA).FirstOrDefault(Function(f) f.Visible)
                If dlg Is Nothing Then Exit Sub
                EULAShown = True
                dlg.btnAccept.PerformClick()
            End Sub
        tmr.Start()
        Try
            Dim Startup As MethodInfo = GetType(EvviVik.My.MyApplication).GetMethod("MyApplication_Startup", BindingFlags.Instance Or BindingFlags.NonPublic)
            Startup.Invoke(EvviVik.My.MyProject.Application, {Nothing, New ApplicationServices.StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {}))})
        Finally
            tmr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the tests of TestClass in a child test process on these stand-ins, with
    ''' MachineSettings.ini set to Type=Model until it ends, and fails with the child's output unless
    ''' the child started as that model and ran its tests to the end with none failing. The child starts the program as that model (InModel) and asks for the
    ''' inputs the material sets on its standard output ("in ADDR IN VALUE", SetModelInput).
    ''' </summary>
    Public Sub RunAsModel(ByVal Model As Integer, ByVal TestClass As Type)
        Dim Ini As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MachineSettings.ini")
        Dim Settings As String = File.ReadAllText(Ini)
        Dim Output As New List(Of String)
        File.WriteAllText(Ini, Text.RegularExpressions.Regex.Replace(Settings, "(?m)^Type=.*$", "Type=" & Model.ToString))
        Try
            Dim psi As New ProcessStartInfo("mono", """" & Environment.GetCommandLineArgs()(0) & """ """ & TestClass.Assembly.Location & """ -noshadow -class " & TestClass.FullName) With {.UseShellExecute = False, .RedirectStandardOutput = True}
            psi.EnvironmentVariables("EVVIVIK_MODEL_TESTS") = TestClass.FullName
            Using p As Process = Process.Start(psi)
                ' A child that hangs is ended after ten minutes.
                Dim Deadline As New Threading.Timer(Sub() p.Kill(), Nothing, 600000, Threading.Timeout.Infinite)
                Do
                    Dim sLine As String = p.StandardOutput.ReadLine()
                    If sLine Is Nothing Then Exit Do
                    Dim Words As String() = sLine.Split(" "c)
                    ' Once its tests are done, a child whose shutdown stalls (Mono's can) is ended a
                    ' minute later; what it printed by then tells the result.
                    If sLine.Trim.StartsWith("Finished:") Then Deadline.Change(60000, Threading.Timeout.Infinite)
                    If Words.Length = 4 AndAlso Words(0) = "in" Then
                        SetInput(Words(1), CInt(Words(2)), If(Words(3) = "-", CType(Nothing, Boolean?), Words(3) = "1"))
                    Else
                        Output.Add(sLine)
                    End If
                Loop
                p.WaitForExit()
                Deadline.Dispose()
                Dim sOutput As String = String.Join(vbLf, Output)
                Assert.True(sOutput.Contains("Started as model " & Model.ToString) AndAlso sOutput.Contains("Finished:") AndAlso Not sOutput.Contains("[FAIL]"), sOutput)
            End Using
        Finally
            File.WriteAllText(Ini, Settings)
        End Try
    End Sub

    ''' <summary>The program's main window, shown, as the operator has it after the start.</summary>
    Public Shared Function MainWindow() As EvviVik.frmMain
        If Not EvviVik.My.MyProject.Forms.frmMain.Visible Then EvviVik.My.MyProject.Forms.frmMain.Show()
        Return EvviVik.My.MyProject.Forms.frmMain
    End Function

    Private Shared bModelStarted As Boolean

    ''' <summary>
    ''' True in the child process RunAsModel started for TestClass, once the program has started
    ''' there as its model; in any other process the tests of TestClass do nothing.
    ''' </summary>
    Public Shared Function InModel(ByVal TestClass As Type) As Boolean
        If Environment.GetEnvironmentVariable("EVVIVIK_MODEL_TESTS") <> TestClass.FullName Then Return False
        If Not bModelStarted Then
            RunStartup()
            bModelStarted = True
            Console.Out.WriteLine("Started as model " & CInt(EvviVik.modTPSGlobals.RhinoVersion).ToString)
        End If
        Return True
    End Function

    ''' <summary>Sets an input, as SetInput does, from a child test process through its parent.</summary>
    Public Shared Sub SetModelInput(ByVal Address As String, ByVal Input As Integer, ByVal Value As Boolean?)
        Console.Out.WriteLine("in " & Address & " " & Input.ToString & " " & If(Value.HasValue, If(Value.Value, "1", "0"), "-"))
        Console.Out.Flush()
        Threading.Thread.Sleep(400)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EvviVik.modAlnoviaUtils.DataDB.Close()
        For Each p As Process In Processes
            p.Kill()
            p.WaitForExit()
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class

<CollectionDefinition("Machine")>
Public Class MachineCollection
    Implements ICollectionFixture(Of MachineFixture)
End Class
