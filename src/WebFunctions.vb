Imports System.Net
Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Module WebFunctions

    ''' <summary>
    ''' Joins the cookies as name=value pairs separated by "; ", for example "a=1; b=2"; an empty
    ''' collection gives "".
    ''' </summary>
    Public Function GetCookieStrFromCookieCollection(ByRef MyCookieCollection As CookieCollection)

        Dim MyCookie As Cookie
        Dim strResult As String = ""
        For i = 0 To MyCookieCollection.Count - 1
            MyCookie = MyCookieCollection.Item(i)
            If i = 0 Then
                strResult = MyCookie.Name & "=" & MyCookie.Value
            Else
                strResult = strResult & "; " & MyCookie.Name & "=" & MyCookie.Value
            End If
        Next

        Return strResult

    End Function

    ''' <summary>
    ''' Draws each character from 35 letters and digits (zero is not among them) using a
    ''' cryptographic random source; CodeSize 0 gives an empty string.
    ''' </summary>
    Public Function GenerateVerifyCode(CodeSize As Integer) As String

        Const chars As String = "abcdefghijklmnopqrstuvwxyz" & "123456789"

        Dim result = New Char(CodeSize - 1) {}

        For i = 0 To result.Length - 1
            result(i) = chars(RandomNumberGenerator.GetInt32(chars.Length))
        Next i

        Return New [String](result)

    End Function


    ''' <summary>
    ''' SHA-256 of the UTF-8 verifier, in base64url form without padding, as in the PKCE S256
    ''' method: the 32-byte hash gives 44 base64 characters, one of them a trailing "=", so the
    ''' result has 43.
    ''' </summary>
    Public Function GenerateCodeChallenge(ByVal codeVerifier As String) As String
        Using sha = SHA256.Create()
            Dim hash = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(codeVerifier))
            Dim base64 = Convert.ToBase64String(hash)
            ' Replace URL characters
            Dim base64URL = Regex.Replace(base64, "\+", "-")
            base64URL = Regex.Replace(base64URL, "\/", "_")
            ' Remove trailing '='
            base64URL = Regex.Replace(base64URL, "=+$", "")
            Return base64URL
        End Using
    End Function


    ''' <summary>
    ''' Picks a decompressor from Content-Encoding, checking gzip, deflate and br in that order, and
    ''' reads the body with the given encoding. A body that contains NotLogInMsg,
    ''' case-insensitively, is replaced by a fixed login prompt; any failure shows its message and
    ''' returns "".
    ''' </summary>
    Public Function GetHttpResponse(ByRef hRqst As HttpWebRequest, ByRef NotLogInMsg As String, EnCodingType As System.Text.Encoding) As String
        Dim m_Response_Content As String = ""
        Dim m_Response_Stream As Stream
        Dim myResponse As HttpWebResponse = Nothing

        Try
            myResponse = hRqst.GetResponse()
            m_Response_Stream = myResponse.GetResponseStream()

            If myResponse.ContentEncoding.ToLower.Contains("gzip") Then
                m_Response_Stream = New GZipStream(m_Response_Stream, CompressionMode.Decompress)
            ElseIf myResponse.ContentEncoding.ToLower.Contains("deflate") Then
                m_Response_Stream = New DeflateStream(m_Response_Stream, CompressionMode.Decompress)
            ElseIf myResponse.ContentEncoding.ToLower.Contains("br") Then
                m_Response_Stream = New BrotliStream(m_Response_Stream, CompressionMode.Decompress)
            End If

            Dim sr As New StreamReader(m_Response_Stream, EnCodingType)
            m_Response_Content = sr.ReadToEnd()

            If InStr(m_Response_Content, NotLogInMsg, CompareMethod.Text) > 0 Then
                MessageBox.Show("Please Login first.")
                m_Response_Content = "Please Login first."
            End If

            m_Response_Stream.Close()
            myResponse.Close()

            Return m_Response_Content

        Catch ex As Exception
            ' Closing the response closes its stream too.
            If myResponse IsNot Nothing Then myResponse.Close()
            MessageBox.Show(ex.Message)
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' RspStream is ByRef, so after a match the caller's variable holds the decompressing wrapper;
    ''' the body is always read as UTF-8, and an EncodingType that matches nothing is read as is.
    ''' </summary>
    Public Function DecompressRspStream(ByRef RspStream As IO.Stream, EncodingType As String) As String

        EncodingType = EncodingType.ToLower

        If EncodingType.Contains("gzip") Then
            RspStream = New GZipStream(RspStream, CompressionMode.Decompress)
        ElseIf EncodingType.Contains("deflate") Then
            RspStream = New DeflateStream(RspStream, CompressionMode.Decompress)
        ElseIf EncodingType.Contains("br") Then
            RspStream = New BrotliStream(RspStream, CompressionMode.Decompress)
        End If

        Dim sr As New StreamReader(RspStream, System.Text.Encoding.GetEncoding("UTF-8"))

        Return sr.ReadToEnd()

    End Function

End Module
