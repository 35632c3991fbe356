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

        Dim Database As String = Path.Combine(Root, "001_EvviVik", "src", "Database")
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

    ''' <summary>The program's own start, as My.Application raises it.</summary>
    Public Shared Sub RunStartup()
        Dim Startup As MethodInfo = GetType(EvviVik.My.MyApplication).GetMethod("MyApplication_Startup", BindingFlags.Instance Or BindingFlags.NonPublic)
        Startup.Invoke(EvviVik.My.MyProject.Application, {Nothing, New ApplicationServices.StartupEventArgs(New ReadOnlyCollection(Of String)(New String() {}))})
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
