''' <summary>
''' Holds plain data records for orders, trades, history requests, book entries and news items, with
''' no logic beyond default values and price ordering. Most string properties start as an empty
''' string, so readers get "" rather than Nothing unless a value is assigned. Several classes carry
''' the Serializable attribute, which lets .NET serializers that honour it copy their auto-property
''' backing fields. The two book-entry classes implement IComparable so that a List of them can be
''' sorted by Price in ascending order.
''' </summary>
Public Class BrokerExClass
    Public Property OrderId As String = ""
    Public Property BrokerCode As String = ""
    Public Property OrderType As String = ""
    Public Property ExType As String = ""
    Public Property Price As Single
    Public Property Shares As Long
    Public Property OrderLastChgTimeStamp As Long
    Public Property OrderTimeStamp As Long
End Class
<System.Serializable()>
Public Class ExcOrderClass
    ''' <summary>
    ''' OrderType is an Integer here, while the other order classes keep it as a String, so values
    ''' need conversion to move between them.
    ''' </summary>
    Public Property OrderType As Integer
    Public Property OrderTick As Integer
    Public Property Symbol As String = ""
    Public Property Price As Single
    Public Property Change As Single
    Public Property Shares As Long
    Public Property TimeStamp As Long
    Public Property Buyer As String = ""
    Public Property Seller As String = ""
    Public Property ExcCode As Integer
End Class

<System.Serializable>
Public Class HSTReqClass
    ''' <summary>
    ''' ReqUser has no initializer, so unlike BarSize it stays Nothing until set; Symbol below is
    ''' the same.
    ''' </summary>
    Public Property ReqUser As String
    Public Property BarSize As String = ""
    Public Property totalDays As Integer
    Public Property totalreqBarNum As Integer
    Public Property endDate As Long
    Public Property startDate As Long
    Public Property Symbol As String
End Class

<System.Serializable>
Partial Public Class Level2ByPriceClass
    Implements IComparable(Of Level2ByPriceClass)

    Public Property OrderType As String = ""
    Public Property Price As Single
    Public Property Shares As Long
    Public Property TotalOrders As Integer
    Public Property TimeStamp As Long

    ''' <summary>
    ''' Orders by Price, lower first, so List.Sort arranges a book by price.
    ''' </summary>
    Public Function CompareTo(other As Level2ByPriceClass) As Integer Implements IComparable(Of Level2ByPriceClass).CompareTo
        ' Single.CompareTo puts NaN before every number and returns 0 for equal prices; List.Sort
        ' is not stable, so entries at the same price may come out in any order.
        Return Price.CompareTo(other.Price)
    End Function
End Class

<System.Serializable>
Partial Public Class Level2OrderClass
    Implements IComparable(Of Level2OrderClass)

    Public Property OrderType As String = ""
    Public Property Price As Single
    Public Property Shares As Long
    Public Property BrokerCode As String = ""
    Public Property OrderTimeStamp As Long
    Public Property OrderID As String = ""
    Public Property OrderLastChgTimeStamp As Long

    ''' <summary>
    ''' Orders by Price, lower first, as Level2ByPriceClass does.
    ''' </summary>
    Public Function CompareTo(other As Level2OrderClass) As Integer Implements IComparable(Of Level2OrderClass).CompareTo
        ' Only Price is compared, so orders from different brokers or times at one price count as
        ' equal.
        Return Price.CompareTo(other.Price)
    End Function
End Class

<System.Serializable()>
Public Class NewsClass
    Public Property NewsId As String = ""
    Public Property NewsType As String = ""
    Public Property NewsText As String = ""
    ''' <summary>
    ''' NewsAge starts at 1000 rather than 0.
    ''' </summary>
    Public Property NewsAge As Integer = 1000
    Public Property Ticker As String = ""
    Public Property NewsTimePrice As Single
    Public Property Classified As Boolean
    Public Property ExChange As String = ""
    Public Property Symbol As String = ""
    Public Property LastClose As Single
    Public Property TimePublished As String = ""
    Public Property TimeGetNews As String = ""
    Public Property NewsSource As String = ""
    Public Property NewsTitle As String = ""
    Public Property Description As String = ""
    Public Property NewsLink As String = ""
    Public Property NewsFileName As String = ""
    Public Property Read As Boolean
    Public Property NewsDisable As Boolean
    Public Property Important As Boolean
    Public Property KeyWord As String = ""
    Public Property AlertWord As String = ""
    ''' <summary>
    ''' Visible starts True, while the other Boolean flags in this class start False.
    ''' </summary>
    Public Property Visible As Boolean = True
    Public Property Processed As Boolean
End Class
