''' <summary>
''' Form1's timer shows this form at 22:15:00 and closes it at 22:30:00; loading it opens another
''' local page.
''' </summary>
Public Class Form3

    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Process.Start("http://localhost:81/finger/sent_dtg.php")
    End Sub
End Class
