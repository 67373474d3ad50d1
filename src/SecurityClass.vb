' Holds what the program tracks for one security: identity parsed from its symbol, live quote and
' depth data, filing-based balance figures, alert flags and user settings. The live data objects
' and lists (Level 1 quote, both Level 2 books, broker, property, holding, order and news lists)
' are marked NonSerialized, so only descriptive and derived fields persist, and OnDeserialized
' must rebuild the live objects after a load. The balance-sheet properties form a chain: Cash
' feeds CashAsset, Asset, NetCash and NetCashAsset. Those divide by OS to give per-share values,
' which divide by L1.LastPrice to give price ratios. Lock and Unlock expose the instance's monitor
' so callers can guard multi-step updates.
Imports MiscFunctions
Imports System.Collections.Generic

<Serializable()>
Public Class SecurityClass
    ''' <summary>
    ''' Live quote object, excluded from persistence. After a load it is recreated empty, so
    ''' LastPrice and every ratio that depends on it read zero until new quotes are written into it.
    ''' </summary>
    <NonSerialized()> Public L1 As New Level1Class
    <NonSerialized()> Public L2_O As New Level2DataClass_ByOrder
    <NonSerialized()> Public L2_P As New Level2DataClass_ByPrice

    <NonSerialized()> Public BrokerExList As New List(Of BrokerExClass)
    <NonSerialized()> Public PropertyList As New List(Of MiningPropertyClass)

    ''' <summary>
    ''' Runs just before the instance is written. It changes nothing, so the NonSerialized fields
    ''' are simply dropped from the stream.
    ''' </summary>
    <System.Runtime.Serialization.OnSerializing()>
    Public Sub OnSerializing(ByVal context As System.Runtime.Serialization.StreamingContext)
    End Sub

    ''' <summary>
    ''' Formatter-based deserialization runs neither constructors nor field initializers, so every
    ''' NonSerialized collection and data object would be Nothing after a load. This handler
    ''' recreates each of them in its initial state.
    ''' </summary>
    <System.Runtime.Serialization.OnDeserialized()>
    Private Sub OnDeserialized(ByVal context As System.Runtime.Serialization.StreamingContext)
        L1 = New Level1Class
        L2_O = New Level2DataClass_ByOrder
        L2_P = New Level2DataClass_ByPrice
        BrokerExList = New List(Of BrokerExClass)
        PropertyList = New List(Of MiningPropertyClass)
        HoldingList = New MySortableBindingList(Of Class_Holding)
        OrderList = New MySortableBindingList(Of Class_Order)
        ExcOrderList = New List(Of ExcOrderClass)(100)
        RecentNewsList = New List(Of NewsClass)
        ' Both Level 2 books come back empty, so the persisted active flags are forced off to
        ' match them.
        L2Active_ByOrder = False
        L2Active_ByPrice = False

        ' MinXVolAlerted is persisted but cleared on every load, so a loaded security starts with
        ' that alert not yet raised.
        MinXVolAlerted = False
        L1.Volume = 0
    End Sub

    <NonSerialized()> Public HoldingList As New MySortableBindingList(Of Class_Holding)
    <NonSerialized()> Public OrderList As New MySortableBindingList(Of Class_Order)
    ''' <summary>
    ''' Starts with room for 100 entries and grows past that as needed.
    ''' </summary>
    <NonSerialized()> Public ExcOrderList As New List(Of ExcOrderClass)(100)

    <NonSerialized()> Public RecentNewsList As New List(Of NewsClass)

    <Serializable()>
    Public Class Level1Class
        Public Property Tick As Integer
        Public Property LastTradeTimeStamp As Long

        Public Property LastTradeTimeStr As String = ""
        Public Property Spread As Single
        Public Property ExtLastPrice As Single
        Public Property ExtChange As Single
        Public Property ExtLastTimeStr As String = ""

        Public Property LastUpDateTime As String = ""
        Public Property DayHigh As Single
        Public Property DayLow As Single
        Public Property YearHigh As Single
        Public Property YearLow As Single

        Public Property NumTrades As Integer
        ''' <summary>
        ''' Returns a fraction, not a percent: a LastPrice of 1.10 against a 5th-day close of 1.00
        ''' gives 0.1. A reference close of zero or below yields 0 instead of a division. Every read
        ''' recomputes and overwrites the backing field, so a value passed to the setter is never
        ''' returned.
        ''' </summary>
        Public Property PctChg5 As Single
            Get
                If Last5thDayClose > 0 Then
                    mPctChg5 = (LastPrice - Last5thDayClose) / Last5thDayClose
                Else
                    mPctChg5 = 0
                End If
                Return mPctChg5
            End Get
            Set(value As Single)
                mPctChg5 = value
            End Set
        End Property
        ''' <summary>
        ''' Same rule as PctChg5, using Last10thDayClose as the reference.
        ''' </summary>
        Public Property PctChg10 As Single
            Get
                If Last10thDayClose > 0 Then
                    mPctChg10 = (LastPrice - Last10thDayClose) / Last10thDayClose
                Else
                    mPctChg10 = 0
                End If
                Return mPctChg10
            End Get
            Set(value As Single)
                mPctChg10 = value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as PctChg5, using Last20thDayClose as the reference.
        ''' </summary>
        Public Property PctChg20 As Single
            Get
                If Last20thDayClose > 0 Then
                    mPctChg20 = (LastPrice - Last20thDayClose) / Last20thDayClose
                Else
                    mPctChg20 = 0
                End If
                Return mPctChg20
            End Get
            Set(value As Single)
                mPctChg20 = value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as PctChg5, using Last30thDayClose as the reference.
        ''' </summary>
        Public Property PctChg30 As Single
            Get
                If Last30thDayClose > 0 Then
                    mPctChg30 = (LastPrice - Last30thDayClose) / Last30thDayClose
                Else
                    mPctChg30 = 0
                End If
                Return mPctChg30
            End Get
            Set(value As Single)
                mPctChg30 = value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as PctChg5, using Last60thDayClose as the reference.
        ''' </summary>
        Public Property PctChg60 As Single
            Get
                If Last60thDayClose > 0 Then
                    mPctChg60 = (LastPrice - Last60thDayClose) / Last60thDayClose
                Else
                    mPctChg60 = 0
                End If
                Return mPctChg60
            End Get
            Set(value As Single)
                mPctChg60 = value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as PctChg5, using Last120thDayClose as the reference.
        ''' </summary>
        Public Property PctChg120 As Single
            Get
                If Last120thDayClose > 0 Then
                    mPctChg120 = (LastPrice - Last120thDayClose) / Last120thDayClose
                Else
                    mPctChg120 = 0
                End If
                Return mPctChg120
            End Get
            Set(value As Single)
                mPctChg120 = value
            End Set
        End Property
        ''' <summary>
        ''' Starts at 1 and is replaced each time ClosePrice is set; that setter holds the price
        ''' bands.
        ''' </summary>
        Public Property ShareDiv As Integer = 1
        Public Property OpenPrice As Single
        Public Property LastPrice As Single

        Public Property LastPriceNeedRefresh As Boolean
        Public Property LastSize As Long
        Public Property LastSizeNeedRefresh As Boolean

        Public Property BidPrice As Single
        Public Property BidPriceNeedRefresh As Boolean
        Public Property BidSize As Long
        Public Property BidSizeNeedRefresh As Boolean

        Public Property AskPrice As Single
        Public Property AskPriceNeedRefresh As Boolean
        Public Property AskSize As Long
        Public Property AskSizeNeedRefresh As Boolean


        ''' <summary>
        ''' Setting the close recomputes PerChg from the stored Change and picks ShareDiv by price
        ''' band: below 0.1 gives 1000, below 1 gives 500, otherwise 100. A close of 0.35 yields 500
        ''' and 2.50 yields 100, while a negative close falls in the first band.
        ''' </summary>
        Public Property ClosePrice As Single
            Get
                Return m_ClosePrice
            End Get
            Set(value As Single)
                m_ClosePrice = value
                ' Skipped for a zero or negative close, which leaves PerChg at its previous value.
                If m_ClosePrice > 0 Then m_Perchg = m_Change / m_ClosePrice
                If m_ClosePrice < 0.1 Then
                    ShareDiv = 1000
                ElseIf m_ClosePrice < 0.5 Then
                    ShareDiv = 500
                ElseIf m_ClosePrice < 1 Then
                    ShareDiv = 500
                Else
                    ShareDiv = 100
                End If
                ' Runs after the bands so that a close of exactly 0 overrides the 1000 picked by
                ' the first branch.
                If m_ClosePrice = 0 Then ShareDiv = 1
            End Set
        End Property

        ''' <summary>
        ''' Only the ClosePrice and Change setters update this value, so it comes out the same
        ''' whichever of the two is set last. For example, a Change of 0.05 with a close of 0.50
        ''' gives 0.1.
        ''' </summary>
        Public ReadOnly Property PerChg As Single
            Get
                Return m_Perchg
            End Get
        End Property

        Public Property Change As Single
            Set(value As Single)
                m_Change = value
                If ClosePrice > 0 Then m_Perchg = m_Change / ClosePrice
            End Set

            Get
                Return m_Change
            End Get
        End Property

        Public Property Volume As Long
        Public Property Volume_Old As Long

        Public Property VolDollar As Double
        Public Property VolumeNeedRefresh As Boolean
        Public Property DataUpdated As Boolean
        Public Property IsActive As Boolean
        Public Property IncrementalVolume As Long

        Public Property DayRange As Single
        Public Property RealTimeStatus As Boolean
        Public Property Volatility As Single
        Public Property Trades As Long
        Public Property OpenVolume As Long
        Public Property FirstMKTScanFinished As Boolean
        Public Property DP As String = ""
        Public Property DP_Last As String = ""
        Public Property DP_Active As String = ""

        Public Property ReqUsers As String = ""
        Public Property L1Info As String = ""
        Public Property SWReqUsers As String = ""
        Public Property IQReqUsers As String = ""
        Public Property IBReqUsers As String = ""
        Public Property SWL1Active As Boolean
        Public Property IQL1Active As Boolean
        Public Property IBL1Active As Boolean
        Public Property VolMinute0 As Long
        Public Property VolMinute1 As Long
        Public Property VolMinute2 As Long
        Public Property VolMinute3 As Long
        Public Property VolMinute4 As Long
        Public Property VolMinute5 As Long
        Public Property VolInLast5Minute As Long
        ''' <summary>
        ''' Declared with upper bound 10, so it has 11 slots. The constructor fills only indexes 0
        ''' to 9, and slot 10 stays Nothing.
        ''' </summary>
        Public MinuteVol(10) As MinuteVolClass
        Public Property TInfoType As Integer
        Private m_Perchg As Single
        Private m_Change As Single

        Public Property Last5thDayClose As Single
        Public Property Last5DaysLow As Single
        Public Property Last5DaysHigh As Single

        Public Property Last10thDayClose As Single
        Public Property Last10DaysLow As Single
        Public Property Last10DaysHigh As Single

        Public Property Last20thDayClose As Single
        Public Property Last20DaysLow As Single
        Public Property Last20DaysHigh As Single

        Public Property Last30thDayClose As Single
        Public Property Last30DaysLow As Single
        Public Property Last30DaysHigh As Single

        Public Property Last60thDayClose As Single
        Public Property Last60DaysLow As Single
        Public Property Last60DaysHigh As Single

        Public Property Last120thDayClose As Single
        Public Property Last120DaysLow As Single
        Public Property Last120DaysHigh As Single

        Public Property Last10DaysVolAvg As Long
        Public Property Last30DaysVolAvg As Long

        Public Property Q_Msg_Sent As Boolean
        Public Property T_Msg_Sent As Boolean

        Public Property Vol_T As Long
        Public Property Vol_T_Time As String
        ''' <summary>
        ''' Backing fields for the PctChg properties. Each getter overwrites its field on every
        ''' read.
        ''' </summary>
        Private mPctChg5 As Single
        Private mPctChg10 As Single
        Private mPctChg20 As Single
        Private mPctChg30 As Single
        Private mPctChg60 As Single
        Private mPctChg120 As Single
        Private m_ClosePrice As Single

        Public Sub New()
            For i As Integer = 0 To 9
                MinuteVol(i) = New MinuteVolClass
            Next
        End Sub
    End Class

    <Serializable()>
    Public Class MinuteVolClass
        Public Property Vol As Long
        Public Property MinuteTimeStamp As Long
        Public Property Trigered As Boolean
    End Class

    <Serializable()>
    Public Class Level2DataClass_ByOrder
        Public BidOrderList As New List(Of Level2OrderClass)
        Public AskOrderList As New List(Of Level2OrderClass)

        Public Level2Enable As Boolean
        Public Property AskNeedRefresh As Boolean
        Public Property BidNeedRefresh As Boolean
        Public Property AskLoaded As Boolean
        Public Property BidLoaded As Boolean

        Public Property DataUpdated As Boolean

        Public Property DP As String = ""
        Public Property ReqUsers As String = ""
    End Class

    <Serializable()>
    Public Class Level2DataClass_ByPrice
        Public BidList As New List(Of Level2ByPriceClass)
        Public AskList As New List(Of Level2ByPriceClass)

        Public Level2Enable As Boolean

        Public Property MPStr As String = ""
        Public Property AskLoaded As Boolean
        Public Property BidLoaded As Boolean

        Public Property DataUpdated As Boolean
        Public Property DP As String = ""
        Public Property ReqUsers As String = ""
    End Class
    ''' <summary>
    ''' Shares outstanding times the live last price, returned as Single. It is 0 whenever either
    ''' factor is 0, including right after a load.
    ''' </summary>
    Public ReadOnly Property MarketValue As Single
        Get
            Return OS * L1.LastPrice
        End Get
    End Property

    ''' <summary>
    ''' Starts from the filing's cash equivalent. It adds NewCashAfterSedar only when
    ''' NewCashLiabilityDate is later than the filing date, with both compared as plain numbers.
    ''' Example: a cash equivalent of 2,000,000 plus 500,000 dated after the filing gives 2,500,000;
    ''' with an equal or earlier date the result stays 2,000,000. Each read also stores the result
    ''' in Cash1.
    ''' </summary>
    Public ReadOnly Property Cash As Single
        Get
            Dim mReturnValue As Single
            If NewCashLiabilityDate > Sedar.SedarDate Then
                mReturnValue = Sedar.CashEquivalent + NewCashAfterSedar
            Else
                mReturnValue = Sedar.CashEquivalent
            End If
            Cash1 = mReturnValue
            Return mReturnValue
        End Get
    End Property

    Public ReadOnly Property CashAsset As Single
        Get
            Dim mReturnValue As Single
            ' Swaps the filing's cash equivalent inside its cash assets for the adjusted Cash, so
            ' post-filing cash is counted once.
            mReturnValue = Sedar.CashAsset - Sedar.CashEquivalent + Cash
            CashAsset1 = mReturnValue
            Return mReturnValue
        End Get
    End Property

    Public ReadOnly Property Asset As Single
        Get
            Dim mReturnValue As Single
            ' A positive reported total asset wins. Otherwise the total is rebuilt from CashAsset
            ' plus the filing's property assets.
            If Sedar.TotalAsset > 0 Then
                mReturnValue = Sedar.TotalAsset
            Else
                mReturnValue = CashAsset + Sedar.PropertyAsset
            End If
            Asset1 = mReturnValue
            Return mReturnValue
        End Get
    End Property

    Public ReadOnly Property Liabilities As Single
        Get
            Dim mReturnValue As Single
            ' Unlike Cash, this adds post-filing liabilities without any date check.
            mReturnValue = Sedar.Liabilities + NewLiabilitesAfterSedar
            Liabilities1 = mReturnValue
            Return mReturnValue
        End Get
    End Property

    Public ReadOnly Property NetCash As Single
        Get
            Dim mReturnValue As Single
            ' Continuing the Cash example with liabilities of 1,000,000, NetCash is 1,500,000.
            mReturnValue = Cash - Liabilities
            NetCash1 = mReturnValue
            Return mReturnValue
        End Get
    End Property

    Public ReadOnly Property NetCashAsset As Single
        Get
            Dim mReturnValue As Single
            mReturnValue = CashAsset - Liabilities
            NetCashAsset1 = mReturnValue
            Return mReturnValue
        End Get
    End Property

    Public ReadOnly Property NetAsset As Single
        Get
            Dim mReturnValue As Single
            mReturnValue = Asset - Liabilities
            NetAsset1 = mReturnValue
            Return mReturnValue
        End Get
    End Property

    ''' <summary>
    ''' Per-share net cash: 1,500,000 over 30,000,000 shares gives 0.05. When OS is zero or negative
    ''' the division is skipped and the last cached value is returned, which is 0 until one has been
    ''' computed.
    ''' </summary>
    Public ReadOnly Property CashValue As Single
        Get
            If OS > 0 Then CashValue1 = NetCash / OS
            Return CashValue1
        End Get
    End Property

    ''' <summary>
    ''' Same fallback as CashValue, dividing NetCashAsset by OS.
    ''' </summary>
    Public ReadOnly Property CashAssetValue As Single
        Get
            If OS > 0 Then CashAssetValue1 = NetCashAsset / OS
            Return CashAssetValue1
        End Get
    End Property

    ''' <summary>
    ''' Same fallback as CashValue, dividing NetAsset by OS.
    ''' </summary>
    Public ReadOnly Property AssetValue As Single
        Get
            If OS > 0 Then AssetValue1 = NetAsset / OS
            Return AssetValue1
        End Get
    End Property

    ''' <summary>
    ''' Per-share cash value over the last price: 0.05 at a price of 0.10 gives 0.5. Returns 0 when
    ''' the price is zero or below, as it is right after a load.
    ''' </summary>
    Public ReadOnly Property CashValueRatio() As Single
        Get
            If L1.LastPrice > 0 Then
                CashValueRatio1 = CashValue / L1.LastPrice
            Else
                CashValueRatio1 = 0
            End If
            Return CashValueRatio1
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CashValueRatio, using CashAssetValue.
    ''' </summary>
    Public ReadOnly Property CashAssetValueRatio() As Single
        Get
            If L1.LastPrice > 0 Then
                CashAssetValuePriceRatio1 = CashAssetValue / L1.LastPrice
            Else
                CashAssetValuePriceRatio1 = 0
            End If
            Return CashAssetValuePriceRatio1
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as CashValueRatio, using AssetValue.
    ''' </summary>
    Public ReadOnly Property AssetValueRatio() As Single
        Get
            If L1.LastPrice > 0 Then
                AssetValuePriceRatio1 = AssetValue / L1.LastPrice
            Else
                AssetValuePriceRatio1 = 0
            End If
            Return AssetValuePriceRatio1
        End Get
    End Property

    ''' <summary>
    ''' Results cached by the getters above. They are private but not marked NonSerialized, so they
    ''' persist, and the per-share getters fall back to them when OS is not positive.
    ''' </summary>
    Private Cash1 As Single
    Private CashAsset1 As Single
    Private Asset1 As Single
    Private NetCash1 As Single
    Private NetCashAsset1 As Single
    Private NetAsset1 As Single
    Private CashValue1 As Single
    Private CashAssetValue1 As Single
    Private AssetValue1 As Single
    Private CashValueRatio1 As Single
    Private CashAssetValuePriceRatio1 As Single
    Private AssetValuePriceRatio1 As Single
    Private Liabilities1 As Single

    Private mSymbol As String = ""
    ''' <summary>
    ''' Parsing depends on the prefix: "CA." sets CAD, while "US." or no recognised prefix sets USD.
    ''' Example: "CA.ABC.V" gives TickerLong "ABC.V" and TickerShort "ABC"; "US.XYZ" and "XYZ" both
    ''' give ticker "XYZ". Deserialization restores the derived fields directly without running this
    ''' setter.
    ''' </summary>
    Public Property Symbol As String
        Get
            Return mSymbol
        End Get
        Set(value As String)
            mSymbol = value

            If Left(mSymbol, 3) = "CA." Then
                Currency = "CAD"
                TickerLong = Mid(mSymbol, 4)
                ' TickerShort is cut at the first dot only; a ticker with no dot is used whole.
                If InStr(TickerLong, ".") > 0 Then
                    TickerShort = Mid(TickerLong, 1, InStr(TickerLong, ".") - 1)
                Else
                    TickerShort = TickerLong
                End If
                ExChange = "CA"
                Region = "C"
                ' Both values are built from whatever SubExChange holds at this moment, so
                ' SubExChange must be set before Symbol. If it is still empty, SubRegion becomes
                ' empty and Appendix is just ".".
                SubRegion = Left(SubExChange, 1)
                Appendix = "." & SubExChange
            ElseIf Left(mSymbol, 3) = "US." Then
                Currency = "USD"
                TickerLong = Mid(mSymbol, 4)
                TickerShort = TickerLong
                ExChange = "US"
                Region = "U"
                SubRegion = "U"
                Appendix = ""
            Else
                Currency = "USD"
                TickerLong = mSymbol
                TickerShort = TickerLong
                ExChange = "US"
                Region = "U"
                SubRegion = "U"
                Appendix = ""
            End If
        End Set
    End Property
    Public Property OtherSymbol As String = ""
    Public Property SecurityType As String = ""
    Public Property Currency As String = ""
    Public Property TickerShort As String = ""
    Public Property TickerLong As String = ""
    Public Property Appendix As String = ""
    Public Property ExChange As String = ""
    Public Property ExChangeID As String = ""
    Public Property SubExChange As String = ""
    ''' <summary>
    ''' Passes through to L1, so this value is also reset to 0 on load.
    ''' </summary>
    Public Property LastPrice As Single
        Get
            Return L1.LastPrice
        End Get
        Set(value As Single)
            L1.LastPrice = value
        End Set
    End Property
    ''' <summary>
    ''' Passes through to the Sedar object. The Cash getter compares NewCashLiabilityDate against
    ''' this value.
    ''' </summary>
    Public Property SedarDate As Long
        Get
            Return Sedar.SedarDate
        End Get
        Set(value As Long)
            Sedar.SedarDate = value
        End Set
    End Property
    Public Property Region As String = ""
    Public Property SubRegion As String = ""
    Public Property LoopScanEnabled As Boolean = True
    Public Property LoopDetailShow As Boolean = True
    Public Property TradeReqUser As String = ""
    Public Property L2Active_ByPrice As Boolean
    Public Property L2Active_ByOrder As Boolean
    Public Property CompanyName As String = ""
    Public Property Description As String = ""
    Public Property HQLocation As String = ""
    Public Property PropertyLocation As String = ""
    Public Property ManagementList As String = ""
    Public Property SysInfo As String = ""
    Public Property IQL1Info As String = ""
    Public Property SWL1Info As String = ""
    Public Property IBL1Info As String = ""
    Public Property BigPlayer As String = ""
    Private StockWatchLink1 As String = ""
    ''' <summary>
    ''' Divisor for every per-share value. Zero or a negative count leaves those values at their
    ''' cached results.
    ''' </summary>
    Public Property OS As Long




    ''' <summary>
    ''' Persisted with the security, unlike the live quote data, so balance-sheet inputs survive a
    ''' load.
    ''' </summary>
    Public Sedar As New SedarClass()
    Public Property NewCashAfterSedar As Single
    Public Property NewLiabilitesAfterSedar As Single
    ''' <summary>
    ''' Read only by Cash, to decide whether NewCashAfterSedar is added.
    ''' </summary>
    Public Property NewCashLiabilityDate As Long
    Public LatestNews As New NewsClass
    Public PPFinished As New PrivatePlacementClass
    Public PPUnfinished As New PrivatePlacementClass

    Public BarBreak_Daily As New BarBreakClass
    Public BarBreak_Weekly As New BarBreakClass
    Public BarBreak_60min As New BarBreakClass
    Public BarBreak_30min As New BarBreakClass
    Public BarBreak_15min As New BarBreakClass
    Public BarBreak_5min As New BarBreakClass

    Public Property OSUpdateTime As Long
    Public Property InsiderTradeShares As Long
    Public Property InsiderTradePrice As Single
    Public Property InsiderHolding As Single
    ''' <summary>
    ''' Excluded from persistence and not reset in OnDeserialized, so after a load it reads Nothing
    ''' rather than the empty string.
    ''' </summary>
    <NonSerialized()> Public InsiderInfoStr As String = ""


    Public Property SectorServer As String = ""
    Public Property SectorAtom As String = ""
    Public Property SectorUser As String = ""
    Public ChinaRelated As Boolean
    Public Property InDailyHSTList As Boolean
    Public Property CompanyWebSite As String = ""
    Public Property ServerNotes As String = ""
    Public Property LocalNotes As String = ""
    Public Property MinXVolAlerted As Boolean
    Public Property MinXVolAlertDate As Long
    Public Property LastMKTScanVolume As Long
    Public Property LastMKTScanTimeStamp As Long
    ''' <summary>
    ''' Has no initializer, so the array is Nothing until something assigns it.
    ''' </summary>
    Public Property VolumeMinuteTimeStamp As Long()
    Public Property AvgVol1min As Long
    Public Property AvgVol3min As Long
    Public Property AvgVol5min As Long
    Public Property AvgVolDaily As Long
    Public Property AvgVolWeekly As Long


    ''' <summary>
    ''' These True defaults apply only to newly constructed instances; a load restores the saved
    ''' values.
    ''' </summary>
    Public Property NewsEnable As Boolean = True
    Public Property MostActiveEnable As Boolean = True
    Public Property LastVolAlertEnable As Boolean = True
    Public Property TrendReversAlert As Boolean = True

    Public Property JV As String = ""

    Public Property TopScannerViewedDate As Long
    Public Property PreMKTVolViewedDate As Long
    Public Property MinXVolViewedDate As Long
    Public Property BrokerExViewedDate As Long
    Public Property AskSizeAlertViewedDate As Long

    Public Property InsiderTopFilerVolume As Long
    Public Property InsiderLastTransDate As Integer
    Public Property ContactCompanyDate As Integer
    Public Property DDCompleted As Boolean

    Public Property AtomAssetsRate As Integer

    Public Property HasHolding As Boolean = False
    Public Property HoldingShares As Long
    Public Property HasOrder As Boolean = False
    Public Property OrderNums As Long
    Public Property HasAutoOrder As Boolean = False
    Public Property HasMyAlert As Boolean = False
    Public Property InWatchList As Boolean = False
    Public Property InSiderVolume As Long
    Public Property InsiderViewedDate As Long

    Public Property THLoaded As Boolean

    Public Property DailyAvg50Current As Single
    Public Property DailyAvg50Last As Single
    Public Property DailyAvg50FirstClose As Single
    Public Property DailyAvg50BelowNum As Integer
    Public Property DailyAvg50AboveNum As Integer
    Public Property DailyAvg50Triggered As Boolean

    Public Property WeeklyAvg50Current As Single
    Public Property WeeklyAvg50Last As Single
    Public Property WeeklyAvg50FirstClose As Single
    Public Property WeeklyAvg50BelowNum As Integer
    Public Property WeeklyAvg50AboveNum As Integer
    Public Property WeeklyAvg50Triggered As Boolean

    Public Property Got_FD_Info As Boolean
    Public Property Got_P_Info As Boolean

    Public Property WD_LastAlertDate As String = ""
    Public Property WU_LastAlertDate As String = ""

    Public Property TopGain_LastDate As String = ""
    Public Property TopLoss_LastDate As String = ""
    Public Property TopActive_LastDate As String = ""

    ''' <summary>
    ''' Field initializers run before this body, so LoopScanEnabled is already True here;
    ''' deserialization skips both.
    ''' </summary>
    Public Sub New()
        LoopScanEnabled = True
    End Sub

    ''' <summary>
    ''' Enters the monitor on this instance, which is the same one SyncLock on the object uses. The
    ''' monitor is reentrant. Each Lock must be matched by an Unlock on the same thread, or other
    ''' threads waiting on the instance block indefinitely.
    ''' </summary>
    Public Sub Lock()
        System.Threading.Monitor.Enter(Me)
    End Sub

    ''' <summary>
    ''' Monitor.Exit throws SynchronizationLockException if the calling thread does not hold the
    ''' monitor.
    ''' </summary>
    Public Sub Unlock()
        System.Threading.Monitor.Exit(Me)
    End Sub

End Class
