Imports System.IO
Imports System.IO.Compression
Imports System.Text

''' <summary>
''' Text helpers for the socket client and servers. A server sends a message of over 200
''' characters as "1," followed by CompressString of it.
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

    ''' <summary>
    ''' The text of one received chunk. Dec keeps the bytes of a character that the chunk ends
    ''' inside, and puts them before the next chunk, so a split character is not lost.
    ''' </summary>
    Public Function DecodeChunk(Dec As Decoder, Bytes As Byte(), Count As Integer) As String
        Dim Chars(Dec.GetCharCount(Bytes, 0, Count) - 1) As Char
        Dec.GetChars(Bytes, 0, Count, Chars, 0)
        Return New String(Chars)
    End Function
End Module
