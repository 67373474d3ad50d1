Public Class NewsSourceClass
    ''' <summary>
    ''' Created with each source, so it is not Nothing at construction.
    ''' </summary>
    Public LastNews As New NewsClass 'Lien ket den tin moi nhat cua source
    Private DnLoadTime As Long = 0 'Thoi gian tai du lieu tu http
    Private ProcessingTime As Long = 0 'Thoi gian xu ly du lieu de loc ra data

    Property StrNewsTimePriceStart As String = "" 'Time price la thoi gian du lieu gia duoc gui ve tu server
    Property StrNewsTimePriceEnd As String = ""
    Property StrTableStart As String 'Bat dau cua tinh hieu bang chua du lieu
    Property StrTableEnd As String
    Property StrSplit As String 'Chia moi ban ghi thanh rieng re
    Property SplitStyle As Integer 'Cach chia
    'Begin([{befor}{BeginStr}Content{after}{befor}{EndStr}}])
    'End([{befor}{BeginStr}Content{})
    ' GetStr([{befor}{BeginStr})
    'GetLimitStr([{before}{Begin}{}limit{befor}{end}])
    'Get2StyleStr({{before}{Begin}{}limit{befor}{end}}{})
    Property StrSymbolStart As String
    Property StrSymbolEnd As String
    Property StrTimeStart As String
    Property StrTimeEnd As String
    Property StrTitleStart As String
    Property StrTitleEnd As String
    Property StrLinkStart As String
    Property StrLinkEnd As String
    Property SourceName As String

    Property DownLoadStartTime As Long
    Property DownLoadCompleteTime As Long
    ReadOnly Property DownLoadTime As Long
        Get
            ' Recomputed from the two stamps on every read, with no check that both are set. Start
            ' 1000 and complete 1250 give 250. If complete is still 0, the result is -1000.
            DnLoadTime = DownLoadCompleteTime - DownLoadStartTime
            Return DnLoadTime
        End Get
    End Property
    Property ProcessStartTime As Long
    Property ProcessCompleteTime As Long
    ReadOnly Property ProcessTime As Long
        Get
            ' Same rule as DownLoadTime. The result can be negative until ProcessCompleteTime is
            ' stored.
            ProcessingTime = ProcessCompleteTime - ProcessStartTime
            Return ProcessingTime
        End Get
    End Property

End Class

<Serializable()> Public Class PrivatePlacementClass
    Property PPPrice As Single
    Property PPShares As Long
    Property PPClosedDate As Long
    Property PPNewsDate As Long
End Class
''' <summary>
''' Serializable, so every member added here must also be serializable.
''' </summary>
<Serializable()> Public Class MiningPropertyClass
    Property ID As String = ""
    Property Symbol As String = ""
    Property PropertyName As String = ""
    ''' <summary>
    ''' Defaults to 100, so a property counts as fully held until a smaller share is set.
    ''' </summary>
    Property Percentage As Single = 100
    Property JV As String = "" ' Joint Venture or Farm-In or funding...
    Property Sector As String = ""
    Property DetailSector As String = ""
    Property HotArea As String = ""
    Property AreaPlayer As String = ""
    Property MapName As String = ""
    Property LatCentre As Single = 0
    Property LngCentre As Single = 0
    ''' <summary>
    ''' Nothing enforces which corner is which, and both corners default to 0.
    ''' </summary>
    Property LatMapCorner1 As Single = 0
    Property LngMapCorner1 As Single = 0
    Property LatMapCorner2 As Single = 0
    Property LngMapCorner2 As Single = 0
    Property MapZoom As Single = 4
    Property Province As String = ""
    Property Country As String = ""
    Property ProductionInfo As String = ""
    Property DrillingResult As String = ""
    Property NI43_101 As String = ""
    Property KeyWords As String = ""
    Property Note As String = ""
End Class
