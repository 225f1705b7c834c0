Imports System.IO

''' <summary>Starting the program itself, as a user does, with mono.</summary>
Public Class StartTests

    Private Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "WMIQueryBuilder.Tests." & Guid.NewGuid().ToString())

    ' How many of the program's main windows the X server shows.
    Private Shared Function MainWindows() As Integer
        Using Windows As Process = Process.Start(New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return Windows.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.None).Count(Function(line) line.Contains("""WMI Query Builder 1.04"""))
        End Using
    End Function

    ' Starts the program with these arguments and ends it once its main window has opened.
    Private Shared Sub StartAndClose(ByVal arguments As String)
        Dim Start As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WMIQueryBuilder.exe") & """ " & arguments) With {.UseShellExecute = False}
        Start.EnvironmentVariables("XDG_DATA_HOME") = Settings
        Start.EnvironmentVariables("WMI_REPOSITORY") = Path.Combine(FormTest.Stubs, "wmi")
        Dim Before As Integer = MainWindows()
        Using Program As Process = Process.Start(Start)
            Dim Clock As Stopwatch = Stopwatch.StartNew()
            Do Until MainWindows() > Before
                Assert.True(Clock.Elapsed.TotalSeconds < 60 AndAlso Not Program.HasExited, "the main window did not open")
                Threading.Thread.Sleep(200)
            Loop
            Program.Kill()
            Program.WaitForExit()
        End Using
        Do While MainWindows() > Before
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    <Fact>
    Public Sub SavesTheFirstArgumentAsTheManagePCPathForLaterStarts()
        StartAndClose("/opt/ManagePC/ManagePC.exe")
        StartAndClose("")
        Dim Saved As String = File.ReadAllText(Directory.GetFiles(Settings, "user.config", SearchOption.AllDirectories).Single())
        Assert.Contains("<value>/opt/ManagePC/ManagePC.exe</value>", Saved)
    End Sub
End Class
