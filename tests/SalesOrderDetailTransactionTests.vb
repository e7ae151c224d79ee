''' <summary>
''' Loading and saving picking transactions.
''' </summary>
Public Class SalesOrderDetailTransactionTests
    Implements IClassFixture(Of TestDatabase)

    Private ReadOnly m_Factory As SimpleDataAdapterFactory

    Public Sub New(ByVal database As TestDatabase)
        m_Factory = database.Factory()
    End Sub

    ''' <summary>
    ''' Saves one pick with fixed order fields and the given barcode, and returns its DataSet, whose
    ''' row now holds the new key. No order 7 is created for it.
    ''' </summary>
    Private Function SavePick(ByVal barcode As String) As SalesOrderDetailTransactionDataSet
        Dim picks As New SalesOrderDetailTransactionDataSet()
        Dim pick As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow = picks.SalesOrderDetailTransaction.NewSalesOrderDetailTransactionRow()
        pick("ForSalesOrderID") = 7L
        pick("ForSalesOrderNo") = "SO-7"
        pick("ItemBarcode") = barcode
        pick("ShipQty") = "2"
        picks.SalesOrderDetailTransaction.AddSalesOrderDetailTransactionRow(pick)
        m_Factory.GetSalesOrderDetailTransactionDataAdapter().Update(picks)
        Return picks
    End Function

    ''' <summary>
    ''' Fill by key, which throws when the key is absent, as LoadsAllPicksAndOneById shows.
    ''' </summary>
    Private Function Load(ByVal id As Long) As SalesOrderDetailTransactionDataSet
        Dim picks As New SalesOrderDetailTransactionDataSet()
        m_Factory.GetSalesOrderDetailTransactionDataAdapter().Fill(picks, id)
        Return picks
    End Function

    <Fact>
    Public Sub LoadsAllPicksAndOneById()
        SavePick("111")
        Dim id As Long = SavePick("222").SalesOrderDetailTransaction(0).SalesOrderDetailTransactionID
        Dim adapter As ISalesOrderDetailTransactionDataAdapter = m_Factory.GetSalesOrderDetailTransactionDataAdapter()

        Dim all As New SalesOrderDetailTransactionDataSet()
        adapter.Fill(all)
        ' Fill with no key loads as many picks as GetRecordCount counts.
        Assert.Equal(adapter.GetRecordCount(), all.SalesOrderDetailTransaction.Count)
        Dim row As DataRow = Load(id).SalesOrderDetailTransaction(0)
        ' Compared as objects, so the order ID must come back as a Long and the quantity as the
        ' text "2".
        Assert.Equal({7L, "SO-7", "222", "2"}, {row("ForSalesOrderID"), row("ForSalesOrderNo"), row("ItemBarcode"), row("ShipQty")})
        ' id + 100 is assumed unused; FillBy gives False where Fill throws.
        Assert.False(adapter.FillBySalesOrderDetailTransactionID(New SalesOrderDetailTransactionDataSet(), id + 100))
        Assert.Throws(Of SalesOrderDetailTransactionDataAdapter.SalesOrderDetailTransactionNotFoundException)(Sub() adapter.Fill(New SalesOrderDetailTransactionDataSet(), id + 100))
    End Sub

    <Fact>
    Public Sub SavesInsertsUpdatesAndDeletes()
        Dim picks As SalesOrderDetailTransactionDataSet = SavePick("333")
        Dim pick As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow = picks.SalesOrderDetailTransaction(0)
        Dim id As Long = pick.SalesOrderDetailTransactionID
        Assert.True(id > 0)

        ' Changing one column and calling Update on the same DataSet writes an update, not a
        ' second insert.
        pick("InvoicedQty") = "2"
        m_Factory.GetSalesOrderDetailTransactionDataAdapter().Update(picks)
        Assert.Equal("2", CStr(Load(id).SalesOrderDetailTransaction(0)("InvoicedQty")))

        pick.Delete()
        m_Factory.GetSalesOrderDetailTransactionDataAdapter().Update(picks)
        ' After the delete the key is gone, so FillBy reports False.
        Assert.False(m_Factory.GetSalesOrderDetailTransactionDataAdapter().FillBySalesOrderDetailTransactionID(New SalesOrderDetailTransactionDataSet(), id))
    End Sub

    <Fact>
    Public Sub PickChangedSinceItWasReadIsRefusedAsChanged()
        Dim id As Long = SavePick("444").SalesOrderDetailTransaction(0).SalesOrderDetailTransactionID
        ' Two copies are read at the same point, and whichever is saved first wins.
        Dim stale As SalesOrderDetailTransactionDataSet = Load(id)
        Dim other As SalesOrderDetailTransactionDataSet = Load(id)
        other.SalesOrderDetailTransaction(0)("ShipQty") = "5"
        m_Factory.GetSalesOrderDetailTransactionDataAdapter().Update(other)

        ' The stale copy still holds ShipQty 2 as its original value, which no longer matches the
        ' stored 5. Its update is therefore refused as changed, and the 5 stays.
        stale.SalesOrderDetailTransaction(0)("ShipQty") = "3"
        Assert.Throws(Of SalesOrderDetailTransactionDataAdapter.SalesOrderDetailTransactionDataChangedException)(Sub() m_Factory.GetSalesOrderDetailTransactionDataAdapter().Update(stale))
        Assert.Equal("5", CStr(Load(id).SalesOrderDetailTransaction(0)("ShipQty")))
    End Sub

End Class
