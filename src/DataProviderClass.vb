' Holds the shared state for one data connection: socket and thread handles, message queues, login
' and cookie values, reconnect settings, usage counters, clock and scan progress, and page header
' values. Only the six L1/L2 Max, Used and Recieved properties raise PropertyChanged, so a bound
' view refreshes just for those; every other member changes without notice. Apart from those
' setters, the class holds no logic, and all reads and writes come from outside.
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class DataProviderClass
    Implements INotifyPropertyChanged
#Region "INotifyPropertyChanged Implementation"

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Every notifying setter passes its own property name as a string literal, so renaming a
    ''' property without changing that literal sends the change under the old name. RaiseEvent does
    ''' nothing when no handler is attached.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub

#End Region

#Region "MKT Data"

    Public Property ExChange_L1 As String = ""
    Public Property ExChange_L2 As String = ""
    Public Property LoginfoSent As Boolean = False
    Public Property LoggedIn As Boolean
    ''' <summary>
    ''' Starts at 0, since Integer defaults to zero; MaxReConnectCount defaults to 10 and
    ''' ReConnectIntevel to 2000.
    ''' </summary>
    Public Property ReConnectCount As Integer
    Public Property MaxReConnectCount As Integer = 10
    Public Property ReConnectIntevel As Integer = 2000
    Public Property Name As String
    Public Property Socket_RT As Socket
    Public Property Socket_LU As Socket
    Public Property Socket_Ad As Socket
    Public Property Socket_L2 As Socket

    Public Property TickStr_RT As String = ""
    Public Property TickStr_Ad As String = ""
    Public Property TickStr_LU As String = ""
    Public Property TickStr_L2 As String = ""
    Public Property TickStr_News As String = ""
    ''' <summary>
    ''' The two end-of-message markers have no default and stay Nothing until assigned, unlike the
    ''' TickStr buffers above, which start as empty strings.
    ''' </summary>
    Public Property EndOfMsg_Rcv As String
    Public Property EndOfMsg_Send As String

    ''' <summary>
    ''' Thread fields are plain public fields rather than properties and stay Nothing until
    ''' assigned.
    ''' </summary>
    Public Thread_Ad As Thread
    Public Thread_RT As Thread
    Public Thread_LU As Thread
    Public Thread_L2 As Thread

    Public Thread_Ad_Process As Thread
    Public Thread_RT_Process As Thread
    Public Thread_LU_Process As Thread

    ''' <summary>
    ''' Each queue is created with the object, so it is never Nothing. A default BlockingCollection
    ''' is backed by a ConcurrentQueue, giving first-in, first-out order across threads; Take blocks
    ''' while the queue is empty.
    ''' </summary>
    Public MsgQ_Ad As New BlockingCollection(Of String)
    Public MsgQ_RT As New BlockingCollection(Of String)
    Public MsgQ_LU As New BlockingCollection(Of String)

    'Data for Cookies
    Public Property CookieStr As String = ""
    ''' <summary>
    ''' Cookie stays Nothing until assigned, whereas CookieContainer is created up front and can be
    ''' used at once.
    ''' </summary>
    Public Property Cookie As Cookie
    Public Property CookieContainer As New CookieContainer
    Public Property UserName As String = ""
    Public Property PassWord As String = ""
    Public Property Cookie_Str0 As String = ""
    Public Property Cookie_Str1 As String = ""
    Public Property Cookie_Str2 As String = ""
    Public Property MKTConnected As Boolean
    Public Property LKUPConnected As Boolean
    Public Property NeedMKTScan As Boolean
    Public Property LogRetriedTimes As Integer
    Public Property ReLogInProcess As Boolean
    'Data for L1 L2
    Private mL1Max As Integer

    ''' <summary>
    ''' The setter raises PropertyChanged on every assignment, even when the new value equals the
    ''' old one. For example, setting L1Max to 50 twice notifies twice.
    ''' </summary>
    Public Property L1Max() As Integer
        Get
            Return mL1Max
        End Get
        Set(ByVal value As Integer)
            mL1Max = value
            OnPropertyChanged("L1Max")
        End Set
    End Property

    ''' <summary>
    ''' Backing fields are private so that changes go through the setters and always notify.
    ''' </summary>
    Private mL1Used As Integer

    Public Property L1Used() As Integer
        Get
            Return mL1Used
        End Get
        Set(ByVal value As Integer)
            mL1Used = value
            OnPropertyChanged("L1Used")
        End Set
    End Property

    Private mL1Recieved As Integer

    Public Property L1Recieved() As Integer
        Get
            Return mL1Recieved
        End Get
        Set(ByVal value As Integer)
            mL1Recieved = value
            OnPropertyChanged("L1Recieved")
        End Set
    End Property

    Private mL2Max As Integer

    Public Property L2Max() As Integer
        Get
            Return mL2Max
        End Get
        Set(ByVal value As Integer)
            mL2Max = value
            OnPropertyChanged("L2Max")
        End Set
    End Property

    Private mL2Used As Integer

    Public Property L2Used() As Integer
        Get
            Return mL2Used
        End Get
        Set(ByVal value As Integer)
            mL2Used = value
            OnPropertyChanged("L2Used")
        End Set
    End Property

    Private mL2Recieved As Integer

    Public Property L2Recieved() As Integer
        Get
            Return mL2Recieved
        End Get
        Set(ByVal value As Integer)
            mL2Recieved = value
            OnPropertyChanged("L2Recieved")
        End Set
    End Property

    ''' <summary>
    ''' These are auto-properties with no notification, so a view bound to them is not refreshed
    ''' when they change.
    ''' </summary>
    Public Property L1Enanbled As Boolean
    Public Property L1LoopMax As Integer
    Public Property L1NotRecieved As Integer
    Public Property L1Valid As Integer
    Public Property LowPriceSecL1 As Boolean
    Public Property LowPriceMinSymbol As String = ""
    Public Property LowPriceMaxSymbol As String = ""
    Public Property LowPriceMinPrice As Single
    Public Property LowPriceMaxPrice As Single
    Public Property L2Enabled As Boolean
    Public Property L2NotRecieved As Integer
    Public Property L2Valid As Integer

    'Data for Time Check
    Public Property TimeStamp As Long
    ''' <summary>
    ''' Long and Boolean members here start at 0 and False; ServerClockTime starts at Date's default
    ''' value.
    ''' </summary>
    Public Property LastTimeStamp As Long
    Public Property ServerClockTime As Date
    Public Property ServerClockDateLong As Long
    Public Property ServerClockTimeLong As Long
    Public Property ServerClockTimeSeconds As Long
    Public Property ServerClockTimeSecondsLast As Long
    Public Property FirstTimeMKTScanFinished As Boolean
    Public Property LowPriceRequested As Integer
    Public Property CurrentScanExchange As String = ""
    Public Property ExchangeScannedNum As Integer
    Public Property StartL1ReqTime As Long
    Public Property EndL1ReqTime As Long
    Public Property CurrentSecListSent As Integer
    Public Property FinalPageSent As Boolean

    '-----------------------------------
    'Header Info Extract
    Public Property NewsViewState As String = ""
    Public Property NewsViewState1 As String = ""
    Public Property NewsViewStateGenerator As String = ""

    'Search Parameters
    Public Property SedarSearchStr_Http As String = ""
    Public Property SedarSearchStr_Web As String = ""
    Public Property NewsSearchStr_Http As String = ""
    Public Property NewsSearchStr_Web As String = ""

    'Header Info Extract
    Public Property TopScanViewState As String = ""
    Public Property TopScanViewState1 As String = ""
    Public Property TopScanViewStateGenerator As String = ""
#End Region
End Class
