''' <summary>
''' Displays Form1's jct image beside Form1; clicking the image closes this window, and closing sets
''' Form1.noup to 1, while a finished image load returns focus to Form1.
''' </summary>
Public Class jcwindow
    Public dldir As String
    Private Sub jcwindow_Activated(sender As Object, e As EventArgs) Handles Me.Activated

    End Sub
    Private Sub jcwindow_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Form1.noup = 1
    End Sub

    Private Sub jcwindow_Load(sender As Object, e As EventArgs) Handles Me.Load
        jcf.Image = Form1.jct.Image
        ' Form1 at (100,50) with width 400 places this window at (500,50).
        Me.Location = New Point(Form1.Location.X + Form1.Width, Form1.Location.Y)
        Me.Icon = My.Resources.CDJ
    End Sub

    Private Sub jcf_Click(sender As Object, e As EventArgs) Handles jcf.Click
        Me.Close()
        Form1.noup = 1
    End Sub

    Private Sub jcf_LoadCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles jcf.LoadCompleted
        Form1.Activate()
    End Sub
End Class
