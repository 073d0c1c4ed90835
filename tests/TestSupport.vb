Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports System.Xml.Serialization

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers for the tests: a working folder for the settings file, the program's private state,
''' Launcher.Main on a UI thread of its own, and the built meiro.exe under xdotool.
''' </summary>
Module TestSupport
    Public Const SettingsName As String = "c:\DSLoH_heroines\test.xml"

    ''' <summary>Makes a new empty folder the working folder, where the program keeps its settings file.</summary>
    Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Environment.CurrentDirectory = dir
        Return dir
    End Function

    Sub SaveSettings(gType As String, charas() As Integer, reflect() As Single)
        Dim s As New meiro.Setting With {.G_Type = gType, .Charas_OK = charas, .reflect = reflect,
                                         .member_counter = charas.Count(Function(c) c = 1)}
        Directory.CreateDirectory("c:\DSLoH_heroines\")
        Using fs As New FileStream(SettingsName, FileMode.Create)
            Call New XmlSerializer(GetType(meiro.Setting)).Serialize(fs, s)
        End Using
    End Sub

    Function LoadSettings(dir As String) As meiro.Setting
        Using fs As New FileStream(Path.Combine(dir, SettingsName), FileMode.Open)
            Return New XmlSerializer(GetType(meiro.Setting)).Deserialize(fs)
        End Using
    End Function

    Function Field(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Sub SetField(o As Object, name As String, value As Object)
        o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(o, value)
    End Sub

    Function Ctl(f As Form, name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>The named controls' property values, joined with commas.</summary>
    Function Values(f As Form, prop As String, ParamArray names() As String) As String
        Return String.Join(",", names.Select(Function(n) CallByName(Ctl(f, n), prop, CallType.Get)))
    End Function

    Function ResourcePixel(name As String) As Color
        Return New Bitmap(GetType(meiro.MazeForm).Assembly.GetManifestResourceStream(name)).GetPixel(75, 75)
    End Function

    ''' <summary>
    ''' Runs Launcher.Main(args) on a thread of its own; when a form is open, inspect gets it and
    ''' the form is closed, so Main can return.
    ''' </summary>
    Sub RunMain(args() As String, inspect As Action(Of Form))
        Dim failure As Exception = Nothing
        Dim ui As New Thread(
            Sub()
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 300}
                AddHandler timer.Tick,
                    Sub()
                        If Application.OpenForms.Count = 0 Then Return
                        timer.Stop()
                        Dim f As Form = Application.OpenForms(0)
                        Try
                            inspect(f)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        f.Close()
                    End Sub
                timer.Start()
                Try
                    meiro.Launcher.Main(args)
                Catch ex As Exception
                    failure = ex
                End Try
                timer.Dispose()
            End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Assert.True(ui.Join(30000), "Launcher.Main did not return")
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Runs the built meiro.exe under Mono in the given working folder.</summary>
    Function StartMeiro(dir As String, args As String) As Process
        Dim exe As String = New Uri(GetType(meiro.Launcher).Assembly.CodeBase).LocalPath  ' xunit runs a shadow copy
        Return Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & args) With {
                             .WorkingDirectory = dir, .UseShellExecute = False})
    End Function

    ''' <summary>Runs xdotool with the given arguments, for 20 seconds at the most, and returns what it printed.</summary>
    Function Xdo(args As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo("timeout", "20 xdotool " & args) With {
                                           .UseShellExecute = False, .RedirectStandardOutput = True})
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Thread.Sleep(300)
            Return output.Trim()
        End Using
    End Function

    ''' <summary>
    ''' The screen saver's window: it has no title, so it is the visible top-level window without a
    ''' name other than the root window, which xdotool lists first.
    ''' </summary>
    Function MazeWindow() As String
        For attempt As Integer = 1 To 40
            Dim ids() As String = Xdo("search --onlyvisible --maxdepth 1 --name ^$").Split(
                New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            If ids.Length > 1 Then Return ids(1)
            Thread.Sleep(250)
        Next
        Throw New Exception("the screen saver's window did not appear")
    End Function
End Module
