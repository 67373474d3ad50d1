''' <summary>
''' A plain data holder for one strategy's settings, with no behaviour of its own. It holds the
''' script and direction, the bar size, the repeat count, the validity window, the condition flags
''' and strings for opening, stop and two targets, chart overlay flags and strings, and alert
''' options. Five Class_AlertInfo objects are created with each instance, so they are never Nothing
''' on a new object.
''' </summary>
Public Class Class_Strategy
    Public Property STGName As String
    Public Property ScriptLanguage As String
    Public Property BackTest As Boolean ' 回测
    Public Property Direction As String '方向
    ''' <summary>
    ''' Defaults to "D"; nothing here checks other values.
    ''' </summary>
    Public Property BarSize As String = "D"
    Public Property Repeat As Boolean
    ''' <summary>
    ''' Nothing here ties this count to the Repeat flag, so callers must check both.
    ''' </summary>
    Public Property RepeatTimes As Long '重复次数
    Public Property ValidFrom As String
    Public Property ValidTo As String
    Public Property AlertOnly As String
    'OPEN
    Public Property OpenCondition As Boolean
    Public Property OpenConditionStr As String
    Public Property OpenOtherCondition As Boolean
    Public Property OpenOtherConditionStr As String
    'Entry
    Public Property EntryStr As String = ""
    Public Property StopCondition As Boolean
    Public Property StopConditionStr As String
    Public Property Target1Enabled As Boolean
    'TARGET1
    Public Property Target1Condition As Boolean
    Public Property Target1ConditionStr As String
    ''' <summary>
    ''' Single ratios start at 0 until set.
    ''' </summary>
    Public Property Target1Avg10SZRatio As Single
    'TARGET2
    Public Property Target2Enabled As Boolean
    Public Property Target2Condition As Boolean
    Public Property Target2ConditionStr As String
    Public Property Target2Avg10SZRatio As Single
    'Chart
    Public Property Charts As String = ""
    Public Property HasAvg5 As Boolean
    Public Property HasAvg15 As Boolean
    Public Property HasAvg50 As Boolean
    Public Property HasAvg100 As Boolean
    Public Property HasAvg200 As Boolean

    Public Property HasAL5 As Boolean
    Public Property HasAL10 As Boolean
    Public Property HasAL20 As Boolean
    Public Property HasAL30 As Boolean
    Public Property HasAV20 As Boolean
    'Str-Chart
    Public Property Str_H As String = ""
    Public Property Str_L As String = ""
    Public Property Str_O As String = ""
    Public Property Str_C As String = ""
    Public Property Str_M5 As String = ""
    Public Property Str_M15 As String = ""
    Public Property Str_M20 As String = ""
    Public Property Str_M50 As String = ""
    Public Property Str_M100 As String = ""
    Public Property Str_M200 As String = ""
    Public Property Str_AL5 As String = ""
    Public Property Str_AL10 As String = ""
    Public Property Str_AL30 As String = ""
    'Alert
    Public AlertInfo_Open As New Class_AlertInfo
    Public AlertInfo_Entry As New Class_AlertInfo
    Public AlertInfo_Stop As New Class_AlertInfo
    Public AlertInfo_TGT1 As New Class_AlertInfo
    Public AlertInfo_TGT2 As New Class_AlertInfo

    Public Property EmailAlert As Boolean
    Public Property PopUpAlert As Boolean
    Public Property SoundAlert As Boolean
    Public Property Pswd As String = "" '邮件密码

    '信息
    Public Property MaxBarNumBeforeN As Integer = 6
End Class
