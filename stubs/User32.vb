' Stand-in for Windows' user32 ReleaseCapture and SendMessage, which Mono doesn't have:
' managed code that does what Mini_MouseDown asks of them (drag the window with the mouse).
Partial Module GetSelectWords
    Function ReleaseCapture() As Boolean
        For Each f As Form In Application.OpenForms
            f.Capture = False
        Next
        Return True
    End Function

    '按住左键时窗口跟着鼠标走，松开才返回
    Function SendMessage(ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim window As Control = Control.FromHandle(New IntPtr(hwnd))
        If window Is Nothing OrElse msg <> WM_SYSCOMMAND OrElse wParam <> SC_DRAGMOVE Then Return 0
        Dim start As Point = Control.MousePosition
        Dim origin As Point = window.Location
        Do While (Control.MouseButtons And MouseButtons.Left) = MouseButtons.Left
            Application.DoEvents()
            window.Location = New Point(origin.X + Control.MousePosition.X - start.X, origin.Y + Control.MousePosition.Y - start.Y)
            Threading.Thread.Sleep(10)
        Loop
        Return 0
    End Function
End Module
