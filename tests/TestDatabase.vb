Imports System.Data.Common
Imports System.IO
Imports Deklarit.Configuration
Imports Deklarit.Data
Imports Microsoft.Data.Sqlite

' The tests share Configuration.Instance, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Does a caller's part for one test class: registers the provider, creates the tables from
''' Schema.sql in a fresh SQLite file and hands its configuration to SimpleDataAdapterFactory.
''' </summary>
Public Class TestDatabase
    Implements IDisposable, IDeklaritConfiguration

    Private ReadOnly m_Path As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")

    Public Sub New()
        DbProviderFactories.RegisterFactory("System.Data.SqlClient", System.Data.SqlClient.SqlClientFactory.Instance)
        Dim store As New DataStore(New SqlServer2005Handler(), "System.Data.SqlClient", ConnectionString, DeklaritTransaction.TransactionSlotName)
        store.GetReadWriteConnection(Nothing).GetCommand(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")), False).ExecuteStmt()
        store.Dispose()
    End Sub

    Public ReadOnly Property ConnectionString() As String Implements IDeklaritConfiguration.ConnectionString
        Get
            Return "Data Source=" & m_Path & ";Pooling=False"
        End Get
    End Property

    Public ReadOnly Property ReaderCommandBehavior() As CommandBehavior Implements IDeklaritConfiguration.ReaderCommandBehavior
        Get
            Return CommandBehavior.CloseConnection
        End Get
    End Property

    ''' <summary>
    ''' A factory that points the adapters at this file.
    ''' </summary>
    Public Function Factory() As SimpleDataAdapterFactory
        Dim adapters As New SimpleDataAdapterFactory()
        adapters.IDeklaritConfiguration = Me
        Return adapters
    End Function

    ''' <summary>
    ''' Opens a connection of its own, outside the library, as another user would.
    ''' </summary>
    Public Function OpenOther() As SqliteConnection
        Dim connection As New SqliteConnection(ConnectionString)
        connection.Open()
        Return connection
    End Function

    Public Function Count(ByVal table As String) As Long
        Using connection As SqliteConnection = OpenOther(), command As SqliteCommand = connection.CreateCommand()
            command.CommandText = "SELECT COUNT(*) FROM [" & table & "]"
            Return CLng(command.ExecuteScalar())
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(m_Path)
    End Sub
End Class

''' <summary>
''' Saves orders and lines through adapters from the factory, as a caller would.
''' </summary>
Public Module TestData

    Public Function SaveOrder(ByVal factory As SimpleDataAdapterFactory, ByVal orderNo As String) As Long
        Dim orders As New SalesOrderDataSet()
        Dim order As SalesOrderDataSet.SalesOrderRow = orders.SalesOrder.NewSalesOrderRow()
        order("SalesOrderNo") = orderNo
        order("SalesOrderIsOpen") = True
        orders.SalesOrder.AddSalesOrderRow(order)
        factory.GetSalesOrderDataAdapter().Update(orders)
        Return order.SalesOrderID
    End Function

    Public Function SaveLines(ByVal factory As SimpleDataAdapterFactory, ByVal salesOrderID As Long, ByVal ParamArray itemNos As String()) As SalesOrderDetailDataSet
        Dim lines As New SalesOrderDetailDataSet()
        For Each itemNo As String In itemNos
            Dim line As SalesOrderDetailDataSet.SalesOrderDetailRow = lines.SalesOrderDetail.NewSalesOrderDetailRow()
            line.SalesOrderID = salesOrderID
            line("ItemNo") = itemNo
            line("ItemQty") = "1"
            lines.SalesOrderDetail.AddSalesOrderDetailRow(line)
        Next
        factory.GetSalesOrderDetailDataAdapter().Update(lines)
        Return lines
    End Function

End Module
