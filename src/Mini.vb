Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions

Public Class Mini
    ''' <summary>
    ''' Drawing position shared between ShowLrc and GetStringImage; ShowLrc resets it and leaves Y
    ''' below the last line it drew.
    ''' </summary>
    Dim X As Integer
    Dim Y As Integer
    Dim BP As Bitmap
    ''' <summary>
    ''' The 26-pixel font fits inside the 30-pixel line step used in ShowLrc.
    ''' </summary>
    Dim FT As Font = New Font("幼圆", 26, FontStyle.Regular, GraphicsUnit.Pixel)
    ''' <summary>
    ''' Redraws the whole form as a fresh bitmap of wrapped lines. Each line is drawn in three
    ''' passes: a five-step shadow, a three-ring outline, then a gradient face. The bitmap becomes
    ''' the background and is handed to GetSelectWords.DrawBP with 255.
    ''' </summary>
    Sub ShowLrc(ByVal TransText As String, s As Double)
        ' The previous bitmap is disposed before it is replaced, so repeated calls don't keep old
        ' images alive.
        If Me.BP IsNot Nothing Then Me.BP.Dispose()
        Me.BP = New Bitmap(Me.Width, Me.Height)
        Using g As Graphics = Graphics.FromImage(Me.BP)
            g.SmoothingMode = SmoothingMode.HighQuality '消除文字锯齿
            g.CompositingMode = CompositingMode.SourceOver '设置颜色的混合方式
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit '文字抗锯齿
            X = 20 '初始位置
            Y = 20 '初始位置
            ' Text with any Chinese character wraps at 30 characters, other text at 80.
            Dim lineLength As Integer = IIf((hasChinese(TransText) = False), 80, 30) '每行字数
            ' For example, 95 non-Chinese characters give Ceiling(95/80) = 2 lines. The second Mid
            ' starts at 81 and returns the remaining 15.
            For c As Integer = 1 To Math.Ceiling(Len(TransText) / lineLength) '得到设定的行数
                Dim content As String = Mid(TransText, (c - 1) * lineLength + 1, lineLength) '从要显示的译文中截取相应的文字

                For offset As Integer = 1 To 5 '外投影
                    ' Shadow alpha falls with distance, from 72/80 at offset 1 to 0/0 at offset 5,
                    ' so the farthest copy is invisible.
                    Using b As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb((90 - 18 * offset), 0, 0, 0), Color.FromArgb((100 - offset * 20), 0, 0, 0)) '前景画刷
                        g.DrawString(content, FT, b, X + offset, Y + offset)
                    End Using
                Next

                ' Eight copies around the text at each radius form the outline, with alpha 60, 30
                ' and then 0 for radius 3.
                For offset As Integer = 1 To 3 '外描边
                    Using b As LinearGradientBrush = New LinearGradientBrush(New Point(0, 0), New Point(0, 1), Color.FromArgb((90 - 30 * offset), 0, 0, 0), Color.FromArgb((90 - 30 * offset), 0, 0, 0)) '前景画刷
                        g.DrawString(content, FT, b, X - offset, Y)
                        g.DrawString(content, FT, b, X - offset, Y - offset)
                        g.DrawString(content, FT, b, X, Y - offset)
                        g.DrawString(content, FT, b, X + offset, Y - offset)
                        g.DrawString(content, FT, b, X + offset, Y)
                        g.DrawString(content, FT, b, X + offset, Y + offset)
                        g.DrawString(content, FT, b, X, Y + offset)
                        g.DrawString(content, FT, b, X - offset, Y + offset)
                    End Using
                Next

                ' The gradient spans one font height from Y, so each line goes from green-yellow
                ' at its top to orange at its bottom.
                Using b As LinearGradientBrush = New LinearGradientBrush(New Point(X, Y), New Point(X, Y + FT.Height), Color.GreenYellow, Color.DarkOrange) '前景画刷
                    g.DrawString(content, FT, b, X, Y)
                End Using
                Y += 30
            Next

        End Using
        Me.BackgroundImage = Me.BP
        GetSelectWords.DrawBP(Me, BP, 255)
    End Sub

    ''' <summary>
    ''' Matches any character in the CJK unified ideograph range 4E00 to 9FA5.
    ''' </summary>
    Private Function hasChinese(ByVal str As String) As Boolean

        Dim strRegex As String = "[\u4e00-\u9fa5]"
        Dim reg As Regex = New Regex(strRegex)
        If reg.IsMatch(str) Then
            Return True
        Else
            Return False
        End If

    End Function

    Dim SecondStringBP As Bitmap
    ''' <summary>
    ''' Draws one string at the X and Y left by the last ShowLrc call into a bitmap the size of the
    ''' form, disposing the previous one first.
    ''' </summary>
    Private Function GetStringImage(ByVal s As String) As Bitmap
        If SecondStringBP IsNot Nothing Then
            SecondStringBP.Dispose()
        End If
        SecondStringBP = New Bitmap(Me.Width, Me.Height)
        Using g As Graphics = Graphics.FromImage(SecondStringBP)
            g.SmoothingMode = SmoothingMode.HighQuality '消除文字锯齿
            g.CompositingMode = CompositingMode.SourceOver '设置颜色的混合方式
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit '文字抗锯齿
            Using b As LinearGradientBrush = New LinearGradientBrush(New Point(X, Y), New Point(X, Y + FT.Height), Color.LightYellow, Color.Red) '前景画刷
                g.DrawString(s, FT, b, X, Y)
            End Using
        End Using
        Return SecondStringBP
    End Function
    Private Sub Mini_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The form is centred horizontally and placed 50 pixels above the screen bottom; a
        ' 1920-wide screen and an 800-wide form give Left 560.
        Me.Left = ((My.Computer.Screen.Bounds.Size.Width - Me.Width) / 2)
        Me.Top = My.Computer.Screen.Bounds.Size.Height - Me.Height - 50
    End Sub


    Private Sub Mini_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' When no_remove is set, clicking does not move the form.
        If GetSelectWords.no_remove Then Return
        ' Mouse capture is released first so that the system-command message can start dragging
        ' the window.
        GetSelectWords.ReleaseCapture()
        GetSelectWords.SendMessage(Me.Handle.ToInt32, GetSelectWords.WM_SYSCOMMAND, GetSelectWords.SC_DRAGMOVE, 0)
    End Sub


    Private Sub Mini_Click(sender As Object, e As EventArgs) Handles Me.Click
    End Sub

    ''' <summary>
    ''' A double-click hides this form, clears singleModel on the main window and shows that window
    ''' again.
    ''' </summary>
    Private Sub Mini_DoubleClick(sender As Object, e As EventArgs) Handles Me.DoubleClick
        Me.Hide()
        GetSelectWords.main_window.singleModel = False
        GetSelectWords.main_window.show()
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim params As CreateParams = MyBase.CreateParams
            ' ORs one extra extended window style onto the base parameters before the window is
            ' created.
            params.ExStyle = params.ExStyle Or &H80000
            Return params
        End Get

    End Property

End Class
