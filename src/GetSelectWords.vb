''' <summary>
''' The program's start: it holds the main window, picks up the words the user copies and draws Mini.
''' </summary>
Module GetSelectWords
    Public main_window As Form1
    Public no_remove As Boolean
    Public Const WM_SYSCOMMAND As Integer = &H112
    Public Const SC_DRAGMOVE As Integer = &HF012
    Dim last_words As String
    WithEvents select_timer As New Timer With {.Interval = 500}

    Sub Main()
        Application.EnableVisualStyles()
        main_window = New Form1
        select_timer.Start()
        Application.Run(main_window)
    End Sub

    '读取剪贴板，新的文字交给主窗口翻译
    Private Sub select_timer_Tick(sender As Object, e As EventArgs) Handles select_timer.Tick
        Dim words As String = Clipboard.GetText()
        If words = "" OrElse words = last_words Then Return
        last_words = words
        main_window.translate(words)
    End Sub

    'Mono 没有分层窗口，用背景图和透明度代替
    Sub DrawBP(ByVal form As Form, ByVal bitmap As Bitmap, ByVal alpha As Byte)
        form.BackgroundImage = bitmap
        form.Opacity = alpha / 255
    End Sub
End Module
