''' <summary>
''' Holds one user's session state as plain auto-properties with no logic of its own: login
''' credentials and progress flags, feature permissions, alert display choices, news limits, clock
''' and heartbeat counters, and an auto-shutdown schedule. Other code reads and writes these values,
''' so nothing here keeps related fields consistent.
''' </summary>
Public Class Class_User
    ''' <summary>設定值是否已經初始化完成。</summary>
    Public Property IniCompleted As Boolean
    ''' <summary>
    ''' These load-progress flags start False and are never derived from one another, so aggregate
    ''' flags such as GotSecLists stay False until a caller sets them, even when both per-market
    ''' flags are True.
    ''' </summary>
    Public Property GotSecList_CA As Boolean
    Public Property GotSecList_US As Boolean
    Public Property GotSecLists As Boolean
    Public Property GotAllAlert_Vol As Boolean
    Public Property GotAllAlert_Pattern As Boolean
    Public Property GotAllAlertLists As Boolean
    Public Property GotAllNews_CA As Boolean
    Public Property GotAllNews_US As Boolean
    Public Property GotAllSecList As Boolean
    Public Property GotSecList As Boolean

    ''' <summary>使用者的帳號。</summary>
    Public Property UserName As String = ""
    ''' <summary>證券登入密碼。</summary>
    Public Property PassWord As String = ""
    ''' <summary>證券登入進行中。</summary>
    Public Property InLogging As Boolean
    ''' <summary>證券登入成功。</summary>
    Public Property LoggedIn As Boolean
    ''' <summary>使用者的帳號。</summary>
    Public Property SWUserName As String = ""
    ''' <summary>使用者的密碼。</summary>
    Public Property SWPassWord As String = ""
    ''' <summary>使用者的帳號。</summary>
    Public Property CAInsiderUserName As String = ""
    ''' <summary>使用者的密碼。</summary>
    Public Property CAInsiderPassword As String = ""
    Public Property User_Host As String = ""
    Public Property UserLevel As String = ""
    ''' <summary>
    ''' Numeric defaults apply until the session overwrites them, so each new instance starts with 2
    ''' here and 4 for ChartIndexNum.
    ''' </summary>
    Public Property FormDetailNum As Integer = 2
    Public Property ChartIndexNum As Integer = 4
    ''' <summary>
    ''' Permission switches are strings defaulting to "F" rather than Booleans, so every feature
    ''' starts disabled and checks must compare text.
    ''' </summary>
    Public Property CanModifySInfo As String = "F"
    Public Property CanAutoTrade As String = "F"
    Public Property CanNewsKeyWord As String = "F"
    Public Property CanShowAccount As String = "F"
    Public Property WatchListRealTime As String = "F"
    Public Property CanVolAlert As String = "F"
    Public Property CanUserAlert As String = "F"
    ''' <summary>
    ''' The cap on user alerts starts at 20.
    ''' </summary>
    Public Property MaxUserAlertNum As Integer = 20
    Public Property CanPreMktVol As String = "F"
    Public Property CanSTG_Chart As String = "F"
    Public Property CanTrendAlert_CA As String = "F"
    Public Property CanTrendAlert_US As String = "F"
    Public Property CanAvg50Alert_CA As String = "F"
    Public Property CanAvg50Alert_US As String = "F"
    Public Property CanMultiChart As String = "F"
    ''' <summary>
    ''' The news cap starts at 1300.
    ''' </summary>
    Public Property MaxNewsNum As Integer = 1300
    ''' <summary>
    ''' Last news ids start empty until the first news fetch for each market stores one.
    ''' </summary>
    Public Property LastNewsId_CA As String = ""
    Public Property LastNewsId_US As String = ""
    Public Property DnLoadSecList As Boolean
    ''' <summary>
    ''' Display switches share the "F" string convention, so every alert view starts hidden.
    ''' </summary>
    Public Property ShowAlert_User As String = "F"
    Public Property ShowAlertPatternList As String = "F"
    Public Property ShowAlert_Volume As String = "F"
    Public Property ShowAlert_PVolume As String = "F"
    Public Property AlertSound_Enable As String = "F"
    Public Property AlertSoundInterval As Single = 8
    ''' <summary>是否顯示CDN的交易量警示。</summary>
    Public Property ShowAlert_Volume_CA As String = "F"
    ''' <summary>是否顯示US的交易量警示。</summary>
    Public Property ShowAlert_Volume_US As String = "F"
    ''' <summary>是否顯示CDN的型態警示。</summary>
    Public Property ShowAlertPattern_CA As String = "F"
    ''' <summary>是否顯示US的型態警示。</summary>
    Public Property ShowAlertPattern_US As String = "F"
    ''' <summary>在我們資料庫允許的DP_Name。</summary>
    Public Property SW_DPName As String = ""
    ''' <summary>
    ''' DP has no initializer and stays Nothing until assigned, so reading its members before then
    ''' throws NullReferenceException.
    ''' </summary>
    Public Property DP As DataProviderClass
    ''' <summary>目前的時間字串。</summary>
    Public Property ClockStr As String = ""
    ''' <summary>上次離線的時間字串。</summary>
    Public Property ClockStr_Old As String = ""
    ''' <summary>與本電腦的時間差距。</summary>
    Public Property ClockMissed As Integer
    Public Property LinkedTimes As Integer = 0
    Public Property FrmsReady As Boolean

    Public Property AutoShutDown As Boolean
    Public Property ShutDownComputer As Boolean
    ''' <summary>
    ''' The shutdown time is stored as text in hours:minutes:seconds form, so comparisons need
    ''' parsing or an exact string match.
    ''' </summary>
    Public Property ShutDownTime As String = "20:00:00"
    Public Property ShutDownOnWeekend As Boolean
    Public Property LastAppStartDate As String = ""


    ''' <summary>
    ''' The tick and the running total of misses are Long, while the per-period miss count and
    ''' disconnect count are Integer.
    ''' </summary>
    Public Property HeartBeatTick As Long
    Public Property HeartBeatMissed As Integer
    Public Property HeartBeatMissedTotal As Long
    Public Property DisConnectTimes As Integer

    Public Property ShowSedarInNews As Boolean
    Public Property ShowNewsGetTime As Boolean
    Public Property ShowNewsSecDetail As Boolean = True
    Public Property MaxSTGEachChart As Integer = 4
    ''' <summary>
    ''' Price bounds default to a range of 0 to 10000 for both pattern and volume alerts.
    ''' </summary>
    Public Property PatternAlertPriceMin As Single
    Public Property PatternAlertPriceMax As Single = 10000
    Public Property VolAlertPriceMin As Single
    Public Property VolAlertPriceMax As Single = 10000
End Class
