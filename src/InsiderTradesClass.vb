' Holds shared state for downloading insider-trading data over HTTP: credentials, cookies,
' progress flags, HTTP text strings and per-market top buy and sell lists. It has no methods, so
' the code driving downloads sets and reads these properties in its own order. Collections and
' lists are created up front, so callers can add to them at once.
Option Explicit On

Imports System.Net
Imports System.IO


Public Class InsiderTradesClass
    Public Property InsiderURL As String
    Public Property UserName As String
    Public Property PassWord As String
    Public Property InsiderInfoSecIndex As Integer
    Public Property InsiderDownLoaded As Long 'number of SEC insider info file downloaded
    Public Property InsiderDownloading As Boolean  'if insider downloading is in progress
    Public Property InsiderDownLoadAllowed As Boolean
    Public Property gotSecInsiderData As Boolean   'if got SecInsiderData
    Public Property gotInsiderTopFiler As Boolean   'if got Insider Top Filer info

    Public Property LogInfoSent As Boolean = False
    Public Property CookieStr As String = ""
    Public Property CookieStrArray As String()
    Public Property Cookie As Cookie
    ''' <summary>
    ''' Created once per instance, so requests that share it send back cookies set by earlier
    ''' responses.
    ''' </summary>
    Public Property CookieContainer As CookieContainer = New CookieContainer
    Public Property GotCookie As Boolean
    Public Property LastSedarFilingDate As String
    ''' <summary>
    ''' These three use the Visual Basic Collection, which indexes from 1, unlike the zero-based
    ''' List(Of String) top lists.
    ''' </summary>
    Public Property SecList_RecentFiling As Collection = New Collection
    Public Property InsiderTopList_TSX_Buy As List(Of String) = New List(Of String)
    Public Property InsiderTopList_TSX_Sell As List(Of String) = New List(Of String)
    Public Property InsiderTopList_TSXV_Buy As List(Of String) = New List(Of String)
    Public Property InsiderTopList_TSXV_Sell As List(Of String) = New List(Of String)
    Public Property InsiderTopList_CNX_Buy As List(Of String) = New List(Of String)
    Public Property InsiderTopList_CNX_Sell As List(Of String) = New List(Of String)
    Public Property InsiderTopList_US_Buy As List(Of String) = New List(Of String)
    Public Property InsiderTopList_US_Sell As List(Of String) = New List(Of String)
    Public Property SecList_TopNeedDownloadFilers As Collection = New Collection
    Public Property InsiderSecList As Collection = New Collection
    Public Property HttpStrRecentFiling As String
    Public Property HttpStrTopFilers As String = ""
    Public Property HttpStrSecTrans As String
    Public Property InsiderPriceUpLimit As Single = 1!
    Public Property InsiderMonthDiff As Integer = 2

End Class
