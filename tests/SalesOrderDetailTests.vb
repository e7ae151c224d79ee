''' <summary>
''' Loading and saving order lines.
''' </summary>
Public Class SalesOrderDetailTests
    Implements IClassFixture(Of TestDatabase)

    Private ReadOnly m_Database As TestDatabase
    Private ReadOnly m_Factory As SimpleDataAdapterFactory

    Public Sub New(ByVal database As TestDatabase)
        m_Database = database
        m_Factory = database.Factory()
    End Sub

    <Fact>
    Public Sub LoadsLinesWithTheirOrderNumber()
        Dim order As Long = SaveOrder(m_Factory, "SO-10")
        ' Index 1 is line B, the second of the two saved.
        Dim id As Long = SaveLines(m_Factory, order, "A", "B").SalesOrderDetail(1).SalesOrderDetailID
        Dim adapter As ISalesOrderDetailDataAdapter = m_Factory.GetSalesOrderDetailDataAdapter()

        Dim all As New SalesOrderDetailDataSet()
        adapter.Fill(all)
        ' Fill with no key loads every line, as many as GetRecordCount reports.
        Assert.Equal(adapter.GetRecordCount(), all.SalesOrderDetail.Count)
        ' Each line of this order comes back carrying its order's number.
        Assert.All(all.SalesOrderDetail.Rows.Cast(Of DataRow)().Where(Function(r) CLng(r("SalesOrderID")) = order), Sub(r) Assert.Equal("SO-10", CStr(r("SalesOrderNo"))))

        Dim one As New SalesOrderDetailDataSet()
        adapter.Fill(one, id)
        Assert.Equal("B", CStr(one.SalesOrderDetail(0)("ItemNo")))
        Assert.Equal("SO-10", CStr(one.SalesOrderDetail(0)("SalesOrderNo")))
        ' An absent key gives False from FillBySalesOrderDetailID but an exception from Fill; id +
        ' 100 is assumed unused.
        Assert.False(adapter.FillBySalesOrderDetailID(New SalesOrderDetailDataSet(), id + 100))
        Assert.Throws(Of SalesOrderDetailDataAdapter.SalesOrderDetailNotFoundException)(Sub() adapter.Fill(New SalesOrderDetailDataSet(), id + 100))
    End Sub

    <Fact>
    Public Sub ReadsCountsAndPagesOnlyOneOrdersLines()
        Dim order As Long = SaveOrder(m_Factory, "SO-11")
        Dim otherOrder As Long = SaveOrder(m_Factory, "SO-12")
        ' Lines of another order are saved before and after this order's three, so the filter and
        ' the paging must skip X and Y.
        SaveLines(m_Factory, otherOrder, "X")
        Dim saved As SalesOrderDetailDataSet = SaveLines(m_Factory, order, "A", "B", "C")
        SaveLines(m_Factory, otherOrder, "Y")
        Dim adapter As ISalesOrderDetailDataAdapter = m_Factory.GetSalesOrderDetailDataAdapter()

        Dim lines As New SalesOrderDetailDataSet()
        adapter.FillBySalesOrderID(lines, order)
        Assert.Equal({"A", "B", "C"}, lines.SalesOrderDetail.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ItemNo"))))
        Assert.Equal(3, adapter.GetRecordCountBySalesOrderID(order))

        Dim first As New SalesOrderDetailDataSet()
        ' The third and fourth arguments are the first row and the row count: 0 and 2 give A and
        ' B.
        adapter.FillPageBySalesOrderID(first, order, 0, 2)
        Assert.Equal({"A", "B"}, first.SalesOrderDetail.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ItemNo"))))
        Dim later As New SalesOrderDetailDataSet()
        ' Starting at row 2 with room for 2, only C is left among three lines.
        adapter.FillPageBySalesOrderID(later, order, 2, 2)
        Assert.Equal({"C"}, later.SalesOrderDetail.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ItemNo"))))
        Assert.Equal(saved.SalesOrderDetail(2).SalesOrderDetailID, later.SalesOrderDetail(0).SalesOrderDetailID)
    End Sub

    <Fact>
    Public Sub SavesLinesRefreshingTheOrderNumber()
        Dim order As Long = SaveOrder(m_Factory, "SO-13")
        Dim lines As SalesOrderDetailDataSet = SaveLines(m_Factory, order, "A")
        Dim line As SalesOrderDetailDataSet.SalesOrderDetailRow = lines.SalesOrderDetail(0)
        Assert.True(line.SalesOrderDetailID > 0)
        ' The saved row carries its order's number.
        Assert.Equal("SO-13", CStr(line("SalesOrderNo")))

        ' ItemActualQty holds text, so after a fresh load the update is checked as the string "1".
        line("ItemActualQty") = "1"
        m_Factory.GetSalesOrderDetailDataAdapter().Update(lines)
        Dim loaded As New SalesOrderDetailDataSet()
        m_Factory.GetSalesOrderDetailDataAdapter().Fill(loaded, line.SalesOrderDetailID)
        Assert.Equal("1", CStr(loaded.SalesOrderDetail(0)("ItemActualQty")))

        ' Deleting the row and running Update again removes it from the database, leaving the
        ' order with no lines.
        line.Delete()
        m_Factory.GetSalesOrderDetailDataAdapter().Update(lines)
        Assert.Equal(0, m_Factory.GetSalesOrderDetailDataAdapter().GetRecordCountBySalesOrderID(order))
    End Sub

    <Fact>
    Public Sub LineOfAnAbsentOrderIsRefusedAndNothingIsWritten()
        Dim order As Long = SaveOrder(m_Factory, "SO-14")
        Dim count As Long = m_Database.Count("SalesOrderDetail")
        ' order + 100 is assumed absent, so the line's foreign key check fails.
        Assert.Throws(Of SalesOrderDetailDataAdapter.SalesOrderForeignKeyNotFoundException)(Sub() SaveLines(m_Factory, order + 100, "A"))

        Dim lines As New SalesOrderDetailDataSet()
        ' One line with a valid order and one without, both sent in a single Update.
        For Each salesOrderID As Long In {order, order + 100}
            Dim line As SalesOrderDetailDataSet.SalesOrderDetailRow = lines.SalesOrderDetail.NewSalesOrderDetailRow()
            line.SalesOrderID = salesOrderID
            lines.SalesOrderDetail.AddSalesOrderDetailRow(line)
        Next
        Assert.Throws(Of SalesOrderDetailDataAdapter.SalesOrderForeignKeyNotFoundException)(Sub() m_Factory.GetSalesOrderDetailDataAdapter().Update(lines))
        ' Neither attempt wrote anything, not even the valid line of the second batch, so a batch
        ' fails as a whole.
        Assert.Equal(count, m_Database.Count("SalesOrderDetail"))
    End Sub

End Class
