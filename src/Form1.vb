''' <summary>
''' First setup screen: the folder to install from and the folder to install into.
''' </summary>
Public Class Form1
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = True
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Form5 adds "\" and subfolders to store, so it is kept as typed.
        My.Computer.FileSystem.WriteAllText("location", TextBox1.Text, False)
        My.Computer.FileSystem.WriteAllText("store", TextBox2.Text, False)
        Me.Hide()
        Form2.Show()
    End Sub
End Class
