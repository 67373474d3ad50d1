Imports System.ComponentModel
''' <summary>
''' The attribute lets formatter-based serializers copy every instance field, including the delegate
''' field behind PropertyChanged, so anything subscribed at that moment becomes part of the
''' serialized graph.
''' </summary>
<Serializable>
Public Class Class_Holding : Implements INotifyPropertyChanged
    ''' <summary>
    ''' Binding engines subscribe to this event and then re-read the property named in
    ''' e.PropertyName, so that property name is the only link between a notification and what a
    ''' view refreshes.
    ''' </summary>
    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' Name must match the property name exactly. A misspelt string raises the event, but bound
    ''' views keep showing the old value.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal Name As String)
        ' RaiseEvent does nothing when no handler is attached, so a holding built and filled
        ' before any view binds to it needs no null check here. Passing Me as sender lets one
        ' handler serve a whole list of holdings.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(Name))
    End Sub

    ''' <summary>
    ''' Each of these backing fields is read only by its matching property below. No property
    ''' derives or checks another, so every value is exactly the last one a caller assigned.
    ''' </summary>
    Private mAccountName As String
    Private mSymbol As String
    Private mNews As String
    ''' <summary>
    ''' NewsAge starts at 100.0 rather than zero until it is assigned.
    ''' </summary>
    Private mNewsAge As Single = 100.0
    ''' <summary>
    ''' Description, OpenTime and Reason start as empty strings. The other string fields stay
    ''' Nothing until set, so bound views show them blank.
    ''' </summary>
    Private mDescription As String = ""
    Private mCusip As String
    Private mExChange As String
    Private mStatus As String
    ''' <summary>
    ''' Prices, quantities, values and profit figures are stored as strings. Any arithmetic or
    ''' sorting by amount must parse them first; compared as text, "9" sorts after "10".
    ''' </summary>
    Private mMKTPrice As String
    Private mTotalQty As String
    Private mSettledQty As String
    Private mPendingQty As String
    Private mSafekeeping As String
    Private mChange As String
    Private mPctChange As String
    Private mMKTValue As String
    Private mAvgCost As String
    Private mBookValue As String
    Private mPLUnrealized As String
    Private mPL As String
    Private mPLPerShare As String
    Private mPLDaily As String
    Private mPctgOfPF As String
    ''' <summary>
    ''' Halted is stored apart from CanBuy and CanSell; setting it True leaves both of those flags
    ''' as they were.
    ''' </summary>
    Private mHalted As Boolean
    Private mOpenTime As String = ""
    Private mReason As String = ""
    Private mCanBuy As Boolean
    Private mCanSell As Boolean
    Private mNeedDelete As Boolean
    Public Property AccountName As String
        Get
            Return mAccountName
        End Get
        Set(value As String)
            ' The field is written before the event is raised, so a handler that reads AccountName
            ' inside PropertyChanged already sees the new value. Swapping these two lines would
            ' make views refresh to the stale value.
            mAccountName = value
            ' The event fires on every assignment, even when the new value equals the old one.
            OnPropertyChanged("AccountName")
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
    ''' <summary>
    ''' mSecType is declared beside its property instead of with the other fields, and it starts as
    ''' Nothing.
    ''' </summary>
    Private mSecType As String
    Public Property SecType As String
        Get
            Return mSecType
        End Get
        Set(value As String)
            ' The setter does not validate, so Nothing, an empty string or any other text is
            ' stored as given.
            mSecType = value
            OnPropertyChanged("SecType")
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
    Public Property NewsAge As Single
        Get
            Return mNewsAge
        End Get
        Set(value As Single)
            ' No clamping or sign check is applied. A negative age or a value below the initial
            ' 100.0 is stored and announced the same way.
            mNewsAge = value
            ' NewsAge is a Single, so a view gets about seven significant digits.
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
    Public Property CUSIP As String
        Get
            Return mCusip
        End Get
        Set(value As String)
            ' The field is spelt mCusip but the notification uses the property name "CUSIP".
            ' Bindings react to the property name, not to the field name.
            mCusip = value
            OnPropertyChanged("CUSIP")
        End Set
    End Property
    Public Property ExChange As String
        Get
            Return mExChange
        End Get
        Set(value As String)
            mExChange = value
            ' The string keeps the property's capital C. A binding path written as "Exchange"
            ' would resolve to no property, so it would never refresh.
            OnPropertyChanged("ExChange")
        End Set
    End Property
    Public Property Status As String
        Get
            Return mStatus
        End Get
        Set(value As String)
            mStatus = value
            OnPropertyChanged("Status")
        End Set
    End Property
    Public Property MKTPrice As String
        Get
            Return mMKTPrice
        End Get
        Set(value As String)
            ' Any text is accepted. For example, "12.50", "" and "n/a" are all stored unchanged,
            ' so a reader that parses this value must handle text that does not parse.
            mMKTPrice = value
            OnPropertyChanged("MKTPrice")
        End Set
    End Property
    Public Property Change As String
        Get
            Return mChange
        End Get
        Set(value As String)
            mChange = value
            OnPropertyChanged("Change")
        End Set
    End Property
    Public Property PctChange As String
        Get
            Return mPctChange
        End Get
        Set(value As String)
            mPctChange = value
            OnPropertyChanged("PctChange")
        End Set
    End Property
    Public Property TotalQty As String
        Get
            Return mTotalQty
        End Get
        Set(value As String)
            ' Changing a quantity does not update SettledQty, PendingQty, MKTValue or BookValue.
            ' Setting TotalQty to "200" leaves MKTValue showing whatever text was last assigned to
            ' it.
            mTotalQty = value
            OnPropertyChanged("TotalQty")
        End Set
    End Property
    Public Property SettledQty As String
        Get
            Return mSettledQty
        End Get
        Set(value As String)
            mSettledQty = value
            OnPropertyChanged("SettledQty")
        End Set
    End Property
    Public Property PendingQty As String
        Get
            Return mPendingQty
        End Get
        Set(value As String)
            mPendingQty = value
            OnPropertyChanged("PendingQty")
        End Set
    End Property
    Public Property Safekeeping As String
        Get
            Return mSafekeeping
        End Get
        Set(value As String)
            mSafekeeping = value
            OnPropertyChanged("Safekeeping")
        End Set
    End Property
    Public Property MKTValue As String
        Get
            Return mMKTValue
        End Get
        Set(value As String)
            ' MKTValue is not calculated from MKTPrice and TotalQty here. The caller must set all
            ' three together, or a view will show figures that disagree.
            mMKTValue = value
            OnPropertyChanged("MKTValue")
        End Set
    End Property
    Public Property AvgCost As String
        Get
            Return mAvgCost
        End Get
        Set(value As String)
            mAvgCost = value
            OnPropertyChanged("AvgCost")
        End Set
    End Property
    Public Property BookValue As String
        Get
            Return mBookValue
        End Get
        Set(value As String)
            mBookValue = value
            OnPropertyChanged("BookValue")
        End Set
    End Property
    Public Property PLUnrealized As String
        Get
            Return mPLUnrealized
        End Get
        Set(value As String)
            mPLUnrealized = value
            OnPropertyChanged("PLUnrealized")
        End Set
    End Property
    Public Property PL As String
        Get
            Return mPL
        End Get
        Set(value As String)
            ' PL, PLUnrealized, PLDaily and PLPerShare are four separate fields. Assigning one of
            ' them leaves the others and their bindings untouched.
            mPL = value
            OnPropertyChanged("PL")
        End Set
    End Property
    Public Property PLPerShare As String
        Get
            Return mPLPerShare
        End Get
        Set(value As String)
            mPLPerShare = value
            OnPropertyChanged("PLPerShare")
        End Set
    End Property
    Public Property PLDaily As String
        Get
            Return mPLDaily
        End Get
        Set(value As String)
            mPLDaily = value
            OnPropertyChanged("PLDaily")
        End Set
    End Property
    Public Property PctgOfPF As String
        Get
            Return mPctgOfPF
        End Get
        Set(value As String)
            ' PctgOfPF is stored as given and is not recomputed when MKTValue changes. Keeping the
            ' holdings' shares consistent across a portfolio is left to the caller.
            mPctgOfPF = value
            OnPropertyChanged("PctgOfPF")
        End Set
    End Property
    Public Property OpenTime As String
        Get
            Return mOpenTime
        End Get
        Set(value As String)
            ' An assignment of Nothing replaces the initial empty string, so a reader cannot
            ' assume OpenTime is never Nothing.
            mOpenTime = value
            OnPropertyChanged("OpenTime")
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
    ''' CanBuy, CanSell and Halted default to False until the caller sets them.
    ''' </summary>
    Public Property CanBuy As Boolean
        Get
            Return mCanBuy
        End Get
        Set(value As Boolean)
            ' CanBuy and CanSell are plain flags. Nothing in this class ties them to Halted or
            ' Status, so a halted holding can still report True for either one.
            mCanBuy = value
            OnPropertyChanged("CanBuy")
        End Set
    End Property
    Public Property CanSell As Boolean
        Get
            Return mCanSell
        End Get
        Set(value As Boolean)
            mCanSell = value
            OnPropertyChanged("CanSell")
        End Set
    End Property

    Public Property Halted As Boolean
        Get
            Return mHalted
        End Get
        Set(value As Boolean)
            ' The event fires even when Halted is set to the value it already has, so a handler
            ' that reacts to a halt must compare against its own earlier state to detect an actual
            ' change.
            mHalted = value
            OnPropertyChanged("Halted")
        End Set
    End Property
    ''' <summary>
    ''' NeedDelete is an auto-property with no notification. Changing it never raises
    ''' PropertyChanged, so views bound to it do not refresh on their own.
    ''' </summary>
    Public Property NeedDelete As Boolean
End Class
