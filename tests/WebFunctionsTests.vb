Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Threading

Public Class WebFunctionsTests
    <Fact>
    Public Sub CookieStringJoinsNameValuePairs()
        Dim Cookies As New CookieCollection From {New Cookie("sid", "abc")}
        ' A single cookie gives "name=value" with no separator.
        Assert.Equal("sid=abc", GetCookieStrFromCookieCollection(Cookies))
        Cookies.Add(New Cookie("lang", "en"))
        Cookies.Add(New Cookie("n", "1"))
        ' Further cookies are joined with "; " in the order they were added.
        Assert.Equal("sid=abc; lang=en; n=1", GetCookieStrFromCookieCollection(Cookies))
    End Sub

    <Fact>
    Public Sub PkceVerifierAndChallenge()
        Dim Code As String = GenerateVerifyCode(64)
        Assert.Equal(64, Code.Length)
        ' The verifier has the requested length and uses only lowercase letters and digits 1–9,
        ' with no 0.
        Assert.Matches("^[a-z1-9]+$", Code)
        ' Two calls differ, so the verifier is random rather than fixed.
        Assert.NotEqual(Code, GenerateVerifyCode(64))
        ' The example of RFC 7636, appendix B.
        Assert.Equal("E9Melhoa2OwvFrEMTJguCHaoeK1t8URWbuGJSstw-cM", GenerateCodeChallenge("dBjftJeZ4CVP-mB92K27uhbUJU1p1r_wW1gFWFOEjXk"))
    End Sub

    Private Shared Function Compressed(Encoding As String, Text As String) As Byte()
        Dim Bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(Text)
        Using Buffer As New MemoryStream()
            ' gzip and deflate are chosen by name; any other value, here "br", gets Brotli.
            Using Packer As Stream = If(Encoding = "gzip", New GZipStream(Buffer, CompressionMode.Compress),
                                     If(Encoding = "deflate", CType(New DeflateStream(Buffer, CompressionMode.Compress),
                                                                    Stream), New BrotliStream(Buffer, CompressionMode.Compress)))
                ' The packer is disposed before ToArray so that its final compressed block is
                ' written to the buffer.
                Packer.Write(Bytes, 0, Bytes.Length)
            End Using
            Return Buffer.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub DecompressRspStreamReadsEachEncoding()
        For Each Encoding In {"gzip", "deflate", "br"}
            ' The encoding is passed in upper case, so name matching must ignore case.
            Assert.Equal("quote " & Encoding, DecompressRspStream(New MemoryStream(Compressed(Encoding, "quote " & Encoding)), Encoding.ToUpper()))
        Next
        ' An empty encoding returns the bytes as plain UTF-8 text.
        Assert.Equal("plain", DecompressRspStream(New MemoryStream(Text.Encoding.UTF8.GetBytes("plain")), ""))
    End Sub

    <Fact>
    Public Sub GetHttpResponseReadsGzipDeflateAndBrBodies()
        Dim Port As Integer = FreePort()
        Dim Listener As New HttpListener()
        Listener.Prefixes.Add("http://127.0.0.1:" & Port & "/")
        Listener.Start()
        Dim Server As New Thread(
            Sub()
                ' The server answers exactly three requests and takes the encoding name from the
                ' URL path.
                For i As Integer = 1 To 3
                    Dim Context As HttpListenerContext = Listener.GetContext()
                    Dim Encoding As String = Context.Request.Url.AbsolutePath.Trim("/"c)
                    Dim Body As Byte() = Compressed(Encoding, "body in " & Encoding)
                    Context.Response.AddHeader("Content-Encoding", Encoding)
                    Context.Response.ContentLength64 = Body.Length
                    Context.Response.OutputStream.Write(Body, 0, Body.Length)
                    Context.Response.Close()
                Next
            End Sub) With {.IsBackground = True}
        Server.Start()
        Try
            For Each Encoding In {"gzip", "deflate", "br"}
                Dim Request As HttpWebRequest = CType(WebRequest.Create("http://127.0.0.1:" & Port & "/" & Encoding), HttpWebRequest)
                Assert.Equal("body in " & Encoding, GetHttpResponse(Request, "Sign in to continue", Text.Encoding.UTF8))
            Next
        Finally
            ' Closing the listener in Finally also ends a GetContext call that is still blocked if
            ' a request failed.
            Listener.Close()
        End Try
    End Sub
End Class
