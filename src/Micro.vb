Imports System.Security.Cryptography

Public Class Micro
    Implements InterfaceTransfer
    ''' <summary>
    ''' Read once per type from the micro_url app setting. The built-in endpoint is used only when
    ''' that key is absent.
    ''' </summary>
    Private Shared ReadOnly URL As String = If(System.Configuration.ConfigurationManager.AppSettings("micro_url"), "https://api.microsofttranslator.com/V2/Ajax.svc/Translate")
    Private Const APP_ID As String = "YOUR_APP_ID"
    ''' <summary>
    ''' Sends the text, URL-encoded as UTF-8, with the language codes through
    ''' HttpHelp.AllGETHttpRequest. It returns the trimmed reply without its first and last
    ''' characters. Any exception's message is returned in place of a translation.
    ''' </summary>
    Public Function trans(ByVal q As String, ByVal from_code As String, ByVal to_code As String) As String Implements InterfaceTransfer.trans
        Try
            Dim http As New HttpHelp
            Dim result As String = ""
            Dim str As String = "appId=" & APP_ID & "&from=" & from_code & "&to=" & to_code & "&text=" & Web.HttpUtility.UrlEncode(q, System.Text.Encoding.UTF8)
            Dim res As String = Trim(http.AllGETHttpRequest(URL, str))
            ' A six-character reply "Hola" (with its quotes) becomes Hola; a reply of three
            ' characters or fewer yields an empty string.
            If res.Length > 3 Then
                result = Mid(res, 2, res.Length() - 2)
            End If
            Return result
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
