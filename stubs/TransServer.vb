' Stand-in for the two translation services, Youdao's and Microsoft's, which can't be reached here.
' It answers both request forms on 127.0.0.1 (port: first argument, default 8090), translating word
' by word through its own short word list; words it doesn't know are left as they are.
Imports System.Net
Imports Newtonsoft.Json

''' <summary>
''' Start hands the listener to Serve on a background thread, and Main only keeps the process alive.
''' Serve answers requests one at a time. Paths ending /Ajax.svc/Translate get a JSON string. Any
''' other path splits a type such as EN2ZH_CN at the 2 and translates each line, giving errorCode 40
''' instead if a language is outside en, zh and ja.
''' </summary>
Public Module TransServer
    '英文, 中文, 日文
    ReadOnly words As String()() = {
        New String() {"hello", "你好", "こんにちは"}, New String() {"world", "世界", "世界"},
        New String() {"good", "好", "良い"}, New String() {"morning", "早上", "朝"},
        New String() {"cat", "猫", "猫"}, New String() {"dog", "狗", "犬"},
        New String() {"book", "书", "本"}, New String() {"water", "水", "水"},
        New String() {"love", "爱", "愛"}, New String() {"you", "你", "あなた"},
        New String() {"i", "我", "私"}, New String() {"friend", "朋友", "友達"}}
    ReadOnly codes As String() = {"en", "zh", "ja"}

    Sub Main(args As String())
        Start(If(args.Length > 0, CInt(args(0)), 8090))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(port As Integer) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim serving As New Threading.Thread(Sub() Serve(listener)) With {.IsBackground = True}
        serving.Start()
        Return listener
    End Function

    Sub Serve(listener As HttpListener)
        Do While listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim query = context.Request.QueryString
            Dim reply As String
            If context.Request.Url.AbsolutePath.EndsWith("/Ajax.svc/Translate") Then
                Dim result As String = Translate(query("text"), query("from"), query("to"))
                If result Is Nothing Then context.Response.StatusCode = 400
                reply = JsonConvert.SerializeObject(result)
            Else
                Dim pair As String() = (query("type") & "2").Split("2"c)
                Dim lines As New List(Of Object)
                For Each line As String In (query("i") & "").Split({vbCrLf, vbLf}, StringSplitOptions.None)
                    Dim tgt As String = Translate(line, pair(0), pair(1))
                    If tgt Is Nothing Then lines = Nothing : Exit For
                    lines.Add({New With {.src = line, .tgt = tgt}})
                Next
                If lines Is Nothing Then
                    reply = JsonConvert.SerializeObject(New With {.type = query("type"), .errorCode = 40})
                Else
                    reply = JsonConvert.SerializeObject(New With {.type = query("type"), .errorCode = 0, .translateResult = lines})
                End If
            End If
            Dim body As Byte() = Text.Encoding.UTF8.GetBytes(reply)
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.OutputStream.Write(body, 0, body.Length)
            context.Response.Close()
        Loop
    End Sub

    '逐词翻译；不认识的语言返回 Nothing
    Function Translate(text As String, from_code As String, to_code As String) As String
        Dim from_index As Integer = Array.IndexOf(codes, Left(LCase(from_code), 2))
        Dim to_index As Integer = Array.IndexOf(codes, Left(LCase(to_code), 2))
        If from_index < 0 OrElse to_index < 0 Then Return Nothing
        Dim result As New List(Of String)
        For Each word As String In (text & "").Split(" "c)
            Dim known = Array.Find(words, Function(w) w(from_index).Equals(word, StringComparison.OrdinalIgnoreCase))
            result.Add(If(known Is Nothing, word, known(to_index)))
        Next
        Return String.Join(If(to_index = 0, " ", ""), result)
    End Function
End Module
