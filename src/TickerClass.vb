''' <summary>
''' Serializable pair of Ticker and Symbol strings, each starting empty.
''' </summary>
<Serializable()> Public Class TickerClass
    Public Property Ticker As String = ""
    Public Property Symbol As String = ""
End Class
