' Translates text through the Youdao web service: a GET query is built from the language codes and
' the UTF-8 URL-encoded text, and the target fragments of the JSON reply are joined. Any
' exception's message is returned in place of a translation.
Imports System.Text
Imports System.Web
Imports Newtonsoft
Imports Newtonsoft.Json
Public Class Youdao
    Implements InterfaceTransfer

    ''' <summary>
    ''' Falls back to the built-in address when the youdao_url app setting is absent.
    ''' </summary>
    Private Shared ReadOnly URL As String = If(System.Configuration.ConfigurationManager.AppSettings("youdao_url"), "http://fanyi.youdao.com/translate") 'url地址
    Sub New()
    End Sub

    Public Function trans(q As String, from_code As String, to_code As String) As String Implements InterfaceTransfer.trans
        ''http://fanyi.youdao.com/translate?doctype=json&type=EN2ZH_CN&i=i+love+you
        Try
            Dim http As New HttpHelp()
            '查询参数
            Dim parameters As String = "doctype=json&type=" & from_code & "2" & to_code & "&i=" & HttpUtility.UrlEncode(q, System.Text.Encoding.UTF8)

            Dim reply = JsonConvert.DeserializeObject(Trim(http.AllGETHttpRequest(URL, parameters)))
            Dim myresult As String = ""
            If reply("translateResult") IsNot Nothing Then
                Dim lines = reply("translateResult")
                For Each line As Object In lines
                    For Each item As Object In line
                        myresult &= item("tgt")
                    Next
                Next
            End If
            Return myresult

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
End Class
