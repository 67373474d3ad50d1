''' <summary>
''' Plain record for one price bar: open, high, low and close, start and end times, volume and trade
''' count, and indicator values kept beside them, such as the Bollinger band lines and RSI. Nothing
''' here computes the indicators; each value is only what a caller assigned.
''' </summary>
Public Class Class_BarData
    Public Property High As Single      '当时最高
    Public Property Low As Single       '当时最低
    Public Property Open As Single      '开盘价
    Public Property Close As Single      '当时价格
    Public Property StartTime As String = ""      '开始时间
    Public Property EndTime As String = ""      '结束时间
    Public Property Volume As Long       '成交量
    Public Property Trades As Long
    Public Property BBup As Single       '上轨
    Public Property BBdn As Single       '下轨
    Public Property BBmd As Single       '中轨
    Public Property RSI As Single
    Public Property Avg1 As Single
    Public Property Avg2 As Single
    Public Property Avg3 As Single
    Public Property Avg4 As Single
    Public Property Avg5 As Single
    Public Property Dn0 As Integer
    Public Property Dn1 As Integer
    Public Property Up0 As Integer
    Public Property Up1 As Integer
    Public Property AL5 As Single
    Public Property AL10 As Single
    Public Property AL20 As Single
    Public Property AL30 As Single
    Public Property AV20  As Long
    Public Property NewsNum  As Integer
End Class
