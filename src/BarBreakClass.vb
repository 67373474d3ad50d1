' Serializable record of one symbol's bar-breakout state: latest and ten-bar highs, lows, average
' length, up and down bar counts, and alert flags, with no logic.
Option Explicit On

<Serializable> Public Class BarBreakClass

    ' for "bar breakout" type
    Public Property Symbol As String = ""
    Public Property BarSize As String = ""
    Public Property UpBarNum As Integer
    Public Property DnBarNum As Integer
    Public Property LastBarHigh As Single
    Public Property LastBarLow As Single
    Public Property Last10BarHigh As Single
    Public Property Last10BarLow As Single
    Public Property Last10BarAvgLength As Single
    Public Property AlertEnabled As Boolean
    Public Property AlertTrigered As Boolean

End Class
