''' <summary>
''' Second setup screen: the names and the language that Form5 writes to the registry.
''' </summary>
Public Class Form2
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = True
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        My.Computer.FileSystem.WriteAllText("user", TextBox1.Text, False)
        My.Computer.FileSystem.WriteAllText("company", TextBox2.Text, False)
        My.Computer.FileSystem.WriteAllText("language", TextBox3.Text, False)
        Me.Hide()
        Form3.Show()
    End Sub
End Class
