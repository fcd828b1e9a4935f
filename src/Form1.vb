Public Class Form1
    Public Sub CreateContextMenu()
        ' Put some stuff in a contextmenu 
        Dim notemenu As New ContextMenu()
        Dim item As New MenuItem("Exit")
        ' Exit ends the message loop, which stops the schedule too.
        ' The icon is disposed first: Mono's finalizer could otherwise hang the process on its way out.
        AddHandler item.Click, Sub(s, ev) NotifyIcon1.Dispose()
        AddHandler item.Click, Sub(s, ev) Application.Exit()
        notemenu.MenuItems.Add(item)
        ' Assign it to our notifyicon
        NotifyIcon1.ContextMenu = notemenu
    End Sub
    Private Sub Form1_Click(sender As Object, e As EventArgs) Handles Me.Click

        ShowInTaskbar = True
        NotifyIcon1.Visible = False

    End Sub
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Mono raises Load again each time ShowInTaskbar re-creates the window.
        If RecreatingHandle Then Return

        NotifyIcon1.BalloonTipText = "Finger"
        NotifyIcon1.Text = "HRD"
        NotifyIcon1.ShowBalloonTip(5000)
        CreateContextMenu()

        ' Starting minimized keeps the clock in the tray. The check below repeats the Resize
        ' handler's tray setup.
        Me.WindowState = FormWindowState.Minimized
        ShowInTaskbar = False
        If WindowState = FormWindowState.Minimized Then
            ShowInTaskbar = False
            NotifyIcon1.Visible = True
            NotifyIcon1.ShowBalloonTip(1000)
        End If

        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Label1.Text = Format(Now, "H:mm:ss")
        ' The check compares the label's text, so these times must keep the "H:mm:ss" form used
        ' above, and a step runs only if a tick lands inside that exact second.
        If Label1.Text = "22:00:00" Then
            Form2.Show()
        ElseIf Label1.Text = "22:15:00" Then
            Form2.Close()
            Form3.Show()
        ElseIf Label1.Text = "22:30:00" Then
            Form3.Close()
        Else
        End If
    End Sub


    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If WindowState = FormWindowState.Minimized Then
            ShowInTaskbar = False
            NotifyIcon1.Visible = True
            NotifyIcon1.ShowBalloonTip(1000)
        End If
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        ' bring to focus
        ' Restored first: under Mono the window that ShowInTaskbar re-creates keeps this state.
        Me.WindowState = FormWindowState.Normal
        ShowInTaskbar = True
        NotifyIcon1.Visible = False
        Me.Show()
    End Sub

End Class
