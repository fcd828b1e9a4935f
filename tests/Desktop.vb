' Runs the real program as the README starts it (start.sh) on a display of its own with fluxbox,
' and reads what it shows from the X server with xdotool and xprop.
<CollectionDefinition("desktop")>
Public Class DesktopCollection
    Implements ICollectionFixture(Of Desktop)
End Class

Public Class Desktop
    Implements IDisposable

    Private ReadOnly xserver As Process = Spawn("Xvfb", Display & " -screen 0 1024x768x24")
    Private ReadOnly windowManager As Process

    Public Sub New()
        Thread.Sleep(1000)
        windowManager = Spawn("fluxbox", "")
        Thread.Sleep(2000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Sh("pkill -f 'http.server 81'")
        windowManager.Kill()
        xserver.Kill()
    End Sub
End Class

' The program, started by start.sh with the given environment; it is ended with the test.
Public Class Finger
    Implements IDisposable

    Public ReadOnly Process As Process

    Public Sub New(ParamArray environment() As String)
        Process = Spawn("bash", "start.sh", environment)
        Assert.True(Until(Function() Shown("awal"), 30), "the window awal did not come up")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Process.HasExited Then Process.Kill()
        Process.WaitForExit()
    End Sub
End Class

Public Module X
    Public Const Display As String = ":42"
    Public Const ServerLog As String = "/tmp/finger-server.log"
    Private ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../.."))

    Public Function Spawn(file As String, arguments As String, ParamArray environment() As String) As Process
        Dim info As New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .WorkingDirectory = Root}
        info.EnvironmentVariables("DISPLAY") = Display
        For Each pair In environment
            info.EnvironmentVariables(pair.Split("="c)(0)) = pair.Substring(pair.IndexOf("="c) + 1)
        Next
        Return Process.Start(info)
    End Function

    ' Runs a bash command on the test display and returns what it printed.
    Public Function Sh(command As String) As String
        Dim info As New ProcessStartInfo("bash") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        info.EnvironmentVariables("DISPLAY") = Display
        Using shell = Process.Start(info)
            shell.StandardInput.Write(command)
            shell.StandardInput.Close()
            Dim output = shell.StandardOutput.ReadToEnd()
            shell.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    Public Function Until(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > deadline Then Return False
            Thread.Sleep(250)
        Loop
        Return True
    End Function

    Public Function Shown(name As String) As Boolean
        Return Sh("xdotool search --onlyvisible --name '^" & name & "$'") <> ""
    End Function

    ' The balloon "Finger" shows and then goes; it covers the tray icon while it shows.
    Public Function BalloonCameAndWent() As Boolean
        Return Until(Function() Shown("Finger"), 5) AndAlso Until(Function() Not Shown("Finger"), 25)
    End Function

    ' WM_STATE and _NET_WM_STATE of every window named awal.
    Public Function WindowState() As String
        Return Sh("for w in $(xdotool search --name '^awal$'); do xprop -id $w WM_STATE _NET_WM_STATE; done")
    End Function

    ' The tray icon's window while it is shown in fluxbox's tray, else "".
    Public Function TrayIcon() As String
        Return Sh("for w in $(xdotool search --onlyvisible --name '^$'); do xprop -id $w _XEMBED_INFO | grep -q = && echo $w; done")
    End Function

    Public Function Requests(page As String) As Integer
        If Not File.Exists(ServerLog) Then Return 0
        Return File.ReadAllLines(ServerLog).Count(Function(line) line.Contains("GET /finger/" & page))
    End Function

    ' The environment that runs the program under libfaketime, its clock read from the file.
    Public Function FakeClock(file As String, time As String) As String()
        SetClock(file, time)
        Return {"LD_PRELOAD=" & Sh("ls /usr/lib/*/faketime/libfaketime.so.1"), "FAKETIME_TIMESTAMP_FILE=" & file, "FAKETIME_NO_CACHE=1"}
    End Function

    Public Sub SetClock(file As String, time As String)
        IO.File.WriteAllText(file, "@2026-12-15 " & time)
    End Sub
End Module
