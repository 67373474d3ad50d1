''' <summary>
''' Holds one scan's settings: the text fields start empty, Number defaults to 100, and the volume,
''' trade, dollar and price limits start at preset bounds.
''' </summary>
Public Class ScannerClass
    Public Property Name As String = ""
    Public Property Exchange As String = ""
    Public Property ScanOrder As String = ""
    Public Property Number As Integer = 100
    Public Property MinVolume As Long = 80
    Public Property MinTradeNum As Long = 0
    Public Property MinDollar As Single = 0
    Public Property MinPrice As Single = 0
    Public Property MaxPrice As Single = 100000
    Public Property ScanDate As String = ""
End Class
