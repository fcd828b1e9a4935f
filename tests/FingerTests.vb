''' <summary>
''' Tests that start the real program through Finger on the shared desktop and check its ticking
''' clock label, its nightly schedule and its tray behaviour by querying X windows with the module X
''' helpers. The "desktop" collection gives every class the one Xvfb and fluxbox fixture and keeps
''' these tests from running in parallel on that display. Each test holds its Finger in a Using
''' block, so the program is killed when the test ends. The schedule tests read a fake clock from a
''' temp file and move it to three seconds before each step.
''' </summary>
<Collection("desktop")>
Public Class StartTests
    <Fact>
    Public Sub ComesUpWithATickingClockAndItsTrayIcon()
        Using finger As New Finger()
            ' Clock returns "" until some window title has the H:mm:ss form, so this waits up to 3
            ' seconds for the label.
            Assert.True(Until(Function() Clock() <> "", 3), "no clock in the form H:mm:ss")
            Dim first = Clock()
            ' A second reading that differs from the first shows the seconds advance.
            Assert.True(Until(Function() Clock() <> first, 3), "the clock stands still")
            Assert.True(BalloonCameAndWent(), "no balloon")
            ' The balloon covers the tray icon while it shows, so TrayIcon can find the icon only
            ' after it has gone; hovering at 9,9 inside the icon raises the tooltip.
            Sh("xdotool mousemove --window " & TrayIcon() & " 9 9")
            Assert.True(Until(Function() Shown("HRD"), 5), "no tray icon with the tooltip HRD")
            Assert.False(finger.Process.HasExited)
        End Using
    End Sub

    ' The label's text, while it has the form H:mm:ss.
    Private Function Clock() As String
        ' The pattern matches "9:05:07" or "22:00:00" but not "22:00"; getwindowname prints the
        ' matched title.
        Return Sh("xdotool search --name '^[0-9]{1,2}:[0-9]{2}:[0-9]{2}$' getwindowname")
    End Function
End Class

<Collection("desktop")>
Public Class ScheduleTests
    <Fact>
    Public Sub NightlyStepsRequestEachPageOnceAndOpenAndCloseTheForms()
        ' FakeClock writes the time to this file, and FAKETIME_NO_CACHE=1 makes every clock read
        ' see later SetClock calls.
        Dim clock = Path.GetTempFileName()
        ' The server log outlives tests, so counts are taken first and later compared as gets + 1
        ' and sends + 1.
        Dim gets = Requests("get_data.php"), sends = Requests("sent_dtg.php")
        ' Starting at 21:59:57 lets the program reach 22:00:00 about 3 seconds in.
        Using finger As New Finger(FakeClock(clock, "21:59:57"))
            Assert.True(Until(Function() Shown("Form2"), 10), "Form2 did not open at 22:00:00")
            Assert.True(Until(Function() Requests("get_data.php") = gets + 1, 5), "get_data.php was not requested")
            SetClock(clock, "22:14:57")
            Assert.True(Until(Function() Shown("Form3") AndAlso Not Shown("Form2"), 10), "Form2 did not give way to Form3 at 22:15:00")
            Assert.True(Until(Function() Requests("sent_dtg.php") = sends + 1, 5), "sent_dtg.php was not requested")
            SetClock(clock, "22:29:57")
            Assert.True(Until(Function() Not Shown("Form3"), 10), "Form3 did not close at 22:30:00")
            ' After all three steps each page still has one new request, so neither was repeated.
            Assert.Equal(gets + 1, Requests("get_data.php"))
            Assert.Equal(sends + 1, Requests("sent_dtg.php"))
        End Using
    End Sub

    <Fact>
    Public Sub AClockPastTheExactSecondRequestsNoPage()
        Dim gets = Requests("get_data.php")
        Using finger As New Finger(FakeClock(Path.GetTempFileName(), "22:00:01"))
            ' Three seconds run the fake clock to 22:00:04 without passing 22:00:00, and the test
            ' expects no step then.
            Thread.Sleep(3000)
            Assert.False(Shown("Form2"))
            Assert.Equal(gets, Requests("get_data.php"))
        End Using
    End Sub
End Class

<Collection("desktop")>
Public Class TrayTests
    <Fact>
    Public Sub MinimizeSendsItToTheTray()
        Using finger As New Finger()
            Assert.True(BalloonCameAndWent())
            Sh("xdotool search --name '^awal$' windowminimize")
            Assert.True(Until(Function() Shown("Finger"), 5), "no balloon")
            Dim state = WindowState()
            Assert.Contains("Iconic", state)
            Assert.Contains("_NET_WM_STATE_SKIP_TASKBAR", state)
            Assert.NotEqual("", TrayIcon())
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOnTheTrayIconBringsItBack()
        Using finger As New Finger()
            Sh("xdotool search --name '^awal$' windowminimize")
            Assert.True(BalloonCameAndWent())
            ' Button 1 is clicked twice, 100 ms apart, after a 0.3 second pause on the icon.
            Sh("xdotool mousemove --window " & TrayIcon() & " 9 9 sleep 0.3 click --repeat 2 --delay 100 1")
            Assert.True(Until(Function() Shown("awal"), 5), "the window did not come back")
            AssertBackOnTheTaskbar()
        End Using
    End Sub

    <Fact>
    Public Sub ClickOnTheWindowPutsItBackOnTheTaskbar()
        Using finger As New Finger()
            ' %1 is the first window that search found; the click at 110,15 lands inside it.
            Sh("xdotool search --onlyvisible --name '^awal$' mousemove --window %1 110 15 click 1")
            Assert.True(Until(Function() TrayIcon() = "", 5), "the tray icon stayed")
            AssertBackOnTheTaskbar()
        End Using
    End Sub

    <Fact>
    Public Sub ExitInTheTrayMenuEndsTheProgram()
        Using finger As New Finger()
            Assert.True(BalloonCameAndWent())
            ' Button 3 is expected to open the tray menu, titled "Menu PopUp".
            Sh("xdotool mousemove --window " & TrayIcon() & " 9 9 sleep 0.3 click 3")
            Assert.True(Until(Function() Shown("Menu PopUp"), 5), "no tray menu")
            Sh("xdotool search --onlyvisible --name '^Menu PopUp$' mousemove --window %1 20 12 sleep 0.3 click 1")
            ' WaitForExit returns False after 10 seconds if the program still runs; Dispose then
            ' kills it.
            Assert.True(finger.Process.WaitForExit(10000), "the program did not end")
        End Using
    End Sub

    ' One window, shown normally and on the taskbar, and no tray icon.
    Private Sub AssertBackOnTheTaskbar()
        Dim state = WindowState()
        ' Output with one line means exactly one window is named awal.
        Assert.Equal(1, Sh("xdotool search --name '^awal$'").Split(CChar(vbLf)).Length)
        Assert.Contains("Normal", state)
        Assert.DoesNotContain("_NET_WM_STATE_SKIP_TASKBAR", state)
        Assert.Equal("", TrayIcon())
    End Sub
End Class
