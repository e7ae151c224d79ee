Imports System.Data.Common
Imports System.IO
Imports Deklarit.Configuration
Imports Deklarit.Data
Imports OrderPickingManagerDK

''' <summary>
''' A caller of the library: saves a status, an order with two lines and a picking transaction in
''' the SQLite file named by the argument, then lists the order's lines.
''' </summary>
Module Program

    ''' <summary>
    ''' Supplies the adapters' settings from the command-line path: a connection string to that
    ''' file, and CloseConnection as the behavior readers are opened with.
    ''' </summary>
    Private Class FileConfiguration
        Implements IDeklaritConfiguration

        Public Sub New(ByVal path As String)
            ' The path is appended as given, with no quoting, so the argument orders.db gives the
            ' string Data Source=orders.db.
            ConnectionString = "Data Source=" & path
        End Sub

        Public ReadOnly Property ConnectionString() As String Implements IDeklaritConfiguration.ConnectionString

        Public ReadOnly Property ReaderCommandBehavior() As CommandBehavior Implements IDeklaritConfiguration.ReaderCommandBehavior
            Get
                ' With CloseConnection, closing a data reader also closes the connection it was
                ' read from.
                Return CommandBehavior.CloseConnection
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Returns 2 when there is not exactly one argument and 0 once the listing is printed; no step
    ''' here catches an exception, so a failed read or save ends the program with it.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: Example <sqlite file>")
            Return 2
        End If
        ' Registers the SqlClient factory under the same provider name that is handed to the
        ' DataStore below.
        DbProviderFactories.RegisterFactory("System.Data.SqlClient", System.Data.SqlClient.SqlClientFactory.Instance)
        Dim factory As New SimpleDataAdapterFactory()
        ' Set once, before the factory is asked for any of the adapters used below.
        factory.IDeklaritConfiguration = New FileConfiguration(args(0))

        ' The connection string here comes from the shared Configuration class, not directly from
        ' the FileConfiguration made above.
        Dim store As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", Configuration.ConnectionString, DeklaritTransaction.TransactionSlotName)
        ' Runs the whole text of Schema.sql, read from the program's own folder, as one command
        ' with no transaction passed; a missing file throws from File.ReadAllText before anything
        ' is saved.
        store.GetReadWriteConnection(Nothing).GetCommand(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")), False).ExecuteStmt()
        ' Closes the connection opened for the script before the adapters start saving.
        store.Dispose()

        Dim statuses As New SalesOrderStatusDataSet()
        ' Adds one status row built from the single value True; Update then saves the rows added
        ' to the set.
        statuses.SalesOrderStatus.AddSalesOrderStatusRow(True)
        factory.GetSalesOrderStatusDataAdapter().Update(statuses)

        Dim orders As New SalesOrderDataSet()
        ' NewSalesOrderRow already gives the row the in-memory key -1 from the table's seed,
        ' before the row is added or saved.
        Dim order As SalesOrderDataSet.SalesOrderRow = orders.SalesOrder.NewSalesOrderRow()
        order("SalesOrderNo") = "SO-1001"
        order("SalesOrderCustomerFullName") = "Ada Lovelace"
        order("SalesOrderIsOpen") = True
        orders.SalesOrder.AddSalesOrderRow(order)
        factory.GetSalesOrderDataAdapter().Update(orders)

        Dim lines As New SalesOrderDetailDataSet()
        ' Each item is ItemNo, ItemDescription and ItemQty in that order; the quantity is text
        ' because ItemQty is a String column.
        For Each item As String() In {New String() {"A-100", "Widget", "4"}, New String() {"B-200", "Gadget", "2"}}
            Dim line As SalesOrderDetailDataSet.SalesOrderDetailRow = lines.SalesOrderDetail.NewSalesOrderDetailRow()
            ' Read only after the order's Update, so each line takes whatever key the order row
            ' holds at that point.
            line.SalesOrderID = order.SalesOrderID
            line("ItemNo") = item(0)
            line("ItemDescription") = item(1)
            line("ItemQty") = item(2)
            lines.SalesOrderDetail.AddSalesOrderDetailRow(line)
        Next
        factory.GetSalesOrderDetailDataAdapter().Update(lines)

        Dim picks As New SalesOrderDetailTransactionDataSet()
        Dim pick As SalesOrderDetailTransactionDataSet.SalesOrderDetailTransactionRow = picks.SalesOrderDetailTransaction.NewSalesOrderDetailTransactionRow()
        ' ForSalesOrderID is an Int64 column set from the order's key, while ForSalesOrderNo
        ' repeats the order number by hand.
        pick("ForSalesOrderID") = order.SalesOrderID
        pick("ForSalesOrderNo") = "SO-1001"
        pick("ItemBarcode") = "A-100"
        pick("ShipQty") = "4"
        picks.SalesOrderDetailTransaction.AddSalesOrderDetailTransactionRow(pick)
        factory.GetSalesOrderDetailTransactionDataAdapter().Update(picks)

        Dim listing As New vwSalesOrderDetailDataSet()
        ' Fills the listing with the rows for the order number SO-1001.
        factory.GetvwSalesOrderDetailDataAdapter().Fill(listing, "SO-1001")
        For Each row As DataRow In listing.SalesOrderDetail.Rows
            ' If the listing returns the first line saved above, this prints SO-1001 A-100 Widget
            ' x4.
            Console.WriteLine("{0} {1} {2} x{3}", row("SalesOrderNo"), row("ItemNo"), row("ItemDescription"), row("ItemQty"))
        Next
        Return 0
    End Function

End Module
