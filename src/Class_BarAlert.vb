''' <summary>
''' Plain record for one bar alert: when and at what price it fired, the bar's time span, the
''' alert's type and text, and flags for read state and delivery channels.
''' </summary>
Public Class Class_BarAlert
    Property BarNum_Alert As Integer        '记录达到Alert的bar数
    Property AlertTime As String = ""
    Property AlertTimePrice As String = "0.00"
    Property AlertTimeBidAsk As String = "0.01/0.02"
    Property BarStartTime As String = ""
    Property BarEndTime As String = ""
    Property AlertType As String = ""
    Property TradeAction As String = ""
    Property AlertInfo As New Class_AlertInfo
    Property AlertMsg As String = ""
    Property Read As Boolean
    Property SoundAlert As Boolean
    Property PopUpAlert As Boolean
    Property EmailAlert As Boolean
End Class
