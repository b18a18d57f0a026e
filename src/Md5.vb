Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class Md5
    ''' <summary>
    ''' Hashes the UTF-8 bytes of the input and returns 32 lowercase hex characters, two for each of
    ''' the 16 hash bytes.
    ''' </summary>
    Function getMd5Hash(input As String) As String
        Dim md5Hash As New MD5CryptoServiceProvider()
        ' Convert the input string To a byte array And compute the hash.
        Dim data As Byte() = md5Hash.ComputeHash(Encoding.UTF8.GetBytes(input))
        ' Create a new Stringbuilder to collect the bytes
        ' And create a string.
        Dim sBuilder As StringBuilder = New StringBuilder()
        ' Loop through each byte Of the hash data and format each one
        ' As a hexadecimal string.

        For i As Integer = 0 To data.Length - 1
            ' The x2 format pads each byte to two digits, so byte 10 becomes 0a and the length
            ' stays fixed.
            sBuilder.Append(data(i).ToString("x2"))
        Next

        ' Return the hexadecimal string.
        Return sBuilder.ToString()
    End Function

    ' Verify a hash against a string.
    Function verifyMd5Hash(input As String, hash As String) As Boolean
        ' Hash the input.
        Dim hashOfInput As String = getMd5Hash(input)
        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        ' The comparison ignores case, so a stored uppercase hex hash still matches the lowercase
        ' output of getMd5Hash.
        If 0 = comparer.Compare(hashOfInput, hash) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Appends one line to log.txt in the process's current directory, creating the file if it is
    ''' absent. The location follows the working directory, not the executable.
    ''' </summary>
    Sub writeLog(ByVal v As String)
        Dim filePath As String = Directory.GetCurrentDirectory() & "\log.txt"
        Dim sw As StreamWriter = New StreamWriter(filePath, True)
        sw.WriteLine(v)
        sw.Close()
    End Sub

    Public Function readFile(path As String, Optional encode As Boolean = False) As String
        Dim contents As String
        ' True selects UTF-8; otherwise the system default code page is used.
        Dim e As Encoding = IIf(encode, Encoding.UTF8, Encoding.Default)
        Dim sr As StreamReader = New StreamReader(path, e)
        contents = sr.ReadToEnd()
        sr.Close()
        Return contents
    End Function

    ''' <summary>
    ''' Encrypts the text with DES in the provider's default mode and padding, and returns Base64.
    ''' The key and IV strings must each encode to exactly 8 UTF-8 bytes, or setting Key or IV
    ''' throws. The text reaches the cipher through the StreamWriter, so it is encoded there.
    ''' </summary>
    Public Shared Function EncryptDes(ByVal SourceStr As String, Optional ByVal myKey As String = "CHANGEME", Optional ByVal myIV As String = "CHANGEIV") As String
        Dim des As New DESCryptoServiceProvider
        '把字符串放入byte数组 
        Dim inputByteArray() As Byte = Text.Encoding.Default.GetBytes(SourceStr)
        '建立加密对象的密钥和偏移量，此值重要，不能修改 
        des.Key = System.Text.ASCIIEncoding.UTF8.GetBytes(myKey)
        des.IV = System.Text.ASCIIEncoding.UTF8.GetBytes(myIV)
        Dim ms As New System.IO.MemoryStream()
        Dim cs As New CryptoStream(ms, des.CreateEncryptor, System.Security.Cryptography.CryptoStreamMode.Write)
        Dim sw As New IO.StreamWriter(cs)
        sw.Write(SourceStr)
        sw.Flush()
        ' FlushFinalBlock pads and writes the last block; without it the tail of the text would be
        ' missing from the output.
        cs.FlushFinalBlock()
        ' GetBuffer can return a backing array longer than the data, so ms.Length limits the
        ' Base64 to the bytes actually written.
        ms.Flush()
        '转base64 
        Return Convert.ToBase64String(ms.GetBuffer, 0, ms.Length)
    End Function

    ''' <summary>
    ''' Reverses EncryptDes and needs the same key and IV. Null or empty input is returned as it is.
    ''' Text that is not Base64 throws FormatException.
    ''' </summary>
    Public Shared Function DecryptDes(ByVal SourceStr As String, Optional ByVal myKey As String = "CHANGEME", Optional ByVal myIV As String = "CHANGEIV") As String
        If String.IsNullOrEmpty(SourceStr) Then
            Return SourceStr
        ElseIf SourceStr = "" Then
            Return SourceStr
        End If
        Dim des As New DESCryptoServiceProvider
        '建立加密对象的密钥和偏移量，此值重要，不能修改 
        des.Key = Text.ASCIIEncoding.UTF8.GetBytes(myKey)
        des.IV = Text.ASCIIEncoding.UTF8.GetBytes(myIV)
        Dim inputByteArray() As Byte
        inputByteArray = Convert.FromBase64String(SourceStr)
        Dim ms As New System.IO.MemoryStream(inputByteArray)
        Dim cs As New CryptoStream(ms, des.CreateDecryptor, System.Security.Cryptography.CryptoStreamMode.Read)
        ' The reader decodes the decrypted bytes with its default UTF-8, matching the StreamWriter
        ' used in EncryptDes.
        Dim sr As New StreamReader(cs)
        Dim Dstr As String
        Dstr = sr.ReadToEnd()
        Return Dstr
    End Function

End Class
