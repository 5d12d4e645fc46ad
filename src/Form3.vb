''' <summary>
''' Third setup screen: register only, the patch and the kit, each kept as "True" or "False".
''' </summary>
Public Class Form3
    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = True
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        My.Computer.FileSystem.WriteAllText("register", CheckBox1.Checked.ToString, False)
        My.Computer.FileSystem.WriteAllText("patch", CheckBox2.Checked.ToString, False)
        My.Computer.FileSystem.WriteAllText("SCURK", CheckBox3.Checked.ToString, False)
        If CheckBox2.Checked Then
            ' Form5 copies this over the installed executable; Cleanup deletes it if unused.
            SaveToDisk("SIMCITY", "SIMCITY_PATCHED.EXE")
        End If
        Me.Hide()
        Form4.Show()
    End Sub
End Class
