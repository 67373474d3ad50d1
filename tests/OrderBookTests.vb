''' <summary>
''' Adds bids and asks at 0.35, 0.3 and 0.4 to a SecurityClass's price and order books, sorts each
''' list with its default comparison, and expects 0.3, 0.35, 0.4 in both.
''' </summary>
Public Class OrderBookTests
    <Fact>
    Public Sub OrderBooksSortByPriceLowerFirst()
        Dim Sec As New SecurityClass
        For Each p As Single In {0.35, 0.3, 0.4}
            Sec.L2_P.BidList.Add(New Level2ByPriceClass With {.Price = p})
            Sec.L2_O.AskOrderList.Add(New Level2OrderClass With {.Price = p})
        Next
        Sec.L2_P.BidList.Sort()
        Sec.L2_O.AskOrderList.Sort()
        Assert.Equal({0.3F, 0.35F, 0.4F}, Sec.L2_P.BidList.Select(Function(x) x.Price))
        Assert.Equal({0.3F, 0.35F, 0.4F}, Sec.L2_O.AskOrderList.Select(Function(x) x.Price))
    End Sub
End Class
