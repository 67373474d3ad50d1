''' <summary>
''' Holds one portfolio position row for data binding: account, symbol, news, quantities, prices and
''' profit-and-loss figures. Each property setter stores its value in a private field and then calls
''' OnPropertyChanged with the property's name, which raises PropertyChanged so bound views refresh.
''' Almost every value is kept as text, so callers format numbers before assigning them. No setter
''' recomputes another property, so derived figures change only when they are assigned directly.
''' </summary>
<Serializable()>
Public Class class_holding_1
    Implements System.ComponentModel.INotifyPropertyChanged
    ''' <summary>
    ''' Raised once per setter call, even when the new value equals the old one; the sender is this
    ''' instance and the argument carries the property name.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Private mAccountName As String
    ''' <summary>
    ''' The field is assigned before the event is raised, so a handler that reads the property back
    ''' sees the new value; every setter below keeps the same order.
    ''' </summary>
    Property AccountName As String
        Get
            Return mAccountName
        End Get
        Set(value As String)
            mAccountName = value
            OnPropertyChanged("AccountName")
        End Set
    End Property

    Private mSymbol As String
    Property Symbol As String
        Get
            Return mSymbol
        End Get
        Set(value As String)
            mSymbol = value
            OnPropertyChanged("Symbol")
        End Set
    End Property

    Private mNews As String
    Property News As String
        Get
            Return mNews
        End Get
        Set(value As String)
            mNews = value
            OnPropertyChanged("News")
        End Set
    End Property


    ''' <summary>
    ''' Starts at 100 rather than 0 until a caller sets it.
    ''' </summary>
    Private mNewsAge As Single = 100
    Property NewsAge As Single
        Get
            Return mNewsAge
        End Get
        Set(value As Single)
            mNewsAge = value
            OnPropertyChanged("NewsAge")
        End Set
    End Property


    Private mDescription As String

    Property Description As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            mDescription = value
            OnPropertyChanged("Description")
        End Set
    End Property


    Private mExChange As String
    Property ExChange As String
        Get
            Return mExChange
        End Get
        Set(value As String)
            mExChange = value
            OnPropertyChanged("ExChange")
        End Set
    End Property


    Private mStatus As String
    Property Status As String
        Get
            Return mStatus
        End Get
        Set(value As String)
            mStatus = value
            OnPropertyChanged("Status")
        End Set
    End Property


    Private mMKTPrice As String
    Property MKTPrice As String
        Get
            Return mMKTPrice
        End Get
        Set(value As String)
            mMKTPrice = value
            OnPropertyChanged("MKTPrice")
        End Set
    End Property

    ''' <summary>
    ''' Quantities are text, so sums or comparisons need parsing by the caller.
    ''' </summary>
    Private mTotalQty As String
    Property TotalQty As String
        Get
            Return mTotalQty
        End Get
        Set(value As String)
            mTotalQty = value
            OnPropertyChanged("TotalQty")
        End Set
    End Property

    Private mSettledQty As String
    Property SettledQty As String
        Get
            Return mSettledQty
        End Get
        Set(value As String)
            mSettledQty = value
            OnPropertyChanged("SettledQty")
        End Set
    End Property

    Private mPendingQty As String
    Property PendingQty As String
        Get
            Return mPendingQty
        End Get
        Set(value As String)
            mPendingQty = value
            OnPropertyChanged("PendingQty")
        End Set
    End Property

    Private mSafekeeping As String
    Property Safekeeping As String
        Get
            Return mSafekeeping
        End Get
        Set(value As String)
            mSafekeeping = value
            OnPropertyChanged("Safekeeping")
        End Set
    End Property

    Private mMKTValue As Single
    ''' <summary>
    ''' Exposed as String but backed by a Single, so the setter relies on VB's implicit conversion:
    ''' assigning "12.50" stores 12.5 and reading returns "12.5", while Nothing stores 0. Text that
    ''' cannot be parsed as a number makes the setter throw InvalidCastException, and parsing
    ''' follows the current culture's decimal separator.
    ''' </summary>
    Property MKTValue As String
        Get
            Return mMKTValue
        End Get
        Set(value As String)
            mMKTValue = value
            OnPropertyChanged("MKTValue")
        End Set
    End Property

    Private mAvgCost As String
    ''' <summary>
    ''' Changing this does not update BookValue or PLUnrealized; those must be assigned separately.
    ''' </summary>
    Property AvgCost As String
        Get
            Return mAvgCost
        End Get
        Set(value As String)
            mAvgCost = value
            OnPropertyChanged("AvgCost")
        End Set
    End Property

    Private mBookValue As String '='AvgCost*TotalQty
    Property BookValue As String
        Get
            Return mBookValue
        End Get
        Set(value As String)
            mBookValue = value
            OnPropertyChanged("BookValue")
        End Set
    End Property


    Private mPLUnrealized As String  ' (MKT-AvgCost)*TotalQty
    Property PLUnrealized As String
        Get
            Return mPLUnrealized
        End Get
        Set(value As String)
            mPLUnrealized = value
            OnPropertyChanged("PLUnrealized")
        End Set
    End Property

    Private mPL As String    ' =Unrealized + Realized
    Property PL As String
        Get
            Return mPL
        End Get
        Set(value As String)
            mPL = value
            OnPropertyChanged("PL")
        End Set
    End Property

    Private mPLPerShare As String    '=PL/Qty
    Property PLPerShare As String
        Get
            Return mPLPerShare
        End Get
        Set(value As String)
            mPLPerShare = value
            OnPropertyChanged("PLPerShare")
        End Set
    End Property

    Private mPLDaily As String       ' =MKT-Open Price
    Property PLDaily As String
        Get
            Return mPLDaily
        End Get
        Set(value As String)
            mPLDaily = value
            OnPropertyChanged("PLDaily")
        End Set
    End Property

    Private mPctgOfPF As String      ' ='MKT value(or mrk holiding balance)/Account Info
    Property PctgOfPF As String
        Get
            Return mPctgOfPF
        End Get
        Set(value As String)
            mPctgOfPF = value
            OnPropertyChanged("PctgOfPF")
        End Set
    End Property

    ''' <summary>
    ''' OpenTime and Reason start as empty strings, while the other text fields start as Nothing
    ''' until first set.
    ''' </summary>
    Private mOpenTime As String = ""
    Property OpenTime As String
        Get
            Return mOpenTime
        End Get
        Set(value As String)
            mOpenTime = value
            OnPropertyChanged("OpenTime")
        End Set
    End Property

    Private mReason As String = ""
    Property Reason As String
        Get
            Return mReason
        End Get
        Set(value As String)
            mReason = value
            OnPropertyChanged("Reason")
        End Set
    End Property

    Private mNeedDelete As Boolean
    ''' <summary>
    ''' Auto-implemented, so it raises no PropertyChanged and bound views are not told when it
    ''' changes.
    ''' </summary>
    Property NeedDelete As Boolean


    ''' <summary>
    ''' Protected so subclasses can signal their own properties; RaiseEvent with no subscribers does
    ''' nothing, so setters work before any view is bound.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal Name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
    End Sub
End Class
