''' <summary>
''' One transaction across several saves.
''' </summary>
Public Class DeklaritTransactionTests
    Implements IClassFixture(Of TestDatabase)

    Private ReadOnly m_Database As TestDatabase
    Private ReadOnly m_Factory As SimpleDataAdapterFactory

    Public Sub New(ByVal database As TestDatabase)
        m_Database = database
        m_Factory = database.Factory()
    End Sub

    <Fact>
    Public Sub CommitKeepsEverySaveMadeInside()
        Dim orders As Long = m_Database.Count("SalesOrder")
        ' The order and its line are saved while this transaction is open, and Commit makes both
        ' lasting.
        Using transaction As IDeklaritTransaction = m_Factory.GetDeklaritTransaction(IsolationLevel.ReadCommitted)
            Dim order As Long = SaveOrder(m_Factory, "SO-40")
            SaveLines(m_Factory, order, "A")
            transaction.Commit()
        End Using
        Assert.Equal(orders + 1, m_Database.Count("SalesOrder"))
        ' An exact count. No other test in this class leaves a line behind, since the rollback
        ' test undoes its two, so this holds only while the fixture starts with no lines.
        Assert.Equal(1L, m_Database.Count("SalesOrderDetail"))
    End Sub

    <Fact>
    Public Sub RollbackUndoesEverySaveWhileReadersInsideSeeThem()
        Dim orders As Long = m_Database.Count("SalesOrder")
        Dim lines As Long = m_Database.Count("SalesOrderDetail")
        Using transaction As IDeklaritTransaction = m_Factory.GetDeklaritTransaction()
            Dim order As Long = SaveOrder(m_Factory, "SO-41")
            SaveLines(m_Factory, order, "A", "B")
            ' Counted from outside the transaction, the uncommitted order is not seen yet.
            Assert.Equal(orders, m_Database.Count("SalesOrder"))

            Dim reader As New SalesOrderDetailDataReader()
            ' The reader opened inside the transaction does see the uncommitted lines; column 5
            ' holds the order number.
            Dim rows As IDataReader = reader.OpenBySalesOrderID(order)
            Assert.True(rows.Read())
            Assert.Equal("SO-41", rows.GetString(5))
            ' The reader is closed before the rollback.
            reader.Close()
            transaction.Rollback()
        End Using
        Assert.Equal(orders, m_Database.Count("SalesOrder"))
        Assert.Equal(lines, m_Database.Count("SalesOrderDetail"))
    End Sub

    <Fact>
    Public Sub ReaderAndAdapterUsedAgainAfterTheCommitRunOnTheirOwn()
        Dim reader As New SalesOrderDataReader()
        Dim adapter As ISalesOrderDataAdapter = m_Factory.GetSalesOrderDataAdapter()
        Dim order As Long
        Using transaction As IDeklaritTransaction = m_Factory.GetDeklaritTransaction()
            order = SaveOrder(m_Factory, "SO-42")
            Assert.True(reader.OpenBySalesOrderID(order).Read())
            reader.Close()
            Assert.True(adapter.FillBySalesOrderID(New SalesOrderDataSet(), order))
            transaction.Commit()
        End Using
        ' After Commit and the end of the Using, the same reader and adapter still work, so they
        ' are not left bound to the finished transaction.
        Assert.True(reader.OpenBySalesOrderID(order).Read())
        reader.Close()
        Assert.True(adapter.FillBySalesOrderID(New SalesOrderDataSet(), order))
    End Sub

End Class
