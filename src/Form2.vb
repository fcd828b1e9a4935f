''' <summary>
''' Form1's timer shows this form at 22:00:00 and closes it at 22:15:00; loading it opens a local
''' web page.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Process.Start("http://localhost:81/finger/get_data.php")
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub
End Class
