''' <summary>
''' Streaming rows with the five data readers.
''' </summary>
Public Class DataReaderTests
    Implements IClassFixture(Of TestDatabase)

    ''' <summary>
    ''' Shared by every test of the class through the fixture. The readers below are created with
    ''' New rather than through it, yet they see the rows saved through it.
    ''' </summary>
    Private ReadOnly m_Factory As SimpleDataAdapterFactory
    Private ReadOnly m_Order As Long

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. FillPage with
    ''' start 0 and size 1 reads at most one order. Only when there is none does it save order SO-30
    ''' with lines A and B, which OrderLinesReaderFiltersAndSorts then looks up by that number.
    ''' </summary>
    Public Sub New(ByVal database As TestDatabase)
        m_Factory = database.Factory()
        Dim orders As New SalesOrderDataSet()
        m_Factory.GetSalesOrderDataAdapter().FillPage(orders, 0, 1)
        If orders.SalesOrder.Count = 0 Then
            m_Order = SaveOrder(m_Factory, "SO-30")
            SaveLines(m_Factory, m_Order, "A", "B")
        Else
            ' Otherwise the first order found is reused, so later constructors add no second
            ' SO-30.
            m_Order = orders.SalesOrder(0).SalesOrderID
        End If
    End Sub

    ''' <summary>
    ''' Reads column 0 of every row, then checks that the reader is closed once its owner is.
    ''' </summary>
    Private Shared Function ReadAll(ByVal reader As IDataReader, ByVal owner As IDisposable) As List(Of Object)
        Dim values As New List(Of Object)
        Do While reader.Read()
            ' Every caller compares these values with row keys, so the tests rely on each reader
            ' putting the key in column 0.
            values.Add(reader(0))
        Loop
        ' Disposing the owner, not the reader itself, must close the reader it handed out. This
        ' comes after the loop because the reader cannot be read once closed.
        owner.Dispose()
        Assert.True(reader.IsClosed)
        Return values
    End Function

    <Fact>
    Public Sub EachReaderReturnsItsRows()
        Dim statuses As New SalesOrderStatusDataSet()
        statuses.SalesOrderStatus.AddSalesOrderStatusRow(True)
        m_Factory.GetSalesOrderStatusDataAdapter().Update(statuses)
        ' Update has written the new key back into the row.
        Dim statusID As Long = statuses.SalesOrderStatus(0).SalesOrderStatusID
        Dim statusReader As New SalesOrderStatusDataReader()
        ' Contains rather than Equal, because Open reads every status and other tests may have
        ' saved more.
        Assert.Contains(CObj(statusID), ReadAll(statusReader.Open(), statusReader))
        statusReader = New SalesOrderStatusDataReader()
        Assert.Equal({CObj(statusID)}, ReadAll(statusReader.OpenBySalesOrderStatusID(statusID), statusReader))

        Dim orderReader As New SalesOrderDataReader()
        Assert.Contains(CObj(m_Order), ReadAll(orderReader.Open(), orderReader))
        orderReader = New SalesOrderDataReader()
        Assert.Equal({CObj(m_Order)}, ReadAll(orderReader.OpenBySalesOrderID(m_Order), orderReader))

        Dim lines As New SalesOrderDetailDataSet()
        m_Factory.GetSalesOrderDetailDataAdapter().FillBySalesOrderID(lines, m_Order)
        ' Keys in the order the adapter loaded them; the next assert needs the reader to give the
        ' same order.
        Dim lineIDs As Object() = lines.SalesOrderDetail.Rows.Cast(Of DataRow)().Select(Function(r) r("SalesOrderDetailID")).ToArray()
        Dim lineReader As New SalesOrderDetailDataReader()
        Assert.Equal(lineIDs, ReadAll(lineReader.OpenBySalesOrderID(m_Order), lineReader))
        lineReader = New SalesOrderDetailDataReader()
        Assert.Equal(lineIDs.Take(1), ReadAll(lineReader.OpenBySalesOrderDetailID(CLng(lineIDs(0))), lineReader))
        lineReader = New SalesOrderDetailDataReader()
        ' Open reads the lines of every order, so only a superset is required; the sets drop the
        ' order.
        Assert.Superset(New HashSet(Of Object)(lineIDs), New HashSet(Of Object)(ReadAll(lineReader.Open(), lineReader)))

        Dim picks As New SalesOrderDetailTransactionDataSet()
        ' A row left at its defaults is enough, as only its new key is read back.
        picks.SalesOrderDetailTransaction.AddSalesOrderDetailTransactionRow(picks.SalesOrderDetailTransaction.NewSalesOrderDetailTransactionRow())
        m_Factory.GetSalesOrderDetailTransactionDataAdapter().Update(picks)
        Dim pickID As Long = picks.SalesOrderDetailTransaction(0).SalesOrderDetailTransactionID
        Dim pickReader As New SalesOrderDetailTransactionDataReader()
        Assert.Contains(CObj(pickID), ReadAll(pickReader.Open(), pickReader))
        pickReader = New SalesOrderDetailTransactionDataReader()
        Assert.Equal({CObj(pickID)}, ReadAll(pickReader.OpenBySalesOrderDetailTransactionID(pickID), pickReader))
    End Sub

    <Fact>
    Public Sub OrderLinesReaderFiltersAndSorts()
        Dim reader As New vwSalesOrderDetailDataReader()
        ' False asks for descending ItemNo, which turns the saved A, B into B, A below.
        reader.Order.Add(New vwSalesOrderDetailDataReader.OrderAttribute(vwSalesOrderDetailDataReader.Attribute.ItemNo, False))
        Dim rows As IDataReader = reader.Open("SO-30")
        Dim itemNos As New List(Of String)
        Do While rows.Read()
            ' Columns 2 and 3 of the view hold the order number and the item number.
            Assert.Equal("SO-30", rows.GetString(2))
            itemNos.Add(rows.GetString(3))
        Loop
        ' Close on the owner must close the rows it returned.
        reader.Close()
        Assert.True(rows.IsClosed)
        Assert.Equal({"B", "A"}, itemNos)

        reader = New vwSalesOrderDetailDataReader()
        ' Filter is SQL text written against the alias TM1 of the reader's query; it narrows the
        ' same order number to line A.
        reader.Filter = "TM1.[ItemNo] = 'A'"
        rows = reader.Open("SO-30")
        Assert.True(rows.Read())
        Assert.Equal("A", rows.GetString(3))
        Assert.False(rows.Read())
        reader.Dispose()
    End Sub

    <Fact>
    Public Sub DeleteBySalesOrderIDReturnsTheLinesDeleted()
        Dim order As Long = SaveOrder(m_Factory, "SO-31")
        SaveLines(m_Factory, order, "A", "B", "C")
        Dim reader As New SalesOrderDetailDataReader()
        ' The count returned is the number of lines removed: three saved, three reported, none
        ' left afterwards.
        Assert.Equal(3, reader.DeleteBySalesOrderID(order))
        reader.Dispose()
        Assert.Equal(0, m_Factory.GetSalesOrderDetailDataAdapter().GetRecordCountBySalesOrderID(order))
    End Sub

    <Fact>
    Public Sub ReadersNeverOpenedCloseQuietly()
        ' None of these was opened, so Dispose must cope with no open rows; any exception fails
        ' the test.
        Dim readers As IDisposable() = {New SalesOrderStatusDataReader(), New SalesOrderDataReader(), New SalesOrderDetailDataReader(), New SalesOrderDetailTransactionDataReader(), New vwSalesOrderDetailDataReader()}
        For Each reader As IDisposable In readers
            reader.Dispose()
        Next
    End Sub

End Class
