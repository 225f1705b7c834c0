Imports System.IO

''' <summary>Starting the program itself, as a user does, with mono.</summary>
Public Class StartTests

    Private Shared ReadOnly Settings As String = Path.Combine(Path.GetTempPath(), "WMIQueryBuilder.Tests." & Guid.NewGuid().ToString())

    ' What xwininfo prints with these arguments.
    Private Shared Function WindowInfo(ByVal arguments As String) As String
        Using Info As Process = Process.Start(New ProcessStartInfo("xwininfo", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return Info.StandardOutput.ReadToEnd()
        End Using
    End Function

    ' How many of the program's main windows the X server shows. A window is created before the
    ' form's Load runs, and mapped after it.
    Private Shared Function MainWindows() As Integer
        Return WindowInfo("-root -tree").Split({vbLf}, StringSplitOptions.None).Where(Function(line) line.Contains("""WMI Query Builder 1.04""")).Count(Function(line) WindowInfo("-id " & line.Trim().Split(" "c)(0)).Contains("IsViewable"))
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
