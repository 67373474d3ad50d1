' Holds two plain data classes: one carries the text, font, position and color settings of an
' alert, and the other is one order row for a grid. Class_Order keeps most values in private
' backing fields. Each property setter stores the value and then raises PropertyChanged with that
' property's name, so a bound view can refresh that cell. Properties declared without a body hold
' their value but raise nothing. FilledInfo is not stored input: its getter rebuilds the text from
' the filled quantity and the average fill price on every read.
Imports System.Drawing.Drawing2D

''' <summary>
''' Settings for one alert; InfoType starts as "Text", InfoPosition as "Bottom" and InfoColor as
''' green, while InfoFont stays Nothing and InfoFontSize stays 0 until a caller sets them.
''' </summary>
Public Class Class_AlertInfo
    Public Property InfoType As String = "Text"
    Public Property InfoText As String = ""

    Public Property InfoFontSize As Integer
    Public Property InfoFont As Font
    Public Property InfoPosition As String = "Bottom"

    Public Property InfoColor As Color = Color.Green

End Class

#Region "Order"
''' <summary>
''' Every value is kept as a String except the flags, NewsAge and the integer behind OrderMode, so
''' numeric parsing is left to the readers of these properties.
''' </summary>
Public Class Class_Order
    Implements System.ComponentModel.INotifyPropertyChanged

#Region "Data for dgv"
    ''' <summary>
    ''' Only the properties with explicit setters raise this event; setting the one-line
    ''' auto-properties, such as CommissionCost or Submitted, does not notify a bound grid.
    ''' </summary>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) _
        Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    '如果需要改变时通知DataSource的变化，则需要激活PropertyChanged事件
    Property NeedDelete As Boolean


    Dim mOrderBroker As String = ""

    Dim mAccountName As String = ""
    Dim mAccountNum As String = ""
    Dim mSymbol As String = ""

    Dim mNews As String = ""
    Dim mNewsAge As Single = 100 'in Minute

    Dim mSecType As String = ""
    Dim mDescription As String = ""
    Dim mExChange As String = ""
    Dim mSubExChange As String = ""
    Dim mCurrency As String = ""

    Dim mOrderAction As String = ""
    Dim mOrderType As String = ""

    Dim mOrderPrice As String = ""
    Dim mStopPrice As String = ""

    Dim mQtyOrder As String = ""
    ''' <summary>
    ''' QtyFilled and QtyRemain start as "0" rather than empty, so FilledInfo reads as empty for a
    ''' new order without hitting the non-numeric branch.
    ''' </summary>
    Dim mQtyFilled As String = "0"
    Dim mQtyRemain As String = "0"

    Dim mFilledInfo As String = ""

    Dim mOrderSendTime As String = ""
    Dim mOrderActiveTime As String = ""
    ''' <summary>
    ''' This is the only text field with no initializer, so OrderExpireDate returns Nothing, not an
    ''' empty string, until it is set.
    ''' </summary>
    Dim mOrderExpireDate As String
    Dim mAvgFilledPrice As String = ""
    Dim mDuration As String = ""
    ''' <summary>
    ''' This field is stored as an Integer, although the OrderMode property reads and writes it as a
    ''' String.
    ''' </summary>
    Dim mOrderMode As Integer
    Dim mOrderSubmitTime As String = ""
    Dim mLastUpdate As String = ""
    Dim mOrderIdAtom As String = ""
    Dim mOrderIdBroker As String = ""
    Dim mOrderKeyEncoded As String = ""
    Dim mOrderStatus As String = ""
    Dim mOrderBackGround As Boolean
    Dim mOrderConditon As Boolean
    Dim mAutoOrder As Boolean
    Dim mReason As String = ""
#End Region
    ''' <summary>
    ''' BidAsk is declared outside the grid-data region, but its property still raises
    ''' PropertyChanged like the others.
    ''' </summary>
    Dim mBidAsk As String = ""
#Region "New added data for IBTWS"
    Property CommissionCost As String = ""
    Property CurrencyCode As String = ""
    Property PctFilled As String = ""
    Property AccountId As String = ""
    Property OrderBuyingPower As String = ""
    Property PrincipalValue As String = ""
    Property PrincipalTotal As String = ""
    Property OrderGroupStatus As String = ""


    Property QtyLastReq As String = ""
    Property CreateById As String = ""
    Property AfterMarketEnabled As Boolean
    ''' <summary>
    ''' These two are read-only with fixed values, so every order row yields the same "M" and "C"
    ''' text to anything bound to them.
    ''' </summary>
    ReadOnly Property ModifyButtonText As String = "M"
    ReadOnly Property CancelButtonText As String = "C"
    Property SendFrom As String = ""
    Property PhoneNum As String = ""
    ''' <summary>
    ''' Protected so that derived classes can raise the event too; the name passed must match the
    ''' property name exactly, because a binding that receives a different name will not refresh
    ''' that column.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
    End Sub
#End Region

#Region "Order Conditon"
    ''' <summary>
    ''' CheckCrossTrade defaults to True and ScriptType to "VBScript"; the two condition strings
    ''' start empty and the triggered flags start False.
    ''' </summary>
    Property CheckCrossTrade As Boolean = True
    Property OrderOpenCondition As String = ""
    Property ScriptType As String = "VBScript"
    Property OrderOpenConditionTriggered As Boolean
    Property OrderCancelConditionTriggered As Boolean
    Property OrderCancelConditon As String = ""
    Property Submitted As Boolean
    Property IsAutoOrder As Boolean
    Property PlaceType As String = ""

#End Region
    ''' <summary>
    ''' Every property from here down follows the same pattern: store the value first, then raise
    ''' the event, so a handler that reads the property back already sees the new value.
    ''' </summary>
    Property AccountName() As String
        Get
            Return mAccountName
        End Get
        Set(ByVal value As String)
            mAccountName = value
            OnPropertyChanged("AccountName")
        End Set
    End Property
    Property AccountNum() As String
        Get
            Return mAccountNum
        End Get
        Set(ByVal value As String)
            mAccountNum = value
            OnPropertyChanged("AccountNum")
        End Set
    End Property


    Property Symbol() As String
        Get
            Return mSymbol
        End Get
        Set(ByVal value As String)
            mSymbol = value
            OnPropertyChanged("Symbol")
        End Set
    End Property

    Property SecType() As String
        Get
            Return mSecType
        End Get
        Set(ByVal value As String)
            mSecType = value
            OnPropertyChanged("SecType")
        End Set
    End Property

    Property BidAsk() As String
        Get
            Return mBidAsk
        End Get
        Set(ByVal value As String)
            mBidAsk = value
            OnPropertyChanged("BidAsk")
        End Set
    End Property

    Property OrderBroker() As String
        Get
            Return mOrderBroker
        End Get
        Set(value As String)
            mOrderBroker = value
            OnPropertyChanged("OrderBroker")
        End Set
    End Property
    Property News() As String
        Get
            Return mNews
        End Get
        Set(ByVal value As String)
            mNews = value
            OnPropertyChanged("News")
        End Set
    End Property
    Property NewsAge() As Single
        Get
            Return mNewsAge
        End Get
        Set(value As Single)
            mNewsAge = value
            OnPropertyChanged("NewsAge")
        End Set
    End Property



    Property Description() As String
        Get
            Return mDescription
        End Get
        Set(ByVal value As String)
            mDescription = value
            OnPropertyChanged("Description")
        End Set
    End Property

    Property ExChange() As String
        Get
            Return mExChange
        End Get
        Set(ByVal value As String)
            mExChange = value
            OnPropertyChanged("ExChange")
        End Set
    End Property

    Property SubExChange() As String
        Get
            Return mSubExChange
        End Get
        Set(ByVal value As String)
            mSubExChange = value
            OnPropertyChanged("SubExChange")
        End Set
    End Property

    Property Currency() As String
        Get
            Return mCurrency
        End Get
        Set(ByVal value As String)
            mCurrency = value
            OnPropertyChanged("Currency")
        End Set
    End Property


    Property OrderAction() As String
        Get
            Return mOrderAction
        End Get
        Set(ByVal value As String)
            mOrderAction = value
            OnPropertyChanged("OrderAction")
        End Set
    End Property

    Property OrderType() As String
        Get
            Return mOrderType
        End Get
        Set(ByVal value As String)
            mOrderType = value
            OnPropertyChanged("OrderType")
        End Set
    End Property

    Property OrderPrice() As String
        Get
            Return mOrderPrice
        End Get
        Set(ByVal value As String)
            mOrderPrice = value
            OnPropertyChanged("OrderPrice")
        End Set
    End Property

    Property StopPrice() As String
        Get
            Return mStopPrice
        End Get
        Set(ByVal value As String)
            mStopPrice = value
            OnPropertyChanged("StopPrice")
        End Set
    End Property

    ''' <summary>
    ''' For example, QtyFilled "100" with AvgFilledPrice "12.5" reads as "100@$12.5", while "0",
    ''' "-5" or "abc" read as "".
    ''' </summary>
    Property FilledInfo() As String
        Get
            ' IsNumeric is checked first so that CSng is never given text it cannot convert.
            If IsNumeric(mQtyFilled) = True Then
                If CSng(mQtyFilled) > 0 Then
                    ' The getter overwrites the backing field on every read, so a value assigned
                    ' through the setter is replaced on the next read.
                    mFilledInfo = mQtyFilled & "@" & "$" & mAvgFilledPrice
                Else
                    mFilledInfo = ""
                End If
            Else
                mFilledInfo = ""
            End If

            Return mFilledInfo
        End Get
        Set(ByVal value As String)
            ' The setter still raises a change for FilledInfo, which makes a bound view re-read
            ' the getter and show the rebuilt text.
            mFilledInfo = value
            OnPropertyChanged("FilledInfo")
        End Set
    End Property

    Property QtyOrder() As String
        Get
            Return mQtyOrder
        End Get
        Set(ByVal value As String)
            mQtyOrder = value
            OnPropertyChanged("QtyOrder")
        End Set
    End Property

    Property QtyFilled() As String
        Get
            Return mQtyFilled
        End Get
        Set(ByVal value As String)
            ' Setting QtyFilled raises a change only for "QtyFilled", so a view bound to
            ' FilledInfo picks up the new text only when it reads FilledInfo again.
            mQtyFilled = value
            OnPropertyChanged("QtyFilled")
        End Set
    End Property

    Property QtyRemain() As String
        Get
            Return mQtyRemain
        End Get
        Set(ByVal value As String)
            mQtyRemain = value
            OnPropertyChanged("QtyRemain")
        End Set
    End Property

    Property OrderSendTime() As String
        Get
            Return mOrderSendTime
        End Get
        Set(ByVal value As String)
            mOrderSendTime = value
            OnPropertyChanged("OrderSendTime")
        End Set
    End Property

    Property OrderActiveTime() As String
        Get
            Return mOrderActiveTime
        End Get
        Set(ByVal value As String)
            mOrderActiveTime = value
            OnPropertyChanged("OrderActiveTime")
        End Set
    End Property
    Property OrderExpireDate() As String
        Get
            Return mOrderExpireDate
        End Get
        Set(ByVal value As String)
            mOrderExpireDate = value
            OnPropertyChanged("OrderExpireDate")
        End Set
    End Property

    Property AvgFilledPrice() As String
        Get
            Return mAvgFilledPrice
        End Get
        Set(ByVal value As String)
            ' Likewise, changing AvgFilledPrice notifies only "AvgFilledPrice", even though
            ' FilledInfo is built from it.
            mAvgFilledPrice = value
            OnPropertyChanged("AvgFilledPrice")
        End Set
    End Property

    Property Duration() As String
        Get
            Return mDuration
        End Get
        Set(ByVal value As String)
            mDuration = value
            OnPropertyChanged("Duration")
        End Set
    End Property

    ''' <summary>
    ''' Get turns the stored Integer into a String, and Set converts the incoming String to an
    ''' Integer. The setter therefore needs numeric text: "2" is stored as 2, while non-numeric text
    ''' fails in the conversion before the event is raised.
    ''' </summary>
    Property OrderMode As String
        Get
            Return mOrderMode
        End Get
        Set(value As String)
            mOrderMode = value
            OnPropertyChanged("OrderMode")
        End Set
    End Property
    Property OrderSubmitTime() As String
        Get
            Return mOrderSubmitTime
        End Get
        Set(ByVal value As String)
            mOrderSubmitTime = value
            OnPropertyChanged("OrderSubmitTime")
        End Set
    End Property

    Property LastUpdate() As String
        Get
            Return mLastUpdate
        End Get
        Set(ByVal value As String)
            mLastUpdate = value
            OnPropertyChanged("LastUpdate")
        End Set
    End Property

    Property OrderIdAtom() As String
        Get
            Return mOrderIdAtom
        End Get
        Set(ByVal value As String)
            mOrderIdAtom = value
            OnPropertyChanged("OrderIdAtom")
        End Set
    End Property
    Property OrderIdBroker() As String
        Get
            Return mOrderIdBroker
        End Get
        Set(ByVal value As String)
            mOrderIdBroker = value
            OnPropertyChanged("OrderIdBroker")
        End Set
    End Property


    Property OrderKeyEncoded() As String
        Get
            Return mOrderKeyEncoded
        End Get
        Set(ByVal value As String)
            mOrderKeyEncoded = value
            OnPropertyChanged("OrderKeyEncoded")
        End Set
    End Property

    Property OrderStatus() As String
        Get
            Return mOrderStatus
        End Get
        Set(ByVal value As String)
            mOrderStatus = value
            OnPropertyChanged("OrderStatus")
        End Set
    End Property

    Property OrderBackGround() As Boolean
        Get
            Return mOrderBackGround
        End Get
        Set(ByVal value As Boolean)
            mOrderBackGround = value
            OnPropertyChanged("OrderBackGround")
        End Set
    End Property

    ''' <summary>
    ''' The property and event name keep the spelling "OrderConditon", so bindings must use that
    ''' exact spelling.
    ''' </summary>
    Property OrderConditon() As Boolean
        Get
            Return mOrderConditon
        End Get
        Set(ByVal value As Boolean)
            mOrderConditon = value
            OnPropertyChanged("OrderConditon")
        End Set
    End Property

    ''' <summary>
    ''' AutoOrder raises change notifications, while the separate IsAutoOrder auto-property above
    ''' does not; the two hold independent values.
    ''' </summary>
    Property AutoOrder() As Boolean
        Get
            Return mAutoOrder
        End Get
        Set(ByVal value As Boolean)
            mAutoOrder = value
            OnPropertyChanged("AutoOrder")
        End Set
    End Property

    ''' <summary>
    ''' Reason is the last notifying property and follows the same store-then-raise pattern.
    ''' </summary>
    Property Reason() As String
        Get
            Return mReason
        End Get
        Set(ByVal value As String)
            mReason = value
            OnPropertyChanged("Reason")
        End Set
    End Property

End Class
#End Region
