' Stand-in for the Windows shell's COM object "WScript.Shell", which has no COM here. It holds
' only what Module1's CreateShortCut calls; CreateObject("WScript.Shell") finds it by its ProgId.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class Shell
    Public Function CreateShortcut(path As String) As Shortcut
        Return New Shortcut(path)
    End Function
End Class

''' <summary>
''' A shortcut file: Save writes its four values as lines Name=Value, and fails as the real one
''' does when the folder does not exist.
''' </summary>
Public Class Shortcut
    Private ReadOnly path As String
    Public Property TargetPath As String
    Public Property WorkingDirectory As String
    Public Property WindowStyle As Integer
    Public Property IconLocation As String

    Public Sub New(path As String)
        Me.path = path
    End Sub

    Public Sub Save()
        File.WriteAllLines(path, {"TargetPath=" & TargetPath, "WorkingDirectory=" & WorkingDirectory,
                                  "WindowStyle=" & WindowStyle, "IconLocation=" & IconLocation})
    End Sub
End Class
