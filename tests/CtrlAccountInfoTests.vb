Imports System.Reflection

''' <summary>
''' What the account view does, run on a shown CtrlAccountInfo bound to MySortableBindingList lists as
''' a host binds it. Grid events are raised through the grid's own On... methods.
''' </summary>
Public Class CtrlAccountInfoTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of the class for each Fact, so every test gets its own form,
    ''' control and lists, and Dispose closes them after it.
    ''' </summary>
    Private ReadOnly Host As New Form With {.Width = 1600, .Height = 900}
    Private WithEvents View As New CtrlAccountInfo With {.Dock = DockStyle.Fill}
    ''' <summary>
    ''' The rows cover each colour case: P/L "$1,250.00" positive with per-share "-0.25", "-$320.00"
    ''' negative with "n/a", "0.00", and one row with nothing set; NewsAge 1, 3, 10 and 11 give the
    ''' four news colours asserted below.
    ''' </summary>
    Private ReadOnly Holdings As New MySortableBindingList(Of Class_Holding) From {
        New Class_Holding With {.AccountName = "M1", .Symbol = "CA.ABC.V", .ExChange = "CA", .MKTPrice = "1.25", .TotalQty = "1000",
                                .PLUnrealized = "$1,250.00", .PLPerShare = "-0.25", .NewsAge = 1},
        New Class_Holding With {.AccountName = "C2", .Symbol = "US.XYZ", .ExChange = "US", .MKTPrice = "8.40", .TotalQty = "200",
                                .PLUnrealized = "-$320.00", .PLPerShare = "n/a", .NewsAge = 3},
        New Class_Holding With {.AccountName = "M1", .Symbol = "CA.DEF.TO", .ExChange = "CA", .MKTPrice = "3.10", .TotalQty = "500",
                                .PLUnrealized = "0.00", .NewsAge = 10},
        New Class_Holding With {.AccountName = "C2", .Symbol = "US.BLANK", .NewsAge = 11}}
    ''' <summary>
    ''' Row 0 is unfilled (0 of 500); row 1 is partly filled (40 of 100 at 12.5), which the
    ''' filled-info and message tests rely on.
    ''' </summary>
    Private ReadOnly Orders As New MySortableBindingList(Of Class_Order) From {
        New Class_Order With {.AccountName = "M1", .Symbol = "CA.ABC.V", .NewsAge = 2, .OrderAction = "Sell", .OrderType = "Limit",
                              .Duration = "Day", .OrderPrice = "1.40", .QtyOrder = "500", .QtyFilled = "0", .OrderStatus = "Open",
                              .OrderExpireDate = "2026-12-15", .OrderSubmitTime = "09:31", .OrderIdBroker = "A1", .Reason = "Target"},
        New Class_Order With {.AccountName = "C2", .Symbol = "US.XYZ", .NewsAge = 100, .OrderAction = "Buy", .OrderType = "Limit",
                              .Duration = "GTC", .OrderPrice = "12.5", .QtyOrder = "100", .QtyFilled = "40", .AvgFilledPrice = "12.5",
                              .OrderStatus = "PartFilled", .OrderExpireDate = "2027-01-15", .OrderSubmitTime = "10:02",
                              .OrderIdBroker = "B2", .Reason = "Dip"}}
    ''' <summary>
    ''' Collects every PlaceOrder string in the order the control raises them.
    ''' </summary>
    Private ReadOnly Placed As New List(Of String)

    Public Sub New()
        Host.Controls.Add(View)
        View.DgvHolding.DataSource = Holdings
        View.dgvOrderStatus.DataSource = Orders
        Host.Show()
        ' Showing the form and pumping its pending messages lets the grids build their rows from
        ' the bound lists before any test reads them.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Close()
        Host.Dispose()
    End Sub

    Private Sub View_PlaceOrder(ToPlaceOrderStr As String) Handles View.PlaceOrder
        Placed.Add(ToPlaceOrderStr)
    End Sub

    ''' <summary>Raises a grid's mouse event (CellMouseDown, CellMouseClick, ColumnHeaderMouseClick) as a press would.</summary>
    Private Shared Sub Mouse(Grid As DataGridView, EventName As String, Column As String, Row As Integer, Optional Button As MouseButtons = MouseButtons.Left)
        ' Row -1 addresses the header row; the column is looked up by name, so a wrong name throws
        ' before anything is raised.
        Dim Args As New DataGridViewCellMouseEventArgs(Grid.Columns(Column).Index, Row, 1, 1, New MouseEventArgs(Button, 1, 1, 1, 0))
        ' The On... method is protected, so it is found and called by reflection; it raises the
        ' event as a real press would, and a misspelt EventName makes GetMethod give Nothing and
        ' Invoke throw.
        GetType(DataGridView).GetMethod("On" & EventName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Grid, {Args})
    End Sub

    ''' <summary>Opens a grid's context menu with the message a right click or the menu key sends.</summary>
    Private Shared Sub OpenMenu(Grid As DataGridView)
        Const WM_CONTEXTMENU As Integer = &H7B
        ' An lParam of -1 is the keyboard form of WM_CONTEXTMENU, which carries no screen point.
        Dim Msg As Message = Message.Create(Grid.Handle, WM_CONTEXTMENU, Grid.Handle, New IntPtr(-1))
        ' WndProc is protected, so it is invoked by reflection; the grid then handles the message
        ' as it would a real one and shows its context menu.
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Grid, {Msg})
    End Sub

    Private Function Formatted(Grid As DataGridView, Row As Integer, Column As String) As DataGridViewCell
        Dim Cell As DataGridViewCell = Grid.Rows(Row).Cells(Column)
        ' Reading FormattedValue makes the grid format the cell and raise CellFormatting, so a
        ' style set there is in place before the test reads it; the value itself is discarded.
        Dim Unused As Object = Cell.FormattedValue
        Return Cell
    End Function

    Private Function Symbols() As String()
        ' Reads the symbols in the row order the grid shows, which after a sort follows the
        ' reordered list.
        Return View.DgvHolding.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ColSymbol").Value)).ToArray()
    End Function

    <Fact>
    Public Sub HoldingsShowProfitLossAndNewsColours()
        Assert.Equal(4, View.DgvHolding.Rows.Count)
        Dim DefaultFore As Color = View.DgvHolding.RowsDefaultCellStyle.ForeColor
        Dim DefaultBack As Color = View.DgvHolding.RowsDefaultCellStyle.BackColor
        ' Row 0 shows "$1,250.00" in green and "-0.25" in red, so the sign is read despite the
        ' currency sign and thousands separator.
        Assert.Equal(Color.Green, Formatted(View.DgvHolding, 0, "ColPL").Style.ForeColor)
        Assert.Equal(Color.Red, View.DgvHolding.Rows(0).Cells("ColPLPerShare").Style.ForeColor)
        Assert.Equal(Color.Red, Formatted(View.DgvHolding, 1, "ColPL").Style.ForeColor)
        ' "n/a" per share and "0.00" P/L are expected to keep the default colour rather than green
        ' or red.
        Assert.Equal(DefaultFore, View.DgvHolding.Rows(1).Cells("ColPLPerShare").Style.ForeColor)
        Assert.Equal(DefaultFore, Formatted(View.DgvHolding, 2, "ColPL").Style.ForeColor)
        ' A holding whose P/L is not set yet shows blank, in the default colour.
        Assert.Equal(DefaultFore, Formatted(View.DgvHolding, 3, "ColPL").Style.ForeColor)
        Assert.Equal(DefaultFore, View.DgvHolding.Rows(3).Cells("ColPLPerShare").Style.ForeColor)
        ' NewsAge 1, 3, 10 and 11 map to Brown, DarkOrange, DarkGreen and the default back colour.
        Assert.Equal({Color.Brown, Color.DarkOrange, Color.DarkGreen, DefaultBack},
                     Enumerable.Range(0, 4).Select(Function(i) View.DgvHolding.Rows(i).Cells("ColNews").Style.BackColor))
    End Sub

    <Fact>
    Public Sub HeaderClickSortsHoldingsAndTogglesDirection()
        ' Column index with row -1 is a header click; the first click sorts ascending by Symbol as
        ' text.
        Mouse(View.DgvHolding, "ColumnHeaderMouseClick", "ColSymbol", -1)
        Assert.Equal({"CA.ABC.V", "CA.DEF.TO", "US.BLANK", "US.XYZ"}, Symbols())
        Assert.Equal(SortOrder.Ascending, View.ColSymbol.HeaderCell.SortGlyphDirection)
        ' A second click on the same header reverses the order.
        Mouse(View.DgvHolding, "ColumnHeaderMouseClick", "ColSymbol", -1)
        Assert.Equal({"US.XYZ", "US.BLANK", "CA.DEF.TO", "CA.ABC.V"}, Symbols())
        Mouse(View.DgvHolding, "ColumnHeaderMouseClick", "ColPrice", -1)
        ' Price sorts as text, and the row with no price comes first because the default comparer
        ' puts Nothing before any value: blank, "1.25", "3.10", "8.40".
        Assert.Equal({"US.BLANK", "CA.ABC.V", "CA.DEF.TO", "US.XYZ"}, Symbols())
        ' Only the column last sorted keeps a glyph.
        Assert.Equal(SortOrder.None, View.ColSymbol.HeaderCell.SortGlyphDirection)
        Assert.Equal(SortOrder.Ascending, View.ColPrice.HeaderCell.SortGlyphDirection)
    End Sub

    <Fact>
    Public Sub OrdersShowFilledInfoAndNewsColours()
        Assert.Equal(2, View.dgvOrderStatus.Rows.Count)
        ' Row 0 has QtyFilled "0", so it shows no filled info; row 1 joins 40 and 12.5 as
        ' "40@$12.5".
        Assert.Equal("", Formatted(View.dgvOrderStatus, 0, "ColFilledInfo").FormattedValue)
        Assert.Equal("40@$12.5", Formatted(View.dgvOrderStatus, 1, "ColFilledInfo").FormattedValue)
        ' Order NewsAge 2 gives DarkOrange, while 100 keeps the default back colour.
        Assert.Equal(Color.DarkOrange, View.dgvOrderStatus.Rows(0).Cells("ColOrderNews").Style.BackColor)
        Assert.Equal(View.dgvOrderStatus.RowsDefaultCellStyle.BackColor, View.dgvOrderStatus.Rows(1).Cells("ColOrderNews").Style.BackColor)
    End Sub

    <Fact>
    Public Sub CancelButtonAndMenuPlaceCancelOfTheRowsOrder()
        ' The current cell picks the row the button acts on; the click on ColCancel of row 1
        ' should cancel order B2.
        View.dgvOrderStatus.CurrentCell = View.dgvOrderStatus.Rows(1).Cells("ColCancel")
        Mouse(View.dgvOrderStatus, "CellMouseClick", "ColCancel", 1)
        View.dgvOrderStatus.CurrentCell = View.dgvOrderStatus.Rows(0).Cells("ColOrderSymbol")
        ' The menu's Cancel then acts on row 0, the current row, giving the second expected
        ' message.
        OpenMenu(View.dgvOrderStatus)
        View.ToolStripCancelOrder.PerformClick()
        View.CxtMenuOrderStatus.Close()
        ' A row header click (column -1), as the grid of .NET reports it when row headers are shown; Mono's grid
        ' does not raise it, so the handler is called as the grid would.
        GetType(CtrlAccountInfo).GetMethod("dgvOrderStatus_CellMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(View,
            {View.dgvOrderStatus, New DataGridViewCellMouseEventArgs(-1, 1, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0))})
        ' Only two messages are expected, so the row header click adds none; the remaining
        ' quantity is derived as ordered less filled, 100 - 40 = 60 and 500 - 0 = 500.
        Assert.Equal({"Cancel,C2,B2,US.XYZ,,,Buy,Limit,GTC,12.5,100,40,60,10:02,PartFilled,2027-01-15,Dip",
                      "Cancel,M1,A1,CA.ABC.V,,,Sell,Limit,Day,1.40,500,0,500,09:31,Open,2026-12-15,Target"}, Placed)
    End Sub

    <Fact>
    Public Sub ModifyMenuAndButtonPlaceModifyOfTheRowsOrder()
        ' Modify through the menu on row 1 and then through the ColModify button on row 1 must
        ' both give the same message.
        View.dgvOrderStatus.CurrentCell = View.dgvOrderStatus.Rows(1).Cells("ColOrderSymbol")
        OpenMenu(View.dgvOrderStatus)
        View.ToolStripModifyOrder.PerformClick()
        View.CxtMenuOrderStatus.Close()
        Mouse(View.dgvOrderStatus, "CellMouseClick", "ColModify", 1)
        Dim Expected As String = "Modify,C2,B2,US.XYZ,,,Buy,Limit,GTC,12.5,100,40,60,10:02,PartFilled,2027-01-15,Dip"
        Assert.Equal({Expected, Expected}, Placed)
    End Sub

    ''' <summary>Presses a holdings row (none: the menu opens below the rows), opens the holdings menu and clicks Buy or Sell, answering the quantity box.</summary>
    Private Function BuyOrSell(Item As ToolStripMenuItem, Row As Integer?, Answer As String) As String
        Dim Asked As String = Nothing
        ' A WinForms Timer ticks from the message loop, and the modal quantity box runs its own
        ' loop, so the tick fires while PerformClick is still blocked inside the box.
        Dim Answerer As New Timer With {.Interval = 100}
        AddHandler Answerer.Tick,
            Sub()
                ' The first open form with a TextBox directly on it is taken as the quantity box;
                ' the host form qualifies not, since its only direct child is the view.
                For Each f As Form In Application.OpenForms
                    Dim Box As TextBox = f.Controls.OfType(Of TextBox).FirstOrDefault()
                    If Box Is Nothing Then Continue For
                    Answerer.Stop()
                    ' Asked keeps the quantity the box was pre-filled with, before the answer
                    ' replaces it.
                    Asked = Box.Text
                    Box.Text = Answer
                    ' Clicking OK closes the modal box, which lets PerformClick return.
                    f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                    Exit For
                Next
            End Sub
        ' A right press on a row chooses the holdings row; with Nothing no press is made, so the
        ' menu acts on the row chosen before.
        If Row.HasValue Then Mouse(View.DgvHolding, "CellMouseDown", "ColSymbol", Row.Value, MouseButtons.Right)
        OpenMenu(View.DgvHolding)
        Answerer.Start()
        Item.PerformClick()
        ' Disposing the timer stops it even when no box appeared, so it cannot answer a later
        ' test's box.
        Answerer.Dispose()
        View.CxtMenuHoldings.Close()
        Return Asked
    End Function

    <Fact>
    Public Sub BuyAndSellAskTheQuantityOfThePressedRow()
        ' Row 2 holds 500 shares, which pre-fill the box; the answer 300 becomes the quantity.
        Assert.Equal("500", BuyOrSell(View.BuyToolStripMenuItem, 2, "300"))
        Assert.Equal("200", BuyOrSell(View.SellToolStripMenuItem, 1, "150"))
        ' New orders carry the exchange and the market price of the row, with 0 filled and the
        ' whole quantity remaining.
        Assert.Equal({"New,M1,,CA.DEF.TO,CA,,Buy,,,3.10,300,0,300,,,,", "New,C2,,US.XYZ,US,,Sell,,,8.40,150,0,150,,,,"}, Placed)
        ' An empty answer and "0" are expected to place nothing, which the count of 2 below
        ' confirms.
        BuyOrSell(View.SellToolStripMenuItem, 0, "")
        BuyOrSell(View.BuyToolStripMenuItem, 0, "0")
        ' A press on an order row does not change the holdings row that the menu acts on.
        Mouse(View.dgvOrderStatus, "CellMouseDown", "ColOrderSymbol", 1)
        Mouse(View.dgvOrderStatus, "CellMouseClick", "ColOrderSymbol", 1)
        ' The last holdings row pressed was row 0, with 1000 shares, so the box pre-fills 1000
        ' despite the order-grid presses.
        Assert.Equal("1000", BuyOrSell(View.BuyToolStripMenuItem, Nothing, ""))
        Assert.Equal(2, Placed.Count)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheActivityList()
        ' Items are added straight to the list so the Clear button is tested apart from any order
        ' message.
        View.ListBoxEvents.Items.AddRange({"one", "two"})
        View.BtnClearActivity.PerformClick()
        Assert.Empty(View.ListBoxEvents.Items)
    End Sub
End Class
