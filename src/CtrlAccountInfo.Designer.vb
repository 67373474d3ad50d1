<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrlAccountInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ListAccountInfo = New System.Windows.Forms.ListBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DgvHolding = New System.Windows.Forms.DataGridView()
        Me.CxtMenuHoldings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BuyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SellToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInWindow1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInWindow2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInWindows3ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeepThumbnailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.BtnClearActivity = New System.Windows.Forms.Button()
        Me.ListBoxEvents = New System.Windows.Forms.ListBox()
        Me.dgvOrderStatus = New System.Windows.Forms.DataGridView()
        Me.ColOrderAccountName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderSymbol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColCancel = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColOrderNews = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderNewsAge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderExChange = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderBidAsk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderAction = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderDuration = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColQtyOrder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColFilledInfo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColQtyFilled = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAvgFilledPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColModify = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ColOrderExpireDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSubmitTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColOrderID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CxtMenuOrderStatus = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripModifyOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripCancelOrder = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInWindow1ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInWindow2ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInWindows3ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeepThumbnailToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColReason = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPctOfPF = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPLPerShare = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColBookValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColMktValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PctChg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Chg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAvgCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSettled = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColStatus = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColExChange = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColNewsAge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColNews = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColSymbol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColAccountName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DgvHolding, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CxtMenuHoldings.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgvOrderStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CxtMenuOrderStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.ListAccountInfo)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer3.Size = New System.Drawing.Size(950, 1446)
        Me.SplitContainer3.SplitterDistance = 64
        Me.SplitContainer3.SplitterWidth = 5
        Me.SplitContainer3.TabIndex = 3
        '
        'ListAccountInfo
        '
        Me.ListAccountInfo.BackColor = System.Drawing.Color.Black
        Me.ListAccountInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListAccountInfo.ForeColor = System.Drawing.Color.White
        Me.ListAccountInfo.FormattingEnabled = True
        Me.ListAccountInfo.ItemHeight = 15
        Me.ListAccountInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListAccountInfo.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ListAccountInfo.Name = "ListAccountInfo"
        Me.ListAccountInfo.Size = New System.Drawing.Size(950, 64)
        Me.ListAccountInfo.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DgvHolding)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(950, 1377)
        Me.SplitContainer1.SplitterDistance = 571
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'DgvHolding
        '
        Me.DgvHolding.AllowUserToAddRows = False
        Me.DgvHolding.AllowUserToDeleteRows = False
        Me.DgvHolding.AllowUserToResizeRows = False
        Me.DgvHolding.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.DgvHolding.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvHolding.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColAccountName, Me.ColSymbol, Me.ColNews, Me.ColNewsAge, Me.ColDescription, Me.ColExChange, Me.ColStatus, Me.ColQty, Me.ColSettled, Me.ColAvgCost, Me.ColPrice, Me.Col_Chg, Me.Col_PctChg, Me.ColMktValue, Me.ColBookValue, Me.ColPLPerShare, Me.ColPL, Me.ColPctOfPF, Me.ColReason})
        Me.DgvHolding.ContextMenuStrip = Me.CxtMenuHoldings
        Me.DgvHolding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DgvHolding.GridColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.DgvHolding.Location = New System.Drawing.Point(0, 0)
        Me.DgvHolding.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.DgvHolding.Name = "DgvHolding"
        Me.DgvHolding.RowHeadersVisible = False
        Me.DgvHolding.RowHeadersWidth = 102
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.DgvHolding.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.DgvHolding.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DgvHolding.Size = New System.Drawing.Size(950, 571)
        Me.DgvHolding.TabIndex = 4
        '
        'CxtMenuHoldings
        '
        Me.CxtMenuHoldings.ImageScalingSize = New System.Drawing.Size(40, 40)
        Me.CxtMenuHoldings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BuyToolStripMenuItem, Me.SellToolStripMenuItem, Me.ShowInWindow1ToolStripMenuItem, Me.ShowInWindow2ToolStripMenuItem, Me.ShowInWindows3ToolStripMenuItem, Me.KeepThumbnailToolStripMenuItem})
        Me.CxtMenuHoldings.Name = "CxtMenuHoldings"
        Me.CxtMenuHoldings.Size = New System.Drawing.Size(175, 136)
        '
        'BuyToolStripMenuItem
        '
        Me.BuyToolStripMenuItem.Name = "BuyToolStripMenuItem"
        Me.BuyToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.BuyToolStripMenuItem.Text = "Buy"
        '
        'SellToolStripMenuItem
        '
        Me.SellToolStripMenuItem.Name = "SellToolStripMenuItem"
        Me.SellToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.SellToolStripMenuItem.Text = "Sell"
        '
        'ShowInWindow1ToolStripMenuItem
        '
        Me.ShowInWindow1ToolStripMenuItem.Name = "ShowInWindow1ToolStripMenuItem"
        Me.ShowInWindow1ToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ShowInWindow1ToolStripMenuItem.Text = "Show in Window_1"
        '
        'ShowInWindow2ToolStripMenuItem
        '
        Me.ShowInWindow2ToolStripMenuItem.Name = "ShowInWindow2ToolStripMenuItem"
        Me.ShowInWindow2ToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ShowInWindow2ToolStripMenuItem.Text = "Show in Window_2"
        '
        'ShowInWindows3ToolStripMenuItem
        '
        Me.ShowInWindows3ToolStripMenuItem.Name = "ShowInWindows3ToolStripMenuItem"
        Me.ShowInWindows3ToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.ShowInWindows3ToolStripMenuItem.Text = "Show in Window_3"
        '
        'KeepThumbnailToolStripMenuItem
        '
        Me.KeepThumbnailToolStripMenuItem.Name = "KeepThumbnailToolStripMenuItem"
        Me.KeepThumbnailToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.KeepThumbnailToolStripMenuItem.Text = "Keep Thumbnail"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.BtnClearActivity)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ListBoxEvents)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvOrderStatus)
        Me.SplitContainer2.Size = New System.Drawing.Size(950, 801)
        Me.SplitContainer2.SplitterDistance = 297
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'BtnClearActivity
        '
        Me.BtnClearActivity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClearActivity.Location = New System.Drawing.Point(884, 8)
        Me.BtnClearActivity.Name = "BtnClearActivity"
        Me.BtnClearActivity.Size = New System.Drawing.Size(44, 20)
        Me.BtnClearActivity.TabIndex = 1
        Me.BtnClearActivity.Text = "Clear"
        Me.BtnClearActivity.UseVisualStyleBackColor = True
        '
        'ListBoxEvents
        '
        Me.ListBoxEvents.BackColor = System.Drawing.Color.Black
        Me.ListBoxEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxEvents.ForeColor = System.Drawing.Color.White
        Me.ListBoxEvents.FormattingEnabled = True
        Me.ListBoxEvents.ItemHeight = 15
        Me.ListBoxEvents.Location = New System.Drawing.Point(0, 0)
        Me.ListBoxEvents.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ListBoxEvents.Name = "ListBoxEvents"
        Me.ListBoxEvents.Size = New System.Drawing.Size(950, 297)
        Me.ListBoxEvents.TabIndex = 0
        '
        'dgvOrderStatus
        '
        Me.dgvOrderStatus.AllowUserToAddRows = False
        Me.dgvOrderStatus.AllowUserToDeleteRows = False
        Me.dgvOrderStatus.AllowUserToResizeRows = False
        Me.dgvOrderStatus.BackgroundColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgvOrderStatus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrderStatus.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColOrderAccountName, Me.ColOrderSymbol, Me.ColCancel, Me.ColOrderNews, Me.ColOrderNewsAge, Me.ColOrderExChange, Me.ColOrderBidAsk, Me.ColOrderAction, Me.ColOrderType, Me.ColOrderDuration, Me.ColOrderPrice, Me.ColQtyOrder, Me.ColFilledInfo, Me.ColQtyFilled, Me.ColAvgFilledPrice, Me.ColOrderStatus, Me.ColModify, Me.ColOrderExpireDate, Me.ColSubmitTime, Me.ColOrderReason, Me.ColOrderID})
        Me.dgvOrderStatus.ContextMenuStrip = Me.CxtMenuOrderStatus
        Me.dgvOrderStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOrderStatus.GridColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.dgvOrderStatus.Location = New System.Drawing.Point(0, 0)
        Me.dgvOrderStatus.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.dgvOrderStatus.Name = "dgvOrderStatus"
        Me.dgvOrderStatus.RowHeadersVisible = False
        Me.dgvOrderStatus.RowHeadersWidth = 102
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.dgvOrderStatus.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvOrderStatus.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOrderStatus.Size = New System.Drawing.Size(950, 499)
        Me.dgvOrderStatus.TabIndex = 5
        '
        'ColOrderAccountName
        '
        Me.ColOrderAccountName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderAccountName.DataPropertyName = "AccountName"
        Me.ColOrderAccountName.Frozen = True
        Me.ColOrderAccountName.HeaderText = "AccountName"
        Me.ColOrderAccountName.MinimumWidth = 12
        Me.ColOrderAccountName.Name = "ColOrderAccountName"
        Me.ColOrderAccountName.Width = 109
        '
        'ColOrderSymbol
        '
        Me.ColOrderSymbol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderSymbol.DataPropertyName = "Symbol"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColOrderSymbol.DefaultCellStyle = DataGridViewCellStyle3
        Me.ColOrderSymbol.Frozen = True
        Me.ColOrderSymbol.HeaderText = "Symbol"
        Me.ColOrderSymbol.MinimumWidth = 12
        Me.ColOrderSymbol.Name = "ColOrderSymbol"
        Me.ColOrderSymbol.Width = 72
        '
        'ColCancel
        '
        Me.ColCancel.HeaderText = "Cancel"
        Me.ColCancel.MinimumWidth = 12
        Me.ColCancel.Name = "ColCancel"
        Me.ColCancel.ReadOnly = True
        Me.ColCancel.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColCancel.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColCancel.Width = 50
        '
        'ColOrderNews
        '
        Me.ColOrderNews.HeaderText = "News"
        Me.ColOrderNews.Name = "ColOrderNews"
        Me.ColOrderNews.Width = 50
        '
        'ColOrderNewsAge
        '
        Me.ColOrderNewsAge.HeaderText = "NewsAge"
        Me.ColOrderNewsAge.Name = "ColOrderNewsAge"
        Me.ColOrderNewsAge.Visible = False
        Me.ColOrderNewsAge.Width = 10
        '
        'ColOrderExChange
        '
        Me.ColOrderExChange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderExChange.DataPropertyName = "ExChange"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderExChange.DefaultCellStyle = DataGridViewCellStyle4
        Me.ColOrderExChange.HeaderText = "ExChange"
        Me.ColOrderExChange.MinimumWidth = 12
        Me.ColOrderExChange.Name = "ColOrderExChange"
        Me.ColOrderExChange.Width = 85
        '
        'ColOrderBidAsk
        '
        Me.ColOrderBidAsk.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderBidAsk.DefaultCellStyle = DataGridViewCellStyle5
        Me.ColOrderBidAsk.HeaderText = "Bid/Ask"
        Me.ColOrderBidAsk.MinimumWidth = 12
        Me.ColOrderBidAsk.Name = "ColOrderBidAsk"
        Me.ColOrderBidAsk.Visible = False
        '
        'ColOrderAction
        '
        Me.ColOrderAction.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderAction.DataPropertyName = "OrderAction"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderAction.DefaultCellStyle = DataGridViewCellStyle6
        Me.ColOrderAction.HeaderText = "Action"
        Me.ColOrderAction.MinimumWidth = 12
        Me.ColOrderAction.Name = "ColOrderAction"
        Me.ColOrderAction.Width = 67
        '
        'ColOrderType
        '
        Me.ColOrderType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderType.DataPropertyName = "OrderType"
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderType.DefaultCellStyle = DataGridViewCellStyle7
        Me.ColOrderType.HeaderText = "OrderType"
        Me.ColOrderType.MinimumWidth = 12
        Me.ColOrderType.Name = "ColOrderType"
        Me.ColOrderType.Width = 86
        '
        'ColOrderDuration
        '
        Me.ColOrderDuration.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderDuration.DataPropertyName = "Duration"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderDuration.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColOrderDuration.HeaderText = "GoodTill"
        Me.ColOrderDuration.MinimumWidth = 12
        Me.ColOrderDuration.Name = "ColOrderDuration"
        Me.ColOrderDuration.Width = 76
        '
        'ColOrderPrice
        '
        Me.ColOrderPrice.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderPrice.DataPropertyName = "OrderPrice"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderPrice.DefaultCellStyle = DataGridViewCellStyle9
        Me.ColOrderPrice.HeaderText = "Price"
        Me.ColOrderPrice.MinimumWidth = 12
        Me.ColOrderPrice.Name = "ColOrderPrice"
        Me.ColOrderPrice.Width = 58
        '
        'ColQtyOrder
        '
        Me.ColQtyOrder.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColQtyOrder.DataPropertyName = "QtyOrder"
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColQtyOrder.DefaultCellStyle = DataGridViewCellStyle10
        Me.ColQtyOrder.HeaderText = "Quantity"
        Me.ColQtyOrder.MinimumWidth = 12
        Me.ColQtyOrder.Name = "ColQtyOrder"
        Me.ColQtyOrder.Width = 78
        '
        'ColFilledInfo
        '
        Me.ColFilledInfo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColFilledInfo.DefaultCellStyle = DataGridViewCellStyle11
        Me.ColFilledInfo.HeaderText = "Filled"
        Me.ColFilledInfo.MinimumWidth = 12
        Me.ColFilledInfo.Name = "ColFilledInfo"
        Me.ColFilledInfo.Width = 60
        '
        'ColQtyFilled
        '
        Me.ColQtyFilled.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColQtyFilled.DataPropertyName = "QtyFilled"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColQtyFilled.DefaultCellStyle = DataGridViewCellStyle12
        Me.ColQtyFilled.HeaderText = "FilledQuantity"
        Me.ColQtyFilled.MinimumWidth = 12
        Me.ColQtyFilled.Name = "ColQtyFilled"
        Me.ColQtyFilled.Visible = False
        '
        'ColAvgFilledPrice
        '
        Me.ColAvgFilledPrice.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColAvgFilledPrice.DefaultCellStyle = DataGridViewCellStyle13
        Me.ColAvgFilledPrice.HeaderText = "AvgFilled"
        Me.ColAvgFilledPrice.MinimumWidth = 12
        Me.ColAvgFilledPrice.Name = "ColAvgFilledPrice"
        Me.ColAvgFilledPrice.Visible = False
        '
        'ColOrderStatus
        '
        Me.ColOrderStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderStatus.DataPropertyName = "OrderStatus"
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderStatus.DefaultCellStyle = DataGridViewCellStyle14
        Me.ColOrderStatus.HeaderText = "Status"
        Me.ColOrderStatus.MinimumWidth = 12
        Me.ColOrderStatus.Name = "ColOrderStatus"
        Me.ColOrderStatus.Width = 64
        '
        'ColModify
        '
        Me.ColModify.HeaderText = "Modify"
        Me.ColModify.MinimumWidth = 12
        Me.ColModify.Name = "ColModify"
        Me.ColModify.ReadOnly = True
        Me.ColModify.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColModify.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.ColModify.Visible = False
        Me.ColModify.Width = 50
        '
        'ColOrderExpireDate
        '
        Me.ColOrderExpireDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderExpireDate.DataPropertyName = "OrderExpireDate"
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColOrderExpireDate.DefaultCellStyle = DataGridViewCellStyle15
        Me.ColOrderExpireDate.HeaderText = "GoodTillDate"
        Me.ColOrderExpireDate.MinimumWidth = 12
        Me.ColOrderExpireDate.Name = "ColOrderExpireDate"
        '
        'ColSubmitTime
        '
        Me.ColSubmitTime.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColSubmitTime.DataPropertyName = "OrderSubmitTime"
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColSubmitTime.DefaultCellStyle = DataGridViewCellStyle16
        Me.ColSubmitTime.HeaderText = "SubmitDate"
        Me.ColSubmitTime.MinimumWidth = 12
        Me.ColSubmitTime.Name = "ColSubmitTime"
        Me.ColSubmitTime.Width = 94
        '
        'ColOrderReason
        '
        Me.ColOrderReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColOrderReason.DataPropertyName = "Reason"
        Me.ColOrderReason.HeaderText = "Reason"
        Me.ColOrderReason.MinimumWidth = 12
        Me.ColOrderReason.Name = "ColOrderReason"
        '
        'ColOrderID
        '
        Me.ColOrderID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColOrderID.DataPropertyName = "OrderIdBroker"
        Me.ColOrderID.HeaderText = "OrderID"
        Me.ColOrderID.MinimumWidth = 12
        Me.ColOrderID.Name = "ColOrderID"
        Me.ColOrderID.ReadOnly = True
        Me.ColOrderID.Width = 73
        '
        'CxtMenuOrderStatus
        '
        Me.CxtMenuOrderStatus.ImageScalingSize = New System.Drawing.Size(40, 40)
        Me.CxtMenuOrderStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripModifyOrder, Me.ToolStripCancelOrder, Me.ShowInWindow1ToolStripMenuItem1, Me.ShowInWindow2ToolStripMenuItem1, Me.ShowInWindows3ToolStripMenuItem1, Me.KeepThumbnailToolStripMenuItem1})
        Me.CxtMenuOrderStatus.Name = "CxtMenuOrders"
        Me.CxtMenuOrderStatus.Size = New System.Drawing.Size(180, 136)
        '
        'ToolStripModifyOrder
        '
        Me.ToolStripModifyOrder.Name = "ToolStripModifyOrder"
        Me.ToolStripModifyOrder.Size = New System.Drawing.Size(179, 22)
        Me.ToolStripModifyOrder.Text = "Modify"
        '
        'ToolStripCancelOrder
        '
        Me.ToolStripCancelOrder.Name = "ToolStripCancelOrder"
        Me.ToolStripCancelOrder.Size = New System.Drawing.Size(179, 22)
        Me.ToolStripCancelOrder.Text = "Cancel"
        '
        'ShowInWindow1ToolStripMenuItem1
        '
        Me.ShowInWindow1ToolStripMenuItem1.Name = "ShowInWindow1ToolStripMenuItem1"
        Me.ShowInWindow1ToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.ShowInWindow1ToolStripMenuItem1.Text = "Show in Window_1"
        '
        'ShowInWindow2ToolStripMenuItem1
        '
        Me.ShowInWindow2ToolStripMenuItem1.Name = "ShowInWindow2ToolStripMenuItem1"
        Me.ShowInWindow2ToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.ShowInWindow2ToolStripMenuItem1.Text = "Show in Window_2"
        '
        'ShowInWindows3ToolStripMenuItem1
        '
        Me.ShowInWindows3ToolStripMenuItem1.Name = "ShowInWindows3ToolStripMenuItem1"
        Me.ShowInWindows3ToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.ShowInWindows3ToolStripMenuItem1.Text = "Show in Windows_3"
        '
        'KeepThumbnailToolStripMenuItem1
        '
        Me.KeepThumbnailToolStripMenuItem1.Name = "KeepThumbnailToolStripMenuItem1"
        Me.KeepThumbnailToolStripMenuItem1.Size = New System.Drawing.Size(179, 22)
        Me.KeepThumbnailToolStripMenuItem1.Text = "Keep Thumbnail"
        '
        'ColReason
        '
        Me.ColReason.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColReason.DataPropertyName = "Reason"
        Me.ColReason.HeaderText = "Reason"
        Me.ColReason.MinimumWidth = 12
        Me.ColReason.Name = "ColReason"
        '
        'ColPctOfPF
        '
        Me.ColPctOfPF.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColPctOfPF.DataPropertyName = "PctgOfPF"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColPctOfPF.DefaultCellStyle = DataGridViewCellStyle17
        Me.ColPctOfPF.HeaderText = "PctgOfPortfolio"
        Me.ColPctOfPF.MinimumWidth = 12
        Me.ColPctOfPF.Name = "ColPctOfPF"
        Me.ColPctOfPF.Width = 115
        '
        'ColPL
        '
        Me.ColPL.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColPL.DataPropertyName = "PLUnrealized"
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColPL.DefaultCellStyle = DataGridViewCellStyle18
        Me.ColPL.HeaderText = "GainLoss"
        Me.ColPL.MinimumWidth = 12
        Me.ColPL.Name = "ColPL"
        Me.ColPL.Width = 79
        '
        'ColPLPerShare
        '
        Me.ColPLPerShare.HeaderText = "PL/S"
        Me.ColPLPerShare.Name = "ColPLPerShare"
        '
        'ColBookValue
        '
        Me.ColBookValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColBookValue.DataPropertyName = "BookValue"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColBookValue.DefaultCellStyle = DataGridViewCellStyle19
        Me.ColBookValue.HeaderText = "BookValue"
        Me.ColBookValue.MinimumWidth = 12
        Me.ColBookValue.Name = "ColBookValue"
        Me.ColBookValue.Width = 87
        '
        'ColMktValue
        '
        Me.ColMktValue.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColMktValue.DataPropertyName = "MKTValue"
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColMktValue.DefaultCellStyle = DataGridViewCellStyle20
        Me.ColMktValue.HeaderText = "MKTValue"
        Me.ColMktValue.MinimumWidth = 12
        Me.ColMktValue.Name = "ColMktValue"
        Me.ColMktValue.Width = 84
        '
        'Col_PctChg
        '
        Me.Col_PctChg.HeaderText = "Change%"
        Me.Col_PctChg.Name = "Col_PctChg"
        '
        'Col_Chg
        '
        Me.Col_Chg.HeaderText = "Change"
        Me.Col_Chg.Name = "Col_Chg"
        '
        'ColPrice
        '
        Me.ColPrice.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColPrice.DataPropertyName = "MKTPrice"
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColPrice.DefaultCellStyle = DataGridViewCellStyle21
        Me.ColPrice.HeaderText = "Price"
        Me.ColPrice.MinimumWidth = 12
        Me.ColPrice.Name = "ColPrice"
        Me.ColPrice.Width = 58
        '
        'ColAvgCost
        '
        Me.ColAvgCost.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColAvgCost.DataPropertyName = "AvgCost"
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColAvgCost.DefaultCellStyle = DataGridViewCellStyle22
        Me.ColAvgCost.HeaderText = "AvgCost"
        Me.ColAvgCost.MinimumWidth = 12
        Me.ColAvgCost.Name = "ColAvgCost"
        Me.ColAvgCost.Width = 77
        '
        'ColSettled
        '
        Me.ColSettled.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColSettled.DataPropertyName = "SettledQty"
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColSettled.DefaultCellStyle = DataGridViewCellStyle23
        Me.ColSettled.HeaderText = "Settled"
        Me.ColSettled.MinimumWidth = 12
        Me.ColSettled.Name = "ColSettled"
        Me.ColSettled.Visible = False
        Me.ColSettled.Width = 68
        '
        'ColQty
        '
        Me.ColQty.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColQty.DataPropertyName = "TotalQty"
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColQty.DefaultCellStyle = DataGridViewCellStyle24
        Me.ColQty.HeaderText = "Quantity"
        Me.ColQty.MinimumWidth = 12
        Me.ColQty.Name = "ColQty"
        Me.ColQty.Width = 78
        '
        'ColStatus
        '
        Me.ColStatus.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColStatus.DataPropertyName = "Status"
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColStatus.DefaultCellStyle = DataGridViewCellStyle25
        Me.ColStatus.HeaderText = "Status"
        Me.ColStatus.MinimumWidth = 12
        Me.ColStatus.Name = "ColStatus"
        Me.ColStatus.Width = 64
        '
        'ColExChange
        '
        Me.ColExChange.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColExChange.DataPropertyName = "Exchange"
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.ColExChange.DefaultCellStyle = DataGridViewCellStyle26
        Me.ColExChange.HeaderText = "Exchange"
        Me.ColExChange.MinimumWidth = 12
        Me.ColExChange.Name = "ColExChange"
        Me.ColExChange.Width = 83
        '
        'ColDescription
        '
        Me.ColDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColDescription.DataPropertyName = "Description"
        DataGridViewCellStyle27.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColDescription.DefaultCellStyle = DataGridViewCellStyle27
        Me.ColDescription.HeaderText = "Company"
        Me.ColDescription.MinimumWidth = 12
        Me.ColDescription.Name = "ColDescription"
        Me.ColDescription.Width = 84
        '
        'ColNewsAge
        '
        Me.ColNewsAge.HeaderText = "NewsAge"
        Me.ColNewsAge.Name = "ColNewsAge"
        Me.ColNewsAge.Visible = False
        Me.ColNewsAge.Width = 10
        '
        'ColNews
        '
        Me.ColNews.HeaderText = "News"
        Me.ColNews.Name = "ColNews"
        Me.ColNews.Width = 50
        '
        'ColSymbol
        '
        Me.ColSymbol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColSymbol.DataPropertyName = "Symbol"
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.ColSymbol.DefaultCellStyle = DataGridViewCellStyle28
        Me.ColSymbol.Frozen = True
        Me.ColSymbol.HeaderText = "Symbol"
        Me.ColSymbol.MinimumWidth = 12
        Me.ColSymbol.Name = "ColSymbol"
        Me.ColSymbol.Width = 72
        '
        'ColAccountName
        '
        Me.ColAccountName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ColAccountName.DataPropertyName = "AccountName"
        Me.ColAccountName.Frozen = True
        Me.ColAccountName.HeaderText = "AccountName"
        Me.ColAccountName.MinimumWidth = 12
        Me.ColAccountName.Name = "ColAccountName"
        Me.ColAccountName.Width = 109
        '
        'CtrlAccountInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.SplitContainer3)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Name = "CtrlAccountInfo"
        Me.Size = New System.Drawing.Size(950, 1446)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DgvHolding, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CxtMenuHoldings.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgvOrderStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CxtMenuOrderStatus.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer3 As SplitContainer
    Public WithEvents ListAccountInfo As ListBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Public WithEvents DgvHolding As DataGridView
    Friend WithEvents SplitContainer2 As SplitContainer
    Public WithEvents dgvOrderStatus As DataGridView
    Friend WithEvents CxtMenuHoldings As ContextMenuStrip
    Friend WithEvents BuyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SellToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CxtMenuOrderStatus As ContextMenuStrip
    Friend WithEvents ToolStripModifyOrder As ToolStripMenuItem
    Friend WithEvents ToolStripCancelOrder As ToolStripMenuItem
    Public WithEvents ListBoxEvents As ListBox
    Friend WithEvents BtnClearActivity As Button
    Friend WithEvents ColOrderAccountName As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderSymbol As DataGridViewTextBoxColumn
    Friend WithEvents ColCancel As DataGridViewButtonColumn
    Friend WithEvents ColOrderNews As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderNewsAge As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderExChange As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderBidAsk As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderAction As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderType As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderDuration As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderPrice As DataGridViewTextBoxColumn
    Friend WithEvents ColQtyOrder As DataGridViewTextBoxColumn
    Friend WithEvents ColFilledInfo As DataGridViewTextBoxColumn
    Friend WithEvents ColQtyFilled As DataGridViewTextBoxColumn
    Friend WithEvents ColAvgFilledPrice As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderStatus As DataGridViewTextBoxColumn
    Friend WithEvents ColModify As DataGridViewButtonColumn
    Friend WithEvents ColOrderExpireDate As DataGridViewTextBoxColumn
    Friend WithEvents ColSubmitTime As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderReason As DataGridViewTextBoxColumn
    Friend WithEvents ColOrderID As DataGridViewTextBoxColumn
    Friend WithEvents ShowInWindow1ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowInWindow2ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowInWindows3ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents KeepThumbnailToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ShowInWindow1ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ShowInWindow2ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ShowInWindows3ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents KeepThumbnailToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents ColAccountName As DataGridViewTextBoxColumn
    Friend WithEvents ColSymbol As DataGridViewTextBoxColumn
    Friend WithEvents ColNews As DataGridViewTextBoxColumn
    Friend WithEvents ColNewsAge As DataGridViewTextBoxColumn
    Friend WithEvents ColDescription As DataGridViewTextBoxColumn
    Friend WithEvents ColExChange As DataGridViewTextBoxColumn
    Friend WithEvents ColStatus As DataGridViewTextBoxColumn
    Friend WithEvents ColQty As DataGridViewTextBoxColumn
    Friend WithEvents ColSettled As DataGridViewTextBoxColumn
    Friend WithEvents ColAvgCost As DataGridViewTextBoxColumn
    Friend WithEvents ColPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_Chg As DataGridViewTextBoxColumn
    Friend WithEvents Col_PctChg As DataGridViewTextBoxColumn
    Friend WithEvents ColMktValue As DataGridViewTextBoxColumn
    Friend WithEvents ColBookValue As DataGridViewTextBoxColumn
    Friend WithEvents ColPLPerShare As DataGridViewTextBoxColumn
    Friend WithEvents ColPL As DataGridViewTextBoxColumn
    Friend WithEvents ColPctOfPF As DataGridViewTextBoxColumn
    Friend WithEvents ColReason As DataGridViewTextBoxColumn
End Class
