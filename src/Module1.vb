' Holds module-level helpers: MIDI playback through the Windows MCI string interface, shortcut
' creation through the WScript.Shell COM object, and extraction of embedded resources to files. It
' also holds Cleanup, which removes the working-directory files the install leaves behind and
' clears TopMost on Form1 to Form5. PlayMidiFile and StopMidiFile share the MCI alias "midi", so
' only one song is open at a time.
Imports System.IO
Imports System.Reflection

Module module1
    ''' <summary>
    ''' The ANSI entry point is used, so command strings are passed as single-byte text. None of the
    ''' callers here read the return string.
    ''' </summary>
    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As IntPtr) As Integer

    Function PlayMidiFile(ByVal MidiFile As String) As Boolean
        ' Any error is skipped and execution falls through, so a failure leaves the function
        ' returning its default False unless the final assignment runs.
        On Error Resume Next

        Dim lngReturnValue As Long
        ' Dir returns an empty string when the file is absent, so the function exits with its
        ' default result False.
        If Dir(MidiFile) = "" Then

            Exit Function
        End If

        ' Stopping and closing the alias first lets a new file reuse the name midi. If nothing is
        ' open, these calls simply return an error code that is ignored.
        lngReturnValue = mciSendString("stop midi", "", 0, 0)
        lngReturnValue = mciSendString("close midi", "", 0, 0)
        lngReturnValue = mciSendString("open sequencer!" & MidiFile & " alias midi", "", 0, 0)
        lngReturnValue = mciSendString("play midi", "", 0, 0)
        ' Only the play command's code decides the result: 0 means success, so this is True even
        ' if the earlier stop or close calls failed.
        PlayMidiFile = lngReturnValue = 0
    End Function

    Function StopMidiFile() As Boolean
        On Error Resume Next

        Dim lngReturnValue As Long


        lngReturnValue = mciSendString("stop midi", "", 0, 0)
        lngReturnValue = mciSendString("close midi", "", 0, 0)

        ' The result reports only the close command; a failed stop is not reflected.
        StopMidiFile = lngReturnValue = 0

    End Function
    Function CreateShortCut(TargetPath As String, ShortCutPath As String, ShortCutname As String, WorkPath As String, Window_Style As Integer, IconNum As Integer)

        ' CreateObject gives a late-bound object, so the member names below are checked only at
        ' run time.
        Dim wsc As Object = CreateObject("WScript.Shell")
        Dim objLink As Object
        ' The .lnk path is the folder, a backslash and the name; for example, the Desktop folder
        ' plus SimCity 2000 gives ...\Desktop\SimCity 2000.lnk.
        objLink = wsc.CreateShortcut(ShortCutPath & "\" & ShortCutname & ".lnk")

        objLink.TargetPath = TargetPath
        objLink.WorkingDirectory = WorkPath
        objLink.WindowStyle = Window_Style
        ' The icon is given as path,index; for example, C:\SC2K\SIMCITY.EXE,0 selects the first
        ' icon.
        objLink.IconLocation = TargetPath & "," & IconNum

        objLink.Save()

    End Function
    ''' <summary>
    ''' Each delete has its own Try, so a missing file does not stop the remaining steps.
    ''' </summary>
    Function Cleanup()
        Try
            My.Computer.FileSystem.DeleteFile("location")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("user")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("company")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("store")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("desktop")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("menu")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("shortcut")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("register")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("patch")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("SCURK")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("SIMCITY_PATCHED.EXE")
        Catch ex As Exception

        End Try
        Try
            My.Computer.FileSystem.DeleteFile("language")
        Catch ex As Exception

        End Try
        Try
            ' The song is stopped and closed before deletion so the sequencer no longer holds the
            ' file open.
            StopMidiFile()
            My.Computer.FileSystem.DeleteFile("song")
        Catch
        End Try
        Try
            ' Form1 to Form5 are default instances. Clearing TopMost on each means none of them
            ' stays above other windows once the install ends.
            Form1.TopMost = False

        Catch
        End Try

        Try
            Form2.TopMost = False
        Catch
        End Try
        Try
            Form3.TopMost = False
        Catch
        End Try
        Try
            Form4.TopMost = False
        Catch
        End Try
        Try
            Form5.TopMost = False
        Catch
        End Try
    End Function


    Function SaveToDisk(ByVal resourceName As String, ByVal fileName As String)

        Dim someAssembly As Assembly = Assembly.GetExecutingAssembly()
        For Each resource As String In someAssembly.GetManifestResourceNames

            ' Matching is a case-insensitive substring test, so a short name can match several
            ' resources. Only the first match in the listed order is written, and then the loop
            ' stops.
            If resource.ToLower.IndexOf(resourceName.ToLower) <> -1 Then

                Using input As Stream = someAssembly.GetManifestResourceStream(resource)

                    If input IsNot Nothing Then

                        Using binaryReader As New BinaryReader(input)

                            ' The whole resource is read into memory at once, and CInt limits this
                            ' to resources under 2 GB.
                            Dim resourceBytes() As Byte = binaryReader.ReadBytes(CInt(input.Length))

                            ' FileMode.Create overwrites an existing file of the same name. If no
                            ' resource matches, no file is created and nothing reports it.
                            Using fileStream As New FileStream(fileName, FileMode.Create)

                                Using binaryWriter As New BinaryWriter(fileStream)

                                    binaryWriter.Write(resourceBytes)
                                End Using
                            End Using
                        End Using
                    End If
                End Using
                Exit For
            End If
        Next
    End Function

End Module
