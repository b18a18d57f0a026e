Imports System.Net
Imports testzhuaqu

''' <summary>
''' Starts the stand-in server and the program, as the README's start command does, once for all tests.
''' </summary>
Public Class ProgramFixture
    Public server As HttpListener = TransServer.TransServer.Start(8090)

    Sub New()
        ' Under Mono, System.Web empties AppSettings in the test's AppDomain (not in the program's
        ' own), so both engines read their address before anything calls HttpUtility.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(Youdao).TypeHandle)
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(Micro).TypeHandle)
        ' Main blocks in Application.Run, so it gets its own thread. STA is needed for the window
        ' and the clipboard, and IsBackground lets the test process exit.
        Dim ui As New Threading.Thread(AddressOf GetSelectWords.Main) With {.IsBackground = True}
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ' Invoke needs the window's handle, so OnUi must not run before this wait.
        WaitFor(Function() GetSelectWords.main_window IsNot Nothing AndAlso GetSelectWords.main_window.IsHandleCreated)
    End Sub

    ''' <summary>
    ''' Runs the delegate on the program's UI thread and returns its result; the tests reach
    ''' controls and the clipboard through these two methods.
    ''' </summary>
    Public Shared Function OnUi(Of T)(act As Func(Of T)) As T
        Return CType(GetSelectWords.main_window.Invoke(act), T)
    End Function

    Public Shared Sub OnUi(act As Action)
        GetSelectWords.main_window.Invoke(act)
    End Sub

    ''' <summary>
    ''' Polls every 100 ms for up to 10 seconds and returns False on timeout instead of throwing, so
    ''' callers wrap it in Assert.True.
    ''' </summary>
    Public Shared Function WaitFor(condition As Func(Of Boolean)) As Boolean
        Dim deadline As Date = Now.AddSeconds(10)
        Do Until condition()
            If Now > deadline Then Return False
            Threading.Thread.Sleep(100)
        Loop
        Return True
    End Function

    ' Real mouse events on the Xvfb screen, as a user gives them.
    Public Shared Sub Mouse(xdotool_args As String)
        Process.Start("xdotool", xdotool_args).WaitForExit()
        ' The pause gives the UI thread time to handle the events xdotool produced.
        Threading.Thread.Sleep(500)
    End Sub
End Class

''' <summary>
''' All tests share one fixture, and with it the same window, engine choice and clipboard, so each
''' test first sets what it needs.
''' </summary>
Public Class ProgramTests
    Implements IClassFixture(Of ProgramFixture)
    ReadOnly fixture As ProgramFixture
    ReadOnly window As Form1

    Sub New(fixture As ProgramFixture)
        Me.fixture = fixture
        window = GetSelectWords.main_window
    End Sub

    Private Function Codes(box As ComboBox) As String
        Return String.Join(",", box.Items.Cast(Of Language).Select(Function(l) l.code))
    End Function

    Private Sub ChooseEngine(id As Integer)
        ' Engine ids 1 and 2 sit at indexes 0 and 1. A changed index fires
        ' engine_box_SelectedIndexChanged, which refills the language boxes.
        ProgramFixture.OnUi(Sub() window.engine_box.SelectedIndex = id - 1)
    End Sub

    <Fact>
    Sub Start_lists_engines_and_each_engine_lists_only_its_languages()
        ChooseEngine(1)
        Assert.Equal("有道,微软", ProgramFixture.OnUi(Function() String.Join(",", window.engine_box.Items.Cast(Of TransEngine).Select(Function(e) e.engine_name))))
        Assert.Equal("EN,ZH_CN,JA", ProgramFixture.OnUi(Function() Codes(window.from_box)))
        ChooseEngine(2)
        Assert.Equal("en,zh-CHS,ja", ProgramFixture.OnUi(Function() Codes(window.from_box)))
        Assert.Equal("en,zh-CHS,ja", ProgramFixture.OnUi(Function() Codes(window.to_box)))
    End Sub

    Private Function TranslateTyped(engine As Integer, words As String) As String
        ChooseEngine(engine)
        ' Typing, clicking and reading happen inside one Invoke, so translate has finished before
        ' result_box is read.
        Return ProgramFixture.OnUi(Function()
                                       window.source_box.Text = words
                                       window.trans_button.PerformClick()
                                       Return window.result_box.Text
                                   End Function)
    End Function

    <Fact>
    Sub Translate_button_puts_each_engines_translation_into_the_result_box()
        Assert.Equal("你好世界", TranslateTyped(1, "hello" & vbLf & "world"))
        Assert.Equal("你好世界", TranslateTyped(2, "hello world"))
    End Sub

    <Fact>
    Sub Errors_give_the_engines_own_result()
        Assert.Equal("", New Youdao().trans("hello", "DE", "ZH_CN"))
        fixture.server.Close()
        Try
            ' With the listener closed, the requests fail, yet each engine must still return some
            ' text.
            Assert.NotEqual("", New Youdao().trans("hello", "EN", "ZH_CN"))
            Assert.NotEqual("", TranslateTyped(2, "hello world"))
        Finally
            ' Restarting on the same port keeps the server up for later tests.
            fixture.server = TransServer.TransServer.Start(8090)
        End Try
    End Sub

    <Fact>
    Sub Copied_words_are_translated_in_the_main_window()
        ChooseEngine(1)
        ' The module's 500 ms timer picks this up, but it skips text equal to the last copied
        ' text, so each test copies different words.
        ProgramFixture.OnUi(Sub() Clipboard.SetText("good morning"))
        Assert.True(ProgramFixture.WaitFor(Function() ProgramFixture.OnUi(Function() window.result_box.Text) = "好早上"))
        Assert.Equal("good morning", ProgramFixture.OnUi(Function() window.source_box.Text))
    End Sub

    Private Function EnterMiniMode() As Mini
        ChooseEngine(1)
        ProgramFixture.OnUi(Sub() window.mini_button.PerformClick())
        Return ProgramFixture.OnUi(Function() Application.OpenForms.OfType(Of Mini)().First())
    End Function

    Private Sub DoubleClick(mini As Mini)
        Dim box As Drawing.Rectangle = ProgramFixture.OnUi(Function() mini.Bounds)
        ProgramFixture.Mouse($"mousemove {box.X + 300} {box.Y + 100} click --repeat 2 --delay 80 1")
    End Sub

    <Fact>
    Sub Mini_mode_draws_copied_words_until_Mini_is_double_clicked()
        Dim mini As Mini = EnterMiniMode()
        Assert.False(ProgramFixture.OnUi(Function() window.Visible))
        Dim before As Drawing.Image = ProgramFixture.OnUi(Function() mini.BackgroundImage)
        ProgramFixture.OnUi(Sub() Clipboard.SetText("love you"))
        ' This is a reference comparison: a translation must have set a new BackgroundImage.
        Assert.True(ProgramFixture.WaitFor(Function() ProgramFixture.OnUi(Function() mini.BackgroundImage IsNot before)))
        ' In mini mode the result goes to Mini instead of result_box.
        Assert.NotEqual("爱你", ProgramFixture.OnUi(Function() window.result_box.Text))
        DoubleClick(mini)
        Assert.False(ProgramFixture.OnUi(Function() mini.Visible))
        Assert.True(ProgramFixture.OnUi(Function() window.Visible))
        Assert.False(window.singleModel)
    End Sub

    ' Presses the left button on Mini, moves the mouse by (100, -50) and lets go.
    Private Function DragBy100(mini As Mini) As Drawing.Point
        ' The location from before the drag is returned so that callers can compare it with where
        ' Mini ends up.
        Dim start As Drawing.Point = ProgramFixture.OnUi(Function() mini.Location)
        ProgramFixture.Mouse($"mousemove {start.X + 300} {start.Y + 100} mousedown 1 sleep 0.3 mousemove {start.X + 400} {start.Y + 50} sleep 0.3 mouseup 1")
        Return start
    End Function

    <Fact>
    Sub Mini_moves_with_the_mouse_unless_locked()
        Dim mini As Mini = EnterMiniMode()
        Try
            Dim start As Drawing.Point = DragBy100(mini)
            Assert.Equal(New Drawing.Point(start.X + 100, start.Y - 50), ProgramFixture.OnUi(Function() mini.Location))
            ' Checking the box sets GetSelectWords.no_remove, after which the same drag must leave
            ' Mini in place.
            ProgramFixture.OnUi(Sub() window.lock_check.Checked = True)
            start = DragBy100(mini)
            Assert.Equal(start, ProgramFixture.OnUi(Function() mini.Location))
        Finally
            ' This unlocks Mini and leaves mini mode even after a failed assertion, so later tests
            ' find the main window shown.
            ProgramFixture.OnUi(Sub() window.lock_check.Checked = False)
            DoubleClick(mini)
        End Try
    End Sub

    <Fact>
    Sub Helpers_hash_encrypt_and_reach_a_server()
        Dim hasher As New Md5
        Assert.Equal("5d41402abc4b2a76b9719d911017c592", hasher.getMd5Hash("hello"))
        ' The upper-case hash is still accepted, so verification ignores letter case.
        Assert.True(hasher.verifyMd5Hash("hello", "5D41402ABC4B2A76B9719D911017C592"))
        Assert.False(hasher.verifyMd5Hash("hello!", "5d41402abc4b2a76b9719d911017c592"))
        Assert.Equal("你好 world", Md5.DecryptDes(Md5.EncryptDes("你好 world")))
        Dim url As String = "http://127.0.0.1:8090/translate?type=EN2ZH_CN&i=hello"
        Assert.Contains("你好", HttpHelp.AllHttpRequest(url, "POST", "{}"))
        Assert.Contains("你好", New HttpHelp().PostRequest("<q/>", url))
        Assert.Contains("你好", HttpHelp.AllHttpUploadFile(url, GetType(ProgramTests).Assembly.Location))
    End Sub
End Class
