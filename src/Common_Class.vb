' Two plain data holders: BarDataClass carries one price bar's open, high, low, close, start and
' end times, volume, trade count and band and average values, and can copy itself, while UserClass
' carries login names and passwords, host, level and per-feature flags and limits for a user.
Imports System.IO.Compression
Imports System.Security.Cryptography
''' <summary>
''' Every property is a Single, Int64 or String, so the class holds no object references to other
''' types when serialized.
''' </summary>
<Serializable> Public Class BarDataClass
    Public Property High As Single
    Public Property Low As Single
    Public Property Open As Single
    Public Property Close As Single
    ''' <summary>
    ''' Both time strings start empty rather than Nothing.
    ''' </summary>
    Public Property StartTime As String = ""
    Public Property EndTime As String = ""
    Public Property Volume As Int64
    Public Property Trades As Int64
    Public Property BBup As Single
    Public Property BBdn As Single
    Public Property BBmd As Single
    Public Property Avg1 As Single
    Public Property Avg2 As Single
    Public Property Avg3 As Single
    Public Property Avg4 As Single
    Public Property Avg5 As Single
    ''' <summary>
    ''' MemberwiseClone copies each property value; since none is a mutable reference, setting Close
    ''' on the clone leaves the source bar unchanged.
    ''' </summary>
    Public Function Clone() As BarDataClass
        Return DirectCast(Me.MemberwiseClone(), BarDataClass)
    End Function
End Class
Public Class UserClass
    Public Property AtomUserName As String = ""
    Public Property AtomPassWord As String = ""
    Public Property SWUserName As String = ""
    Public Property SWPassWord As String = ""
    Public Property CAInsiderUserName As String = ""
    Public Property CAInsiderPassword As String = ""
    Public Property User_Host As String = ""
    Public Property UserLevel As String = ""
    Public Property FormDetailNum As Integer = 2

    ''' <summary>
    ''' Each Can..., ShowAlert... and AlertSound_Enable flag is a string that starts as "F" until
    ''' assigned.
    ''' </summary>
    Public Property CanModifySInfo As String = "F"
    Public Property CanAutoTrade As String = "F"
    Public Property CanNewsKeyWord As String = "F"
    Public Property CanShowAccount As String = "F"
    Public Property CanVolAlert As String = "F"
    Public Property CanUserAlert As String = "F"

    Public Property CanPreMktVol As String = "F"
    Public Property CanTrendAlert_CA As String = "F"
    Public Property CanTrendAlert_US As String = "F"
    Public Property CanAvg50Alert_CA As String = "F"
    Public Property CanAvg50Alert_US As String = "F"

    Public Property CanMultiChart As String = "F"
    Public Property MaxNewsNum As Integer = 300
    ''' <summary>
    ''' The last news ids start empty and are kept apart for CA and US.
    ''' </summary>
    Public Property LastNewsId_CA As String = ""
    Public Property LastNewsId_US As String = ""

    Public Property ShowAlert_User As String = "F"
    Public Property ShowAlertPatternList As String = "F"
    Public Property ShowAlert_Volume As String = "F"
    Public Property ShowAlert_PVolume As String = "F"
    Public Property AlertSound_Enable As String = "F"

    Public Property ShowAlert_Volume_CA As String = "F"
    Public Property ShowAlert_Volume_US As String = "F"

    Public Property ShowAlertPattern_CA As String = "F"
    Public Property ShowAlertPattern_US As String = "F"
    Public Property SW_DPName As String = ""
End Class
