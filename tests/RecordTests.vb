Imports System.ComponentModel

Public Class RecordTests
    ''' <summary>Sets each settable property of a record and gives, for each, the names PropertyChanged raised.</summary>
    Private Shared Function Raised(Record As INotifyPropertyChanged) As Dictionary(Of String, List(Of String))
        ' One sample value for each supported property type; properties of any other type are
        ' skipped.
        Dim Samples As New Dictionary(Of Type, Object) From {{GetType(String), "7"}, {GetType(Single), 7.0F},
            {GetType(Integer), 7}, {GetType(Long), 7L}, {GetType(Boolean), True}}
        Dim Names As New List(Of String)
        ' The handler stays attached, and Names is cleared before each set, so each stored list
        ' holds only the notifications of that one property.
        AddHandler Record.PropertyChanged, Sub(s, e) Names.Add(e.PropertyName)
        Dim Result As New Dictionary(Of String, List(Of String))
        For Each p In Record.GetType().GetProperties().Where(Function(x) x.CanWrite AndAlso Samples.ContainsKey(x.PropertyType))
            Names.Clear()
            p.SetValue(Record, Samples(p.PropertyType))
            ' ToList copies the names, because Names is cleared for the next property.
            Result(p.Name) = Names.ToList()
        Next
        Return Result
    End Function

    <Fact>
    Public Sub BoundRowsAndCountersNotifyWithTheirOwnNames()
        Dim GridColumns As String() = {"AccountName", "Symbol", "News", "NewsAge", "ExChange", "OrderAction", "OrderType", "Duration",
            "OrderPrice", "QtyOrder", "FilledInfo", "QtyFilled", "AvgFilledPrice", "OrderExpireDate", "OrderSubmitTime",
            "OrderStatus", "OrderIdBroker", "Reason"}
        For Each Record As INotifyPropertyChanged In {New Class_Holding, New class_holding_1, New Class_Order, New OrderClass, New DataProviderClass}
            Dim Changes = Raised(Record)
            For Each Change In Changes.Where(Function(c) c.Value.Count > 0)
                ' A property that notifies must raise exactly one event, carrying its own name.
                Assert.Equal({Change.Key}, Change.Value)
            Next
            Dim Notifying As String() = Changes.Where(Function(c) c.Value.Count > 0).Select(Function(c) c.Key).ToArray()
            Select Case True
                Case TypeOf Record Is DataProviderClass
                    ' Of the provider's settable properties, exactly these six counters notify.
                    Assert.Equal({"L1Max", "L1Used", "L1Recieved", "L2Max", "L2Used", "L2Recieved"}.OrderBy(Function(n) n), Notifying.OrderBy(Function(n) n))
                Case TypeOf Record Is Class_Holding, TypeOf Record Is class_holding_1
                    ' For both holding classes, every settable property of a sample type notifies,
                    ' except NeedDelete.
                    Assert.Equal(Changes.Keys.Where(Function(n) n <> "NeedDelete").OrderBy(Function(n) n), Notifying.OrderBy(Function(n) n))
                Case Else
                    ' For the order classes, every grid column must be among the properties that
                    ' notify; others may notify as well.
                    Assert.Empty(GridColumns.Except(Notifying))
            End Select
        Next
    End Sub

    <Fact>
    Public Sub FilledInfoShowsOnlyAPositiveFilledQuantity()
        ' Typed as Object so the same late-bound calls work on both order classes.
        Dim Orders As New List(Of Object) From {New Class_Order, New OrderClass}
        For Each Order In Orders
            ' A price alone gives no filled info; with 100 filled it reads "100@$12.5".
            Order.AvgFilledPrice = "12.5"
            Assert.Equal("", Order.FilledInfo)
            Order.QtyFilled = "100"
            Assert.Equal("100@$12.5", Order.FilledInfo)
            ' Zero, empty, negative and non-numeric quantities all give an empty string.
            For Each NoFill In {"0", "", "-5", "n/a"}
                Order.QtyFilled = NoFill
                Assert.Equal("", Order.FilledInfo)
            Next
        Next
    End Sub

    <Fact>
    Public Sub OrderModeIsStoredAsAWholeNumber()
        Dim Orders As New List(Of Object) From {New Class_Order, New OrderClass}
        For Each Order In Orders
            ' A new order reads "0"; "007" is stored as "7" and "2.5" as "2".
            Assert.Equal("0", Order.OrderMode)
            Order.OrderMode = "007"
            Assert.Equal("7", Order.OrderMode)
            Order.OrderMode = "2.5"
            Assert.Equal("2", Order.OrderMode)
            Dim Thrown As Exception = Nothing
            Try
                Order.OrderMode = "auto"
            Catch ex As InvalidCastException
                Thrown = ex
            End Try
            Assert.NotNull(Thrown)
            ' The failed "auto" throws InvalidCastException and leaves the last value, "2".
            Assert.Equal("2", Order.OrderMode)
        Next
    End Sub

    <Fact>
    Public Sub BarCloneIsIndependent()
        Dim Bar As New BarDataClass With {.High = 2, .Low = 1, .Close = 1.5, .StartTime = "09:30", .Volume = 1000}
        ' The copy gets every value, and changing the copy's High, StartTime and Volume leaves the
        ' original at 2, "09:30" and 1000.
        Dim Copy As BarDataClass = Bar.Clone()
        Assert.Equal({2.0F, 1.0F, 1.5F}, {Copy.High, Copy.Low, Copy.Close})
        Assert.Equal({"09:30", "1000"}, {Copy.StartTime, CStr(Copy.Volume)})
        Copy.High = 3 : Copy.StartTime = "09:35" : Copy.Volume = 5
        Assert.Equal({2.0F, 1000.0F}, {Bar.High, CSng(Bar.Volume)})
        Assert.Equal("09:30", Bar.StartTime)
    End Sub

    <Fact>
    Public Sub NewsSourceTimingsAreCompleteLessStart()
        Dim Source As New NewsSourceClass With {.DownLoadStartTime = 1000, .DownLoadCompleteTime = 1250, .ProcessStartTime = 1250}
        Assert.Equal(250, Source.DownLoadTime)
        ' DownLoadTime is 1250 - 1000 = 250; with ProcessCompleteTime unset, ProcessTime is 0 -
        ' 1250 = -1250, and after 1300 it is 50.
        Assert.Equal(-1250, Source.ProcessTime)
        Source.ProcessCompleteTime = 1300
        Assert.Equal(50, Source.ProcessTime)
    End Sub
End Class
