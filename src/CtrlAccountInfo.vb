' A user control that shows an account's holdings and order-status grids and turns user actions on
' them into order messages. Buy and Sell on the holdings context menu go through GetNewOrderInfo,
' while the Modify and Cancel buttons or menu items on the order grid go through
' PlaceCurrentRowOrder. Both paths fill a Class_Order and pass it to RaisePlaceOrder, which
' flattens it into one comma-joined string and raises PlaceOrder. Mouse handlers share RowClicked
' and DragDropMouseDown across the press, move and release events, and header clicks keep the last
' sort column and direction between calls.
Imports System.ComponentModel
Public Class CtrlAccountInfo
    ''' <summary>
    ''' Turns double buffering on or off for a grid, so repaints during frequent data or formatting
    ''' updates are drawn off-screen first and flicker less.
    ''' </summary>
    Public Shared Sub DBufferDataGridView(ByRef dgv As DataGridView, setting As Boolean)
        Dim dgvType As Type = dgv.GetType()

        ' DoubleBuffered is a protected member of Control, so a lookup needs both the Instance and
        ' NonPublic flags; a public-only lookup would not find it.
        Dim pi As Reflection.PropertyInfo = dgvType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance _
                                                                Or Reflection.BindingFlags.NonPublic)
        pi.SetValue(dgv, setting, Nothing)
    End Sub
    ''' <summary>
    ''' The row of the last mouse press on the holdings grid, read by the Buy and Sell menu handlers.
    ''' It stays 0 until the first press, and a header press makes it negative.
    ''' </summary>
    Private RowClicked As Integer
    ''' <summary>
    ''' Sort column and direction from the last header click, read by the next header click to
    ''' decide between toggling and starting ascending.
    ''' </summary>
    Public _oldSortOrder As SortOrder
    Public _oldSortColumn As DataGridViewColumn
    ''' <summary>
    ''' Set by a left press on a data row and consumed by the first mouse move, so each press starts
    ''' at most one drag.
    ''' </summary>
    Public DragDropMouseDown As Boolean
    Public Sub New()
        InitializeComponent()
        DBufferDataGridView(DgvHolding, True)
        DBufferDataGridView(dgvOrderStatus, True)
        With DgvHolding
            ' With auto-generation off, only the designer's columns show, and each is filled from
            ' the bound item property named in its DataPropertyName.
            .AutoGenerateColumns = False
            ' Every name here must match a designer column, since an unknown name gives Nothing
            ' from Item and setting DataPropertyName on it would throw.
            .Columns.Item("ColAccountName").DataPropertyName = "AccountName"
            .Columns.Item("ColSymbol").DataPropertyName = "Symbol"
            .Columns.Item("ColNews").DataPropertyName = "News"
            .Columns.Item("ColNewsAge").DataPropertyName = "NewsAge"
            .Columns.Item("ColDescription").DataPropertyName = "Description"
            .Columns.Item("ColExChange").DataPropertyName = "ExChange"
            .Columns.Item("ColPrice").DataPropertyName = "MKTPrice"
            .Columns.Item("ColQty").DataPropertyName = "TotalQty"
            .Columns.Item("ColSettled").DataPropertyName = "SettledQty"
            .Columns.Item("ColStatus").DataPropertyName = "Status"
            .Columns.Item("ColAvgCost").DataPropertyName = "AvgCost"
            .Columns.Item("Col_Chg").DataPropertyName = "Change"
            .Columns.Item("Col_PctChg").DataPropertyName = "PctChange"
            .Columns.Item("ColMktValue").DataPropertyName = "MKTValue"
            .Columns.Item("ColBookValue").DataPropertyName = "BookValue"
            .Columns.Item("ColPL").DataPropertyName = "PLUnrealized"
            .Columns.Item("ColPLPerShare").DataPropertyName = "PLPerShare"
            .Columns.Item("ColReason").DataPropertyName = "Reason"
        End With


        'order status
        With dgvOrderStatus

            .AutoGenerateColumns = False
            .Columns.Item("ColOrderAccountName").DataPropertyName = "AccountName"
            .Columns.Item("ColOrderSymbol").DataPropertyName = "Symbol"
            .Columns.Item("ColOrderNews").DataPropertyName = "News"
            .Columns.Item("ColOrderNewsAge").DataPropertyName = "NewsAge"
            .Columns.Item("ColOrderExChange").DataPropertyName = "ExChange"
            .Columns.Item("ColOrderAction").DataPropertyName = "OrderAction"
            .Columns.Item("ColOrderType").DataPropertyName = "OrderType"
            .Columns.Item("ColOrderDuration").DataPropertyName = "Duration"
            .Columns.Item("ColOrderPrice").DataPropertyName = "OrderPrice"
            .Columns.Item("ColQtyOrder").DataPropertyName = "QtyOrder"
            .Columns.Item("ColFilledInfo").DataPropertyName = "FilledInfo"
            .Columns.Item("ColQtyFilled").DataPropertyName = "QtyFilled"
            .Columns.Item("ColAvgFilledPrice").DataPropertyName = "AvgFilledPrice"
            .Columns.Item("ColOrderExpireDate").DataPropertyName = "OrderExpireDate"
            .Columns.Item("ColSubmitTime").DataPropertyName = "OrderSubmitTime"
            .Columns.Item("ColOrderStatus").DataPropertyName = "OrderStatus"
            .Columns.Item("ColOrderID").DataPropertyName = "OrderIdBroker"
            ' These two columns show button text taken from the bound item; clicks on them are
            ' routed by dgvOrderStatus_CellMouseClick.
            .Columns.Item("ColModify").DataPropertyName = "ModifyButtonText"
            .Columns.Item("ColCancel").DataPropertyName = "CancelButtonText"
            .Columns.Item("ColOrderReason").DataPropertyName = "Reason"


        End With


    End Sub




    Private Sub ListAccountInfo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListAccountInfo.SelectedIndexChanged


    End Sub


    Private Sub CxtMenuOrders_Opening(sender As Object, e As CancelEventArgs)

    End Sub


    Private Sub ToolStripModifyOrder_Click(sender As Object, e As EventArgs) Handles ToolStripModifyOrder.Click
        Dim CurrentDgv As DataGridView
        ' SourceControl is the control the context menu was opened on, so the action applies to
        ' whichever grid the menu was shown over.
        CurrentDgv = CType(CxtMenuOrderStatus.SourceControl, DataGridView)

        If CurrentDgv.CurrentRow IsNot Nothing Then
            Dim CurrentRow As DataGridViewRow = CurrentDgv.CurrentRow
            PlaceCurrentRowOrder("Modify", CurrentRow)
        End If


    End Sub

    Private Sub dgvOrderStatus_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles dgvOrderStatus.CellMouseClick
        Dim CurrentRow As DataGridViewRow
        ' A negative row or column index means a header click.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return

        CurrentRow = dgvOrderStatus.Rows(e.RowIndex)

        If e.RowIndex < 0 Then
            GoTo ExitSub
        Else

            ' The order is taken from the grid's current row, not looked up from e.RowIndex.
            CurrentRow = dgvOrderStatus.CurrentRow

            ' Only clicks in the Modify or Cancel column act; a click in any other column does
            ' nothing.
            If dgvOrderStatus.Columns(e.ColumnIndex).Name = "ColModify" Then
                PlaceCurrentRowOrder("Modify", CurrentRow)
            ElseIf dgvOrderStatus.Columns(e.ColumnIndex).Name = "ColCancel" Then
                CancelCurrentRowOrder(CurrentRow)
            End If
        End If

ExitSub:

    End Sub

    Public Sub CancelCurrentRowOrder(ByRef CurrentRow As DataGridViewRow)
        ' Cancel takes the same path as Modify and differs only in the PlaceType text.
        PlaceCurrentRowOrder("Cancel", CurrentRow)
    End Sub

    ''' <summary>
    ''' This reads the order of an order grid row and hands it on with PlaceType "Cancel" or
    ''' "Modify". ExChange and SubExChange are not read from the row.
    ''' </summary>
    Private Sub PlaceCurrentRowOrder(PlaceType As String, ByRef CurrentRow As DataGridViewRow)
        Dim Order As New Class_Order

        With CurrentRow

            Order.PlaceType = PlaceType ' action will pass to account gateway and get corralated gateway based on .AccountName
            ' Each cell read with ToString here expects a value, since an empty cell holds Nothing
            ' and ToString on it throws.
            Order.AccountName = .Cells("ColOrderAccountName").Value.ToString
            Order.OrderIdBroker = .Cells("ColOrderId").Value.ToString
            Order.Symbol = .Cells("ColOrderSymbol").Value.ToString.Trim
            Order.OrderAction = .Cells("ColOrderAction").Value.ToString
            Order.OrderType = .Cells("ColOrderType").Value.ToString

            Order.Duration = .Cells("ColOrderDuration").Value.ToString
            Order.OrderPrice = .Cells("ColOrderPrice").Value
            Order.QtyOrder = .Cells("ColQtyOrder").Value
            Order.QtyFilled = .Cells("ColQtyFilled").Value
            ' Remaining quantity is worked out here, not read from the grid: an order of 100 with
            ' 40 filled gives 60.
            Order.QtyRemain = Order.QtyOrder - Order.QtyFilled
            Order.OrderSubmitTime = .Cells("ColSubmitTime").Value.ToString
            Order.OrderStatus = .Cells("ColOrderStatus").Value.ToString
            Order.OrderExpireDate = .Cells("ColOrderExpireDate").Value.ToString
            Order.Reason = .Cells("ColOrderReason").Value.ToString

        End With

        RaisePlaceOrder(Order)
    End Sub

    ''' <summary>
    ''' This builds a comma-joined order message in a fixed field order. Listeners of PlaceOrder
    ''' rely on that order.
    ''' </summary>
    Private Sub RaisePlaceOrder(Order As Class_Order)
        ' The message has 17 fields, in this order: PlaceType, AccountName, OrderIdBroker, Symbol,
        ' ExChange, SubExChange, OrderAction, OrderType, Duration, OrderPrice, QtyOrder,
        ' QtyFilled, QtyRemain, OrderSubmitTime, OrderStatus, OrderExpireDate and Reason.
        Dim ToPlaceOrderStr As String = "", comma As String = ","

        With Order

            ToPlaceOrderStr = .PlaceType & comma & .AccountName & comma & .OrderIdBroker & comma & .Symbol & comma &
                              .ExChange & comma & .SubExChange & comma & .OrderAction & comma & .OrderType & comma &
                              .Duration & comma & .OrderPrice & comma & .QtyOrder & comma & .QtyFilled & comma &
                              .QtyRemain & comma & .OrderSubmitTime & comma & .OrderStatus & comma & .OrderExpireDate & _
                              comma & .Reason

        End With

        ' Whoever handles PlaceOrder receives only the flattened string, not the Class_Order
        ' object.
        RaiseEvent PlaceOrder(ToPlaceOrderStr)

    End Sub

    Public Event PlaceOrder(ToPlaceOrderStr As String)
    Private Sub dgvHolding_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) _
        Handles DgvHolding.CellFormatting

        Dim PLValue As Single

        ' The formatting event fires for each cell, so every call restyles the P/L and news cells
        ' of the whole row. Concatenating "" turns a Nothing value into an empty string before
        ' Replace runs.
        Dim strPL As String = DgvHolding.Rows(e.RowIndex).Cells("ColPL").Value & ""
        ' "$" and "," are stripped so Val can read the number. For example, "$-1,234.50" becomes
        ' "-1234.50", which is -1234.5 and shows red. Text with no leading number, or a value not
        ' set yet (blank, read as ""), reads as 0 and keeps the default colour.
        strPL = strPL.Replace("$", "").Replace(",", "")
        PLValue = Val(strPL)

        If PLValue > 0 Then
            DgvHolding.Rows(e.RowIndex).Cells("ColPL").Style.ForeColor = Color.Green
        ElseIf PLValue < 0 Then
            DgvHolding.Rows(e.RowIndex).Cells("ColPL").Style.ForeColor = Color.Red
        Else
            DgvHolding.Rows(e.RowIndex).Cells("ColPL").Style.ForeColor = DgvHolding.RowsDefaultCellStyle.ForeColor
        End If

        ' The per-share P/L cell is coloured by the same rule as the total P/L cell.
        strPL = DgvHolding.Rows(e.RowIndex).Cells("ColPLPerShare").Value & ""
        strPL = strPL.Replace("$", "").Replace(",", "")
        PLValue = Val(strPL)

        If PLValue > 0 Then
            DgvHolding.Rows(e.RowIndex).Cells("ColPLPerShare").Style.ForeColor = Color.Green
        ElseIf PLValue < 0 Then
            DgvHolding.Rows(e.RowIndex).Cells("ColPLPerShare").Style.ForeColor = Color.Red
        Else
            DgvHolding.Rows(e.RowIndex).Cells("ColPLPerShare").Style.ForeColor = DgvHolding.RowsDefaultCellStyle.ForeColor
        End If


        ' News age picks the news cell background: 0 or 1 gives brown, 2 to 3 dark orange, 4 to 10
        ' dark green, and anything older the default row colour. For example, 5 gives dark green,
        ' while 11 gives the default.
        Dim NewsAge As Integer = DgvHolding.Rows(e.RowIndex).Cells("ColNewsAge").Value
        Dim myColor As Color

        If NewsAge <= 1 Then
            myColor = Color.Brown
        ElseIf NewsAge > 1 And NewsAge <= 3 Then
            myColor = Color.DarkOrange
        ElseIf NewsAge > 3 And NewsAge <= 10 Then
            myColor = Color.DarkGreen
        Else
            myColor = DgvHolding.RowsDefaultCellStyle.BackColor
        End If

        DgvHolding.Rows(e.RowIndex).Cells("ColNews").Style.BackColor = myColor

        ' A tooltip is only set for news aged 10 or less; an older row keeps whatever tooltip it
        ' had before.
        If NewsAge <= 10 Then
            DgvHolding.Rows(e.RowIndex).Cells("ColNews").ToolTipText = DgvHolding.Rows(e.RowIndex).Cells(
                "ColNews").Value
        End If

        ' Making the selection colours equal the normal colours keeps the green, red and news
        ' colours visible on selected rows instead of the selection highlight.
        e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor
        e.CellStyle.SelectionBackColor = e.CellStyle.BackColor

    End Sub

    Private Sub dgvHolding_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles DgvHolding.ColumnHeaderMouseClick
        Dim newColumn As DataGridViewColumn = DgvHolding.Columns(e.ColumnIndex)
        Dim newSortOrder As SortOrder = SortOrder.Ascending

        ' Clicking the same column again flips the direction, and clicking a different column
        ' starts ascending. For example, clicking Symbol twice sorts ascending and then
        ' descending, and clicking Price next sorts Price ascending.
        If Not _oldSortColumn Is Nothing Then
            If _oldSortColumn Is newColumn Then
                If _oldSortOrder = SortOrder.Ascending Then
                    newSortOrder = SortOrder.Descending
                Else
                    newSortOrder = SortOrder.Ascending
                End If
            Else
                newSortOrder = SortOrder.Ascending
                ' The previous column's arrow is cleared so that only one header shows a sort
                ' glyph.
                _oldSortColumn.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        End If

        Select Case newSortOrder
            Case SortOrder.Ascending
                DgvHolding.Sort(newColumn, System.ComponentModel.ListSortDirection.Ascending)
            Case SortOrder.Descending
                DgvHolding.Sort(newColumn, System.ComponentModel.ListSortDirection.Descending)
        End Select

        ' The arrow and the stored state are updated after sorting, so the next click compares
        ' against this column and direction.
        newColumn.HeaderCell.SortGlyphDirection = newSortOrder
        _oldSortColumn = newColumn
        _oldSortOrder = newSortOrder
    End Sub

    Private Sub DgvOrderStatus_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) _
        Handles dgvOrderStatus.CellFormatting
        ' The order grid uses the same age bands and tooltip rule as the holdings grid.
        Dim NewsAge As Integer = dgvOrderStatus.Rows(e.RowIndex).Cells("ColOrderNewsAge").Value
        Dim myColor As Color

        If NewsAge <= 1 Then
            myColor = Color.Brown
        ElseIf NewsAge > 1 And NewsAge <= 3 Then
            myColor = Color.DarkOrange
        ElseIf NewsAge > 3 And NewsAge <= 10 Then
            myColor = Color.DarkGreen
        Else
            myColor = dgvOrderStatus.RowsDefaultCellStyle.BackColor
        End If

        dgvOrderStatus.Rows(e.RowIndex).Cells("ColOrderNews").Style.BackColor = myColor

        If NewsAge <= 10 Then
            dgvOrderStatus.Rows(e.RowIndex).Cells("ColOrderNews").ToolTipText = dgvOrderStatus.Rows(e.RowIndex).Cells(
                "ColOrderNews").Value
        End If
    End Sub

    Private Sub DgvHolding_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles dgvOrderStatus.CellMouseMove, DgvHolding.CellMouseMove

        Dim strSymbol As String
        Dim dgv As DataGridView

        ' Both grids share this handler, so a drag can start from either one, but only after a
        ' left press on a data row has set the flag.
        If DragDropMouseDown Then
            If e.RowIndex >= 0 Then
                dgv = CType(sender, DataGridView)
                ' The dragged text is the trimmed value in the cell at column index 1 of the row
                ' under the mouse.
                strSymbol = dgv.Item(1, e.RowIndex).Value.ToString.Trim
                ' DoDragDrop returns only when the drag ends, so the flag is cleared after the
                ' drop completes or is cancelled.
                dgv.DoDragDrop(strSymbol, DragDropEffects.Copy)
                DragDropMouseDown = False
            End If
        End If
    End Sub

    Private Sub DgvHolding_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles dgvOrderStatus.CellMouseDown, DgvHolding.CellMouseDown

        ' Only presses on the holdings grid update RowClicked, because the Buy and Sell handlers
        ' index holdings rows with it.
        If sender Is DgvHolding Then RowClicked = e.RowIndex
        If e.RowIndex >= 0 Then
            If e.Button = MouseButtons.Left Then
                DragDropMouseDown = True
            End If
        End If
    End Sub

    Private Sub DgvHolding_CellMouseUp(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles dgvOrderStatus.CellMouseUp, DgvHolding.CellMouseUp
        ' Releasing the button without moving clears the flag, so a plain click never starts a
        ' drag on a later move.
        DragDropMouseDown = False
    End Sub

    Private Sub BtnClearActivity_Click(sender As Object, e As EventArgs) Handles BtnClearActivity.Click
        ListBoxEvents.Items.Clear()
    End Sub

    Private Sub ToolStripCancelOrder_Click(sender As Object, e As EventArgs) Handles ToolStripCancelOrder.Click
        Dim CurrentDgv As DataGridView
        CurrentDgv = CType(CxtMenuOrderStatus.SourceControl, DataGridView)

        If CurrentDgv.CurrentRow IsNot Nothing Then
            CancelCurrentRowOrder(CurrentDgv.CurrentRow)
        End If
    End Sub

    Private Sub BUYToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BuyToolStripMenuItem.Click
        Dim CurrentDgv As DataGridView = CType(CxtMenuHoldings.SourceControl, DataGridView)

        ' The row is the one last pressed with any mouse button, which includes the right click
        ' that opens the menu.
        If RowClicked >= 0 Then
            GetNewOrderInfo("Buy", CurrentDgv.Rows(RowClicked), Me.Left, Me.Top)
        End If

    End Sub

    Private Sub SELLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SellToolStripMenuItem.Click
        Dim CurrentDgv As DataGridView
        CurrentDgv = CType(CxtMenuHoldings.SourceControl, DataGridView)

        If RowClicked >= 0 Then
            GetNewOrderInfo("Sell", CurrentDgv.Rows(RowClicked), Me.Left, Me.Top)
        End If

    End Sub


    ''' <summary>
    ''' Asks the quantity of a new order for a holdings row, the row's quantity as the default. An
    ''' empty, zero or cancelled answer places nothing.
    ''' </summary>
    Public Sub GetNewOrderInfo(NewOrderAction As String, ByRef CurrentRow As DataGridViewRow, NewOrderWindowLeft As Long, NewOrderWindowTop As Long)
        Dim Qty As Single
        ' A new order has PlaceType "New" and takes its action, Buy or Sell, from the menu item
        ' that called it.
        Dim Order As New Class_Order With {.PlaceType = "New", .OrderAction = NewOrderAction}

        With CurrentRow
            ' Concatenating "" lets an empty cell give an empty string instead of throwing.
            Order.AccountName = .Cells("ColAccountName").Value & ""
            Order.Symbol = (.Cells("ColSymbol").Value & "").Trim
            Order.ExChange = .Cells("ColExChange").Value & ""
            Order.OrderPrice = .Cells("ColPrice").Value & ""
            ' The row's quantity is offered as the default answer. Val reads only the leading
            ' number, so "50 shares" gives 50 and "abc" gives 0.
            Qty = Val(InputBox(NewOrderAction & " " & Order.Symbol & ", quantity:", "New order",
                               .Cells("ColQty").Value & "", NewOrderWindowLeft, NewOrderWindowTop))
        End With
        If Qty = 0 Then Exit Sub

        ' Nothing is filled yet on a new order, so the remaining quantity equals the ordered
        ' quantity.
        Order.QtyOrder = Qty
        Order.QtyRemain = Qty
        RaisePlaceOrder(Order)
    End Sub



    Private Sub BtnClearActivity_Click_1(sender As Object, e As EventArgs) Handles BtnClearActivity.Click
        ListBoxEvents.Items.Clear()
    End Sub

    Private Sub ListBoxEvents_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ListBoxEvents.SelectedIndexChanged
    End Sub

    Private Sub DgvHolding_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) _
        Handles DgvHolding.CellContentClick
    End Sub

    Public WithEvents Dgv_Holding As DataGridView
    Public WithEvents Dgv_OrderStatus As DataGridView
End Class
