Imports System.IO
Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Text helpers for the socket servers, which send a message of over 200 characters as
''' "1," followed by CompressString of it.
''' </summary>
Public Module FileAndString
    ''' <summary>
    ''' GZip of the UTF-8 bytes, returned as Base64 so the result stays plain text inside a
    ''' message that ends at "&lt;EOF Msg&gt;".
    ''' </summary>
    Public Function CompressString(Text As String) As String
        Dim Bytes As Byte() = Encoding.UTF8.GetBytes(Text)
        Using ms As New MemoryStream()
            Using gz As New GZipStream(ms, CompressionMode.Compress)
                gz.Write(Bytes, 0, Bytes.Length)
            End Using
            Return Convert.ToBase64String(ms.ToArray())
        End Using
    End Function
End Module
