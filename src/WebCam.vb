' Shows the machine's camera in an Image through the Video for Windows capture API
' (avicap32.dll): Start connects driver 0, a timer copies a new frame into the Image about
' ten times a second, and Stop disconnects.
Public Class WebCam

    Private Const WM_CAP_DRIVER_CONNECT As Integer = &H40A
    Private Const WM_CAP_DRIVER_DISCONNECT As Integer = &H40B
    Private Const WM_CAP_EDIT_COPY As Integer = &H41E
    Private Const WM_CAP_GRAB_FRAME As Integer = &H43C

    <DllImport("avicap32.dll")>
    Private Shared Function capCreateCaptureWindowA(lpszWindowName As String, dwStyle As Integer, x As Integer, y As Integer, nWidth As Integer, nHeight As Integer, hWndParent As IntPtr, nID As Integer) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function SendMessage(hWnd As IntPtr, Msg As Integer, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll")>
    Private Shared Function DestroyWindow(hWnd As IntPtr) As Boolean
    End Function

    Private WithEvents cam_timer As New System.Windows.Threading.DispatcherTimer
    Private cam_img As Image
    Private cam_hwnd As IntPtr

    Public Sub InitializeWebCam(img As Image)
        cam_img = img
        cam_timer.Interval = TimeSpan.FromMilliseconds(100)
    End Sub

    Public Sub Start()
        cam_hwnd = capCreateCaptureWindowA("WebCam", 0, 0, 0, 640, 480, IntPtr.Zero, 0)
        SendMessage(cam_hwnd, WM_CAP_DRIVER_CONNECT, IntPtr.Zero, IntPtr.Zero)
        cam_timer.Start()
    End Sub

    Private Sub cam_timer_Tick(sender As Object, e As EventArgs) Handles cam_timer.Tick
        ' Each frame goes through the clipboard, so GetImage gives a new bitmap every time and
        ' a photo taken from the Image keeps its frame.
        SendMessage(cam_hwnd, WM_CAP_GRAB_FRAME, IntPtr.Zero, IntPtr.Zero)
        SendMessage(cam_hwnd, WM_CAP_EDIT_COPY, IntPtr.Zero, IntPtr.Zero)
        cam_img.Source = Clipboard.GetImage()
    End Sub

    Public Sub [Stop]()
        cam_timer.Stop()
        SendMessage(cam_hwnd, WM_CAP_DRIVER_DISCONNECT, IntPtr.Zero, IntPtr.Zero)
        DestroyWindow(cam_hwnd)
    End Sub

End Class
