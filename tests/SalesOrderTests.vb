''' <summary>
''' Loading and saving sales orders.
''' </summary>
Public Class SalesOrderTests
    Implements IClassFixture(Of TestDatabase)

    ''' <summary>
    ''' The fixture's database is shared by every test in this class, so orders saved by one test
    ''' are still there for the others.
    ''' </summary>
    Private ReadOnly m_Database As TestDatabase
    Private ReadOnly m_Factory As SimpleDataAdapterFactory

    ''' <summary>
    ''' Each listed column is written as its own name plus " value" and read back as text, so two
    ''' columns mapped to the same field would fail the comparison; SalesOrderIsOpen is set apart as
    ''' a Boolean.
    ''' </summary>
    Private Shared ReadOnly Columns As String() = {"SalesOrderNo", "SalesOrderCustomerFullName", "SalesOrderDueDate", "SalesOrderShipDate", "SalesOrderSubTotal", "SalesOrderModifiedDate", "SalesOrderCreatedDate", "SalesOrderTotalAmount", "SalesOrderTxnID"}

    Public Sub New(ByVal database As TestDatabase)
        m_Database = database
        m_Factory = database.Factory()
    End Sub

    ''' <summary>
    ''' Re-reads one order by ID from the database rather than trusting the in-memory row; Fill with
    ''' a missing ID throws.
    ''' </summary>
    Private Function Load(ByVal id As Long) As SalesOrderDataSet
        Dim orders As New SalesOrderDataSet()
        m_Factory.GetSalesOrderDataAdapter().Fill(orders, id)
        Return orders
    End Function

    <Fact>
    Public Sub LoadsAllOrdersAndOneById()
        Dim first As Long = SaveOrder(m_Factory, "SO-1")
        Dim second As Long = SaveOrder(m_Factory, "SO-2")
        Dim adapter As ISalesOrderDataAdapter = m_Factory.GetSalesOrderDataAdapter()

        Dim all As New SalesOrderDataSet()
        adapter.Fill(all)
        ' Other tests may have saved orders too, so the full load is checked against
        ' GetRecordCount rather than against two.
        Assert.Equal(adapter.GetRecordCount(), all.SalesOrder.Count)
        Dim page As New SalesOrderDataSet()
        ' Start 1 skips one row, so the page's first row must be the full list's second; the two
        ' saves above make index 1 exist.
        adapter.FillPage(page, 1, 5)
        Assert.Equal(all.SalesOrder(1).SalesOrderID, page.SalesOrder(0).SalesOrderID)

        Assert.Equal("SO-2", CStr(Load(second).SalesOrder(0)("SalesOrderNo")))
        ' For the same missing ID, FillBySalesOrderID answers False while Fill throws
        ' SalesOrderNotFoundException.
        Assert.False(adapter.FillBySalesOrderID(New SalesOrderDataSet(), second + 100))
        Assert.Throws(Of SalesOrderDataAdapter.SalesOrderNotFoundException)(Sub() adapter.Fill(New SalesOrderDataSet(), second + 100))
    End Sub

    <Fact>
    Public Sub SavesEveryColumnThenUpdatesAndDeletesAnOrderWithoutLines()
        Dim orders As New SalesOrderDataSet()
        Dim order As SalesOrderDataSet.SalesOrderRow = orders.SalesOrder.NewSalesOrderRow()
        For Each column As String In Columns
            order(column) = column & " value"
        Next
        order("SalesOrderIsOpen") = True
        orders.SalesOrder.AddSalesOrderRow(order)
        m_Factory.GetSalesOrderDataAdapter().Update(orders)

        ' Update has put the stored key into order.SalesOrderID, which the reload depends on.
        Dim loaded As SalesOrderDataSet.SalesOrderRow = Load(order.SalesOrderID).SalesOrder(0)
        For Each column As String In Columns
            Assert.Equal(column & " value", CStr(loaded(column)))
        Next
        Assert.True(CBool(loaded("SalesOrderIsOpen")))

        ' The same saved row is changed, so this Update sends an update rather than a second
        ' insert.
        order("SalesOrderIsOpen") = False
        order("SalesOrderTxnID") = "TX-9"
        m_Factory.GetSalesOrderDataAdapter().Update(orders)
        loaded = Load(order.SalesOrderID).SalesOrder(0)
        Assert.False(CBool(loaded("SalesOrderIsOpen")))
        Assert.Equal("TX-9", CStr(loaded("SalesOrderTxnID")))

        ' The ID is read before Delete because a deleted DataRow's current values can no longer be
        ' read.
        Dim id As Long = order.SalesOrderID
        order.Delete()
        m_Factory.GetSalesOrderDataAdapter().Update(orders)
        Assert.False(m_Factory.GetSalesOrderDataAdapter().FillBySalesOrderID(New SalesOrderDataSet(), id))
    End Sub

    <Fact>
    Public Sub DeletingAnOrderWithLinesIsRefusedAndDeletesNothing()
        Dim id As Long = SaveOrder(m_Factory, "SO-LINES")
        SaveLines(m_Factory, id, "A", "B")
        Dim orders As SalesOrderDataSet = Load(id)
        orders.SalesOrder(0).Delete()

        ' The order still has two lines, so Update refuses the delete, and the counts below show
        ' that neither the order nor its lines went.
        Assert.Throws(Of SalesOrderDataAdapter.SalesOrderDetailInvalidDeleteException)(Sub() m_Factory.GetSalesOrderDataAdapter().Update(orders))
        Assert.Equal(1, Load(id).SalesOrder.Count)
        Assert.Equal(2, m_Factory.GetSalesOrderDetailDataAdapter().GetRecordCountBySalesOrderID(id))
    End Sub

End Class
