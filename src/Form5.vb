' Performs the final install step: it reads the choices left as small text files in the working
' directory, optionally copies the game folder and swaps in a patched executable, writes the
' game's settings under HKEY_CURRENT_USER, creates shortcuts, and then calls Cleanup to delete
' those files. Form5_Load drives the whole sequence. The fields it fills are the only input that
' files() and register() use, so both must run after the reads and before Cleanup.
Imports System.IO
Imports Microsoft.Win32

Public Class Form5
    ''' <summary>
    ''' Each field holds the raw text of one setting file. Flags are compared against the exact
    ''' strings "True" and "False", so any other text, such as "true" or a value with a trailing
    ''' newline, matches neither test.
    ''' </summary>
    Dim source, store, mayor, company, desktop, startMenu, shortcut, registerOnly, patch, scurk, language As String

    ''' <summary>
    ''' Closing this form by any route also closes BACKGROUND.
    ''' </summary>
    Private Sub Form5_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        BACKGROUND.Close()
    End Sub

    Public Sub Form5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.TopMost = True
        Label1.Text = "Grabbing Information"
        ' Every setting file must exist in the working directory. If one is missing, ReadAllText
        ' throws and the rest of Load, including registration, does not run.
        shortcut = My.Computer.FileSystem.ReadAllText("shortcut")
        desktop = My.Computer.FileSystem.ReadAllText("desktop")
        startMenu = My.Computer.FileSystem.ReadAllText("menu")
        source = My.Computer.FileSystem.ReadAllText("location")
        store = My.Computer.FileSystem.ReadAllText("store")
        mayor = My.Computer.FileSystem.ReadAllText("user")
        company = My.Computer.FileSystem.ReadAllText("company")
        registerOnly = My.Computer.FileSystem.ReadAllText("register")
        patch = My.Computer.FileSystem.ReadAllText("patch")
        scurk = My.Computer.FileSystem.ReadAllText("SCURK")
        language = My.Computer.FileSystem.ReadAllText("language")
        Label1.Text = "Copying Files"
        ' Only the exact text "False" triggers the copy. With any other value the game files are
        ' assumed to be in store already, and only the registry values and shortcuts are written.
        If registerOnly = "False" Then
            files()
        End If

        ProgressBar1.Value = 50
        Label1.Text = "Registering Product"
        register()
        Label1.Text = "Cleaning Up Temporary Files"
        ' Cleanup deletes the setting files read above, so running this form a second time would
        ' fail at the first read.
        Cleanup()
        Label1.Text = "Done!"
        ProgressBar1.Value = 100
        MessageBox.Show("Enjoy SC2k!")
    End Sub
    Sub files()
        If registerOnly = "False" Then
            Try
                ' Without the overwrite flag, CopyDirectory copies what is missing, then throws for the
                ' files that already exist. Only when every failed file is already in store is that
                ' reported as "already copied" and the patch step still runs; any other failure stops
                ' the install.
                My.Computer.FileSystem.CopyDirectory(source, store)
            Catch ex As IOException When ex.Data.Count > 0 AndAlso
                ex.Data.Keys.Cast(Of String).All(Function(failed) File.Exists(store & failed.Substring(Path.GetFullPath(source).TrimEnd(Path.DirectorySeparatorChar).Length)))
                ' The filter treats each key in ex.Data as a failed source path and maps it into
                ' store by cutting off the source root. For example, source D:\SC2K\ trims to
                ' D:\SC2K (7 characters), so key D:\SC2K\DATA\A.DAT becomes store & \DATA\A.DAT.
                ' Without TrimEnd, a trailing backslash in source would eat the separator.
                MessageBox.Show("The files seem to already be copied, I'll skip this part.")
            End Try
        End If
        ' This runs only when files() is called, so patching never happens in a register-only
        ' install.
        If patch = "True" Then
            ' Clears attributes such as read-only so the delete below does not fail.
            File.SetAttributes(store & "\SIMCITY.EXE", IO.FileAttributes.Normal)
            My.Computer.FileSystem.DeleteFile(store & "\SIMCITY.EXE")
            ' SIMCITY_PATCHED.EXE must be in the working directory. It is deleted after copying,
            ' and Cleanup tries to delete it again whatever this flag says.
            My.Computer.FileSystem.CopyFile("SIMCITY_PATCHED.EXE", store & "\SIMCITY.EXE")
            My.Computer.FileSystem.DeleteFile("SIMCITY_PATCHED.EXE")
        End If
    End Sub
    Sub register()
        ' SetValue creates any missing key along the path, so the Maxis key does not need to exist
        ' beforehand.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\REGISTRATION", "Mayor Name", mayor)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\REGISTRATION", "Company Name", company)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Localize", "Language", language)
        ' With RegistryValueKind.DWord the string is converted to an integer, so "00000001" is
        ' stored as 1 and "00000000" as 0.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Options", "Speed", "00000001", RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Options", "Sound", "00000001", RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Options", "Music", "00000001", RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Options", "AutoGoto", "00000001", RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Options", "AutoBudget", "00000000", RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Options", "Disasters", "00000000", RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Options", "AutoSave", "00000001", RegistryValueKind.DWord)
        ' Each path is store plus a fixed subfolder; for example, store C:\SC2K gives Graphics
        ' C:\SC2K\Bitmaps. A trailing backslash in store would produce a doubled separator in
        ' every value.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "Home", store)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "Graphics", store & "\Bitmaps")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "Music", store & "\Sounds")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "Data", store & "\Data")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "Goodies", store & "\Goodies")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "SaveGame", store & "\Cities")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "Scenarios", store & "\Scenario")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Version", "SimCity 2000", &H100, RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Windows", "Display", "8 1")
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Windows", "Color Check", "00000000", RegistryValueKind.DWord)
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Windows", "Last Color Depth", &H20, RegistryValueKind.DWord)
        If startMenu = "True" Then
            ' The folder is created first so the shortcut has an existing folder to be saved in.
            ' CreateDirectory does nothing if the folder already exists.
            My.Computer.FileSystem.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.Programs & "\Maxis\SimCity 2000")
            ' Window style 1 and icon index 0 select a normal window and the first icon in
            ' SIMCITY.EXE.
            CreateShortCut(store & "\SIMCITY.EXE", My.Computer.FileSystem.SpecialDirectories.Programs & "\Maxis\SimCity 2000\", "SimCity 2000", store, 1, 0)
        End If
        If shortcut = "True" Then
            CreateShortCut(store & "\SIMCITY.EXE", My.Computer.FileSystem.SpecialDirectories.Desktop, "SimCity 2000", store, 1, 0)
        End If
        If scurk = "True" Then
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\Paths", "TileSets", store & "\ScurkArt")

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\SCURK", "CycleColors", "00000001", RegistryValueKind.DWord)

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\SCURK", "GridHeight", "00000002", RegistryValueKind.DWord)
            ' The string "2" converts to the same DWord value 2 as "00000002" above.
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\SCURK", "GridWidth", "2", RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\SCURK", "ShowClipRegion", 0, RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\SCURK", "ShowDrawGrid", 0, RegistryValueKind.DWord)
            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\SCURK", "SnapToGrid", 0, RegistryValueKind.DWord)

            My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\Maxis\SimCity 2000\SCURK", "Sound", 1, RegistryValueKind.DWord)
            If startMenu = "True" Then
                ' This relies on the Start Menu folder created earlier in this method under the
                ' same startMenu test. No Desktop shortcut is made for this tool.
                CreateShortCut(store & "\WINSCURK.EXE", My.Computer.FileSystem.SpecialDirectories.Programs & "\Maxis\SimCity 2000\", "SimCity Urban Renewal Kit", store, 1, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The button has the same effect as closing this form: it closes BACKGROUND.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        BACKGROUND.Close()
    End Sub
End Class
