''' <summary>
''' Lets the user pick a translation engine and a language pair, then translates text typed here or
''' passed to translate from outside. Choosing an engine refills both language boxes, and translate
''' casts their selections, so an engine must be selected first. After the mini button sets
''' singleModel and hides this form, results go to Mini and result_box is left unchanged.
''' </summary>
Public Class Form1
    Public singleModel As Boolean
    Dim engines As New List(Of TransEngine) From {New TransEngine(1, "有道"), New TransEngine(2, "微软")}
    ''' <summary>
    ''' The first argument ties each entry to an engine id, so each engine gets the same three
    ''' languages in its own code spelling.
    ''' </summary>
    Dim languages As New List(Of Language) From {
        New Language(1, "EN", "英文"), New Language(1, "ZH_CN", "中文"), New Language(1, "JA", "日文"),
        New Language(2, "en", "英文"), New Language(2, "zh-CHS", "中文"), New Language(2, "ja", "日文")}

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        engine_box.DataSource = engines
    End Sub

    '只列出所选引擎的语言
    Private Sub engine_box_SelectedIndexChanged(sender As Object, e As EventArgs) Handles engine_box.SelectedIndexChanged
        Dim id As Integer = CType(engine_box.SelectedItem, TransEngine).id
        from_box.DataSource = languages.FindAll(Function(l) l.engine = id)
        to_box.DataSource = languages.FindAll(Function(l) l.engine = id)
        ' Index 1 is Chinese in both filtered lists, so the target defaults to Chinese.
        to_box.SelectedIndex = 1
    End Sub

    Sub translate(ByVal words As String)
        Dim engine As InterfaceTransfer = New Youdao
        ' Any id other than 2 keeps Youdao.
        If CType(engine_box.SelectedItem, TransEngine).id = 2 Then engine = New Micro
        Dim result As String = engine.trans(words, CType(from_box.SelectedItem, Language).code, CType(to_box.SelectedItem, Language).code)
        source_box.Text = words
        If singleModel Then
            Mini.ShowLrc(result, 0)
        Else
            result_box.Text = result
        End If
    End Sub

    Private Sub trans_button_Click(sender As Object, e As EventArgs) Handles trans_button.Click
        translate(source_box.Text)
    End Sub

    Private Sub mini_button_Click(sender As Object, e As EventArgs) Handles mini_button.Click
        singleModel = True
        Me.Hide()
        Mini.Show()
    End Sub

    Private Sub lock_check_CheckedChanged(sender As Object, e As EventArgs) Handles lock_check.CheckedChanged
        GetSelectWords.no_remove = lock_check.Checked
    End Sub
End Class
