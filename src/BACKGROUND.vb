''' <summary>
''' Makes a borderless backdrop window that covers the primary screen without staying on top. On
''' load it runs SaveToDisk and PlayMidiFile for the song, shows the application version and opens
''' Form1. Clicking Label2 runs Cleanup before the window closes.
''' </summary>
Public Class BACKGROUND
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean
    Private Declare Function GetSystemMetrics Lib "user32.dll" (ByVal Which As Integer) As Integer

    '// here are some constants we will need in order to have the code do what we want
    Const SM_CXSCREEN = 0
    Const SM_CYSCREEN = 1
    Const SWP_SHOWWINDOW = &H40
    ''' <summary>
    ''' A zero insert-after handle places the window at the top of the Z order.
    ''' </summary>
    Private Shared HWND_TOP As IntPtr = IntPtr.Zero

    Public ReadOnly Property ScreenX() As Integer
        Get
            Return GetSystemMetrics(SM_CXSCREEN)
        End Get
    End Property

    ''' <summary>
    ''' Reads the primary screen height from the system on every access, so it tracks resolution
    ''' changes.
    ''' </summary>
    Public ReadOnly Property ScreenY() As Integer
        Get
            Return GetSystemMetrics(SM_CYSCREEN)
        End Get
    End Property

    Private Sub BACKGROUND_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.TopMost = False
        ' Sizes the window to the whole screen from the origin and shows it.
        SetWindowPos(Me.Handle, HWND_TOP, 0, 0, ScreenX, ScreenY, SWP_SHOWWINDOW)
        SaveToDisk("song", "song")
        ' The relative path resolves against the current working directory, after SaveToDisk has
        ' run.
        PlayMidiFile("./song")
        Label3.Text = My.Application.Info.Version.ToString
        Form1.Show()
    End Sub
 
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Cleanup()
        MessageBox.Show("Goodbye!")
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("https://brilelix.net")
    End Sub
End Class
