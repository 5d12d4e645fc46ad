''' <summary>
''' Runs the program's jobs as its forms join them, each test in a working folder of its own.
''' One class, so the tests never run side by side: the working folder is process-wide.
''' </summary>
Public Class SetupTests
    Implements IDisposable

    ''' <summary>
    ''' The program's default form instances. The tests drive Form1 to Form5 through them, so they
    ''' act on the same instances that the forms' own code opens with calls such as Form2.Show().
    ''' </summary>
    Private ReadOnly forms As WindowsApplication1.My.MyProject.MyForms = WindowsApplication1.My.MyProject.Forms
    ''' <summary>
    ''' xUnit makes a new instance of this class for each test, so each test gets a fresh random
    ''' folder under the temp path.
    ''' </summary>
    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ' The text of each message box the program shows; the timer answers them like a user.
    Private ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' Checks every 50 ms for open message boxes. It ticks on the UI thread, so it runs while a
    ''' box's own message loop is waiting, and answers boxes shown during Form5's Load without
    ''' blocking the test.
    ''' </summary>
    Private WithEvents closer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' Ends with a backslash, so a subkey name is appended directly: Key &amp; "Paths" gives the
    ''' Paths subkey under SimCity 2000.
    ''' </summary>
    Const Key As String = "HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\"

    ''' <summary>
    ''' The forms read and write their choice files by bare relative names such as "location".
    ''' Setting the working folder to work makes those files land there.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(work)
        Environment.CurrentDirectory = work
        ' Shortcut.Save fails when the folder is missing, so the desktop folder must exist before
        ' Form5 makes the desktop link.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        closer.Start()
    End Sub

    ''' <summary>
    ''' Removes everything a test can leave behind. The working folder is moved out of work before
    ''' work is deleted. DeleteSubKeyTree with False and File.Delete do not throw when there is
    ''' nothing to remove.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        closer.Dispose()
        ' Disposing a form takes it out of OpenForms, so the loop runs over a copied list rather
        ' than the live collection.
        For Each form As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            form.Dispose()
        Next
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(work, True)
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Maxis", False)
        File.Delete(Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "SimCity 2000.lnk"))
    End Sub

    Private Sub closer_Tick(sender As Object, e As EventArgs) Handles closer.Tick
        For Each form As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            ' Only forms whose type is named MessageBoxForm are answered. Their text is read from
            ' the private field msgbox_text by reflection, so the test depends on that field being
            ' present.
            If form.GetType.Name = "MessageBoxForm" Then
                messages.Add(CStr(form.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)))
                form.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Takes name and value pairs: (0,1), (2,3) and so on. The count must be even, or nameValues(i
    ''' + 1) runs past the end.
    ''' </summary>
    Private Sub WriteChoices(ParamArray nameValues As String())
        For i As Integer = 0 To nameValues.Length - 1 Step 2
            File.WriteAllText(nameValues(i), nameValues(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' Lays out an install source with SIMCITY.EXE holding "original", so a test can tell whether
    ''' the patched file replaced the copied one.
    ''' </summary>
    Private Sub WriteGameFiles(folder As String)
        Directory.CreateDirectory(Path.Combine(folder, "DATA"))
        File.WriteAllText(Path.Combine(folder, "SIMCITY.EXE"), "original")
        File.WriteAllText(Path.Combine(folder, "DATA", "CITY.DAT"), "data")
    End Sub

    ''' <summary>
    ''' Gives all eleven choice files, with only register varying. SCURK, menu and both shortcut
    ''' files are "True", so the kit and every shortcut are asked for.
    ''' </summary>
    Private Function Choices(register As String) As String()
        Return {"location", Path.Combine(work, "disk"), "store", Path.Combine(work, "game"), "user", "Ada", "company", "Lovelace Ltd",
                "language", "English", "register", register, "patch", "True", "SCURK", "True", "menu", "True", "shortcut", "True", "desktop", "True"}
    End Function

    <Fact>
    Public Sub StartShowsTheBackdropPlaysTheSongAndOpensTheFirstScreen()
        forms.BACKGROUND.Show()

        ' Showing the backdrop runs its Load. The song resource must then sit as the file "song"
        ' in the working folder, the label must show the assembly version, and Form1 must be open.
        ' A missing song makes PlayMidiFile return False.
        Assert.Equal(WindowsApplication1.My.Resources.song, File.ReadAllBytes("song"))
        Assert.Equal(GetType(BACKGROUND).Assembly.GetName.Version.ToString, forms.BACKGROUND.Label3.Text)
        Assert.True(forms.Form1.Visible)
        Assert.False(PlayMidiFile("no-such-song"))
    End Sub

    <Fact>
    Public Sub SetupScreensLeaveTheChoicesForTheInstall()
        Dim left As New Dictionary(Of String, String)
        ' Form5 installs and cleans up as it loads: keep the files as they are when it opens.
        AddHandler forms.Form5.HandleCreated, Sub()
                                                  For Each file As String In Directory.GetFiles(work)
                                                      left(Path.GetFileName(file)) = IO.File.ReadAllText(file)
                                                  Next
                                              End Sub
        forms.Form1.Show()
        forms.Form1.TextBox1.Text = "/media/cdrom"
        forms.Form1.TextBox2.Text = "/games/city"
        forms.Form1.Button1.PerformClick()
        forms.Form2.TextBox1.Text = "Ada"
        forms.Form2.TextBox2.Text = "Lovelace Ltd"
        forms.Form2.TextBox3.Text = "English"
        forms.Form2.Button1.PerformClick()
        ' CheckBox3 and Form4's CheckBox1 stay unchecked, so "SCURK" and "menu" are expected as
        ' "False".
        forms.Form3.CheckBox1.Checked = True
        forms.Form3.CheckBox2.Checked = True
        forms.Form3.Button1.PerformClick()
        forms.Form4.CheckBox2.Checked = True
        forms.Form4.Button1.PerformClick()

        Assert.True(forms.Form5.Visible)
        ' ReadAllText decodes the patched executable as UTF-8, so the expected value is the
        ' SIMCITY resource decoded the same way.
        Assert.Equal(New Dictionary(Of String, String) From {
            {"location", "/media/cdrom"}, {"store", "/games/city"}, {"user", "Ada"}, {"company", "Lovelace Ltd"}, {"language", "English"},
            {"register", "True"}, {"patch", "True"}, {"SCURK", "False"}, {"menu", "False"}, {"shortcut", "True"}, {"desktop", "True"},
            {"SIMCITY_PATCHED.EXE", Text.Encoding.UTF8.GetString(WindowsApplication1.My.Resources.SIMCITY)}}, left)
    End Sub

    <Fact>
    Public Sub WithoutThePatchNoPatchedExecutableIsWritten()
        forms.Form3.Show()
        forms.Form3.Button1.PerformClick()

        Assert.Equal("False", File.ReadAllText("patch"))
        Assert.False(File.Exists("SIMCITY_PATCHED.EXE"))
    End Sub

    <Fact>
    Public Sub InstallCopiesPatchesRegistersMakesShortcutsAndCleansUp()
        Dim game As String = Path.Combine(work, "game")
        Dim programs As String = Path.Combine(My.Computer.FileSystem.SpecialDirectories.Programs, "Maxis", "SimCity 2000")
        WriteGameFiles(Path.Combine(work, "disk"))
        WriteChoices(Choices("False"))
        File.WriteAllText("SIMCITY_PATCHED.EXE", "patched")
        ' Kept so the test can check, after Form5's button, that this same backdrop instance is
        ' disposed.
        Dim backdrop As BACKGROUND = forms.BACKGROUND
        backdrop.Show()

        forms.Form5.Show()

        Assert.Equal("data", File.ReadAllText(Path.Combine(game, "DATA", "CITY.DAT")))
        Assert.Equal("patched", File.ReadAllText(Path.Combine(game, "SIMCITY.EXE")))
        Assert.Equal("Ada", My.Computer.Registry.GetValue(Key & "REGISTRATION", "Mayor Name", Nothing))
        Assert.Equal("Lovelace Ltd", My.Computer.Registry.GetValue(Key & "REGISTRATION", "Company Name", Nothing))
        Assert.Equal("English", My.Computer.Registry.GetValue(Key & "Localize", "Language", Nothing))
        Assert.Equal(game, My.Computer.Registry.GetValue(Key & "Paths", "Home", Nothing))
        Assert.Equal(game & "\Data", My.Computer.Registry.GetValue(Key & "Paths", "Data", Nothing))
        Assert.Equal(game & "\ScurkArt", My.Computer.Registry.GetValue(Key & "Paths", "TileSets", Nothing))
        Assert.Contains("TargetPath=" & game & "\SIMCITY.EXE", File.ReadAllLines(Path.Combine(programs, "SimCity 2000.lnk")))
        Assert.Contains("TargetPath=" & game & "\WINSCURK.EXE", File.ReadAllLines(Path.Combine(programs, "SimCity Urban Renewal Kit.lnk")))
        Assert.Contains("TargetPath=" & game & "\SIMCITY.EXE", File.ReadAllLines(Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "SimCity 2000.lnk")))
        ' After the install only the game folder remains beside the source: the choice files and
        ' SIMCITY_PATCHED.EXE are gone.
        Assert.Equal({"game"}, Directory.GetFileSystemEntries(work).Select(AddressOf Path.GetFileName).Where(Function(name) name <> "disk"))
        Assert.Equal({"Enjoy SC2k!"}, messages)

        forms.Form5.Button1.PerformClick()
        Assert.True(backdrop.IsDisposed)
        ' Dispose does not touch the Start-menu folder, so this test removes it itself.
        Directory.Delete(programs, True)
    End Sub

    <Fact>
    Public Sub InstallBranches()
        Dim game As String = Path.Combine(work, "game")
        ' Register only: nothing is copied, the registry is still written.
        WriteGameFiles(Path.Combine(work, "disk"))
        WriteChoices(Choices("True"))
        ' Turning the menu off keeps each case from writing Start-menu shortcuts that Dispose
        ' would leave behind.
        File.WriteAllText("menu", "False")
        forms.Form5.Show()
        Assert.False(Directory.Exists(game))
        Assert.Equal(game, My.Computer.Registry.GetValue(Key & "Paths", "Home", Nothing))
        forms.Form5.Close()

        ' The install folder already holds the files: the user is told, and the install goes on.
        WriteGameFiles(game)
        WriteChoices(Choices("False"))
        File.WriteAllText("menu", "False")
        File.WriteAllText("SIMCITY_PATCHED.EXE", "patched")
        messages.Clear()
        forms.Form5.Show()
        Assert.Equal({"The files seem to already be copied, I'll skip this part.", "Enjoy SC2k!"}, messages)
        Assert.Equal("patched", File.ReadAllText(Path.Combine(game, "SIMCITY.EXE")))
        forms.Form5.Close()

        ' A choice file is missing: the install stops before it copies anything.
        Directory.Delete(game, True)
        WriteChoices(Choices("False"))
        File.Delete("SCURK")
        messages.Clear()
        Dim stopped As Exception = Nothing
        ' Form5.Show does not throw to the test. The exception from its Load reaches
        ' Application.ThreadException, and this handler captures it.
        Dim handler As Threading.ThreadExceptionEventHandler = Sub(sender, e) stopped = e.Exception
        AddHandler Application.ThreadException, handler
        forms.Form5.Show()
        RemoveHandler Application.ThreadException, handler
        Assert.IsType(Of FileNotFoundException)(stopped)
        Assert.False(Directory.Exists(game))
        Assert.Empty(messages)

        ' The folder to install from is missing: the install stops, and does not call the files copied.
        forms.Form5.Close()
        ' The registry is cleared first, so the Null check below shows that this failing run wrote
        ' nothing.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("Software\Maxis", False)
        WriteChoices(Choices("False"))
        File.WriteAllText("location", Path.Combine(work, "no-disk"))
        AddHandler Application.ThreadException, handler
        forms.Form5.Show()
        RemoveHandler Application.ThreadException, handler
        Assert.IsType(Of DirectoryNotFoundException)(stopped)
        Assert.Empty(messages)
        Assert.Null(My.Computer.Registry.GetValue(Key & "Paths", "Home", Nothing))
    End Sub

    <Fact>
    Public Sub CleanupRemovesTheChoicesAndTheSong()
        WriteChoices(Choices("False"))
        File.WriteAllText("SIMCITY_PATCHED.EXE", "patched")
        WindowsApplication1.module1.SaveToDisk("song", "song")
        ' Played before Cleanup, so Cleanup runs in the same state as after the backdrop starts
        ' the song.
        PlayMidiFile("song")

        Cleanup()

        Assert.Empty(Directory.GetFiles(work))
    End Sub
End Class
