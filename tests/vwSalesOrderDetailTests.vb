''' <summary>
''' Listing an order's lines by order number.
''' </summary>
Public Class vwSalesOrderDetailTests
    Implements IClassFixture(Of TestDatabase)

    Private ReadOnly m_Factory As SimpleDataAdapterFactory

    Public Sub New(ByVal database As TestDatabase)
        m_Factory = database.Factory()
        ' xUnit builds this class again for each test against the same database, so SO-20 and
        ' SO-21 are seeded only while no orders exist; no test here changes them.
        If m_Factory.GetSalesOrderDataAdapter().GetRecordCount() = 0 Then
            ' SaveOrder's returned ID ties the lines to their order, giving SO-20 five lines (A to
            ' E) and SO-21 one (X).
            SaveLines(m_Factory, SaveOrder(m_Factory, "SO-20"), "A", "B", "C", "D", "E")
            SaveLines(m_Factory, SaveOrder(m_Factory, "SO-21"), "X")
        End If
    End Sub

    ''' <summary>
    ''' Keeps row order, so each assertion checks the order of the lines as well as which lines came
    ''' back.
    ''' </summary>
    Private Shared Function ItemNos(ByVal lines As vwSalesOrderDetailDataSet) As String()
        Return lines.SalesOrderDetail.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("ItemNo"))).ToArray()
    End Function

    <Fact>
    Public Sub ListsOnlyThatOrdersLinesWithItsNumber()
        Dim adapter As IvwSalesOrderDetailDataAdapter = m_Factory.GetvwSalesOrderDetailDataAdapter()
        Dim lines As New vwSalesOrderDetailDataSet()
        adapter.Fill(lines, "SO-20")
        Assert.Equal({"A", "B", "C", "D", "E"}, ItemNos(lines))
        Assert.All(lines.SalesOrderDetail.Rows.Cast(Of DataRow)(), Sub(r) Assert.Equal("SO-20", CStr(r("SalesOrderNo"))))
        Assert.Equal(5, adapter.GetRecordCount("SO-20"))

        Dim again As New vwSalesOrderDetailDataSet()
        ' Refilling the same adapter with another number returns only X, so the new number
        ' replaces the old one.
        adapter.Fill(again, "SO-21")
        Assert.Equal({"X"}, ItemNos(again))
    End Sub

    <Fact>
    Public Sub PagesFirstAndLaterPagesWithinTheOrder()
        Dim adapter As IvwSalesOrderDetailDataAdapter = m_Factory.GetvwSalesOrderDetailDataAdapter()
        ' Order lives on the concrete adapter, not the interface; sorting by ItemNo makes the
        ' pages predictable.
        CType(adapter, vwSalesOrderDetailDataAdapter).Order.Add(New vwSalesOrderDetailDataAdapter.OrderAttribute(vwSalesOrderDetailDataAdapter.Attribute.ItemNo))
        Dim first As New vwSalesOrderDetailDataSet()
        ' With five lines, start 0 gives A and B, start 2 gives C and D, and start 5 is past the
        ' end, so that page is empty.
        adapter.FillPage(first, "SO-20", 0, 2)
        Dim later As New vwSalesOrderDetailDataSet()
        adapter.FillPage(later, "SO-20", 2, 2)
        Dim past As New vwSalesOrderDetailDataSet()
        adapter.FillPage(past, "SO-20", 5, 2)

        Assert.Equal({"A", "B"}, ItemNos(first))
        Assert.Equal({"C", "D"}, ItemNos(later))
        Assert.Empty(ItemNos(past))
    End Sub

    <Fact>
    Public Sub FilterNarrowsAndOrderSortsDescending()
        Dim adapter As vwSalesOrderDetailDataAdapter = CType(m_Factory.GetvwSalesOrderDetailDataAdapter(), vwSalesOrderDetailDataAdapter)
        ' Filter is a raw SQL condition on alias TM1 and is applied together with the order
        ' number; without C and in descending order the lines are E, D, B, A.
        adapter.Filter = "TM1.[ItemNo] <> 'C'"
        adapter.Order.Add(New vwSalesOrderDetailDataAdapter.OrderAttribute(vwSalesOrderDetailDataAdapter.Attribute.ItemNo, False))
        Dim lines As New vwSalesOrderDetailDataSet()
        adapter.Fill(lines, "SO-20")
        Assert.Equal({"E", "D", "B", "A"}, ItemNos(lines))

        Dim later As New vwSalesOrderDetailDataSet()
        ' Paging runs after the filter and the sort: skipping E and taking two gives D and B.
        adapter.FillPage(later, "SO-20", 1, 2)
        Assert.Equal({"D", "B"}, ItemNos(later))
    End Sub

    <Fact>
    Public Sub FillParameterGivesTheOrderNumberAndIsRequired()
        Dim adapter As IvwSalesOrderDetailDataAdapter = m_Factory.GetvwSalesOrderDetailDataAdapter()
        ' A fresh adapter has no order number, so both calls without one throw.
        Assert.Throws(Of ArgumentException)(Sub() adapter.Fill(New vwSalesOrderDetailDataSet()))
        Assert.Throws(Of ArgumentException)(Sub() adapter.FillPage(New vwSalesOrderDetailDataSet(), 0, 2))

        ' Fill parameter 0 holds the order number that Fill and FillPage use when none is passed.
        CType(adapter, IDataAdapter).GetFillParameters()(0).Value = "SO-21"
        Dim lines As New vwSalesOrderDetailDataSet()
        adapter.Fill(lines)
        Assert.Equal({"X"}, ItemNos(lines))
        Dim page As New vwSalesOrderDetailDataSet()
        adapter.FillPage(page, 0, 2)
        Assert.Equal({"X"}, ItemNos(page))

        ' An explicit number is kept in the parameter, so the later Fill without arguments lists
        ' SO-20.
        adapter.Fill(New vwSalesOrderDetailDataSet(), "SO-20")
        Dim latest As New vwSalesOrderDetailDataSet()
        adapter.Fill(latest)
        Assert.Equal({"A", "B", "C", "D", "E"}, ItemNos(latest))
    End Sub

    <Fact>
    Public Sub UpdateIsRefused()
        ' The view's adapter refuses Update even for an empty DataSet.
        Assert.Throws(Of InvalidOperationException)(Sub() CType(m_Factory.GetvwSalesOrderDetailDataAdapter(), IDataAdapter).Update(New vwSalesOrderDetailDataSet()))
    End Sub

End Class
