Imports System.IO
Imports System.Net
Imports System.Text

Public Class HttpHelp

    ''' <summary>
    ''' Kept per instance, so each New HttpHelp starts with its own empty value.
    ''' </summary>
    Dim AccessToken As String = ""

    ''' <summary>
    ''' Sends one request with the given verb and JSON content and accept types, and returns the
    ''' whole response body as text. A WebException is rethrown to the caller unchanged.
    ''' </summary>
    Public Shared Function AllHttpRequest(url As String, verb As String, postVars As String) As String
        Dim result As String = Nothing
        Try
            ' New Uri throws on a malformed address before any request is built.
            Dim request As HttpWebRequest = TryCast(WebRequest.Create(New Uri(url)), HttpWebRequest)
            request.Method = verb
            request.ContentType = "application/json; charset=UTF-8"
            request.Accept = "application/json; charset=UTF-8"
            ' Equals is an ordinal, case-sensitive test, so a verb of "post" sends no body.
            If verb.Equals("POST") OrElse verb.Equals("PUT") Then
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(postVars)
                ' ContentLength must be the UTF-8 byte count, not the character count: {"a":"é"}
                ' is 9 characters but 10 bytes.
                request.ContentLength = bytes.Length
                Using os = request.GetRequestStream()
                    os.Write(bytes, 0, bytes.Length)
                End Using
            End If

            Using response As HttpWebResponse = TryCast(request.GetResponse(), HttpWebResponse)
                ' Get the response stream
                Dim reader As StreamReader = New StreamReader(response.GetResponseStream())

                ' Read the whole content and return as a string
                result = reader.ReadToEnd()
                reader.Close()
            End Using
        Catch ex As WebException
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds a GET by appending postVars as the query string, so the caller must URL-encode the
    ''' values first, as Micro.trans does.
    ''' </summary>
    Public Function AllGETHttpRequest(url As String, postVars As String) As String
        Dim result As String = Nothing
        Try
            url = String.Format(url & "?{0}", postVars)
            Dim request As HttpWebRequest = TryCast(WebRequest.Create(New Uri(url)), HttpWebRequest)
            request.Method = "GET"

            Using response As HttpWebResponse = TryCast(request.GetResponse(), HttpWebResponse)
                ' Get the response stream
                Dim reader As StreamReader = New StreamReader(response.GetResponseStream())

                ' Read the whole content and return as a string
                result = reader.ReadToEnd()
                reader.Close()
            End Using
        Catch ex As WebException
            Throw
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Posts the string as a UTF-8 body with no content type set and returns the response body.
    ''' Nothing is caught here, so every network error reaches the caller.
    ''' </summary>
    Public Function PostRequest(xmlRequest As String, postUrl As String) As String
        ' 首先务必设置好编码格式和内容类型
        Dim utf8 As Encoding = Encoding.GetEncoding("utf-8")
        ' 建立一个Http的请求
        Dim request As WebRequest = WebRequest.Create(postUrl)
        ' 设置一些属性
        request.Method = "POST"
        ' 默认就是GET
        Dim postData() As Byte = utf8.GetBytes(xmlRequest)
        ' 在发送请求体之前肯定要得到字节数组
        request.ContentLength = postData.Length
        ' 要发送的数据有多长
        Dim requestStream As Stream = request.GetRequestStream()
        ' 得到一个请求输出流，然后把请求体写到这里去
        requestStream.Write(postData, 0, postData.Length)
        requestStream.Close()
        ' 哦，记得关流
        ' 读收到的回去
        Dim response As WebResponse = request.GetResponse()
        Dim sr As StreamReader = New StreamReader(response.GetResponseStream())
        Dim s As String = sr.ReadToEnd()
        requestStream.Close()
        response.Close()
        Return s
    End Function

    ''' <summary>
    ''' Uploads one file as multipart/form-data in a single part named file. It writes the part
    ''' header, then the raw file bytes, then the closing boundary, and returns the response body.
    ''' On a WebException it returns the exception message instead, so callers get error text in the
    ''' same string as a normal reply.
    ''' </summary>
    Shared Function AllHttpUploadFile(url As String, filePath As String) As String
        Dim result As String = Nothing
        Try
            ' A random file name serves as the boundary, making it unlikely that the same text
            ' appears inside the file bytes.
            Dim boundaryStr As String = Path.GetRandomFileName()
            Dim sb As StringBuilder = New StringBuilder()
            sb.AppendLine("--" + boundaryStr)
            sb.Append("Content-Disposition: form-data; name=""file"";")
            sb.AppendFormat("filename=""{0}""", Path.GetFileName(filePath))
            sb.AppendLine()
            sb.AppendLine("Content-Type: application/octet-stream")
            sb.AppendLine()
            Dim postData As Byte() = Encoding.UTF8.GetBytes(sb.ToString())
            Dim endBoundary As Byte() = Encoding.ASCII.GetBytes(vbCrLf & "--" & boundaryStr & "--" & vbCrLf)
            Dim request As HttpWebRequest = TryCast(WebRequest.Create(New Uri(url)), HttpWebRequest)
            request.ContentType = "multipart/form-data; boundary=" & boundaryStr
            ' The declared length must equal the exact bytes written below. The header is measured
            ' after UTF-8 encoding, so non-ASCII file names are counted right; for example, 150 +
            ' 1000 + 20 gives 1170.
            request.ContentLength = postData.Length + (New FileInfo(filePath)).Length + endBoundary.Length
            ' With buffering off, bytes go out as written, so the length has to be set before
            ' GetRequestStream and must match what is written.
            request.AllowWriteStreamBuffering = False
            request.Method = "POST"

            Using stream As System.IO.Stream = request.GetRequestStream()
                stream.Write(postData, 0, postData.Length)
                ' The whole file is loaded into memory in one read before it is written.
                Dim bytes As Byte() = My.Computer.FileSystem.ReadAllBytes(filePath)
                stream.Write(bytes, 0, bytes.Length)
                stream.Write(endBoundary, 0, endBoundary.Length)
            End Using

            Using response As HttpWebResponse = TryCast(request.GetResponse(), HttpWebResponse)
                Dim reader As StreamReader = New StreamReader(response.GetResponseStream())
                result = reader.ReadToEnd()
                reader.Close()
            End Using
        Catch ex As WebException
            Return ex.Message

        End Try

        Return result
    End Function

End Class
