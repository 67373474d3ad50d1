Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading

Public Class SecurityClassTests
    <Fact>
    Public Sub SymbolGivesTickersCurrencyExchangeAndRegion()
        ' Parsing "CA.ABC.V" with SubExChange "V" keeps the suffix in the long ticker ("ABC.V")
        ' and drops it from the short one ("ABC"). The "CA" prefix gives currency CAD, exchange CA
        ' and region C. The SubExChange value becomes SubRegion, and the suffix with its dot
        ' becomes Appendix.
        Dim Ca As New SecurityClass With {.SubExChange = "V", .Symbol = "CA.ABC.V"}
        Assert.Equal({"ABC.V", "ABC", "CAD", "CA", "C", "V", ".V"},
                     {Ca.TickerLong, Ca.TickerShort, Ca.Currency, Ca.ExChange, Ca.Region, Ca.SubRegion, Ca.Appendix})
        ' A Canadian symbol with no suffix yields the same text for the long and the short ticker.
        Dim CaPlain As New SecurityClass With {.Symbol = "CA.DEF"}
        Assert.Equal({"DEF", "DEF"}, {CaPlain.TickerLong, CaPlain.TickerShort})
        ' A symbol with the "US." prefix and a bare one give identical fields, so a symbol without
        ' a prefix is read as US, with USD and an empty Appendix.
        For Each Symbol In {"US.XYZ", "XYZ"}
            Dim Us As New SecurityClass With {.Symbol = Symbol}
            Assert.Equal({"XYZ", "XYZ", "USD", "US", "U", ""}, {Us.TickerLong, Us.TickerShort, Us.Currency, Us.ExChange, Us.Region, Us.Appendix})
        Next
    End Sub

    ''' <summary>
    ''' Shared fixture: 10,000,000 shares at 0.1 give a market value of 1,000,000. The new cash is
    ''' dated one day after the filing date, so it is counted on top of the filed figures.
    ''' </summary>
    Private Shared Function Filed() As SecurityClass
        Dim Sec As New SecurityClass With {.OS = 10000000, .NewCashAfterSedar = 1000000, .NewLiabilitesAfterSedar = 500000,
                                           .NewCashLiabilityDate = 20261201}
        Sec.Sedar = New SedarClass With {.SedarDate = 20261130, .CashEquivalent = 3000000, .CashAsset = 5000000,
                                         .PropertyAsset = 2000000, .TotalAsset = 0, .Liabilities = 1500000}
        Sec.LastPrice = 0.1
        Return Sec
    End Function

    <Fact>
    Public Sub FilingFiguresFollowTheirRules()
        Dim Sec As SecurityClass = Filed()
        Assert.Equal(4000000, Sec.Cash)              ' new cash after the filing date counts
        Assert.Equal(6000000, Sec.CashAsset)         ' 5M - 3M + 4M
        Assert.Equal(8000000, Sec.Asset)             ' no filed total: CashAsset + PropertyAsset
        Assert.Equal(2000000, Sec.Liabilities)       ' always with the new liabilities
        ' Each net figure subtracts the 2M liabilities: cash 4M gives 2M, cash asset 6M gives 4M,
        ' and asset 8M gives 6M.
        Assert.Equal({2000000.0F, 4000000.0F, 6000000.0F}, {Sec.NetCash, Sec.NetCashAsset, Sec.NetAsset})
        ' Per-share values divide the net figures by OS: 2M / 10M = 0.2, 4M / 10M = 0.4 and 6M /
        ' 10M = 0.6.
        Assert.Equal({0.2F, 0.4F, 0.6F}, {Sec.CashValue, Sec.CashAssetValue, Sec.AssetValue})
        ' Each ratio is the per-share value over LastPrice (0.2 / 0.1 = 2), compared to four
        ' decimals because Single division is inexact.
        Assert.Equal(2.0F, Sec.CashValueRatio, 4)
        Assert.Equal(4.0F, Sec.CashAssetValueRatio, 4)
        Assert.Equal(6.0F, Sec.AssetValueRatio, 4)
        ' MarketValue is OS × LastPrice = 10,000,000 × 0.1.
        Assert.Equal(1000000.0F, Sec.MarketValue, 0)

        ' Per-share values keep the last figure while OS is 0; the ratios are 0 at a price of 0.
        Sec.OS = 0
        ' Zeroing the filed liabilities would change every net figure if it were recomputed, so
        ' the unchanged 0.2/0.4/0.6 below shows that nothing was recomputed while OS is 0.
        Sec.Sedar.Liabilities = 0
        Assert.Equal({0.2F, 0.4F, 0.6F}, {Sec.CashValue, Sec.CashAssetValue, Sec.AssetValue})
        Sec.LastPrice = 0
        ' A price of 0 gives ratios of 0 rather than a division by zero.
        Assert.Equal({0.0F, 0.0F, 0.0F}, {Sec.CashValueRatio, Sec.CashAssetValueRatio, Sec.AssetValueRatio})

        ' New cash dated on the filing date does not count; a filed total is used as it is.
        Sec.NewCashLiabilityDate = Sec.Sedar.SedarDate
        Sec.Sedar.TotalAsset = 9000000
        ' With the new cash no longer counted, Cash falls back to the filed CashEquivalent of 3M.
        Assert.Equal(3000000, Sec.Cash)
        Assert.Equal(9000000, Sec.Asset)
    End Sub

    <Fact>
    Public Sub Level1BandsAndChanges()
        Dim L1 As New SecurityClass.Level1Class
        ' ShareDiv bands by close price, checked at each boundary: 0 gives 1, 0.05 gives 1000, 0.1
        ' and 0.5 give 500, and 1.0 and above give 100.
        Assert.Equal({1, 1000, 500, 500, 100, 100},
                     {0F, 0.05F, 0.1F, 0.5F, 1.0F, 12.0F}.Select(Function(p)
                                                                       L1.ClosePrice = p
                                                                       Return L1.ShareDiv
                                                                   End Function))
        L1.ClosePrice = 0.5
        L1.Change = 0.05
        ' PerChg is Change / ClosePrice as a fraction: 0.05 / 0.5 = 0.1, then 0.05 / 1.0 = 0.05,
        ' then 0.2 / 1.0 = 0.2.
        Assert.Equal(0.1F, L1.PerChg, 5)
        L1.ClosePrice = 1.0
        Assert.Equal(0.05F, L1.PerChg, 5)
        L1.Change = 0.2
        Assert.Equal(0.2F, L1.PerChg, 5)

        L1.LastPrice = 1.1
        L1.Last5thDayClose = 1.0 : L1.Last10thDayClose = 2.2 : L1.Last20thDayClose = 0.55
        L1.Last30thDayClose = 1.1 : L1.Last60thDayClose = 0.5 : L1.Last120thDayClose = 0
        ' Each PctChg is LastPrice / that day's close − 1: 1.1/1.0 gives 0.1, 1.1/2.2 gives −0.5,
        ' 1.1/0.55 gives 1.0 and 1.1/0.5 gives 1.2. A close of 0 yields 0. Both sides are rounded
        ' to four places so that Single noise does not fail the comparison.
        Assert.Equal({0.1F, -0.5F, 1.0F, 0F, 1.2F, 0F}.Select(Function(v) Math.Round(v, 4)),
                     {L1.PctChg5, L1.PctChg10, L1.PctChg20, L1.PctChg30, L1.PctChg60, L1.PctChg120}.Select(Function(v) Math.Round(v, 4)))
    End Sub

    <Fact>
    Public Sub SaveAndReloadKeepsFiguresAndRebuildsTheLiveParts()
        Dim Sec As SecurityClass = Filed()
        Sec.Symbol = "CA.ABC.V"
        Sec.LocalNotes = "called IR"
        Sec.L2Active_ByOrder = True
        Sec.L2Active_ByPrice = True
        Sec.L2_P.BidList.Add(New Level2ByPriceClass With {.Price = 0.1})
        Sec.HoldingList.Add(New Class_Holding)
        Sec.RecentNewsList.Add(New NewsClass)
        Dim Copy As SecurityClass
        Using Stream As New MemoryStream()
            Dim Formatter As New BinaryFormatter()
            ' A BinaryFormatter round trip through memory, so the copy holds only what
            ' serialization and the type's own deserialization handling produce.
            Formatter.Serialize(Stream, Sec)
            Stream.Position = 0
            Copy = CType(Formatter.Deserialize(Stream), SecurityClass)
        End Using
        Assert.Equal({20261130L, 10000000L}, {Copy.SedarDate, Copy.OS})
        Assert.Equal(3000000, Copy.Sedar.CashEquivalent)
        Assert.Equal({"CA.ABC.V", "ABC", "called IR"}, {Copy.Symbol, Copy.TickerShort, Copy.LocalNotes})
        ' The level-2 flags, price and market value come back cleared, while the filed figures,
        ' symbol and notes survive.
        Assert.False(Copy.L2Active_ByOrder Or Copy.L2Active_ByPrice)
        Assert.Equal(0, Copy.LastPrice)
        Assert.Equal(0, Copy.MarketValue)
        ' Assert.Empty throws on a null collection, so these checks also prove that every live
        ' list is rebuilt as a new, empty instance.
        Assert.Empty(Copy.L2_P.BidList)
        Assert.Empty(Copy.L2_O.AskOrderList)
        Assert.Empty(Copy.BrokerExList)
        Assert.Empty(Copy.PropertyList)
        Assert.Empty(Copy.HoldingList)
        Assert.Empty(Copy.OrderList)
        Assert.Empty(Copy.ExcOrderList)
        Assert.Empty(Copy.RecentNewsList)
    End Sub

    <Fact>
    Public Sub LockHoldsOtherThreadsUntilUnlock()
        Dim Sec As New SecurityClass
        ' The probe must run on another thread because Monitor is reentrant: the test thread that
        ' already holds the lock would enter it again.
        Dim OtherGetsIt As Func(Of Boolean) =
            Function()
                Dim Got As Boolean
                Dim Other As New Thread(Sub()
                                            ' A 100 ms bounded wait; the lock is released at once
                                            ' so that the next probe can succeed.
                                            Got = Monitor.TryEnter(Sec, 100)
                                            If Got Then Monitor.Exit(Sec)
                                        End Sub)
                Other.Start()
                Other.Join()
                Return Got
            End Function
        Sec.Lock()
        Assert.False(OtherGetsIt())
        Sec.Unlock()
        Assert.True(OtherGetsIt())
        Dim Thrown As Exception = Nothing
        Try
            ' A second Unlock without holding the lock reaches Monitor.Exit by a non-owner, which
            ' throws SynchronizationLockException.
            Sec.Unlock()
        Catch ex As Exception
            Thrown = ex
        End Try
        Assert.IsType(Of SynchronizationLockException)(Thrown)
    End Sub
End Class
