''' <summary>
''' The library's start: a window that hosts CtrlAccountInfo with three holdings and two orders, and
''' shows each order message the control raises.
''' </summary>
Module Program
    ''' <summary>
    ''' WithEvents lets the Handles clause on AccountView_PlaceOrder attach itself to whatever
    ''' control is assigned here, so the assignment in Main is what hooks the handler to the shown
    ''' control.
    ''' </summary>
    Private WithEvents AccountView As CtrlAccountInfo

    Sub Main()
        Application.EnableVisualStyles()
        Dim MainForm As New Form With {.Text = "AccountInfoCtrl example", .Width = 1280, .Height = 720}
        ' Dock Fill makes the control take the whole client area of the form and resize with it.
        AccountView = New CtrlAccountInfo With {.Dock = DockStyle.Fill}
        MainForm.Controls.Add(AccountView)

        ' The numeric-looking fields are strings, so a header click sorts them as text: MKTPrice
        ' orders as "1.25", "3.10", "8.40" by character comparison, not by value.
        Dim Holdings As New MySortableBindingList(Of Class_Holding) From {
            New Class_Holding With {.AccountName = "Margin-CAD", .Symbol = "CA.ABC.V", .News = "", .NewsAge = 100,
                .Description = "ABC Minerals", .ExChange = "CA", .Status = "Open", .TotalQty = "1000", .SettledQty = "1000",
                .AvgCost = "1.00", .MKTPrice = "1.25", .Change = "0.05", .PctChange = "4.17%", .MKTValue = "1250.00",
                .BookValue = "1000.00", .PLPerShare = "0.25", .PLUnrealized = "$250.00", .PctgOfPF = "25%", .Reason = "Breakout"},
            New Class_Holding With {.AccountName = "Cash-USD", .Symbol = "US.XYZ", .News = "", .NewsAge = 100,
                .Description = "XYZ Corp", .ExChange = "US", .Status = "Open", .TotalQty = "200", .SettledQty = "200",
                .AvgCost = "10.00", .MKTPrice = "8.40", .Change = "-0.30", .PctChange = "-3.45%", .MKTValue = "1680.00",
                .BookValue = "2000.00", .PLPerShare = "-1.60", .PLUnrealized = "-$320.00", .PctgOfPF = "34%", .Reason = "Earnings"},
            New Class_Holding With {.AccountName = "Margin-CAD", .Symbol = "CA.DEF.TO", .News = "Drill results released", .NewsAge = 1,
                .Description = "DEF Gold", .ExChange = "CA", .Status = "Open", .TotalQty = "500", .SettledQty = "500",
                .AvgCost = "3.10", .MKTPrice = "3.10", .Change = "0.00", .PctChange = "0.00%", .MKTValue = "1550.00",
                .BookValue = "1550.00", .PLPerShare = "0.00", .PLUnrealized = "$0.00", .PctgOfPF = "41%", .Reason = "News"}}

        ' The second order is partly filled, 40 of 100 at 8.00, so both an unfilled and a partly
        ' filled order show in the grid.
        Dim Orders As New MySortableBindingList(Of Class_Order) From {
            New Class_Order With {.AccountName = "Margin-CAD", .Symbol = "CA.ABC.V", .News = "", .NewsAge = 100, .ExChange = "CA",
                .OrderAction = "Sell", .OrderType = "Limit", .Duration = "Day", .OrderPrice = "1.40", .QtyOrder = "500",
                .QtyFilled = "0", .AvgFilledPrice = "", .OrderStatus = "Open", .OrderExpireDate = "2026-12-15",
                .OrderSubmitTime = "2026-12-15 09:31", .OrderIdBroker = "A1001", .Reason = "Target"},
            New Class_Order With {.AccountName = "Cash-USD", .Symbol = "US.XYZ", .News = "Guidance cut", .NewsAge = 2, .ExChange = "US",
                .OrderAction = "Buy", .OrderType = "Limit", .Duration = "GTC", .OrderPrice = "8.00", .QtyOrder = "100",
                .QtyFilled = "40", .AvgFilledPrice = "8.00", .OrderStatus = "PartFilled", .OrderExpireDate = "2027-01-15",
                .OrderSubmitTime = "2026-12-15 10:02", .OrderIdBroker = "B2002", .Reason = "Average down"}}

        ' Binding MySortableBindingList rather than a plain list is what lets a header click sort
        ' the grids, because it reports that it supports sorting.
        AccountView.DgvHolding.DataSource = Holdings
        AccountView.dgvOrderStatus.DataSource = Orders
        ' Application.Run shows MainForm and pumps its messages until the window closes, so Main
        ' returns only then.
        Application.Run(MainForm)
    End Sub

    ''' <summary>
    ''' Each order message the control raises is added to its activity list and also written to the
    ''' console.
    ''' </summary>
    Private Sub AccountView_PlaceOrder(ToPlaceOrderStr As String) Handles AccountView.PlaceOrder
        AccountView.ListBoxEvents.Items.Add(ToPlaceOrderStr)
        Console.WriteLine(ToPlaceOrderStr)
    End Sub
End Module
