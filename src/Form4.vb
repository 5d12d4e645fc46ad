''' <summary>
''' Last setup screen: the shortcuts. Its button hands on to Form5, which installs in its Load.
''' </summary>
Public Class Form4
    Private Sub Form4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = True
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        My.Computer.FileSystem.WriteAllText("menu", CheckBox1.Checked.ToString, False)
        ' Form5 reads both; "shortcut" makes the desktop link.
        My.Computer.FileSystem.WriteAllText("shortcut", CheckBox2.Checked.ToString, False)
        My.Computer.FileSystem.WriteAllText("desktop", CheckBox2.Checked.ToString, False)
        Me.Hide()
        Form5.Show()
    End Sub
End Class
