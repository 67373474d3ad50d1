' Holds the fields of one trading order, mostly as strings, so that a data-bound view can show and
' edit them. Properties backed by the private m-prefixed fields raise PropertyChanged with their
' own name whenever they are set. The auto-implemented properties raise nothing, so a bound
' control does not refresh when they change. FilledInfo is rebuilt from the filled quantity and
' average fill price each time it is read. OrderMode keeps an Integer internally but is exposed as
' a String.
Imports System.ComponentModel

Public Class OrderClass
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Most backing fields start as an empty string, so their getters return "" rather than Nothing
    ''' for an order that has not been filled in yet.
    ''' </summary>
    Private mOrderBroker As String = ""
    Private mAccountName As String = ""
    Private mAccountNum As String = ""
    Private mSymbol As String = ""
    Private mNews As String = ""
    ''' <summary>
    ''' The age starts at 100 rather than zero, so a new order does not read as having fresh news.
    ''' </summary>
    Private mNewsAge As Single = 100
    Private mSecType As String = ""
    Private mDescription As String = ""
    Private mExChange As String = ""
    Private mSubExChange As String = ""
    Private mCurrency As String = ""
    Private mOrderAction As String = ""
    Private mOrderType As String = ""
    Private mOrderPrice As String = ""
    Private mStopPrice As String = ""
    Private mQtyOrder As String = ""
    ''' <summary>
    ''' Both quantities start as "0" so that they are numeric from the start; FilledInfo then yields
    ''' "" for a new order instead of depending on an empty string.
    ''' </summary>
    Private mQtyFilled As String = "0"
    Private mQtyRemain As String = "0"
    Private mFilledInfo As String = ""
    Private mOrderSendTime As String = ""
    Private mOrderActiveTime As String = ""
    ''' <summary>
    ''' This is the only string field without an initializer, so OrderExpireDate returns Nothing
    ''' until it is assigned.
    ''' </summary>
    Private mOrderExpireDate As String
    Private mAvgFilledPrice As String = ""
    Private mDuration As String = ""
    ''' <summary>
    ''' Defaults to 0, so OrderMode reads back as "0" until it is set.
    ''' </summary>
    Private mOrderMode As Integer
    Private mOrderSubmitTime As String = ""
    Private mLastUpdate As String = ""
    Private mOrderIdAtom As String = ""
    Private mOrderIdBroker As String = ""
    Private mOrderKeyEncoded As String = ""
    Private mOrderStatus As String = ""
    Private mOrderBackGround As Boolean
    Private mOrderConditon As Boolean
    Private mAutoOrder As Boolean
    Private mReason As String = ""
    Private mBidAsk As String = ""
    ''' <summary>
    ''' These auto-properties store their values without calling OnPropertyChanged, so bindings to
    ''' them pick up only the value present when the binding reads it.
    ''' </summary>
    Public Property NeedDelete As Boolean
    Public Property CommissionCost As String = ""
    Public Property CurrencyCode As String = ""
    Public Property PctFilled As String = ""
    Public Property AccountId As String = ""
    Public Property OrderBuyingPower As String = ""
    Public Property PrincipalValue As String = ""
    Public Property PrincipalTotal As String = ""
    Public Property OrderGroupStatus As String = ""
    Public Property QtyLastReq As String = ""
    Public Property CreateById As String = ""
    Public Property AfterMarketEnabled As Boolean
    ''' <summary>
    ''' The caption is fixed at "M" and has no setter, so it can only be changed by editing this
    ''' initializer.
    ''' </summary>
    Private _ModifyButtonText As String = "M"
    Public ReadOnly Property ModifyButtonText As String
        Get
            Return _ModifyButtonText
        End Get
    End Property

    ''' <summary>
    ''' The caption is fixed at "C" in the same way, with no setter.
    ''' </summary>
    Private _CancelButtonText As String = "C"
    Public ReadOnly Property CancelButtonText As String
        Get
            Return _CancelButtonText
        End Get
    End Property

    Public Property SendFrom As String = ""

    Public Event PropertyChanged(obj As Object, e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Every notifying setter sends its name through here. The string must match the property name
    ''' exactly, including its spelling, or listeners keyed on that name will not react.
    ''' </summary>
    Protected Sub OnPropertyChanged(Name As String)

        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))

    End Sub

    Public Property PhoneNum As String = ""

    Public Property AccountName As String
        Get
            Return mAccountName
        End Get
        Set(value As String)
            mAccountName = value
            OnPropertyChanged("AccountName")
        End Set
    End Property

    Public Property AccountNum As String
        Get
            Return mAccountNum
        End Get
        Set(value As String)
            mAccountNum = value
            OnPropertyChanged("AccountNum")
        End Set
    End Property

    Public Property Symbol As String
        Get
            Return mSymbol
        End Get
        Set(value As String)
            mSymbol = value
            OnPropertyChanged("Symbol")
        End Set
    End Property
    Public Property SecType As String
        Get
            Return mSecType
        End Get
        Set(value As String)
            mSecType = value
            OnPropertyChanged("SecType")
        End Set
    End Property
    Public Property BidAsk As String
        Get
            Return mBidAsk
        End Get
        Set(value As String)
            mBidAsk = value
            OnPropertyChanged("BidAsk")
        End Set
    End Property
    Public Property OrderBroker As String
        Get
            Return mOrderBroker
        End Get
        Set(value As String)
            mOrderBroker = value
            OnPropertyChanged("OrderBroker")
        End Set
    End Property

    Public Property News As String
        Get
            Return mNews
        End Get
        Set(value As String)
            mNews = value
            OnPropertyChanged("News")
        End Set
    End Property
    ''' <summary>
    ''' This is a Single rather than a String, so bindings and callers get a number here, unlike
    ''' most other fields.
    ''' </summary>
    Public Property NewsAge As Single
        Get
            Return mNewsAge
        End Get
        Set(value As Single)
            mNewsAge = value
            OnPropertyChanged("NewsAge")
        End Set
    End Property
    Public Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            mDescription = value
            OnPropertyChanged("Description")
        End Set
    End Property
    Public Property ExChange As String
        Get
            Return mExChange
        End Get
        Set(value As String)
            mExChange = value
            OnPropertyChanged("ExChange")
        End Set
    End Property
    Public Property SubExChange As String
        Get
            Return mSubExChange
        End Get
        Set(value As String)
            mSubExChange = value
            OnPropertyChanged("SubExChange")
        End Set
    End Property
    Public Property Currency As String
        Get
            Return mCurrency
        End Get
        Set(value As String)
            mCurrency = value
            OnPropertyChanged("Currency")
        End Set
    End Property
    Public Property OrderAction As String
        Get
            Return mOrderAction
        End Get
        Set(value As String)
            mOrderAction = value
            OnPropertyChanged("OrderAction")
        End Set
    End Property

    Public Property OrderType As String
        Get
            Return mOrderType
        End Get
        Set(value As String)
            mOrderType = value
            OnPropertyChanged("OrderType")
        End Set
    End Property

    Public Property OrderPrice As String
        Get
            Return mOrderPrice
        End Get
        Set(value As String)
            mOrderPrice = value
            OnPropertyChanged("OrderPrice")
        End Set
    End Property
    Public Property StopPrice As String
        Get
            Return mStopPrice
        End Get
        Set(value As String)
            mStopPrice = value
            OnPropertyChanged("StopPrice")
        End Set
    End Property

    ''' <summary>
    ''' The getter ignores whatever was last stored and rebuilds the text from mQtyFilled and
    ''' mAvgFilledPrice. A value assigned through the setter therefore survives only until the next
    ''' read, and the setter is mainly a way to raise the "FilledInfo" notification.
    ''' </summary>
    Public Property FilledInfo As String
        Get
            ' A non-numeric quantity such as "" or "n/a" yields "", which stops CSng from throwing
            ' on the next line.
            If IsNumeric(mQtyFilled) Then
                ' Only a positive quantity produces text. For example, QtyFilled "150" with
                ' AvgFilledPrice "12.5" gives "150@$12.5", while "0" or "-5" gives "".
                If CSng(mQtyFilled) > 0 Then
                    mFilledInfo = mQtyFilled & "@$" & mAvgFilledPrice
                Else
                    mFilledInfo = ""
                End If
            Else
                mFilledInfo = ""
            End If
            Return mFilledInfo
        End Get
        Set(value As String)
            mFilledInfo = value
            OnPropertyChanged("FilledInfo")
        End Set
    End Property

    Public Property QtyOrder As String
        Get
            Return mQtyOrder
        End Get
        Set(value As String)
            mQtyOrder = value
            OnPropertyChanged("QtyOrder")
        End Set
    End Property
    ''' <summary>
    ''' Setting this raises only "QtyFilled", even though FilledInfo is computed from it. A bound
    ''' FilledInfo display updates only when something also raises "FilledInfo".
    ''' </summary>
    Public Property QtyFilled As String
        Get
            Return mQtyFilled
        End Get
        Set(value As String)
            mQtyFilled = value
            OnPropertyChanged("QtyFilled")
        End Set
    End Property
    ''' <summary>
    ''' This is stored as given and is not recomputed from QtyOrder and QtyFilled, so the caller
    ''' must keep the three consistent.
    ''' </summary>
    Public Property QtyRemain As String
        Get
            Return mQtyRemain
        End Get
        Set(value As String)
            mQtyRemain = value
            OnPropertyChanged("QtyRemain")
        End Set
    End Property
    Public Property OrderSendTime As String
        Get
            Return mOrderSendTime
        End Get
        Set(value As String)
            mOrderSendTime = value
            OnPropertyChanged("OrderSendTime")
        End Set
    End Property
    Public Property OrderActiveTime As String
        Get
            Return mOrderActiveTime
        End Get
        Set(value As String)
            mOrderActiveTime = value
            OnPropertyChanged("OrderActiveTime")
        End Set
    End Property

    Public Property OrderExpireDate As String
        Get
            Return mOrderExpireDate
        End Get
        Set(value As String)
            mOrderExpireDate = value
            OnPropertyChanged("OrderExpireDate")
        End Set
    End Property

    ''' <summary>
    ''' FilledInfo uses this value as is after "@$", so any formatting here, such as the number of
    ''' decimals, appears in that text.
    ''' </summary>
    Public Property AvgFilledPrice As String
        Get
            Return mAvgFilledPrice
        End Get
        Set(value As String)
            mAvgFilledPrice = value
            OnPropertyChanged("AvgFilledPrice")
        End Set
    End Property
    Public Property Duration As String
        Get
            Return mDuration
        End Get
        Set(value As String)
            mDuration = value
            OnPropertyChanged("Duration")
        End Set
    End Property
    ''' <summary>
    ''' The getter turns the Integer back into text, so a value set as "03" reads back as "3".
    ''' </summary>
    Public Property OrderMode As String
        Get
            Return CStr(mOrderMode)
        End Get
        Set(value As String)
            ' CInt throws InvalidCastException for "" or non-numeric text before the field or
            ' notification is touched. It rounds fractional text with banker's rounding, so "2.5"
            ' is stored as 2 and "3.5" as 4.
            mOrderMode = CInt(value)
            OnPropertyChanged("OrderMode")
        End Set
    End Property

    Public Property OrderSubmitTime As String
        Get
            Return mOrderSubmitTime
        End Get
        Set(value As String)
            mOrderSubmitTime = value
            OnPropertyChanged("OrderSubmitTime")
        End Set
    End Property
    Public Property LastUpdate As String
        Get
            Return mLastUpdate
        End Get
        Set(value As String)
            mLastUpdate = value
            OnPropertyChanged("LastUpdate")
        End Set
    End Property
    Public Property OrderIdAtom As String
        Get
            Return mOrderIdAtom
        End Get
        Set(value As String)
            mOrderIdAtom = value
            OnPropertyChanged("OrderIdAtom")
        End Set
    End Property
    Public Property OrderIdBroker As String
        Get
            Return mOrderIdBroker
        End Get
        Set(value As String)
            mOrderIdBroker = value
            OnPropertyChanged("OrderIdBroker")
        End Set
    End Property
    Public Property OrderKeyEncoded As String
        Get
            Return mOrderKeyEncoded
        End Get
        Set(value As String)
            mOrderKeyEncoded = value
            OnPropertyChanged("OrderKeyEncoded")
        End Set
    End Property
    Public Property OrderStatus As String
        Get
            Return mOrderStatus
        End Get
        Set(value As String)
            mOrderStatus = value
            OnPropertyChanged("OrderStatus")
        End Set
    End Property
    Public Property OrderBackGround As Boolean
        Get
            Return mOrderBackGround
        End Get
        Set(value As Boolean)
            mOrderBackGround = value
            OnPropertyChanged("OrderBackGround")
        End Set
    End Property
    ''' <summary>
    ''' The notification string repeats the property's exact spelling. Renaming the property without
    ''' changing this string would silently break bindings.
    ''' </summary>
    Public Property OrderConditon As Boolean
        Get
            Return mOrderConditon
        End Get
        Set(value As Boolean)
            mOrderConditon = value
            OnPropertyChanged("OrderConditon")
        End Set
    End Property
    Public Property AutoOrder As Boolean
        Get
            Return mAutoOrder
        End Get
        Set(value As Boolean)
            mAutoOrder = value
            OnPropertyChanged("AutoOrder")
        End Set
    End Property
    Public Property Reason As String
        Get
            Return mReason
        End Get
        Set(value As String)
            mReason = value
            OnPropertyChanged("Reason")
        End Set
    End Property

    ''' <summary>
    ''' Cross-trade checking is on by default; every other Boolean in the class starts False.
    ''' </summary>
    Public Property CheckCrossTrade As Boolean = True
    ''' <summary>
    ''' The open and cancel condition texts are plain auto-properties. Changing them raises no
    ''' notification, and nothing in this class evaluates them.
    ''' </summary>
    Public Property OrderOpenCondition As String = ""
    ''' <summary>
    ''' Defaults to "VBScript", the only script type this class names.
    ''' </summary>
    Public Property ScriptType As String = "VBScript"
    ''' <summary>
    ''' These trigger flags start False and are changed only through their setters; nothing in this
    ''' class sets them.
    ''' </summary>
    Public Property OrderOpenConditionTriggered As Boolean
    Public Property OrderCancelConditionTriggered As Boolean
    Public Property OrderCancelConditon As String = ""
    ''' <summary>
    ''' Submitted and IsAutoOrder are separate from the notifying AutoOrder property. Setting one
    ''' does not update or notify the other.
    ''' </summary>
    Public Property Submitted As Boolean
    Public Property IsAutoOrder As Boolean
End Class
